Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports SYVITIX.ASPXpand

Public Class frmDataEntry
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
        'XLib Initialization --------------------------------------------------------------------
        XLib.AllCaps(Me)
        ' The tab order is given by control ID strings, so renaming a control means updating this
        ' list.
        XLib.SetupTabOrder(Me, New String() {"txtDE1", "txtDE2", "txtDE3", "txtDE4", "txtDE5", _
                                             "txtDE6", "cmbDE1", "txtDE7", "txtDE8", "cmbDE2", _
                                             "cmdDE1", Nothing}, System.Drawing.Color.LightYellow, False)

        'Validation
        XLib.RequiredField(Me, txtDE2, XLib.REQUIRED_TYPE.ReqString, "You must enter a LAST NAME!")
        XLib.RequiredField(Me, txtDE7, XLib.REQUIRED_TYPE.ReqString, "This is a required field!")

        'Masked Edit
        XLib.MaskedEdit(Me, txtDE3, "(###) ###-#### X###")
        XLib.MaskedEdit(Me, txtDE4, "##/##/####")

        'SetupForNumberOnly
        XLib.SetupForNumberOnly(Me, txtDE7, False)

        'SetupAutoComplete
        XLib.SetupAutoComplete(Me, txtDE8, cmbDE2, True, True)

        'SetupAutoDropCombo
        XLib.SetupAutoDropCombo(Me, cmbDE1)
        XLib.SetupAutoDropCombo(Me, cmbDE2)

        'This code is only run on the1st time the page loads --------------------------------------------------
        If Not IsPostBack Then     'Force first time load

            XLib.BlinkControl(Me, lblMsg, System.Drawing.Color.LightCyan, 3)

            ' Only on first load, because with view state on, the items come back on postback and
            ' adding them again would duplicate them.
            LoadCombos()
        End If
    End Sub

    Private Sub cmdDE1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDE1.Click
        Dim dtBirth As Date
        Dim strErrMsg As String
        Dim ctrlFocus As WebControl
        ' VB strings have no escapes, so this is a backslash and an n, not a real line break.
        Const CR As String = "\n"

        strErrMsg = "The following errors are on the form:" & CR

        '1st check command to see if required fields are missing
        '1st check required
        If Trim(txtDE2.Text) = "" Then
            strErrMsg &= CR & "Missing Last Name"
            ' The first failing check claims the focus and later ones test for Nothing, so the
            ' order of the checks decides which box gets it.
            ctrlFocus = txtDE2
        End If

        'Then check for valid date
        Try
            ' CDate throws on empty text or text it cannot parse in the current culture, and that
            ' lands in the Catch below.
            dtBirth = CDate(txtDE4.Text)
        Catch
            strErrMsg &= CR & "Invalid Date of Birth"
            If ctrlFocus Is Nothing Then ctrlFocus = txtDE4
        End Try

        '2l Check: This control has required "Min" which means it will only
        'generate the required field warning if the box is EMPTY.  
        'If the data is invalid (not a number) then VAL returns 0.  So this 
        'check will catch both conditions here.
        If Val(txtDE7.Text) = 0 Then
            ' Val reads leading digits only, so "12ab" gives 12 and passes, while "0" gives 0 and
            ' fails.
            strErrMsg &= CR & "Missing Zip Code"
            If ctrlFocus Is Nothing Then ctrlFocus = txtDE7
        End If

        ' Now we look to see if there are any errors.  If we make it all the way
        ' through the above code and no control has been set to receive the focus then
        ' we know that all the required fields have been entered. So we can then
        ' save out all the values on the form.
        If Not ctrlFocus Is Nothing Then
            XLib.Validate(Me, ctrlFocus, strErrMsg, False)
        Else
            ' Reached only when no check set ctrlFocus.
            XLib.ClosePage(Me, "All data has been saved! " & CR & "(Not Really)", "")
        End If
    End Sub


    Private Sub cmdDE2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDE2.Click
        XLib.ClosePage(Me, "No data has been saved!", "")
    End Sub

    Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click
        XLib.OpenWindow(Me, "DataEntryCode.html", 0, 0, True, "wDataEntryCode", False)
    End Sub

    Private Sub LoadCombos()
        'This code could just as easily come out of a database
        cmbDE1.Items.Add(New ListItem("AR", "AR"))
        cmbDE1.Items.Add(New ListItem("CA", "CA"))
        cmbDE1.Items.Add(New ListItem("GA", "GA"))
        cmbDE1.Items.Add(New ListItem("KY", "KY"))
        cmbDE1.Items.Add(New ListItem("LA", "LA"))
        cmbDE1.Items.Add(New ListItem("MS", "MS"))
        cmbDE1.Items.Add(New ListItem("NY", "NY"))
        cmbDE1.Items.Add(New ListItem("OK", "OK"))
        cmbDE1.Items.Add(New ListItem("TX", "TX"))

        cmbDE2.Items.Add(New ListItem("AFRICA", "AFRICA"))
        cmbDE2.Items.Add(New ListItem("CHINA", "CHINA"))
        cmbDE2.Items.Add(New ListItem("ITALY", "ITALY"))
        cmbDE2.Items.Add(New ListItem("JAPAN", "JAPAN"))
        cmbDE2.Items.Add(New ListItem("SPAIN", "SPAIN"))
        cmbDE2.Items.Add(New ListItem("USA", "USA"))
        cmbDE2.Items.Add(New ListItem("UNITED KINGDOM", "UNITED KINGDOM"))
        cmbDE2.Items.Add(New ListItem("UNITED STATES", "UNITED STATES"))
    End Sub
End Class
