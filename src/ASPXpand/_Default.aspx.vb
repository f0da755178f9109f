' The code-behind for an ASP.NET Web Forms page that hands off to XLib and does little else. Each
' request runs Page_Init first, which calls the empty InitializeComponent, and then Page_Load,
' which calls XLib.NoRightClick with a message string. On a postback caused by one of the three
' buttons, that button's Click handler runs after Page_Load and passes the page, another .aspx
' file name, and further arguments to XLib. The labels and image are declared for the markup, and
' no code here reads or changes them.
Imports SYVITIX.ASPXpand

Public Class _Default
    Inherits System.Web.UI.Page
#Region "Web Form Designer Generated Code"

    ''' <summary>
    ''' The page framework assigns these fields by matching their names to control IDs in the
    ''' markup, so renaming one without changing its ID leaves it Nothing. WithEvents is what lets
    ''' the Handles clauses below attach to the buttons.
    ''' </summary>
    Protected WithEvents cmdDef3 As System.Web.UI.WebControls.Button
    Protected WithEvents lblDef1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblHead3 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef3 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef4 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef5 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef6 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef7 As System.Web.UI.WebControls.Label
    Protected WithEvents cmdDef1 As System.Web.UI.WebControls.Button
    Protected WithEvents lblHead1 As System.Web.UI.WebControls.Label
    Protected WithEvents imgDef1 As System.Web.UI.WebControls.Image
    Protected WithEvents cmdDef2 As System.Web.UI.WebControls.Button
    Protected WithEvents Label15 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef23 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef24 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef25 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef26 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef27 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef28 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef29 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef30 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef31 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef32 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef33 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef34 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef35 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef36 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef22 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef21 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef20 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef19 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef44 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef18 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef17 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef16 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef15 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef43 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef14 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef13 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef12 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef42 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef11 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef10 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef9 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef41 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef8 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef40 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef37 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef39 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDef38 As System.Web.UI.WebControls.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' This runs before Page_Load, but InitializeComponent has an empty body, so no controls or
    ''' handlers are set up here.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' There is no IsPostBack check, so this runs on the first request and again on every button
    ''' postback, before any Click handler.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call XLib.NoRightClick(Me, "This function is not allowed.")
    End Sub

    ''' <summary>
    ''' In a postback, ASP.NET raises this after Page_Load, so the NoRightClick call has already
    ''' been made for the same request.
    ''' </summary>
    Private Sub cmdDef1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef1.Click
        Call XLib.OpenPopup(Me, "frmDataEntry.aspx", 430, 295, True, "wDataEntry")
    End Sub

    Private Sub cmdDef2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef2.Click
        ' The arguments after the target value are positional Booleans. Swapping any two of them
        ' silently changes what XLib receives, so keep their order matched to the OpenWindowAdv
        ' signature.
        Call XLib.OpenWindowAdv(Me, "frmVisFunc.aspx", 400, 495, False, XLib.WINDOW_TARGET._blank, "wVisFunc", True, False, False, False, False, True, True, False, False)
    End Sub

    Private Sub cmdDef3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef3.Click
        ' This follows the same OpenPopup pattern as cmdDef1_Click but passes a different page, a
        ' different pair of numbers and a different window name string.
        Call XLib.OpenPopup(Me, "frmNonVisFunc.aspx", 335, 215, True, "wNonVisFunc")
    End Sub
End Class
