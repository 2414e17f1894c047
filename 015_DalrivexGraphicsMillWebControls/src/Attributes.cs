using System;
using System.ComponentModel;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// Localized DescriptionAttribute (help string) attribute for the Visual Designer
    /// </summary>
    [AttributeUsage(AttributeTargets.All)]
    internal sealed class ResDescriptionAttribute : DescriptionAttribute
    {
        private bool _replaced;

        /// <summary>
        /// This constructor should receive string from resource files
        /// </summary>
        public ResDescriptionAttribute(string description)
            : base(description)
        {
            _replaced = false;
        }

        /// <summary>
        /// This overridden property obtains correct string from the resource files
        /// </summary>
        public override string Description
        {
            get
            {
                // The constructor argument is a resource key; it is swapped for the localized text
                // on first read and kept from then on.
                if (!_replaced)
                {
                    _replaced = true;
                    base.DescriptionValue = StringResources.GetString(base.Description);
                }
                return base.Description;
            }
        }
    }

    /// <summary>
    /// This attribute assigns different icons for the .NET 1.1 and .NET 2.0 controls.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    internal sealed class AdaptiveToolboxBitmapAttribute : System.Drawing.ToolboxBitmapAttribute
    {
        public AdaptiveToolboxBitmapAttribute(Type t, string name)
            : base(t, GetResourceName(name))
        {
        }

        private static string GetResourceName(string name)
        {
            // Runtime major version 1 selects the .NET 1.1 icons and any later runtime the .NET
            // 2.0 ones, so "ZoomInNavigator.bmp" becomes "Resources.NET20.ZoomInNavigator.bmp".
            if (Environment.Version.Major == 1)
                return "Resources.NET11." + name;
            else
                return "Resources.NET20." + name;
        }
    }
}
