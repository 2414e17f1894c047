namespace GraphicsMillSamples
{
    public partial class Main
    {
        protected global::System.Web.UI.WebControls.ContentPlaceHolder HeadContent;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.HyperLink PreviousLink;
        protected global::System.Web.UI.WebControls.HyperLink NextLink;
        protected global::System.Web.UI.WebControls.Label UploadFileMessage;
        protected global::System.Web.UI.WebControls.DropDownList ImageDropDownList;
        protected global::System.Web.UI.HtmlControls.HtmlInputFile FileInput;
        protected global::System.Web.UI.WebControls.ContentPlaceHolder MainContent;
    }
}
