using System;
using System.Collections.Specialized;
using System.Drawing.Design;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Globalization;
using System.Reflection;
using System.Text;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// Serves as a base class for all server-side controls that allow you to display or process images.
    /// </summary>
    public abstract class ImageControlBase : WebControl, IPostBackDataHandler, IPostBackEventHandler, IDisposable
    {
        #region Fields

        //True if control is placed onto Visual Designer
        private bool _designMode;
        //True when all controls are loaded for postback.
        private bool _isPageLoaded;
        //True to display frame of Web control region when debugging 
        private bool _debugFrameVisible;
        //Real Form ClientID of control
        private string _formClientID;

        /// <summary>
        /// Set by the public Dispose, so a second call, for example an explicit one before OnUnload
        /// runs, does nothing.
        /// </summary>
        private bool _disposed;

        #endregion Fields

        #region Constructor & Destructor

        protected ImageControlBase()
        {
            // Without an HttpContext the control is being built outside a request, which this
            // class treats as design mode.
            _designMode = System.Web.HttpContext.Current == null;

            // Default look only; values from markup or code are applied after the constructor and
            // replace these.
            BackColor = System.Drawing.Color.White;
            BorderStyle = BorderStyle.Inset;
            BorderWidth = new Unit(2);
        }

        //Release unmanaged resources
        ~ImageControlBase()
        {
            // Finalizer path: passes false so overrides release only unmanaged resources, since
            // managed objects may already be finalized.
            Dispose(false);
        }

        #endregion Constructor & Destructor

        #region Properties

        /// <summary>
        /// Gets or sets a value that indicates whether the Web controls region displays frame on the client side. 
        /// This property can be useful when you debug your app.
        /// </summary>
        [ResDescription("ImageControlBase_DebugFrameVisible")]
        [DefaultValue(false)]
        [Browsable(true)]
        public bool DebugFrameVisible
        {
            get
            {
                return _debugFrameVisible;
            }
            set
            {
                _debugFrameVisible = value;
            }
        }

        #endregion Properties

        #region Methods (abstract)

        /// <summary>
        /// Processes postback data for the control.
        /// </summary>
        public abstract bool LoadPostData(string postDataKey, NameValueCollection postCollection);

        /// <summary>
        /// Signals the control to notify the application that its state has changed.
        /// </summary>
        public abstract void RaisePostDataChangedEvent();

        /// <summary>
        /// Handles the event raised when the form is posted back to the server.
        /// </summary>
        public abstract void RaisePostBackEvent(string eventArgument);

        /// <summary>
        /// Processes the data passed by the client script via the AJAX technology.
        /// </summary>
        protected abstract void ProcessCallback(string callbackData);

        #endregion Methods (abstract)

        #region Methods (public)

        /// <summary>
        /// Releases all resources used by this control. 
        /// </summary>
        public sealed override void Dispose()
        {
            // The flag makes repeated calls a no-op, so Dispose(true) runs at most once.
            if (!_disposed)
            {
                try
                {
                    try
                    {
                        this.Dispose(true);
                    }
                    finally
                    {
                        // In finally so that a throwing Dispose(true) still marks the control
                        // disposed and stops the finalizer from running it again with false.
                        _disposed = true;
                        GC.SuppressFinalize(this);
                    }
                }
                finally
                {
                    // The outer finally still lets the base control release its own state when the
                    // inner steps throw.
                    base.Dispose();
                }
            }

        }

        #endregion Methods (public)

        #region Methods (protected)

        /// <summary>
        /// Performs the default processing of the <see cref="Control.Load" /> event.
        /// </summary>
        /// <param name="e">An <see cref="EventArgs" /> object that contains the event data.</param>
        protected override void OnLoad(EventArgs e)
        {
            // The form is found once per request here. Before OnLoad, FormClientID is null and the
            // script helpers would build names from it. Throws ControlNotFoundException when the
            // control has no server form.
            this._formClientID = this.GetFormClientID();
            this._isPageLoaded = true;
            base.OnLoad(e);
        }

        /// <summary>
        /// Gets whether the design mode.
        /// </summary>
        protected bool DesignMode { get { return _designMode; } }

        /// <summary>
        /// Gets the real Form ClientID of control.
        /// </summary>
        protected string FormClientID { get { return _formClientID; } }

        /// <summary>
        /// Gets whether the page with this control is loaded.
        /// </summary>
        protected bool IsPageLoaded { get { return this._isPageLoaded; } }

        /// <summary>
        /// The control is disposed as the page unloads, so per-request resources don't outlive the
        /// request.
        /// </summary>
        protected override void OnUnload(EventArgs e)
        {
            this.Dispose();
        }

        /// <summary>
        /// Registers client script that disables page postbacks while element with specified ID is being 
        /// refreshed via the AJAX technology.
        /// </summary>
        protected void RegisterDisablePostbackScript()
        {
            // Keyed by form, not by control, so all controls in one form share a single counter
            // and the block is emitted once.
            string key = this.FormClientID + "_DisablePostback";
            if (!Page.IsClientScriptBlockRegistered(key))
            {
                // AddCallback and ReleaseCallback must be paired. The first AddCallback saves the
                // form's onsubmit and blocks submission, and only the call that brings the count
                // back to zero restores it. With two callbacks in flight the count goes 0, 1, 2,
                // 1, 0, and the form is unblocked only at the end.
                Page.RegisterClientScriptBlock(key,
    "<script type=\"text/javascript\">\r\n<!--\r\nvar " + this.FormClientID + "_CallbackCount=0;\r\n" +
    "var " + this.FormClientID + "_OldSubmit=null;\r\n" +
    "function " + this.FormClientID + "_AddCallback(){\r\n" +
    "\tif (!" + this.FormClientID + "_CallbackCount){\r\n" +
    "\t\tvar f = document.getElementById(\"" + this.FormClientID + "\");\r\n" +
    "\t\t" + this.FormClientID + "_OldSubmit=f.onsubmit;\r\n" +
    "\t\tf.onsubmit=function(){return false;};\r\n" +
    "\t}\r\n" +
    "\t" + this.FormClientID + "_CallbackCount=" + this.FormClientID + "_CallbackCount+1;\r\n" +
    "}\r\n" +
    "function " + this.FormClientID + "_ReleaseCallback(){\r\n" +
    "\t" + this.FormClientID + "_CallbackCount=" + this.FormClientID + "_CallbackCount-1;\r\n" +
    "\tif (!" + this.FormClientID + "_CallbackCount){\r\n" +
    "\t\tvar f = document.getElementById(\"" + this.FormClientID + "\");\r\n" +
    "\t\tf.onsubmit=" + this.FormClientID + "_OldSubmit;\r\n" +
    "\t}\r\n" +
    "}\r\n" +
    "//-->\r\n" +
    "</script>\r\n"
                    );
            }
        }

        /// <summary>
        /// Gets the client script function name that invokes the remote scripting method via the AJAX technology. 
        /// The name of the client script function is the name of the control's ClientID property + "_DoCallback".
        /// </summary>
        /// <returns>
        /// Client script function name that invokes the remote scripting method via 
        /// the AJAX technology.
        /// </returns>
        /// <remarks>
        /// You should register your calbacks for the currect operation of the control after the AJAX callbacks. 
        /// To do this you should call <see cref="ImageControlBase.RegisterDisablePostbackScript"/> method from the OnLoad event handler.
        /// </remarks>
        protected string GetDoCallbackClientScript()
        {
            // Submits the form into the hidden frame "<ClientID>_CallbackFrame" with the Callback
            // hidden field holding the arguments. It then clears the field and resets the target
            // to "_self", so the next ordinary submit goes to the page without callback data.
            // Needs FormClientID, so build it after OnLoad.
            return "function " + this.ClientID + "_DoCallback(args){\r\n" +
                "\tvar f = document.getElementById(\"" + FormClientID + "\");\r\n" +
                "\tvar c = document.getElementsByName(\"" + this.GetHiddenFieldID("Callback") + "\")[0];\r\n" +
                "\tc.value=args;\r\n" +
                "\tf.target = \"" + this.ClientID + "_CallbackFrame\";\r\n" +
                "\tf.submit();\r\n" +
                "\tc.value=\"\";\r\n" +
                "\tf.target = \"_self\";\r\n" +
                "}\r\n";
        }

        /// <summary>
        /// Decodes a string sent as semicolon-separated character codes. Example: "72;105" becomes
        /// "Hi". A code outside 0..65535 makes Convert.ToChar throw OverflowException, and a
        /// non-number makes int.Parse throw FormatException.
        /// </summary>
        private static string DecodeRemoteScriptingString(String source)
        {
            NumberFormatInfo nfi = Common.GetNumberFormat();

            string[] tempstringarray = source.Split(';');
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < tempstringarray.Length; i++)
                sb.Append(Convert.ToChar(int.Parse(tempstringarray[i], nfi)));
            return sb.ToString();
        }

        /// <summary>
        /// Invokes a method of the control using the AJAX technology. Do not use this method in your code. Use only 
        /// in the overridden <see cref="ProcessCallback"/> method. For more information see 
        /// <see cref="ProcessCallback"/> and <see cref="GetDoCallbackClientScript"/> reference.
        /// </summary>
        /// <param name="instance">A calling object of the method.</param>
        /// <param name="methodName">Name of the method to invoke.</param>
        /// <param name="methodArgs">Array of string parameters to pass to the method.</param>
        /// <param name="returnValue">Name of the variable to store the result.</param>
        /// <returns>True if the method was invoked; otherwise - false.</returns>
        /// <seealso cref="ProcessCallback"/>
        /// <seealso cref="GetDoCallbackClientScript"/>
        protected static bool InvokeRemoteScriptingMethod(Object instance, string methodName, string[] methodArgs, ref string returnValue)
        {
            Type type = instance.GetType();
            // GetMethod finds public methods only, and throws AmbiguousMatchException when the
            // name is overloaded.
            MethodInfo method = type.GetMethod(methodName);
            if (method == null) return false;

            // Only methods marked with RemoteScriptingMethodAttribute may be called from the
            // client; an unknown or unmarked name returns false instead of throwing.
            object[] attributes = method.GetCustomAttributes(typeof(RemoteScriptingMethodAttribute), false);
            if (attributes.Length == 0) return false;

            Type returntype = method.ReturnType;
            // Only these return types can be turned into the string handed back to the client; any
            // other throws before the method is invoked.
            if (!returntype.Equals(typeof(void)) && !returntype.Equals(typeof(byte)) && !returntype.Equals(typeof(int)) && !returntype.Equals(typeof(float)) && !returntype.Equals(typeof(double)) && !returntype.Equals(typeof(string)))
                throw new RemoteScriptingTypeNotSupportedException(
                    String.Format(
                    new System.Globalization.CultureInfo("en-us", true),
                    StringResources.GetString("TypeNotSupportedForMarshalling"),
                    returntype.FullName
                    )
                    );

            ParameterInfo[] parameters = method.GetParameters();
            NumberFormatInfo nfi = Common.GetNumberFormat();

            // The counts must match exactly, so there are no optional parameters, and nothing is
            // parsed when they differ.
            if (methodArgs.Length != parameters.Length)
                throw new RemoteScriptingParameterCountException(
                    String.Format(
                    new System.Globalization.CultureInfo("en-us", true),
                    StringResources.GetString("MethodRequiresParameters"),
                    parameters.Length.ToString(nfi)
                    )
                    );

            object[] args = new object[parameters.Length];
            for (int i = 0; i < parameters.Length; i++)
            {
                ParameterInfo parameter = parameters[i];
                // Out and return-value parameters are rejected, since only the return value is
                // passed back to the caller.
                if (parameter.IsRetval)
                    throw new RemoteScriptingTypeNotSupportedException(StringResources.GetString("ReturnValueParametersAreNotSupported"));
                if (parameter.IsOut)
                    throw new RemoteScriptingTypeNotSupportedException(StringResources.GetString("OutputParametersAreNotSupported"));

                // Numbers are parsed with the invariant format, and bool.Parse takes "true" or
                // "false" in any case. Enum names are character-code decoded like strings and
                // matched ignoring case.
                Type parameterType = parameter.ParameterType;
                if (parameterType.IsArray)
                {
                    string tempstring = methodArgs[i];
                    // Array arguments arrive wrapped in one character on each side, with
                    // comma-separated items: "[1,2,3]" for an int[] parameter gives {1, 2, 3}. The
                    // first and last characters are dropped without checking what they are.
                    string[] tempstringarray = tempstring.Substring(1, tempstring.Length - 2).Split(',');

                    if (parameterType.Equals(typeof(byte[])))
                    {
                        byte[] temparray = new byte[tempstringarray.Length];
                        for (int j = 0; j < tempstringarray.Length; j++)
                            temparray[j] = byte.Parse(tempstringarray[j], nfi);
                        args[i] = temparray;
                    }
                    else if (parameterType.Equals(typeof(int[])))
                    {
                        int[] temparray = new int[tempstringarray.Length];
                        for (int j = 0; j < tempstringarray.Length; j++)
                            temparray[j] = int.Parse(tempstringarray[j], nfi);
                        args[i] = temparray;
                    }
                    else if (parameterType.Equals(typeof(float[])))
                    {
                        float[] temparray = new float[tempstringarray.Length];
                        for (int j = 0; j < tempstringarray.Length; j++)
                            temparray[j] = float.Parse(tempstringarray[j], nfi);
                        args[i] = temparray;
                    }
                    else if (parameterType.Equals(typeof(double[])))
                    {
                        double[] temparray = new double[tempstringarray.Length];
                        for (int j = 0; j < tempstringarray.Length; j++)
                            temparray[j] = double.Parse(tempstringarray[j], nfi);
                        args[i] = temparray;
                    }
                    else if (parameterType.Equals(typeof(bool[])))
                    {
                        bool[] temparray = new bool[tempstringarray.Length];
                        for (int j = 0; j < tempstringarray.Length; j++)
                            temparray[j] = bool.Parse(tempstringarray[j]);
                        args[i] = temparray;
                    }
                    else if (parameterType.Equals(typeof(string[])))
                    {
                        string[] temparray = new string[tempstringarray.Length];
                        for (int j = 0; j < tempstringarray.Length; j++)
                            temparray[j] = DecodeRemoteScriptingString(tempstringarray[j]);
                        args[i] = temparray;
                    }
                    else
                        throw new RemoteScriptingTypeNotSupportedException(
                            String.Format(
                            new System.Globalization.CultureInfo("en-us", true),
                            StringResources.GetString("TypeNotSupportedForMarshalling"),
                            parameterType.FullName + "[]"
                            )
                            );
                }
                else
                    if (parameterType.Equals(typeof(byte)))
                        args[i] = byte.Parse(methodArgs[i], nfi);
                    else
                        if (parameterType.Equals(typeof(int)))
                            args[i] = int.Parse(methodArgs[i], nfi);
                        else
                            if (parameterType.Equals(typeof(float)))
                                args[i] = float.Parse(methodArgs[i], nfi);
                            else
                                if (parameterType.Equals(typeof(double)))
                                    args[i] = double.Parse(methodArgs[i], nfi);
                                else
                                    if (parameterType.Equals(typeof(bool)))
                                        args[i] = bool.Parse(methodArgs[i]);
                                    else
                                        if (parameterType.Equals(typeof(string)))
                                            args[i] = DecodeRemoteScriptingString(methodArgs[i]);
                                        else
                                            if (parameterType.IsEnum)
                                                args[i] = Enum.Parse(parameterType, DecodeRemoteScriptingString(methodArgs[i]), true);
                                            else
                                                if (parameterType.IsClass)
                                                    if (parameterType.Equals(typeof(Color)) || parameterType.Equals(typeof(RgbColor)) ||
parameterType.Equals(typeof(CmykColor)) || parameterType.Equals(typeof(GrayScaleColor)))
                                                    {
                                                        try
                                                        {
                                                            // Colours arrive as "Type(c1,c2,...)" with bytes in
                                                            // the order the Color factory takes them:
                                                            // "RgbColor(255,10,20,30)" gives Color.FromArgb(255,
                                                            // 10, 20, 30). CmykColor needs five values and
                                                            // GrayScaleColor two.
                                                            string tempColor = methodArgs[i];
                                                            int leftIndex = tempColor.IndexOf('(');
                                                            string colorType = tempColor.Substring(0, leftIndex);
                                                            string[] coordinates = tempColor.Substring(leftIndex + 1, tempColor.Length - leftIndex - 2).Split(',');

                                                            // The prefix picks the colour space, and it must
                                                            // agree with the parameter type. A Color parameter
                                                            // accepts all three, and an RgbColor parameter
                                                            // accepts only "RgbColor".
                                                            switch (colorType)
                                                            {
                                                                case "RgbColor":
                                                                    if(parameterType.Equals(typeof(Color)) || parameterType.Equals(typeof(RgbColor)))
                                                                        args[i] = Color.FromArgb(
                                                                            byte.Parse(coordinates[0], nfi),
                                                                            byte.Parse(coordinates[1], nfi),
                                                                            byte.Parse(coordinates[2], nfi),
                                                                            byte.Parse(coordinates[3], nfi)
                                                                        );
                                                                    else
                                                                        throw new ArgumentException(StringResources.GetString("IncorrectParameterType"));
                                                                    break;
                                                                case "CmykColor":
                                                                    if (parameterType.Equals(typeof(Color)) || parameterType.Equals(typeof(CmykColor)))
                                                                        args[i] = Color.FromAcmyk(
                                                                            byte.Parse(coordinates[0], nfi),
                                                                            byte.Parse(coordinates[1], nfi),
                                                                            byte.Parse(coordinates[2], nfi),
                                                                            byte.Parse(coordinates[3], nfi),
                                                                            byte.Parse(coordinates[4], nfi)
                                                                        );
                                                                    else
                                                                        throw new ArgumentException(StringResources.GetString("IncorrectParameterType"));
                                                                    break;
                                                                case "GrayScaleColor":
                                                                    if (parameterType.Equals(typeof(Color)) || parameterType.Equals(typeof(GrayScaleColor)))
                                                                        args[i] = Color.FromAGrayScale(
                                                                            byte.Parse(coordinates[0], nfi),
                                                                            byte.Parse(coordinates[1], nfi)
                                                                        );
                                                                    else
                                                                        throw new ArgumentException(StringResources.GetString("IncorrectParameterType"));
                                                                    break;
                                                                default:
                                                                    throw new FormatException();
                                                            }
                                                        }
                                                        catch
                                                        {
                                                            // Every failure above, including a type mismatch or
                                                            // a missing '(', surfaces as a plain FormatException
                                                            // with no message.
                                                            throw new FormatException();
                                                        }
                                                    }
                                                    else
                                                    throw new RemoteScriptingTypeNotSupportedException(
                                                        String.Format(
                                                        new System.Globalization.CultureInfo("en-us", true),
                                                        StringResources.GetString("TypeNotSupportedForMarshalling"),
                                                        parameterType.FullName
                                                        )
                                                        );
                                                else
                                                    throw new RemoteScriptingTypeNotSupportedException(
                                                        String.Format(
                                                        new System.Globalization.CultureInfo("en-us", true),
                                                        StringResources.GetString("TypeNotSupportedForMarshalling"),
                                                        parameterType.FullName
                                                        )
                                                        );
            }

            // Exceptions thrown by the target method come out wrapped in
            // TargetInvocationException.
            object result = method.Invoke(instance, args);
            // A void method leaves returnValue as the caller passed it; numbers are written in the
            // invariant format.
            if (returntype.Equals(typeof(byte)))
                returnValue = ((byte)result).ToString(nfi);
            else
                if (returntype.Equals(typeof(int)))
                    returnValue = ((int)result).ToString(nfi);
                else
                    if (returntype.Equals(typeof(float)))
                        returnValue = ((float)result).ToString(nfi);
                    else
                        if (returntype.Equals(typeof(double)))
                            returnValue = ((double)result).ToString(nfi);
                        else
                            if (returntype.Equals(typeof(string)))
                                returnValue = (string)result;

            return true;
        }

        /// <summary>
        /// Returns the full ID of hidden field with specified name.
        /// </summary>
        /// <param name="name">The name of the hidden field.</param>
        /// <returns>Full ID of the hidden field with specified name.</returns>
        protected string GetHiddenFieldID(string name)
        {
            // Must match the names built in client script. Example: ClientID "Viewer1" and name
            // "Callback" give "__Viewer1_Callback".
            return "__" + this.ClientID + "_" + name;
        }

        /// <summary>
        /// Releases the unmanaged resources used by the <see cref="GraphicsMill::WebControls::ImageControlBase">ImageControlBase</see> and optionally releases the managed resources.
        /// </summary>
        /// <param name="disposing">
        /// true to release both managed and unmanaged resources; false to release only unmanaged resources.
        /// </param>
        protected virtual void Dispose(bool disposing)
        {

        }

        #endregion Methods (protected)

        #region Methods (private)

        /// <summary>
        /// Returns a ClientID property value of the form.
        /// </summary>
        /// <returns>A ClientID property value of the form.</returns>
        private string GetFormClientID()
        {
            // Walks up from this control and checks only the direct children of each ancestor. The
            // first HtmlForm found wins, and it need not be an ancestor of this control.
            Control parentControl;
            System.Web.UI.HtmlControls.HtmlForm formControl = null;

            parentControl = this;
            while (parentControl.Parent != null)
            {
                parentControl = parentControl.Parent;

                // The type must be exactly HtmlForm; a class derived from it is not matched.
                foreach (Control parentControlCollectionItem in parentControl.Controls)
                    if (parentControlCollectionItem.GetType() == typeof(System.Web.UI.HtmlControls.HtmlForm))
                    {
                        formControl = (System.Web.UI.HtmlControls.HtmlForm)parentControlCollectionItem;
                        break;
                    }
                if (formControl != null)
                    break;
            }
            // Reaching the root without a form is an error rather than a null result.
            if (formControl == null) throw new ControlNotFoundException(StringResources.GetString("CanNotLocateServerForm"));
            return (formControl.ClientID);
        }

        #endregion Methods (private)
    }
} // End of the Dalrivex.GraphicsMill.WebControls namespace
