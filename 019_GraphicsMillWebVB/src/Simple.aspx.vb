Imports System.ComponentModel
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Public Class Simple
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents ImageOriginal As System.Web.UI.WebControls.Image
    Protected WithEvents ImageProcessed As System.Web.UI.WebControls.Image
    Protected WithEvents DropDownListTransform As System.Web.UI.WebControls.DropDownList

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SimpleImage.aspx produces the processed image. The selected value travels as the transform
    ''' query parameter and must match one of its Case names; any other value returns the unchanged
    ''' photo.
    ''' </summary>
    Private Sub DropDownListTransform_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListTransform.SelectedIndexChanged
        ImageProcessed.ImageUrl = "SimpleImage.aspx?transform=" + DropDownListTransform.SelectedValue
    End Sub

End Class
