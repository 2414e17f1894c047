Option Strict On
Option Explicit On


Partial Public Class BusinessCardEditor

    Protected WithEvents BitmapViewer1 As Dalrivex.GraphicsMill.WebControls.BitmapViewer

    Protected WithEvents TextFullName As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents TextPosition As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents TextPhoneFax As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents TextMobile As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents TextEmail As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents TextWebsite As Global.System.Web.UI.HtmlControls.HtmlInputText
End Class
