Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The demo pages of ASPXpand, driven through the served app.</summary>
Public Class DemoPageTests
    ''' <summary>
    ''' Takes the first select with that name and counts the option tags inside it. Singleline lets
    ''' the lazy match run across line breaks up to the closing tag. If no such list exists the
    ''' match is empty and the count is 0.
    ''' </summary>
    Private Shared Function Options(ByVal oPage As ServedPage, ByVal sList As String) As Integer
        Return Regex.Matches(Regex.Match(oPage.Html, "<select name=""" & sList & """.*?</select>", RegexOptions.Singleline).Value, "<option").Count
    End Function

    <Fact>
    Public Sub DataEntryFirstLoadRegistersItsHelpersAndFillsTheListsOnce()
        Dim oPage As New ServedPage("/ASPXpand/frmDataEntry.aspx")
        ' Each fragment is a client helper or the label blink that the first load registers.
        For Each sScript As String In {"function jsAllCaps777()", "function jsHL777(", "function jsForceValid777(", "function jsME777(",
                                      "function jsVN777(", "function jsAC777(", "function jsDL777(", "jsBlink777(document.getElementById('lblMsg'))"}
            Assert.Contains(sScript, oPage.Html)
        Next
        ' Attr matches attribute names without regard to case and HTML-decodes the value. txtDE2
        ' and txtDE7 both carry the required-field type S, each with its own message.
        Assert.Equal("2", ServedPage.Attr(oPage.Tag("txtDE2"), "tabindex"))
        Assert.Equal("S", ServedPage.Attr(oPage.Tag("txtDE2"), "RTyp777"))
        Assert.Equal("You must enter a LAST NAME!", ServedPage.Attr(oPage.Tag("txtDE2"), "RMsg777"))
        Assert.Equal("S", ServedPage.Attr(oPage.Tag("txtDE7"), "RTyp777"))
        Assert.Equal("This is a required field!", ServedPage.Attr(oPage.Tag("txtDE7"), "RMsg777"))
        Assert.Equal("return jsVN777(event);", ServedPage.Attr(oPage.Tag("txtDE7"), "onKeyPress"))
        Assert.Contains("jsAC777(this, this.form.cmbDE2, 'text', true);", ServedPage.Attr(oPage.Tag("txtDE8"), "onKeyUp"))
        ' The masked fields start with their placeholder pattern as value, so an untouched date
        ' posts back as that pattern and is reported as invalid, not missing.
        Assert.Equal("(___) ___-____ X___", ServedPage.Attr(oPage.Tag("txtDE3"), "value"))
        Assert.Equal("__/__/____", ServedPage.Attr(oPage.Tag("txtDE4"), "value"))
        Assert.Equal(9, Options(oPage, "cmbDE1"))
        Assert.Equal(8, Options(oPage, "cmbDE2"))

        ' A postback must not refill the lists, so the counts stay 9 and 8. The blink script, sent
        ' only on first load, is gone.
        oPage.Click("cmdDE1")
        Assert.Equal(9, Options(oPage, "cmbDE1"))
        Assert.Equal(8, Options(oPage, "cmbDE2"))
        Assert.DoesNotContain("jsBlink777(document", oPage.Html)
    End Sub

    <Fact>
    Public Sub DataEntrySaveChecksTheRequiredFieldsAndCancelCloses()
        Dim oPage As New ServedPage("/ASPXpand/frmDataEntry.aspx")
        Dim sStart As String = oPage.Html
        ' With every field left as loaded, the reply lists all three errors and focuses txtDE2,
        ' the first field in error.
        oPage.Click("cmdDE1")
        Assert.Contains("alert('The following errors are on the form:\n\nMissing Last Name\nInvalid Date of Birth\nMissing Zip Code');document.getElementById('txtDE2').focus();", oPage.Html)

        ' Filling last name and zip leaves only the date, so focus moves to txtDE4.
        oPage.Click("cmdDE1", "txtDE2", "Smith", "txtDE7", "12345")
        Assert.Contains("alert('The following errors are on the form:\n\nInvalid Date of Birth');document.getElementById('txtDE4').focus();", oPage.Html)

        ' A zip of 0 counts as missing. As the text right after the blank line it is the only
        ' error, and focus goes to txtDE7.
        oPage.Click("cmdDE1", "txtDE2", "Smith", "txtDE7", "0", "txtDE4", "01/02/1990")
        Assert.Contains("\n\nMissing Zip Code');document.getElementById('txtDE7').focus();", oPage.Html)

        oPage.Click("cmdDE1", "txtDE2", "Smith", "txtDE7", "12345", "txtDE4", "01/02/1990")
        Assert.Contains("alert('All data has been saved! \n(Not Really)'); self.close();", oPage.Html)

        ' Cancel is posted from the start markup, so it closes with its own message whatever the
        ' earlier saves returned.
        oPage.Html = sStart
        Assert.Contains("alert('No data has been saved!'); self.close();", oPage.Click("cmdDE2"))
    End Sub

    <Fact>
    Public Sub VisFuncFirstLoadRegistersTabOrderTipsWordCountCentringAndFocus()
        Dim oPage As New ServedPage("/ASPXpand/frmVisFunc.aspx")
        Assert.Equal("3", ServedPage.Attr(oPage.Tag("cmdVF1"), "tabindex"))
        Assert.Contains("this.form.txtVF2.focus();", ServedPage.Attr(oPage.Tag("txtVF1"), "onkeydown"))
        Assert.Equal("jsShowTip777('<marquee>This is a test of the scrolling tool-tip</marquee>');", ServedPage.Attr(oPage.Tag("txtVF1"), "onMouseover"))
        ' The first tool-tip's colours appear in the page as written. The bottom tool-tip's style
        ' is compared with its spaces stripped, so the check holds however that tag spaces its
        ' style.
        Assert.Contains("color: Black; background-color: Honeydew;", oPage.Html)
        Assert.Contains("jsShowTipB777('<marquee><B>This is a bottom scrolling tool-tip!", ServedPage.Attr(oPage.Tag("txtVF2"), "onMouseover"))
        Assert.Contains("color:Black;background-color:LightYellow;", oPage.Tag("tooltipB777").Replace(" ", ""))
        Assert.Contains("jsCountWordChar777 (document.getElementById('txtVF4'), document.getElementById('txtVF3'), true, true);", oPage.Html)
        ' jsMvW777(5) comes only with the first load; the button theory checks that postbacks
        ' leave it out.
        Assert.Contains("jsMvW777(5);", oPage.Html)
        Assert.Contains("document.getElementById('cmdVF1').focus();", oPage.Html)
        Assert.Contains("document.onmousedown = jsNRC777;", oPage.Html)
    End Sub

    ''' <summary>
    ''' Each row gives the button, a fragment its reply must hold and the id that gets focus next.
    ''' The two rows with Nothing check no focus hand-off.
    ''' </summary>
    <Theory>
    <InlineData("cmdVF1", "window.external.AddFavorite('http://www.MelleDor.example','MelleDor Software');", "cmdVF2")>
    <InlineData("cmdVF2", "jsBlink777(document.getElementById('txtVF5'))", "cmdVF3")>
    <InlineData("cmdVF3", "jsOW777('frmChild.aspx',240,140,0,'NewChild');", Nothing)>
    <InlineData("cmdVF4", "jsWO777('frmForceDownload.aspx',50,50,0);", Nothing)>
    <InlineData("cmdVF9", "jsWO777('mailto:info@MelleDor.example?subject=I Love ASPXpand and want to buy it!", "cmdVF10")>
    <InlineData("cmdVF10", "alert('This is a basic version of the good ole MessageBox!');", "cmdVF11")>
    <InlineData("cmdVF11", "jsSW777(500,540);", "cmdVF12")>
    <InlineData("cmdVF12", "jsMW777();", "cmdVF13")>
    <InlineData("cmdVF13", "try { parent.print(); } catch(e) { self.print(); }", "cmdVF14")>
    <InlineData("cmdVF14", "value=""I have focus!""", "txtVF5")>
    Public Sub VisFuncButtonSendsItsEffectAndHandsOnTheFocus(ByVal sButton As String, ByVal sEffect As String, ByVal sNext As String)
        Dim oPage As New ServedPage("/ASPXpand/frmVisFunc.aspx")
        oPage.Click(sButton)
        Assert.Contains(sEffect, oPage.Html)
        If sNext IsNot Nothing Then Assert.Contains("document.getElementById('" & sNext & "').focus();", oPage.Html)
        Assert.DoesNotContain("jsMvW777(5);", oPage.Html)
        ' Only the cmdVF11 reply is expected to call jsMvW777, with 1 in place of the first-load
        ' 5.
        If sButton = "cmdVF11" Then Assert.Contains("jsMvW777(1);", oPage.Html)
    End Sub

    <Fact>
    Public Sub VisFuncDisableLeavesOnlyTheWayBackAndEnableRestores()
        Dim oPage As New ServedPage("/ASPXpand/frmVisFunc.aspx")
        ' Attr gives Nothing when an attribute is absent, so NotNull here means each listed
        ' control was rendered disabled while cmdVF6 stays usable.
        oPage.Click("cmdVF5")
        Assert.Contains("document.getElementById('cmdVF6').focus();", oPage.Html)
        For Each sId As String In {"txtVF1", "txtVF5", "cmdVF1", "cmdVF7", "cmdVF14", "cmdDemo"}
            Assert.NotNull(ServedPage.Attr(oPage.Tag(sId), "disabled"))
        Next
        Assert.Null(ServedPage.Attr(oPage.Tag("cmdVF6"), "disabled"))

        ' Enabling reverses that, but it disables cmdVF6 itself and leaves txtVF1 readonly.
        oPage.Click("cmdVF6")
        Assert.Contains("document.getElementById('cmdVF7').focus();", oPage.Html)
        For Each sId As String In {"txtVF4", "cmdVF1", "cmdVF7", "cmdDemo"}
            Assert.Null(ServedPage.Attr(oPage.Tag(sId), "disabled"))
        Next
        Assert.NotNull(ServedPage.Attr(oPage.Tag("cmdVF6"), "disabled"))
        Assert.NotNull(ServedPage.Attr(oPage.Tag("txtVF1"), "readonly"))
    End Sub

    <Fact>
    Public Sub VisFuncReportsThePositionFromTheStyleAndMovesTheButton()
        Dim oPage As New ServedPage("/ASPXpand/frmVisFunc.aspx")
        Assert.Contains("alert('Below is the position of this button:\n\nLeft: 24\nTop: 232\nZOrder: 105');", oPage.Click("cmdVF7"))
        Assert.Contains("document.getElementById('cmdVF8').focus();", oPage.Html)
        ' cmdVF8 makes cmdVF7 blink and moves it. The second report then gives 152, 272 and 2000
        ' where the first gave 24, 232 and 105, so the report follows the button's changed
        ' position.
        oPage.Click("cmdVF8")
        Assert.Contains("jsBlink777(document.getElementById('cmdVF7'))", oPage.Html)
        Assert.Contains("document.getElementById('cmdVF9').focus();", oPage.Html)
        Assert.Contains("\nLeft: 152\nTop: 272\nZOrder: 2000');", oPage.Click("cmdVF7"))
    End Sub

    <Fact>
    Public Sub ChildBlinksOnceAndClosesThreeWays()
        Dim oPage As New ServedPage("/ASPXpand/frmChild.aspx")
        Dim sStart As String = oPage.Html
        ' The blink is sent on first load only; the reply to cmdChild1 lacks it.
        Assert.Contains("jsBlink777(document.getElementById('cmdChild1'))", sStart)
        Assert.Contains("<script language='javascript'>self.close();</script>", oPage.Click("cmdChild1"))
        Assert.DoesNotContain("jsBlink777(document", oPage.Html)
        oPage.Html = sStart
        Assert.Contains("alert('Example: All information has been saved!'); self.close();", oPage.Click("cmdChild2"))
        oPage.Html = sStart
        Assert.Contains("alert('Watch the bottom Text Box!'); opener.document.Form1.txtVF5.value = 'Changed from Child'; opener.document.Form1.txtVF5.focus(); opener.document.Form1.txtVF5.select();self.close();", oPage.Click("cmdChild3"))
    End Sub

    <Fact>
    Public Sub ForceDownloadSendsTheZipByteForByte()
        Dim oDir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test binaries to the folder holding src/ASPXpand so the zip can be
        ' read from disk. If no ancestor has it, Parent turns Nothing at the root and FullName
        ' throws.
        Do Until Directory.Exists(Path.Combine(oDir.FullName, "src", "ASPXpand"))
            oDir = oDir.Parent
        Loop
        Dim oPage As New ServedPage("/ASPXpand/")
        ' The page's own client is used directly because the reply is binary and Click reads it as
        ' text. The bytes must equal the file exactly.
        Dim oResponse = oPage.Client.GetAsync(ServedPage.Root & "/ASPXpand/frmForceDownload.aspx").Result
        Assert.Equal(File.ReadAllBytes(Path.Combine(oDir.FullName, "src", "ASPXpand", "TopSecret.zip")), oResponse.Content.ReadAsByteArrayAsync().Result)
        Assert.Contains("filename = TopSecret.zip", oResponse.Content.Headers.ToString())
    End Sub

    <Fact>
    Public Sub NonVisFuncTimerCountsEachResubmitUntilStopped()
        Dim oPage As New ServedPage("/ASPXpand/frmNonVisFunc.aspx")
        Dim sStart As String = oPage.Html
        Assert.Equal("Start Timer", ServedPage.Attr(oPage.Tag("cmdNVF1"), "value"))
        oPage.Click("cmdNVF1")
        ' Starting the timer sends a 500 ms resubmit and drops cmdDemo and cmdNVF2 from the
        ' markup; Tag gives an empty string when no tag has the id.
        Assert.Contains("self.setTimeout('document.Form1.submit();', 500);", oPage.Html)
        Assert.Equal("", oPage.Tag("cmdDemo"))
        Assert.Equal("", oPage.Tag("cmdNVF2"))
        ' Click(Nothing) posts the form as the timer's submit would. Each such post raises the
        ' counter by one, first to 1 and then to 2, and the reply re-arms the timer at 1000 ms.
        oPage.Click(Nothing)
        Assert.Equal("1", ServedPage.Attr(oPage.Tag("txtNVF1"), "value"))
        Assert.Contains("self.setTimeout('document.Form1.submit();', 1000);", oPage.Html)
        oPage.Click(Nothing)
        Assert.Equal("2", ServedPage.Attr(oPage.Tag("txtNVF1"), "value"))
        ' A second click on cmdNVF1 stops the timer. The label and both buttons return, and the
        ' next plain submit brings no setTimeout.
        oPage.Click("cmdNVF1")
        Assert.Equal("Start Timer", ServedPage.Attr(oPage.Tag("cmdNVF1"), "value"))
        Assert.NotEqual("", oPage.Tag("cmdDemo"))
        Assert.NotEqual("", oPage.Tag("cmdNVF2"))
        oPage.Click(Nothing)
        Assert.DoesNotContain("self.setTimeout(", oPage.Html)
        oPage.Html = sStart
        Assert.Contains("<script language='javascript'>self.close();</script>", oPage.Click("cmdNVF2"))
    End Sub

    <Theory>
    <InlineData("frmDataEntry.aspx", "DataEntryCode.html", "XLib.RequiredField(Me, txtDE2")>
    <InlineData("frmVisFunc.aspx", "VisFuncCode.html", "MoveWindow_ParentOnly(Me, XLib.MOVE_TO.CenterCenter)")>
    <InlineData("frmNonVisFunc.aspx", "NonVisFuncCode.html", "SetTimer(Me, 500)")>
    Public Sub DemoButtonOpensTheServedCodePage(ByVal sPage As String, ByVal sCode As String, ByVal sCall As String)
        ' Each page's cmdDemo opens its code page with jsWO777 and 0,0,1. Fetching that page with
        ' the same client must show the given call in its text.
        Dim oPage As New ServedPage("/ASPXpand/" & sPage)
        Assert.Contains("jsWO777('" & sCode & "',0,0,1);", oPage.Click("cmdDemo"))
        Assert.Contains(sCall, oPage.Client.GetStringAsync(ServedPage.Root & "/ASPXpand/" & sCode).Result)
    End Sub
End Class
