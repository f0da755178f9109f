' Drives a counting demo in which the start/stop button's text doubles as page state. While that
' text begins with "Stop", each load adds one to the text box and calls SetTimer again with 1000.
' The click handler flips the text and hides or shows the other two buttons, which close the page
' or open the code listing.
Option Strict Off
Option Explicit On 

Imports System.Web.UI.WebControls
Imports SYVITIX.ASPXpand


Public Class frmNonVisFunc
	Inherits System.Web.UI.Page

#Region "WebForm Designer Generated Code"

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	Protected WithEvents cmdNVF2 As System.Web.UI.WebControls.Button
	Protected WithEvents lblNVF1 As System.Web.UI.WebControls.Label

	Protected WithEvents cmdDemo As System.Web.UI.WebControls.Button
	Protected WithEvents lblNVF2 As System.Web.UI.WebControls.Label

	Protected WithEvents lblNVF3 As System.Web.UI.WebControls.Label
	Protected WithEvents txtNVF1 As System.Web.UI.WebControls.TextBox
	Protected WithEvents cmdNVF1 As System.Web.UI.WebControls.Button

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Load runs before the click handler, so pressing Stop still counts once more before the
		' text changes back.
		If Left(cmdNVF1.Text, 4) = "Stop" Then
			' Val reads the leading number, so empty or non-numeric text counts as 0 and becomes
			' 1, while "7" becomes 8.
			txtNVF1.Text = Val(txtNVF1.Text) + 1
			SetTimer(Me, 1000)
		End If


	End Sub

	Private Sub cmdNVF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNVF1.Click
		If Left(cmdNVF1.Text, 4) = "Stop" Then
			cmdNVF1.Text = "Start Timer"
			cmdDemo.Visible = True
			cmdNVF2.Visible = True
		Else
			' This text is what makes later loads count. This first SetTimer call passes 500, not
			' the 1000 that Page_Load uses.
			cmdNVF1.Text = "Stop Timer"
			cmdDemo.Visible = False
			cmdNVF2.Visible = False
			SetTimer(Me, 500)
		End If

	End Sub

	Private Sub cmdNVF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNVF2.Click
		ClosePage(Me, "", "")
	End Sub

	Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click
		OpenWindow(Me, "NonVisFuncCode.html", 0, 0, True, "wNonVisFuncCode", False)
	End Sub

End Class
