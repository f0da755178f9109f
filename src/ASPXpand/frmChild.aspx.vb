Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports SYVITIX.ASPXpand

Public Class frmChild
    Inherits Page

    Protected WithEvents cmdChild3 As Button
    Protected WithEvents cmdChild2 As Button
    Protected WithEvents cmdChild1 As Button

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
        ' Only on the first request, so clicking a button does not start the blink again.
        If Not IsPostBack Then     'Force first time load
            XLib.BlinkControl(Me, cmdChild1, System.Drawing.Color.LightYellow, 2)
        End If
    End Sub

    Private Sub cmdChild1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChild1.Click
        ' Both strings are empty, so this close carries no message and no opener script.
        XLib.ClosePage(Me, "", "")
    End Sub

    Private Sub cmdChild2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChild2.Click
        XLib.ClosePage(Me, "Example: All information has been saved!", "")
    End Sub

    Private Sub cmdChild3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChild3.Click
        ' This script runs in the opener window and finds the box by form and control name, so
        ' renaming Form1 or txtVF5 there breaks it.
        XLib.ClosePage(Me, "Watch the bottom Text Box!", "opener.document.Form1.txtVF5.value = 'Changed from Child'; opener.document.Form1.txtVF5.focus(); opener.document.Form1.txtVF5.select();")
    End Sub
End Class
