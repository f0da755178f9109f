' Demonstrates a set of page helpers imported from XLib: each numbered button handler calls one or
' two of them against this page, and most then hand focus to the next numbered button so cmdVF1
' through cmdVF14 can be walked in order. Page_Load registers the per-request helpers on every
' request, and only on the first load positions the window and focuses cmdVF1. The cmdVF5 and
' cmdVF6 handlers work as a pair, one disabling the page and the other restoring it.
Imports SYVITIX.ASPXpand
Imports SYVITIX.ASPXpand.XLib

Public Class frmVisFunc
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' These fields bind to controls of the same IDs in the markup; SetupTabOrder below also names
    ''' several of them as strings, so renaming a control means editing that array too.
    ''' </summary>
    Protected WithEvents cmdVF13 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF10 As System.Web.UI.WebControls.Button
    Protected WithEvents lblMsg As System.Web.UI.WebControls.Label
    Protected WithEvents cmdVF12 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF11 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF9 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF8 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF7 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF4 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdDemo As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF6 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF5 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF3 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF2 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF1 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdVF14 As System.Web.UI.WebControls.Button
    Protected WithEvents txtVF4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtVF2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtVF5 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtVF1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtVF3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblVF1 As System.Web.UI.WebControls.Label

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Everything before the IsPostBack test runs on every request, postbacks included, while the
    ''' block inside it runs once per fresh page load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NoRightClick(Me, "This function is not allowed.") '** No right clicks allowed on this page

        ' The string array gives the tab sequence by control ID, starting with the two text boxes,
        ' then cmdVF1 to cmdVF14, then txtVF4 and txtVF5.
        SetupTabOrder(Me, New String() {"txtVF1", "txtVF2", "cmdVF1", "cmdVF2", "cmdVF3", "cmdVF4", "cmdVF5", "cmdVF6", "cmdVF7", "cmdVF8", "cmdVF9", "cmdVF10", "cmdVF11", "cmdVF12", "cmdVF13", "cmdVF14", "txtVF4", "txtVF5", Nothing}, System.Drawing.Color.LightYellow, False)

        ToolTipScroll(Me, txtVF1, "This is a test of the scrolling tool-tip", System.Drawing.Color.Honeydew, System.Drawing.Color.Black)

        ToolTipBottomScroll(Me, txtVF2, "<B>This is a bottom scrolling tool-tip!  You can even put HTML in the tool-tip!</B>", System.Drawing.Color.LightYellow, System.Drawing.Color.Black)

        SetupWordCount(Me, txtVF4, txtVF3, True, True)

        ' Keeping window placement and initial focus here stops each button postback from
        ' re-centering the window or pulling focus back to cmdVF1.
        If Not IsPostBack Then
            MoveWindow_ParentOnly(Me, XLib.MOVE_TO.CenterCenter) 'MoveWindow_ParentOnly MUST be called first!

            XLib.SetFocus(Me, cmdVF1, False)
        End If
    End Sub

    Private Sub cmdVF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF1.Click
        AddToFavorites(Me, "http://www.MelleDor.example", "MelleDor Software", False)  'Adds a site to Favorites

        ' Each handler moves focus to the following button, so repeated Enter presses step through
        ' the demo in numeric order.
        XLib.SetFocus(Me, cmdVF2, False)
    End Sub

    Private Sub cmdVF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF2.Click
        ' The text is set before BlinkControl runs, so the box has visible content while it
        ' blinks.
        txtVF5.Text = "Watch Me Blink!"
        BlinkControl(Me, txtVF5, System.Drawing.Color.Pink, 3)

        XLib.SetFocus(Me, cmdVF3, False)
    End Sub

    Private Sub cmdVF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF3.Click
        ' Unlike most handlers, no SetFocus call follows here or in cmdVF4_Click, so these two
        ' break the focus chain.
        OpenPopup(Me, "frmChild.aspx", 240, 140, False, "NewChild")  'Opens a small window
    End Sub

    Private Sub cmdVF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF4.Click
        OpenWindow(Me, "frmForceDownload.aspx", 50, 50, False, "ForceDownload", False) 'Opens the forced download page
    End Sub

    Private Sub cmdVF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF5.Click
        DisableControls(Me, False)  'Disable all controls on the page
        ' The order matters: cmdVF6 is re-enabled after the page-wide disable, leaving it as the
        ' one active control; reversing these lines would leave no enabled button to undo the
        ' change.
        cmdVF6.Enabled = True

        XLib.SetFocus(Me, cmdVF6, False)
    End Sub

    Private Sub cmdVF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF6.Click
        EnableControls(Me)  'Enable all controls on the page

        ' After the page-wide enable, cmdVF6 is switched off again because it only has a use while
        ' the page is disabled, and the three text boxes are set read-only.
        cmdVF6.Enabled = False
        txtVF1.ReadOnly = True
        txtVF2.ReadOnly = True
        txtVF5.ReadOnly = True

        XLib.SetFocus(Me, cmdVF7, False)
    End Sub

    Private Sub cmdVF7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF7.Click
        Dim lButtonTop As Long = GetTop(cmdVF7)
        Dim lButtonLeft As Long = GetLeft(cmdVF7)
        Dim lButtonZOrder As Long = GetZOrder(cmdVF7)
        Dim sMsg As String

        ' VB does not treat \n as an escape, so the two characters pass unchanged into the script
        ' text; Trim turns each Long into a string.
        sMsg = "Below is the position of this button:\n\n" & "Left: " & Trim(lButtonLeft) & "\nTop: " & _
            Trim(lButtonTop) & "\nZOrder: " & Trim(lButtonZOrder)

        MsgBoxBasic(Me, sMsg) 'Display a basic JavaScript MsgBox window

        XLib.SetFocus(Me, cmdVF8, False)
    End Sub

    Private Sub cmdVF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF8.Click
        ' Fixed values are used, so every click places cmdVF7 at left 152, top 272 and z-order
        ' 2000 rather than shifting it further each time.
        SetTop(cmdVF7, 272)
        SetLeft(cmdVF7, 152)
        SetZOrder(cmdVF7, 2000)

        BlinkControl(Me, cmdVF7, System.Drawing.Color.LightYellow, 3)  'Blink the control

        XLib.SetFocus(Me, cmdVF9, False)
    End Sub

    Private Sub cmdVF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF9.Click
        LaunchEMail(Me, "info@MelleDor.example", "I Love ASPXpand and want to buy it!", "Even put items in the body, like links: http://www.ASPXpand.example !")

        XLib.SetFocus(Me, cmdVF10, False)
    End Sub

    Private Sub cmdVF10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF10.Click
        MsgBoxBasic(Me, "This is a basic version of the good ole MessageBox!")

        XLib.SetFocus(Me, cmdVF11, False)
    End Sub

    Private Sub cmdVF11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF11.Click
        ' The window is resized to 500 by 540 first and then moved to the top left, in contrast to
        ' the centering done on first load.
        ResizeWindow_ParentOnly(Me, 500, 540)
        MoveWindow_ParentOnly(Me, XLib.MOVE_TO.TopLeft)

        XLib.SetFocus(Me, cmdVF12, False)
    End Sub

    Private Sub cmdVF12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF12.Click
        MaximizeWindow_ParentOnly(Me)

        XLib.SetFocus(Me, cmdVF13, False)
    End Sub

    Private Sub cmdVF13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF13.Click
        PrintWindow(Me)

        XLib.SetFocus(Me, cmdVF14, False)
    End Sub

    Private Sub cmdVF14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVF14.Click
        txtVF5.Text = "I have focus!"
        ' This is the end of the focus chain, and the only call that passes True, which selects
        ' the text just written into txtVF5.
        XLib.SetFocus(Me, txtVF5, True)  'Set the focus to this control with a select (highlighted)
    End Sub

    Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click
        ' The demo button sits outside the numbered sequence and moves no focus afterwards.
        OpenWindow(Me, "VisFuncCode.html", 0, 0, True, "wVisFuncCode", False)
    End Sub
End Class
