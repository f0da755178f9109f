Imports System.Web.UI
Imports SYVITIX.ASPXpand

Public Class frmForceDownload
    Inherits Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs on every request, including postbacks. MapPath resolves the file against this
        ' page's folder, and the second argument is the name the browser is given.
        XLib.ForceDownload(Me, MapPath("TopSecret.zip"), "TopSecret.zip", "Zip / WinZip", False)
    End Sub

End Class
