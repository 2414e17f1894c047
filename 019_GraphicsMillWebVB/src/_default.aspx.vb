Imports Dalrivex.GraphicsMill.Licensing

Public Class _Default
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Protected _redEyeRemoval As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected _businessCardEditor As System.Web.UI.HtmlControls.HtmlGenericControl

    ''' <summary>
    ''' An expired main bitmap licence replaces the whole page with the expiry notice, and
    ''' Server.Transfer ends this page's processing. Otherwise only the sections whose add-on
    ''' licences have expired are hidden.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired) Then
            Server.Transfer("TrialPeriodExpired.html")
        Else
            _businessCardEditor.Visible = Not AdvancedPsdLicenseInformationProvider.AdvancedPsdReaderLicenseInformation.LicenseKeyIsExpired
            _redEyeRemoval.Visible = Not RedEyeRemovalLicenseInformationProvider.RedEyeRemovalLicenseInformation.LicenseKeyIsExpired
        End If
    End Sub

End Class
