Option Explicit On
Imports System.Drawing
Imports System.Text
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI
Public Class XLib
#Region " Format Classes "
    ''' <summary>
    ''' Values 1 to 6 are turned by OpenWindowAdv into the window.open target strings "_blank",
    ''' "_media", "_parent", "_search", "_self" and "_top". Any other value leaves the target empty.
    ''' </summary>
    Public Enum WINDOW_TARGET
        _Blank = 1
        _Media = 2
        _Parent = 3
        _Search = 4
        _Self = 5
        _Top = 6
    End Enum
    ''' <summary>
    ''' CInt sends the numeric value to the browser in MoveWindow_ParentOnly, where the switch in
    ''' jsMvW777 matches cases 1 to 9. These numbers must stay in step with those cases; for
    ''' example, CenterCenter = 5 picks the case that centres the window on both axes.
    ''' </summary>
    Public Enum MOVE_TO
        TopLeft = 1
        TopCenter = 2
        TopRight = 3
        CenterLeft = 4
        CenterCenter = 5
        CenterRight = 6
        BottomLeft = 7
        BottomCenter = 8
        BottomRight = 9
    End Enum
    ''' <summary>
    ''' RequiredField maps these members to the one-letter codes D, E, N and S. jsForceValid777
    ''' compares against those letters on the client.
    ''' </summary>
    Public Enum REQUIRED_TYPE
        ReqDate = 0
        ReqEMail = 1
        ReqNumber = 2
        ReqString = 3
    End Enum
    ''' <summary>
    ''' ExportDataSetToSmartReport turns each member into one letter (e, h, p, r, x), and that
    ''' letter becomes part of the output file name.
    ''' </summary>
    Public Enum SMART_REPORT_EXPORT_TYPE
        EXCEL = 0
        HTML = 1
        PDF = 2
        RTF = 3
        XML = 4
    End Enum
    ''' <summary>
    ''' These members have no explicit values. AddJavaScriptEvent uses each member's name through
    ''' ToString as the attribute key, so the spelling here is what reaches the rendered HTML;
    ''' onClick, for example, renders as an onClick attribute.
    ''' </summary>
    Public Enum JAVASCRIPT_EVENT
        onAbort
        onBlur
        onChange
        onClick
        onDblClick
        onDragDrop
        onError
        onFocus
        onKeyDown
        onKeyPress
        onKeyUp
        onLoad
        onMouseDown
        onMouseMove
        onMouseOut
        onMouseOver
        onMouseUp
        onMove
        onReset
        onResize
        onSelect
        onSubmit
        onUnload
    End Enum
#End Region
#Region "Glue & Accessors"
    ''' <summary>
    ''' Appends a statement to an event attribute instead of replacing it, so several helpers can
    ''' stack code on the same event. Example: an existing onClick of "a();" plus sCode "b()" gives
    ''' "a();b();".
    ''' </summary>
    Public Shared Sub AddJavaScriptEvent(ByRef oCtl As WebControls.WebControl, _
        ByVal nEvent As JAVASCRIPT_EVENT, ByVal sCode As String)

        Dim sWhichEvent As String = nEvent.ToString

        ' Forces a trailing semicolon so that the next append starts a new statement. An empty
        ' sCode becomes just ";", because Right of an empty string is empty and so never equals
        ' ";".
        If Right(Trim(sCode), 1) <> ";" Then
            sCode = sCode & ";"
        End If

        ' With no handler yet, the code is stored as it is. Otherwise the existing text is read
        ' back and the new code is added after it, so earlier handlers still run first.
        If oCtl.Attributes(sWhichEvent) Is Nothing Then
            oCtl.Attributes.Add(sWhichEvent, sCode)
        Else
            oCtl.Attributes.Add(sWhichEvent, oCtl.Attributes(sWhichEvent).ToString & sCode)
        End If

    End Sub
    ''' <summary>
    ''' Called at the top of nearly every public member. For any host other than the three listed
    ''' names, it makes sure the form holds exactly one absolutely positioned banner label with a
    ''' fixed ID. The label is created on the first call and has its look re-applied on later calls
    ''' in the same request.
    ''' </summary>
    Private Shared Sub DemoMark(ByRef pgSender As Page)
        Dim sPG As String = pgSender.Request.Url.Host
        Dim frmHTML As HtmlForm
        ' "localhost" is compared as it is, while the other two names are lowercased first, so
        ' only those two comparisons ignore case. And (not AndAlso) evaluates all three
        ' comparisons every time.
        If sPG <> "localhost" And _
            LCase(sPG) <> "www.vendor.example" And _
            LCase(sPG) <> "vendor.example" Then
            Dim lblMark As New Label

            ' GetFormFromPage fills frmHTML by reference. The label is then placed inside that
            ' form so it renders within it.
            GetFormFromPage(pgSender, frmHTML)

            ' Looking the label up by ID first keeps a single instance, even though this routine
            ' runs once for every helper call in a request.
            If frmHTML.FindControl("MustHave777") Is Nothing Then

                With lblMark
                    .ID = "MustHave777"
                    .Visible = True
                    .BackColor = Color.DarkBlue
                    .ForeColor = Color.Cyan
                    .Style.Item("Position") = "Absolute"
                    .Style.Item("Top") = "25px"
                    .Style.Item("Left") = "25px"
                    .Text = "ASPXpand - Evaluation Version"
                    .Attributes.Add("onClick", "self.location = 'http://www.vendor.example/Default.aspx?REDIR=frmASPXpand.aspx';")
                End With
                frmHTML.Controls.Add(lblMark)
            Else
                ' When the label already exists, the same properties are set again, so any change
                ' the page made to the label is overwritten on every call.
                lblMark = frmHTML.FindControl("MustHave777")
                With lblMark
                    .Visible = True
                    .BackColor = Color.DarkBlue
                    .ForeColor = Color.Cyan
                    .Style.Item("Position") = "Absolute"
                    .Style.Item("Top") = "25px"
                    .Style.Item("Left") = "25px"
                    .Text = "ASPXpand - Evaluation Version"
                    .Attributes.Add("onClick", "self.location = 'http://www.vendor.example/Default.aspx?REDIR=frmASPXpand.aspx';")
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns, through the ByRef frmTrgt, the first direct child of the page whose type name
    ''' contains "HTMLFORM". Nested controls are not searched, and frmTrgt is left untouched when
    ''' nothing matches.
    ''' </summary>
    Private Shared Sub GetFormFromPage(ByRef pgSender As Page, ByRef frmTrgt As HtmlForm)
        Dim nCnt As Integer
        For nCnt = 0 To pgSender.Controls.Count - 1
            Dim frmCtl As System.Type
            frmCtl = pgSender.Controls.Item(nCnt).GetType()
            ' UCase together with a text-mode comparison makes the match ignore case. Any type
            ' whose full name contains that text qualifies, HtmlForm itself included.
            If InStr(UCase(frmCtl.FullName), "HTMLFORM", CompareMethod.Text) <> 0 Then
                ' Assigning a Control to an HtmlForm variable is an implicit narrowing conversion,
                ' which compiles only with Option Strict off.
                frmTrgt = pgSender.Controls.Item(nCnt)
                Exit For
            End If
            frmCtl = Nothing
        Next nCnt
    End Sub
    ''' <summary>
    ''' Reads one property value out of the control's inline style attribute, returned as uppercase
    ''' text. The whole style string is uppercased, so callers must pass the key in uppercase with
    ''' its colon, as GetLeft, GetTop and GetZOrder do.
    ''' </summary>
    Private Shared Function GetItemFromStyle(ByVal oCtl As WebControls.WebControl, ByVal sKey As String) As String

        Dim sStyle As String
        Dim nFirstDelim As Integer
        Dim nSecondDelim As Integer
        Dim sRtn As String

        ' Example: "position:absolute;left:120px;top:40px" becomes
        ' "POSITION:ABSOLUTE;LEFT:120PX;TOP:40PX".
        sStyle = UCase(oCtl.Attributes.Item("style").ToString)
        ' InStr is 1-based and finds the first occurrence of the key text anywhere in the style;
        ' in the example, "LEFT:" is found at 19. If the key is not found the result is 0, sRtn
        ' stays unassigned, and Trim returns an empty string.
        nFirstDelim = InStr(sStyle, sKey, CompareMethod.Text)

        If nFirstDelim > 0 Then
            ' The value ends at the next semicolon after the key, which in the example is at
            ' position 29.
            nSecondDelim = InStr(nFirstDelim + 1, sStyle, ";", CompareMethod.Text)
            If nSecondDelim = 0 Then
                ' With no semicolon after it, the key is the last property, so everything after
                ' the key is taken. For "TOP:" at 30 in the 37-character example, Right(s, 37 - 34
                ' + 1) gives "40PX".
                sRtn = Right(sStyle, Len(sStyle) - (nFirstDelim + Len(sKey)) + 1)
            Else
                ' The value lies between the end of the key and the semicolon: Mid(s, 19 + 5, 29 -
                ' 24) gives "120PX".
                sRtn = Mid(sStyle, nFirstDelim + Len(sKey), nSecondDelim - (nFirstDelim + Len(sKey)))
            End If
        End If

        Return Trim(sRtn)

    End Function
    ''' <summary>
    ''' Returns the left offset from the inline style as a number; "left:120px" gives 120, and a
    ''' missing key gives 0.
    ''' </summary>
    Public Shared Function GetLeft(ByVal oCtl As WebControls.WebControl) As Long
        Return GetValFromItem(oCtl, "LEFT:")
    End Function
    Public Shared Function GetTop(ByVal oCtl As WebControls.WebControl) As Long
        Return GetValFromItem(oCtl, "TOP:")
    End Function
    ''' <summary>
    ''' Chains GetItemFromStyle, RtnNumOnly and Val: "120PX" becomes "120" and then 120. Only digits
    ''' survive, so a sign or decimal point is dropped; "-5px" reads as 5 and "12.5px" as 125.
    ''' </summary>
    Private Shared Function GetValFromItem(ByVal oCtl As WebControls.WebControl, ByVal sKey As String) As Long
        Dim sR As String = GetItemFromStyle(oCtl, sKey)
        sR = RtnNumOnly(sR)
        Return Val(sR)
    End Function
    ''' <summary>
    ''' z-index is read the same way, without any unit.
    ''' </summary>
    Public Shared Function GetZOrder(ByVal oCtl As WebControls.WebControl) As Long
        Return GetValFromItem(oCtl, "Z-INDEX:")
    End Function
    ''' <summary>
    ''' Replaces the value of an existing style property in place. Nothing happens when the key is
    ''' absent, so the property must already be in the inline style. The new style is built from the
    ''' uppercased copy, so the whole attribute comes back uppercase except the new value and unit.
    ''' </summary>
    Private Shared Sub SetValForItem(ByRef oCtl As WebControls.WebControl, ByVal sKey As String, ByVal nVal As Long, Optional ByVal sUnit As String = "")
        Dim sStyle As String
        Dim nFirstDelim As Integer
        Dim nSecondDelim As Integer
        Dim sSecond As String
        Dim sFirst As String
        Dim sFull As String

        sStyle = UCase(oCtl.Attributes.Item("style").ToString)
        ' Uses the same uppercase key search as GetItemFromStyle.
        nFirstDelim = InStr(sStyle, sKey, CompareMethod.Text)

        If nFirstDelim > 0 Then
            ' Keeps everything before the key plus the key itself, e.g. "POSITION:ABSOLUTE;LEFT:".
            sFirst = (Left(sStyle, nFirstDelim - 1)) & sKey
            nSecondDelim = InStr(nFirstDelim + 1, sStyle, ";", CompareMethod.Text)
            If nSecondDelim > 0 Then
                ' Keeps the tail from the semicolon on, e.g. ";TOP:40PX". When the key was last
                ' there is no tail; sSecond stays Nothing, which concatenates as an empty string.
                sSecond = Right(sStyle, Len(sStyle) - (nSecondDelim - 1))
            End If
            ' Example: SetLeft with 200 gives "POSITION:ABSOLUTE;LEFT: 200px;TOP:40PX". A space is
            ' put after the colon, and Trim turns the Long into text.
            sFull = sFirst & " " & Trim(nVal) & sUnit & sSecond
            oCtl.Attributes.Item("style") = sFull
        End If

    End Sub
    ''' <summary>
    ''' Writes "LEFT: n" with a px unit. Left must already be present in the inline style, since
    ''' SetValForItem never adds a missing key.
    ''' </summary>
    Public Shared Sub SetLeft(ByRef oCtl As WebControls.WebControl, ByVal nVal As Long)
        SetValForItem(oCtl, "LEFT:", nVal, "px")
    End Sub
    Public Shared Sub SetTop(ByRef oCtl As WebControls.WebControl, ByVal nVal As Long)
        SetValForItem(oCtl, "TOP:", nVal, "px")
    End Sub
    ''' <summary>
    ''' z-index takes no unit, so the optional unit is left empty.
    ''' </summary>
    Public Shared Sub SetZOrder(ByRef oCtl As WebControls.WebControl, ByVal nVal As Long)
        SetValForItem(oCtl, "Z-INDEX:", nVal)
    End Sub
#End Region
#Region "Skip Page Events"
    ''' <summary>
    ''' Emits a startup script that may show an alert, then runs any extra script, then closes the
    ''' window. JavaSafeString strips quotes from the message, but sExtraJava is inserted exactly as
    ''' given.
    ''' </summary>
    Public Shared Sub ClosePage(ByRef pgSender As Page, Optional ByVal sMsg As String = "", _
        Optional ByVal sExtraJava As String = "")
        DemoMark(pgSender)
        Dim sCDJ As String
        ' Example: sMsg "Saved" with no extra script gives "alert('Saved'); self.close();". IIf
        ' evaluates both branches, so JavaSafeString runs even when the message is empty.
        sCDJ = IIf(sMsg <> "", "alert('" & JavaSafeString(sMsg) & "'); ", "") + _
            IIf(sExtraJava <> "", sExtraJava, "") + _
            "self.close();"
        ' Registered under the key "Closing". RegisterStartupScript keeps only the first
        ' registration per key, so a second ClosePage in the same request is ignored.
        WriteJava(pgSender, sCDJ, "Closing")
    End Sub
    ''' <summary>
    ''' The script calls print on the parent frame first and falls back to the current window if
    ''' that call throws.
    ''' </summary>
    Public Shared Sub PrintWindow(ByRef pgSender As Page)
        Dim sJava As String = "try { parent.print(); } catch(e) { self.print(); }"
        WriteJava(pgSender, sJava, "PrintWindow")
    End Sub
#End Region
#Region "Page Layout Events"
#Region "Highlighting Subs"
    ''' <summary>
    ''' Registers the shared jsHL777 function used by SetupTabOrder's focus and blur handlers. On
    ''' focus it saves the element's background colour and paints the highlight colour; on blur it
    ''' puts the saved colour back. The colour is fixed at the first registration under "HC777", so
    ''' later calls on the same page with another colour change nothing.
    ''' </summary>
    Private Shared Sub HighLightControl_WriteJava(ByRef pgSender As Page, _
    Optional ByVal sHLColor As String = "#C0C0FF")
        Dim sJava As String

        sJava = _
         ("var sHlColor = '" & sHLColor & "';" & _
          "var sHlHoldColor = '';" & _
          "function jsHL777(oObj, bH){" & _
          vbTab & "if (!bH) {" & _
          vbTab & vbTab & "oObj.style.backgroundColor = sHLHoldColor;" & _
          vbTab & "} else {" & _
          vbTab & vbTab & "sHLHoldColor = oObj.style.backgroundColor;" & _
          vbTab & vbTab & "oObj.style.backgroundColor = sHlColor;" & _
          vbTab & "}" & _
          "}")
        WriteJavaFunction(pgSender, sJava, "HC777")
    End Sub
    ''' <summary>
    ''' Builds Enter-key navigation and tab order from an ordered array of control IDs, on the first
    ''' request only. It resets tab indexes, then gives each processed entry an onkeydown handler
    ''' that moves focus on Enter, optional highlight handlers and a 1-based TabIndex. Entries
    ''' starting with a space are skipped, yet still serve as the focus target of the entry before
    ''' them.
    ''' </summary>
    Public Shared Sub SetupTabOrder(ByRef pgSender As Page, ByVal aControls As Array, _
        ByVal cHLColor As Color, Optional ByVal bNoHL As Boolean = False)

        ' Any runtime error, such as a control that is not a WebControl, skips the failing
        ' statement and carries on with the next one instead of stopping the page.
        On Error Resume Next
        DemoMark(pgSender)
        Dim frmHTML As HtmlForm

        GetFormFromPage(pgSender, frmHTML)
        ' The highlight script is registered on every request, including postbacks and when bNoHL
        ' is set. ColorTranslator.ToHtml gives either a colour name or a "#RRGGBB" string.
        HighLightControl_WriteJava(pgSender, ColorTranslator.ToHtml(cHLColor))

        ' Attributes added on the first request travel with the control's view state, so adding
        ' them again on a postback would duplicate the handlers.
        If aControls.Length > 0 And Not pgSender.IsPostBack Then
            ClearTabOrder(pgSender)
            Dim nCnt As Integer
            Dim oCtl As WebControls.WebControl
            ' Indexes 0 through UBound - 1 are processed. Each entry's target is the next index,
            ' and the entry at UBound - 1 wraps round to index 0; with UBound 3, index 2 sends
            ' focus back to index 0.
            For nCnt = 0 To (UBound(aControls) - 1)
                If Not Left(aControls(nCnt), 1) = " " Then
                    oCtl = pgSender.FindControl(aControls(nCnt))
                    If Not oCtl Is Nothing Then
                        oCtl = pgSender.FindControl(aControls(nCnt))
                        If oCtl.Attributes.Item("onKeyDown") Is Nothing Then
                            ' The handler acts only on keyCode 13 (Enter). It focuses the target
                            ' by name as a member of the form, also selects the target's text when
                            ' its trimmed name starts with "txt", and cancels the key so the form
                            ' is not submitted. try/catch ignores a missing target.
                            oCtl.Attributes.Add("onkeydown", "if(event.keyCode == 13){ try { this.form." & _
                                Trim(aControls(IIf(nCnt = (UBound(aControls) - 1), 0, nCnt + 1))) & ".focus();" & _
                                IIf(Left(Trim(aControls(IIf(nCnt = (UBound(aControls) - 1), 0, nCnt + 1))), 3) = "txt", _
                                "this.form." & Trim(aControls(IIf(nCnt = (UBound(aControls) - 1), 0, nCnt + 1))) & ".select();", "") & _
                                "event.cancel = true;return false;} catch(e) { }}")
                        Else
                            ' Same handler as above, added after the existing onKeyDown code so
                            ' both run.
                            oCtl.Attributes.Add("onKeyDown", oCtl.Attributes.Item("onKeyDown").ToString & _
                                "if(event.keyCode == 13){ try { this.form." & _
                                Trim(aControls(IIf(nCnt = (UBound(aControls) - 1), 0, nCnt + 1))) & ".focus();" & _
                                IIf(Left(Trim(aControls(IIf(nCnt = (UBound(aControls) - 1), 0, nCnt + 1))), 3) = "txt", _
                                "this.form." & Trim(aControls(IIf(nCnt = (UBound(aControls) - 1), 0, nCnt + 1))) & ".select();", "") & _
                                "event.cancel = true;return false;} catch(e) { }}")
                        End If
                        ' Highlighting is added only when not switched off. Handlers are appended,
                        ' so existing onFocus and onBlur code still runs first.
                        If Not bNoHL Then
                            If oCtl.Attributes.Item("onFocus") Is Nothing Then
                                oCtl.Attributes.Add("onFocus", "jsHL777(this, 1);")
                            Else
                                oCtl.Attributes.Add("onFocus", oCtl.Attributes.Item("onFocus").ToString & "jsHL777(this, 1);")
                            End If
                        End If
                        If Not bNoHL Then
                            If oCtl.Attributes.Item("onBlur") Is Nothing Then
                                oCtl.Attributes.Add("onBlur", "jsHL777(this, 0);")
                            Else
                                oCtl.Attributes.Add("onBlur", oCtl.Attributes.Item("onBlur").ToString & "jsHL777(this, 0);")
                            End If
                        End If
                        ' TabIndex is the 1-based position in the array; the entry at index 0 gets
                        ' 1.
                        oCtl.TabIndex = nCnt + 1
                    End If
                End If
            Next nCnt
        End If
    End Sub
    ''' <summary>
    ''' Sets TabIndex to -1 on each direct child with an ID inside the page control named "Form1",
    ''' so only the controls SetupTabOrder numbers afterwards keep a tab index. If no child has that
    ''' ID, nFrmCnt stays 0 and the page's first child is used. Under Resume Next, a child that is
    ''' not a WebControl is passed over.
    ''' </summary>
    Private Shared Sub ClearTabOrder(ByRef pgSender As Page)
        On Error Resume Next
        Dim nCnt As Integer
        Dim nFrmCnt As Integer
        Dim oCtl As WebControls.WebControl
        For nCnt = 0 To pgSender.Controls.Count - 1
            ' The form is found by the literal ID "Form1" rather than through GetFormFromPage, so
            ' a form with any other ID is not found.
            If pgSender.Controls(nCnt).ID = "Form1" Then
                nFrmCnt = nCnt
                Exit For
            End If
        Next nCnt
        For nCnt = 0 To pgSender.Controls(nFrmCnt).Controls.Count - 1
            If Trim(pgSender.Controls(nFrmCnt).Controls(nCnt).ID) <> "" Then
                oCtl = pgSender.Controls(nFrmCnt).Controls(nCnt)
                oCtl.TabIndex = -1
                oCtl = Nothing
            End If
        Next nCnt
    End Sub

    ''' <summary>
    ''' Disables or locks each direct child with an ID inside the "Form1" control, choosing by the
    ''' type's full name. Names containing "Text" are handled as text boxes; names containing "Link"
    ''' are left alone, and so are labels. Every other control has Enabled set to False. Controls
    ''' nested inside other containers are not reached.
    ''' </summary>
    Public Shared Sub DisableControls(ByRef pgSender As Page, Optional ByVal bReadOnlyTextBoxes As Boolean = True)

        ' DemoMark runs before On Error Resume Next, so an error inside it still propagates.
        DemoMark(pgSender)
        On Error Resume Next
        Dim nCnt As Integer
        Dim nFrmCnt As Integer
        Dim oCtl As WebControls.WebControl
        Dim ctlX As System.Type
        Dim txtCTL As WebControls.TextBox
        Dim sCName As String
        For nCnt = 0 To pgSender.Controls.Count - 1
            If pgSender.Controls(nCnt).ID = "Form1" Then
                nFrmCnt = nCnt
                Exit For
            End If
        Next nCnt
        For nCnt = 0 To pgSender.Controls(nFrmCnt).Controls.Count - 1
            If Trim(pgSender.Controls(nFrmCnt).Controls(nCnt).ID) <> "" Then
                ' The decision below rests on the runtime type's full name, such as
                ' System.Web.UI.WebControls.TextBox.
                ctlX = pgSender.Controls(nFrmCnt).Controls(nCnt).GetType()
                sCName = ctlX.FullName
                ' The tests run in order, so a type name that contains both "Text" and "Link" is
                ' handled as text. The text-mode comparison ignores case.
                If InStr(sCName, "Text", CompareMethod.Text) > 0 Then
                    txtCTL = pgSender.Controls(nFrmCnt).Controls(nCnt)
                    ' ReadOnly keeps the text box looking active and its contents selectable,
                    ' while the alternative greys it out through Enabled.
                    If bReadOnlyTextBoxes Then
                        txtCTL.ReadOnly = True
                    Else
                        txtCTL.Enabled = False
                    End If
                ElseIf InStr(sCName, "Link", CompareMethod.Text) > 0 Then
                    '--- NOOP
                ElseIf InStr(sCName, "Label", CompareMethod.Text) = 0 Then
                    oCtl = pgSender.Controls(nFrmCnt).Controls(nCnt)
                    oCtl.Enabled = False
                End If
            End If
        Next nCnt
        oCtl = Nothing
        txtCTL = Nothing
        ctlX = Nothing
    End Sub

    ''' <summary>
    ''' Reverses DisableControls with the same "Form1" lookup and the same name tests. Text boxes
    ''' get ReadOnly cleared and Enabled restored, since either one may have been used to lock them.
    ''' </summary>
    Public Shared Sub EnableControls(ByRef pgSender As Page)

        DemoMark(pgSender)
        On Error Resume Next
        Dim nCnt As Integer
        Dim nFrmCnt As Integer
        Dim oCtl As WebControls.WebControl
        Dim ctlX As System.Type
        Dim txtCTL As WebControls.TextBox
        Dim sCName As String
        For nCnt = 0 To pgSender.Controls.Count - 1
            If pgSender.Controls(nCnt).ID = "Form1" Then
                nFrmCnt = nCnt
                Exit For
            End If
        Next nCnt
        For nCnt = 0 To pgSender.Controls(nFrmCnt).Controls.Count - 1
            If Trim(pgSender.Controls(nFrmCnt).Controls(nCnt).ID) <> "" Then
                ctlX = pgSender.Controls(nFrmCnt).Controls(nCnt).GetType()
                sCName = ctlX.FullName
                If InStr(sCName, "Text", CompareMethod.Text) > 0 Then
                    txtCTL = pgSender.Controls(nFrmCnt).Controls(nCnt)
                    txtCTL.ReadOnly = False
                    txtCTL.Enabled = True
                ElseIf InStr(sCName, "Link", CompareMethod.Text) > 0 Then
                ElseIf InStr(sCName, "Label", CompareMethod.Text) = 0 Then
                    oCtl = pgSender.Controls(nFrmCnt).Controls(nCnt)
                    oCtl.Enabled = True
                End If
            End If
        Next nCnt
        oCtl = Nothing
        txtCTL = Nothing
        ctlX = Nothing
    End Sub
#End Region
#Region "ToolTips & MsgFade"

    ''' <summary>
    ''' Shows a fading message above a control while it has focus. The hidden DIV "MsgFader777" is
    ''' added whenever it is missing, because dynamically added controls are not recreated on
    ''' postback. The focus, blur and keydown handlers are attached on the first request only. The
    ''' Function declares no return type and returns Nothing.
    ''' </summary>
    Public Shared Function MsgFader(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
    ByVal sMsg As String, ByVal cBackColor As Color, ByVal cForeColor As Color, _
    Optional ByVal nDisplaySeconds As Integer = 2)

        Dim sJava As String
        Dim oDiv As New HtmlGenericControl
        Dim frmHTML As HtmlForm

        DemoMark(pgSender)
        ' Quotes are stripped because the message is placed inside a single-quoted JavaScript
        ' literal in the handler.
        sMsg = JavaSafeString(sMsg)
        MsgFader_WriteJava(pgSender)
        GetFormFromPage(pgSender, frmHTML)
        ' FindControl on the form checks whether an earlier call in this request already added the
        ' DIV, so every faded control on the page shares one DIV.
        If frmHTML.FindControl("MsgFader777") Is Nothing Then
            With oDiv
                .TagName = "DIV"
                .ID = "MsgFader777"
                ' The DIV starts hidden and is clipped to a 150 by 50 region. Its colours are set
                ' by whichever call creates it in a request.
                .Attributes.Add("style", "position:absolute;visibility:hidden;clip:rect(0 150 50 0);width:150px;background-color:" & _
                    ColorTranslator.ToHtml(cBackColor) & ";color:" & _
                    ColorTranslator.ToHtml(cForeColor) & ";z-index:2100;filter:alpha(opacity=100);border:1px solid black")
            End With
            frmHTML.Controls.Add(oDiv)
        End If
        If Not pgSender.IsPostBack Then
            If oCtl.Attributes.Item("onFocus") Is Nothing Then
                ' The display time goes to the client in milliseconds; the default 2 seconds
                ' becomes 2000.
                oCtl.Attributes.Add("onFocus", "jsShowMsgFade777('" & sMsg & "', this, " & (nDisplaySeconds * 1000) & ");")
            Else
                oCtl.Attributes.Add("onFocus", oCtl.Attributes.Item("onFocus").ToString & _
                    "jsShowMsgFade777('" & sMsg & "', this, " & (nDisplaySeconds * 1000) & ");")
            End If
            If oCtl.Attributes.Item("onBlur") Is Nothing Then
                oCtl.Attributes.Add("onBlur", "jsHideMsgFade777();")
            Else
                oCtl.Attributes.Add("onBlur", oCtl.Attributes.Item("onBlur").ToString & "jsHideMsgFade777();")
            End If
            If oCtl.Attributes.Item("onKeyDown") Is Nothing Then
                ' Any keystroke in the control hides the message at once.
                oCtl.Attributes.Add("onKeyDown", "jsHideMsgFade777();")
            Else
                oCtl.Attributes.Add("onKeyDown", oCtl.Attributes.Item("onKeyDown").ToString & "jsHideMsgFade777();")
            End If
        End If
    End Function
    ''' <summary>
    ''' Registers the fader's client functions once per page under "MFDR777". The show function sets
    ''' opacity to 100, fills the DIV with the bold text and places it 20 pixels above the control's
    ''' inline pixel position. It then makes the DIV visible and starts the fade after the display
    ''' time.
    ''' </summary>
    Private Shared Sub MsgFader_WriteJava(ByRef pgSender As Page)

        Dim sJava As New StringBuilder
        Dim oJavBlk As New StringBuilder

        oJavBlk.Append("var nMsgFader777 = 0;")
        oJavBlk.Append("function jsShowMsgFade777(text, oCtl, nDspSecs777){")
        oJavBlk.Append(vbTab & "nMsgFader777 = 100;")
        oJavBlk.Append(vbTab & "if (document.all&&document.readyState == 'complete'){")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.filters.alpha.opacity=100;")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.innerHTML = '<b>' + text + '</b>';")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.style.pixelLeft = oCtl.style.pixelLeft;")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.style.pixelTop = oCtl.style.pixelTop - 20;")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.style.visibility = 'visible';")
        oJavBlk.Append(vbTab & "} else if (document.layers){")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.filters.alpha.opacity=100;")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.document.nstip.document.write('<b>' + text + '</b>');")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.document.nstip.document.close();")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.document.nstip.left = 0;")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.left = oCtl.left;")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.top = oCtl.top - 20;")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.visibility = 'show';")
        oJavBlk.Append(vbTab & "}")
        ' The timer handle is kept in the global timMsgFader so that hiding can cancel a fade that
        ' is still pending.
        oJavBlk.Append(vbTab & "timMsgFader=setTimeout('jsFadeMsgFade777()',nDspSecs777);")
        oJavBlk.Append("}")
        oJavBlk.Append("function jsFadeMsgFade777(){")
        ' Each fade step lowers opacity by 10, one step every 100 ms, so fading from 100 to 0
        ' takes ten steps, about one second after the display time. At 0 the timer stops, but the
        ' DIV stays visible until it is hidden.
        oJavBlk.Append(vbTab & "nMsgFader777 -= 10;")
        oJavBlk.Append(vbTab & "if (document.all) {")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.filters.alpha.opacity=nMsgFader777;")
        oJavBlk.Append(vbTab & "} else if (document.layers){")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.filters.alpha.opacity=nMsgFader777;")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append(vbTab & "if (nMsgFader777 > 0) {")
        oJavBlk.Append(vbTab & vbTab & "timMsgFader=setTimeout('jsFadeMsgFade777()',100);")
        oJavBlk.Append(vbTab & "} else {")
        oJavBlk.Append(vbTab & vbTab & "clearTimeout(timMsgFader);")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append("}")
        oJavBlk.Append("function jsHideMsgFade777(){")
        ' The pending timer is cleared before hiding, so no later fade step runs on the hidden
        ' DIV.
        oJavBlk.Append(vbTab & "clearTimeout(timMsgFader);")
        oJavBlk.Append(vbTab & "nMsgFader777 = 0;")
        oJavBlk.Append(vbTab & "if (document.all) {")
        oJavBlk.Append(vbTab & vbTab & "document.all.MsgFader777.style.visibility = 'hidden';")
        oJavBlk.Append(vbTab & "} else if (document.layers){")
        oJavBlk.Append(vbTab & vbTab & "document.MsgFader777.visibility = 'hidden';")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append("}")

        sJava.Append("<script language='javascript'>")
        sJava.Append(oJavBlk.ToString)
        sJava.Append("</script>")

        ' RegisterClientScriptBlock emits the block near the top of the form, ahead of the
        ' controls whose handlers call these functions.
        pgSender.RegisterClientScriptBlock("MFDR777", sJava.ToString)

    End Sub
    ''' <summary>
    ''' Hover tooltip that follows the mouse. Opacity is limited to 0..100 and a style string is
    ''' handed to ToolTip_WriteJava; handlers are appended on the first request. The DIV and its
    ''' style come from a script block keyed "TT77", so the first call on a page sets the look of
    ''' every tooltip there. Later calls only add handlers with their own text.
    ''' </summary>
    Public Shared Function ToolTip(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
    ByVal sToolTip As String, ByVal cBackColor As Color, ByVal cForeColor As Color, _
    Optional ByVal nFontSize As Integer = 10, Optional ByVal sFont As String = "Verdana,Tahoma", _
    Optional ByVal nOpacity As Integer = 100, Optional ByVal bScroll As Boolean = False)

        Dim sStyle As String
        DemoMark(pgSender)
        sToolTip = JavaSafeString(sToolTip)
        ' Example: 150 becomes 100 and -5 becomes 0.
        If nOpacity > 100 Then nOpacity = 100
        If nOpacity < 0 Then nOpacity = 0
        ' The font size is written as a bare number followed by the font list, e.g. "font: 10
        ' Verdana,Tahoma".
        sStyle = "position:absolute; top:0px; left:0px; z-index:2800; width:200; visibility:hidden; font: " & nFontSize & " " & _
            sFont & "; color: " & ColorTranslator.ToHtml(cForeColor) & "; background-color: " & ColorTranslator.ToHtml(cBackColor) & _
            "; padding: 7px; border: 1px solid black; filter:alpha(opacity=" & nOpacity & ");"

        ToolTip_WriteJava(pgSender, sStyle)

        If Not pgSender.IsPostBack Then
            If bScroll Then
                ' Scrolling wraps the text in a marquee element, after quotes have already been
                ' stripped.
                sToolTip = "<marquee>" & sToolTip & "</marquee>"
            End If
            If oCtl.Attributes.Item("onMouseover") Is Nothing Then
                oCtl.Attributes.Add("onMouseover", "jsShowTip777('" & sToolTip & "');")
            Else
                oCtl.Attributes.Add("onMouseover", oCtl.Attributes.Item("onMouseover").ToString & _
                    "jsShowTip777('" & sToolTip & "');")
            End If
            If oCtl.Attributes.Item("onMouseout") Is Nothing Then
                oCtl.Attributes.Add("onMouseout", "jsHideTip777();")
            Else
                oCtl.Attributes.Add("onMouseout", oCtl.Attributes.Item("onMouseout").ToString & "jsHideTip777();")
            End If
        End If

    End Function

    ''' <summary>
    ''' The script writes the tooltip DIV into the page with document.write, picks a style handle
    ''' per browser family, and installs a document-wide mousemove handler. The tooltip follows the
    ''' mouse at x - 60 and y + offset, where the offset is 20 while shown and -1000 while hidden.
    ''' Example: a mouse at (300, 200) while shown puts it at left 240, top 220. This replaces any
    ''' existing document.onmousemove handler.
    ''' </summary>
    Private Shared Sub ToolTip_WriteJava(ByRef pgSender As Page, ByVal sStyle As String)
        Dim oJavBlk As String

        oJavBlk = ("var sObj = '<DIV id=" & Chr(34) & "tooltip777" & Chr(34) & _
            " style=" & Chr(34) & sStyle & Chr(34) & " >Test</DIV>';" & _
            "document.write(sObj);" & _
            "Xoffset=-60;" & _
            "Yoffset= 20;" & _
            "var oTTObj,nOffSet777=-1000;" & _
            "var isNS4=document.layers;" & _
            "var isNS6=document.getElementById&&!document.all;" & _
            "var isIE4=document.all;" & _
            "if (isNS4) {" & _
                vbTab & "oTTObj=document.tooltip777;" & _
            "} else if (isNS6) {" & _
                vbTab & "oTTObj=document.getElementById('tooltip777').style;" & _
            "} else if (isIE4) {" & _
                vbTab & "oTTObj=document.all.tooltip777.style;" & _
            "}" & vbTab & _
            "if(isNS4) { " & _
                vbTab & "document.captureEvents(Event.MOUSEMOVE);" & _
            "} else {" & _
                vbTab & "oTTObj.visibility='visible';" & _
                vbTab & "oTTObj.display='none';" & _
            "}" & _
            "document.onmousemove=jsMouseTip777;" & _
            "function jsShowTip777(sTipText777){" & _
            vbTab & "nOffSet777=Yoffset;" & _
            vbTab & "if(isNS4){oTTObj.document.write(sTipText777);oTTObj.document.close();oTTObj.visibility='visible'}" & _
            vbTab & "if(isNS6){document.getElementById('tooltip777').innerHTML=sTipText777;oTTObj.display=''}" & _
            vbTab & "if(isIE4){document.all('tooltip777').innerHTML=sTipText777;oTTObj.display=''}" & _
            "}" & _
            "function jsMouseTip777 (e) {" & _
            vbTab & "var x=(isNS4||isNS6)?e.pageX:event.x+document.body.scrollLeft;" & _
            vbTab & "oTTObj.left=x+Xoffset;" & _
            vbTab & "var y=(isNS4||isNS6)?e.pageY:event.y+document.body.scrollTop;" & _
            vbTab & "oTTObj.top=y+nOffSet777;" & _
            "}" & _
            "function jsHideTip777 () {" & _
            vbTab & "nOffSet777=-1000;" & _
            vbTab & "if(isNS4){" & _
            vbTab & vbTab & "oTTObj.visibility='hidden';" & _
            vbTab & "} else if (isNS6||isIE4) {" & _
            vbTab & vbTab & "oTTObj.display='none';" & _
            vbTab & "}" & _
            "}")
        ' The first registration under "TT77" wins, so the style passed on later calls is ignored.
        WriteJavaFunction(pgSender, oJavBlk, "TT77")

    End Sub
    ''' <summary>
    ''' Same as ToolTip, with the scroll flag turned on.
    ''' </summary>
    Public Shared Function ToolTipScroll(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
    ByVal sToolTip As String, ByVal cBackColor As Color, ByVal cForeColor As Color, _
    Optional ByVal nFontSize As Integer = 10, Optional ByVal sFont As String = "Verdana,Tahoma", _
    Optional ByVal nOpacity As Integer = 100)
        Call ToolTip(pgSender, oCtl, sToolTip, cBackColor, cForeColor, nFontSize, sFont, nOpacity, True)
    End Function
    ''' <summary>
    ''' Same as ToolTipBottom, with the scroll flag turned on.
    ''' </summary>
    Public Shared Function ToolTipBottomScroll(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
    ByVal sToolTip As String, ByVal cBackColor As Color, ByVal cForeColor As Color, _
    Optional ByVal nFontSize As Integer = 10, Optional ByVal sFont As String = "Verdana,Tahoma", _
    Optional ByVal nOpacity As Integer = 100)
        Call ToolTipBottom(pgSender, oCtl, sToolTip, cBackColor, cForeColor, nFontSize, sFont, nOpacity, True)
    End Function
    ''' <summary>
    ''' Tooltip that slides up from the bottom edge of the visible area instead of following the
    ''' mouse. The DIV "tooltipB777" is added whenever it is missing. Handlers are added on the
    ''' first request only, for the same view-state reason as in MsgFader.
    ''' </summary>
    Public Shared Function ToolTipBottom(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
    ByVal sToolTip As String, ByVal cBackColor As Color, ByVal cForeColor As Color, _
    Optional ByVal nFontSize As Integer = 10, Optional ByVal sFont As String = "Verdana,Tahoma", _
    Optional ByVal nOpacity As Integer = 100, Optional ByVal bScroll As Boolean = False)

        Dim oDiv As New HtmlGenericControl
        Dim frmHTML As HtmlForm
        Dim sStyle As String

        DemoMark(pgSender)
        sToolTip = JavaSafeString(sToolTip)
        ToolTipBottom_WriteJava(pgSender)
        GetFormFromPage(pgSender, frmHTML)
        ' The DIV is looked up first, so every bottom tooltip on the page shares one element.
        If frmHTML.FindControl("tooltipB777") Is Nothing Then

            ' Limiting the opacity and building the style only matter when the DIV is created, so
            ' the first call in a request sets the look.
            If nOpacity > 100 Then nOpacity = 100
            If nOpacity < 0 Then nOpacity = 0
            sStyle = "position:absolute; top:0px; left:0px; z-index:2800; width:300; visibility:hidden; font: " & nFontSize & " " & _
            sFont & "; color: " & ColorTranslator.ToHtml(cForeColor) & _
            "; background-color: " & ColorTranslator.ToHtml(cBackColor) & _
            "; padding: 3px; border: 1px solid black; filter:alpha(opacity=" & nOpacity & ");"
            With oDiv
                .TagName = "DIV"
                .ID = "tooltipB777"
                .Attributes.Add("style", sStyle)
            End With
            frmHTML.Controls.Add(oDiv)
        End If
        If Not pgSender.IsPostBack Then
            If bScroll Then
                sToolTip = "<marquee>" & sToolTip & "</marquee>"
            End If
            If oCtl.Attributes.Item("onMouseover") Is Nothing Then
                oCtl.Attributes.Add("onMouseover", "jsShowTipB777('" & sToolTip & "');")
            Else
                oCtl.Attributes.Add("onMouseover", oCtl.Attributes.Item("onMouseover").ToString & _
                    "jsShowTipB777('" & sToolTip & "');")
            End If
            If oCtl.Attributes.Item("onMouseout") Is Nothing Then
                oCtl.Attributes.Add("onMouseout", "jsHideTipB777();")
            Else
                oCtl.Attributes.Add("onMouseout", oCtl.Attributes.Item("onMouseout").ToString & "jsHideTipB777();")
            End If
        End If
        oDiv = Nothing
    End Function
    ''' <summary>
    ''' Registers the bottom tooltip's client script under "SBTT777". jsShowTipB777 stores the text,
    ''' arms the flag and starts jsScrollTipB777. That function grows the DIV 2 pixels every 10 ms,
    ''' keeping its bottom on the viewport's bottom edge, and shows the text once the height passes
    ''' 20. Heights 2 to 20 take ten steps, about 100 ms, before 22 ends the growth.
    ''' </summary>
    Private Shared Sub ToolTipBottom_WriteJava(ByRef pgSender As Page)
        Dim sJava As New StringBuilder
        Dim oJavBlk As New StringBuilder

        oJavBlk.Append("var nStartHght=2;")
        oJavBlk.Append("var nCurHght=20;")
        oJavBlk.Append("var nBTT777=1;")
        oJavBlk.Append("var sTipText = '';")
        oJavBlk.Append("function jsShowTipB777(text){")
        oJavBlk.Append(vbTab & "sTipText = text;")
        oJavBlk.Append("  nBTT777=1;")
        oJavBlk.Append(vbTab & "if (document.all&&document.readyState == 'complete'){")
        oJavBlk.Append(vbTab & vbTab & "document.all.tooltipB777.style.top=jsIETrueBody().scrollTop+jsIETrueBody().clientHeight+'px';")
        oJavBlk.Append(vbTab & "} else if (document.layers){")
        oJavBlk.Append(vbTab & vbTab & "document.tooltipB777.top = window.pageYOffset+jsIETrueBody().clientHeight+'px';")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append(vbTab & "jsScrollTipB777();")
        oJavBlk.Append("}")
        ' jsIETrueBody returns documentElement in standards mode and body in quirks mode, so
        ' scrollTop and clientHeight are read from whichever element actually scrolls.
        oJavBlk.Append("function jsIETrueBody(){")
        oJavBlk.Append("return (document.compatMode && document.compatMode!='BackCompat')? document.documentElement : document.body")
        oJavBlk.Append("}")
        oJavBlk.Append("function jsScrollTipB777() {")
        ' Checking the flag first lets jsHideTipB777 stop an animation that is still running.
        oJavBlk.Append(vbTab & "if(nBTT777 == 0) {")
        oJavBlk.Append(vbTab & vbTab & "clearTimeout(timScroll);")
        oJavBlk.Append(vbTab & vbTab & "return false;")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append(vbTab & "if(nStartHght<=nCurHght) {")
        oJavBlk.Append(vbTab & vbTab & "if(document.all) {")
        oJavBlk.Append(vbTab & vbTab & "    document.all.tooltipB777.style.visibility='visible';")
        oJavBlk.Append(vbTab & vbTab & vbTab & "document.all.tooltipB777.style.top=(jsIETrueBody().scrollTop+jsIETrueBody().clientHeight)-nStartHght+'px';")
        oJavBlk.Append(vbTab & "        document.all.tooltipB777.style.height=nStartHght+'px';")
        oJavBlk.Append(vbTab & vbTab & "}")
        oJavBlk.Append(vbTab & vbTab & "if(document.layers) {")
        oJavBlk.Append(vbTab & vbTab & "    document.tooltipB777.visibility='visible';")
        oJavBlk.Append(vbTab & vbTab & vbTab & "document.tooltipB777.top=(window.pageYOffset+jsIETrueBody().clientHeight)-nStartHght+'px';")
        oJavBlk.Append(vbTab & vbTab & "    document.tooltipB777.height=nStartHght+'px';")
        oJavBlk.Append(vbTab & vbTab & "}")
        oJavBlk.Append(vbTab & vbTab & "nStartHght+=2;")
        oJavBlk.Append(vbTab & vbTab & "timScroll=setTimeout('jsScrollTipB777()',10);")
        oJavBlk.Append(vbTab & "} else {")
        oJavBlk.Append(vbTab & vbTab & "clearTimeout(timScroll);")
        oJavBlk.Append(vbTab & vbTab & "jsDispTipB777();")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append("}")
        oJavBlk.Append("function jsDispTipB777(){")
        oJavBlk.Append(vbTab & "if (document.all&&document.readyState == 'complete'){")
        oJavBlk.Append(vbTab & vbTab & "document.all.tooltipB777.innerHTML = sTipText;")
        oJavBlk.Append(vbTab & vbTab & "document.all.tooltipB777.style.visibility = 'visible';")
        oJavBlk.Append(vbTab & "} else if (document.layers){")
        oJavBlk.Append(vbTab & vbTab & "document.tooltipB777.document.nstip.document.write(sTipText);")
        oJavBlk.Append(vbTab & vbTab & "document.tooltipB777.document.nstip.document.close();")
        oJavBlk.Append(vbTab & vbTab & "document.tooltipB777.document.nstip.left = 0;")
        oJavBlk.Append(vbTab & vbTab & "document.tooltipB777.visibility = 'show';")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append("}")
        ' Hiding clears the flag and resets the start height to 2, so the next show animates from
        ' the beginning again.
        oJavBlk.Append("function jsHideTipB777(){")
        oJavBlk.Append(vbTab & "if (document.all) {")
        oJavBlk.Append(vbTab & vbTab & "document.all.tooltipB777.style.visibility = 'hidden';")
        oJavBlk.Append(vbTab & "} else if (document.layers){")
        oJavBlk.Append(vbTab & vbTab & "clearInterval(currentscroll);")
        oJavBlk.Append(vbTab & vbTab & "document.tooltipB777.visibility = 'hidden';")
        oJavBlk.Append(vbTab & "}")
        oJavBlk.Append("  nBTT777=0;")
        oJavBlk.Append("  nStartHght=2;")
        oJavBlk.Append("}")

        sJava.Append("<script language='javascript'>")
        sJava.Append(oJavBlk.ToString)
        sJava.Append("</script>")

        pgSender.RegisterClientScriptBlock("SBTT777", sJava.ToString)

    End Sub
    ''' <summary>
    ''' Tooltip pinned near the top right of the page. It follows the same server pattern as
    ''' ToolTipBottom: the DIV "tooltipTopRight777" is created when missing and handlers are added
    ''' on the first request only. There is no scrolling option.
    ''' </summary>
    Public Shared Function ToolTipTopRight(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
        ByVal sToolTip As String, ByVal cBackColor As Color, ByVal cForeColor As Color, _
        Optional ByVal nFontSize As Integer = 10, Optional ByVal sFont As String = "Verdana,Tahoma", _
        Optional ByVal nOpacity As Integer = 100)

        Dim oDiv As New HtmlGenericControl
        Dim frmHTML As HtmlForm
        Dim sStyle As String

        DemoMark(pgSender)
        sToolTip = JavaSafeString(sToolTip)
        ToolTipTopRight_WriteJava(pgSender)
        GetFormFromPage(pgSender, frmHTML)
        If frmHTML.FindControl("tooltipTopRight777") Is Nothing Then

            If nOpacity > 100 Then nOpacity = 100
            If nOpacity < 0 Then nOpacity = 0
            sStyle = "position:absolute; top:0px; left:0px; z-index:2800; width:300; visibility:hidden; font: " & nFontSize & " " & _
            sFont & "; color: " & ColorTranslator.ToHtml(cForeColor) & _
            "; background-color: " & ColorTranslator.ToHtml(cBackColor) & _
            "; padding: 8px; border: 1px solid black; filter:alpha(opacity=" & nOpacity & ");"
            With oDiv
                .TagName = "DIV"
                .ID = "tooltipTopRight777"
                .Attributes.Add("style", sStyle)
            End With
            frmHTML.Controls.Add(oDiv)
        End If
        If Not pgSender.IsPostBack Then
            If oCtl.Attributes.Item("onMouseover") Is Nothing Then
                oCtl.Attributes.Add("onMouseover", "jsShowTipTR777('" & sToolTip & "');")
            Else
                oCtl.Attributes.Add("onMouseover", oCtl.Attributes.Item("onMouseover").ToString & _
                    "jsShowTipTR777('" & sToolTip & "');")
            End If
            If oCtl.Attributes.Item("onMouseout") Is Nothing Then
                oCtl.Attributes.Add("onMouseout", "jsHideTipTR777();")
            Else
                oCtl.Attributes.Add("onMouseout", oCtl.Attributes.Item("onMouseout").ToString & "jsHideTipTR777();")
            End If
        End If
        oDiv = Nothing
    End Function
    ''' <summary>
    ''' Places the DIV 30 pixels in from the right edge: left = body width − tooltip width − 30,
    ''' using 380 when no width is known. A 1000-pixel body and 300-pixel tooltip give 670. Top is
    ''' the scroll offset plus 10; if the mouse is in that corner, the tooltip moves 20 pixels below
    ''' the cursor. The Netscape branch uses a fixed top of 10.
    ''' </summary>
    Private Shared Sub ToolTipTopRight_WriteJava(ByRef pgSender As Page)
        Dim oJavBlk As String

        oJavBlk = _
            "function jsShowTipTR777(sTTTRText)" & _
            "{" & _
                vbTab & "var tooltipOBJ = (document.getElementById) ? document.getElementById('tooltipTopRight777') : eval(" & Chr(34) & "document.all['tooltipTopRight777']" & Chr(34) & ");" & _
                vbTab & "if (tooltipOBJ != null) {" & _
                    vbTab & vbTab & "var tooltipLft = (document.body.offsetWidth?document.body.offsetWidth:document.body.style.pixelWidth) - (tooltipOBJ.offsetWidth?tooltipOBJ.offsetWidth:(tooltipOBJ.style.pixelWidth?tooltipOBJ.style.pixelWidth:380)) - 30;" & _
                    vbTab & vbTab & "if (navigator.appName != 'Netscape') {" & _
                        vbTab & vbTab & vbTab & "var tooltipTop = (document.body.scrollTop>=0?document.body.scrollTop+10:event.clientY+10);" & _
                        vbTab & vbTab & vbTab & "if ((event.clientX > tooltipLft) && (event.clientY < (tooltipOBJ.scrollHeight?tooltipOBJ.scrollHeight:tooltipOBJ.style.pixelHeight) + 10)) {" & _
                            vbTab & vbTab & vbTab & vbTab & "tooltipTop = (document.body.scrollTop?document.body.scrollTop:document.body.offsetTop) + event.clientY + 20;" & _
                        vbTab & vbTab & vbTab & "}" & _
                        vbTab & vbTab & vbTab & "tooltipOBJ.innerHTML = sTTTRText;" & _
                        vbTab & vbTab & vbTab & "tooltipOBJ.style.pixelLeft = tooltipLft; tooltipOBJ.style.pixelTop = tooltipTop;" & _
                    vbTab & vbTab & "}" & _
                    vbTab & vbTab & "else {" & _
                        vbTab & vbTab & vbTab & "var tooltipTop = 10;" & _
                        vbTab & vbTab & vbTab & "tooltipOBJ.document.nstip.document.write(sTTTRText);" & _
                        vbTab & vbTab & vbTab & "tooltipOBJ.style.left = tooltipLft; tooltipOBJ.style.top = tooltipTop;" & _
                    vbTab & vbTab & "}" & _
                    vbTab & vbTab & "tooltipOBJ.style.visibility = " & Chr(34) & "visible" & Chr(34) & ";" & _
                vbTab & "}" & _
            "}" & _
            "function jsHideTipTR777()" & _
            "{" & _
                vbTab & "var tooltipOBJ = (document.getElementById) ? document.getElementById('tooltipTopRight777') : eval(" & Chr(34) & "document.all['tooltipTopRight777']" & Chr(34) & ");" & _
                vbTab & "if (tooltipOBJ != null) {" & _
                vbTab & vbTab & "tooltipOBJ.style.visibility = " & Chr(34) & "hidden" & Chr(34) & ";" & _
                vbTab & "}" & _
            "}"
        WriteJavaFunction(pgSender, oJavBlk, "TTTR777")

    End Sub
#End Region
#End Region
#Region "Server Side Subroutines"
    ''' <summary>
    ''' Writes the DataSet as UTF-16 XML to a path resolved against the current page, replacing any
    ''' existing file. Returns True on success. Returns False, the Boolean default, when the DataSet
    ''' is Nothing or any exception occurs, because the Catch clears the error and exits.
    ''' </summary>
    Public Shared Function ExportDataSetToXML(ByRef pgSender As Page, ByVal dsToExport As DataSet, _
    ByVal sExpPath As String, Optional ByVal bSchema As Boolean = True) As Boolean

        DemoMark(pgSender)
        If dsToExport Is Nothing Then Exit Function
        Try
            ' MapPath resolves a relative path from the requesting page's folder, so a bare name
            ' like "out.xml" lands next to the page.
            Dim sFullPath As String = pgSender.MapPath(sExpPath)
            Dim fsXML As New System.IO.FileStream(sFullPath, IO.FileMode.Create)
            Dim xmtXML As New System.Xml.XmlTextWriter(fsXML, System.Text.Encoding.Unicode)
            If bSchema Then
                ' WriteSchema embeds the XSD so the file can be read back with its column types;
                ' IgnoreSchema writes only the data.
                dsToExport.WriteXml(xmtXML, XmlWriteMode.WriteSchema)
            Else
                dsToExport.WriteXml(xmtXML, XmlWriteMode.IgnoreSchema)
            End If
            ' Closing the XmlTextWriter also closes the FileStream underneath it.
            xmtXML.Close()
            Return True
        Catch
            Err.Clear()
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Writes the DataSet's data, without a schema, to a file named after the session, placed
    ''' beside the current page; it returns the file's physical path. Session ID "abc" with PDF
    ''' gives "abcp.srw". Each session has one file per export type, overwritten on every call.
    ''' Returns Nothing when the DataSet is Nothing or writing fails.
    ''' </summary>
    Public Shared Function ExportDataSetToSmartReport(ByRef pgSender As Page, ByVal dsToExport As DataSet, _
    ByVal sRptName As String, ByVal sExportType As SMART_REPORT_EXPORT_TYPE) As String

        DemoMark(pgSender)
        If dsToExport Is Nothing Then Exit Function
        Try
            ' Declared without a type, so it is an Object. An enum value outside the five cases
            ' leaves it Nothing, and the file name then has no letter.
            Dim sFileType
            Select Case sExportType
                Case SMART_REPORT_EXPORT_TYPE.EXCEL
                    sFileType = "e"
                Case SMART_REPORT_EXPORT_TYPE.HTML
                    sFileType = "h"
                Case SMART_REPORT_EXPORT_TYPE.PDF
                    sFileType = "p"
                Case SMART_REPORT_EXPORT_TYPE.RTF
                    sFileType = "r"
                Case SMART_REPORT_EXPORT_TYPE.XML
                    sFileType = "x"
            End Select

            Dim sFullPath As String = pgSender.MapPath(pgSender.Session.SessionID.ToString & sFileType & ".srw")
            Dim fsXML As New System.IO.FileStream(sFullPath, IO.FileMode.Create)
            Dim xmtXML As New System.Xml.XmlTextWriter(fsXML, System.Text.Encoding.Unicode)

            dsToExport.WriteXml(xmtXML, XmlWriteMode.IgnoreSchema)

            xmtXML.Close()
            fsXML = Nothing
            xmtXML = Nothing

            Return sFullPath

        Catch
            Err.Clear()
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Streams a server file to the browser as the whole response. Headers and buffered content are
    ''' cleared first so no page markup comes before the file. The disposition is inline with the
    ''' given name, and the default content type is the literal "Unknown / Unknown".
    ''' </summary>
    Public Shared Sub ForceDownload(ByRef pgSender As Page, ByVal sServerPath As String, _
    ByVal sSendName As String, _
    Optional ByVal sSendType As String = "Unknown / Unknown", Optional ByVal bRemoveFromServer As Boolean = False)
        pgSender.Response.ClearContent()
        pgSender.Response.ClearHeaders()
        pgSender.Response.AppendHeader("Content-Disposition", "inline;filename = " & sSendName)
        pgSender.Response.ContentType = sSendType
        pgSender.Response.WriteFile(sServerPath)
        pgSender.Response.Flush()
        pgSender.Response.Close()

        ' The file is deleted only after Flush and Close, so it has already been written to the
        ' response when it is removed.
        If bRemoveFromServer Then
            System.IO.File.Delete(sServerPath)
        End If

    End Sub
#End Region
#Region "Client Side Subroutines"
#Region "Mouse Control and WordWrap"
    ''' <summary>
    ''' Registers a startup script that intercepts mouse-down. Any button other than the primary one
    ''' (which &gt; 1 in Netscape, event.button &gt; 1 in IE) shows the message and returns false.
    ''' It overwrites document.onmousedown and also captures window mouse-down for older Netscape.
    ''' </summary>
    Public Shared Sub NoRightClick(ByRef pgSender As Page, Optional ByVal sMsg As String = "This function is not allowed.")
        Dim sJava As String
        sJava = _
            "bV777  = parseInt(navigator.appVersion);" & _
            "bNS777 = navigator.appName=='Netscape';" & _
            "bIE777 = navigator.appName=='Microsoft Internet Explorer';" & _
            "function jsNRC777(oEvt777) {" & _
                vbTab & "if (bNS777 && oEvt777.which > 1){" & _
                vbTab & vbTab & "alert('" & JavaSafeString(sMsg) & "');" & _
                vbTab & vbTab & "return false;" & _
                vbTab & "} else if (bIE777 && (event.button >1)) {" & _
                vbTab & vbTab & "alert('" & JavaSafeString(sMsg) & "');" & _
                vbTab & vbTab & "return false;" & _
                vbTab & "}" & _
            "}" & _
            "document.onmousedown = jsNRC777;" & _
            "if (document.layers) window.captureEvents(Event.MOUSEDOWN);" & _
            "if (bNS777 && bV777 < 5) window.onmousedown = jsNRC777;"
        WriteJava(pgSender, sJava, "NRC777")
    End Sub
#End Region
#Region "Form Control"
#Region "Email"
    ''' <summary>
    ''' Builds a mailto URL and opens it through OpenWindow in a 50 by 50 window named "oEMWind",
    ''' without focusing it. Subject and body are added only when they are not blank after quotes
    ''' are stripped. Example: subject "Hi" and body "Text" add "?subject=Hi&amp;body=Text" after
    ''' the address; with no subject it is "?body=Text". Values are not URL-encoded.
    ''' </summary>
    Public Shared Sub LaunchEMail(ByRef pgSender As Page, ByVal sEMail As String, Optional ByVal sSubj As String = "", _
                                    Optional ByVal sBody As String = "")
        DemoMark(pgSender)
        Dim sJScript As String
        sJScript = "mailto:" & JavaSafeString(sEMail) & _
            IIf(Trim(JavaSafeString(sSubj)) = "", "", "?subject=" & JavaSafeString(sSubj)) & _
            IIf(Trim(JavaSafeString(sBody)) = "", "", IIf(Trim(JavaSafeString(sSubj)) = "", "?", "&") & "body=" & JavaSafeString(sBody))
        Call OpenWindow(pgSender, sJScript, 50, 50, False, "oEMWind", True)
    End Sub
#End Region
#Region "Input Validation & Form Advancement"
#Region "Numbers Only"
    ''' <summary>
    ''' Limits a text box to numeric keystrokes with a keypress handler that returns jsVN777's
    ''' verdict. The handler is attached only on the first request.
    ''' </summary>
    Public Shared Sub SetupForNumberOnly(ByRef pgSender As Page, ByRef oTxt As WebControls.TextBox, _
    Optional ByVal bAllowMinus As Boolean = True)

        DemoMark(pgSender)
        SetupForNumberOnly_WriteJava(pgSender, bAllowMinus)
        If Not pgSender.IsPostBack Then
            If oTxt.Attributes.Item("onKeyPress") Is Nothing Then
                oTxt.Attributes.Add("onKeyPress", "return jsVN777(event);")
            Else
                oTxt.Attributes.Add("onKeyPress", oTxt.Attributes.Item("onKeyPress").ToString & "return jsVN777(event);")
            End If
        End If
    End Sub
    ''' <summary>
    ''' The flag changes the generated test, but the block is registered only once, under "VN777".
    ''' So the first call on a page decides whether minus is allowed in every number-only field
    ''' there.
    ''' </summary>
    Private Shared Sub SetupForNumberOnly_WriteJava(ByRef pgSender As Page, ByVal bAllowMinus As Boolean)

        Dim sJava As String

        sJava = _
        ("function jsVN777(evt) {" & _
            vbTab & "evt = (evt) ? evt : event;" & _
            vbTab & "var charCode = (evt.charCode) ? evt.charCode : ((evt.keyCode) ? evt.keyCode:" & _
            vbTab & vbTab & "((evt.which) ? evt.which : 0));")

        ' Allowed keys are control codes up to 31 (Backspace, Tab and so on), digits 48–57, the
        ' period 46 and, when enabled, the minus sign 45. Example: 'a' (97) brings up the alert,
        ' and returning false cancels the keystroke.
        If bAllowMinus Then
            sJava = sJava & vbTab & "if (charCode > 31 && (charCode < 48 || charCode > 57) && charCode != 46 && charCode != 45) {"
        Else
            sJava = sJava & vbTab & "if (charCode > 31 && (charCode < 48 || charCode > 57) && charCode != 46) {"
        End If

        sJava = sJava & _
            vbTab & vbTab & "alert('This is a number only field.');" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "return true;" & _
            "}"

        WriteJavaFunction(pgSender, sJava, "VN777")
    End Sub
#End Region
#Region "Masked Edit"
    ''' <summary>
    ''' Turns a text box into fixed-pattern digit entry. Each '#' in the mask becomes an '_' slot.
    ''' The display mask, the digits typed so far and the slot count are stored as custom attributes
    ''' that the client script reads back. Example: "##/##/####" becomes "__/__/____" with MEMaskLen
    ''' 8.
    ''' </summary>
    Public Shared Sub MaskedEdit(ByRef pgSender As Page, ByRef oTxt As WebControls.TextBox, _
        Optional ByVal sMask As String = "##/##/####")

        DemoMark(pgSender)
        MaskedEdit_WriteJava(pgSender)
        Dim nCnt As Integer
        Dim nMaskLen As Integer
        Dim sChr As String
        Dim sNewMask As String
        If Not pgSender.IsPostBack Then
            For nCnt = 1 To Len(sMask)
                sChr = Mid(sMask, nCnt, 1)
                sNewMask = sNewMask & IIf(sChr = "#", "_", sChr)
                nMaskLen = nMaskLen + IIf(sChr = "#", 1, 0)
            Next nCnt
            ' The box starts out showing the empty mask; MEVal holds digits only and starts empty.
            oTxt.Text = sNewMask
            oTxt.Attributes.Add("MEMask", sNewMask)
            oTxt.Attributes.Add("MEVal", "")
            oTxt.Attributes.Add("MEMaskLen", nMaskLen)
            ' The handler returns jsME777's result, so its false cancels the browser's own
            ' handling of the key.
            If oTxt.Attributes.Item("onKeyDown") Is Nothing Then
                oTxt.Attributes.Add("onKeyDown", "return jsME777(this);")
            Else
                oTxt.Attributes.Add("onKeyDown", oTxt.Attributes.Item("onKeyDown").ToString & "return jsME777(this);")
            End If
            If oTxt.Attributes.Item("onFocus") Is Nothing Then
                ' Focus and click both rebuild MEVal from the visible text and move the caret to
                ' the first empty slot, so the stored digits always match what is shown.
                oTxt.Attributes.Add("onFocus", "jsMEReload777(this); jsMESetPos777(this);")
            Else
                oTxt.Attributes.Add("onFocus", oTxt.Attributes.Item("onFocus").ToString & "jsMEReload777(this); jsMESetPos777(this);")
            End If
            If oTxt.Attributes.Item("onClick") Is Nothing Then
                oTxt.Attributes.Add("onClick", "jsMEReload777(this); jsMESetPos777(this);")
            Else
                oTxt.Attributes.Add("onClick", oTxt.Attributes.Item("onClick").ToString & "jsMEReload777(this); jsMESetPos777(this);")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Client side of MaskedEdit, registered once under "ME777". The keydown handler cancels every
    ''' key it handles and rewrites the value itself, so the browser never inserts characters
    ''' directly. Caret handling relies on createTextRange.
    ''' </summary>
    Private Shared Sub MaskedEdit_WriteJava(ByRef pgSender As Page)
        Dim sJava As String

        ' Tab (9) passes through; Backspace (8) and Left Arrow (37) both remove the last digit.
        ' Top-row digits 48–57 are used as they are, and keypad digits 96–105 are shifted down by
        ' 48. Keypad 5 is 101, becomes 53 and yields "5". Any other key only moves the caret.
        sJava = _
            "function jsME777(oTxt) {" & _
            vbTab & "var charCode = event.keyCode;" & _
            vbTab & "if (charCode == 9) {" & _
            "      return true;" & _
            "  }" & _
            vbTab & "if (charCode != 8 && charCode != 37 && (charCode < 48 || charCode > 57) && (charCode < 96 || charCode > 105)) {" & _
            vbTab & vbTab & "jsMESetPos777(oTxt);" & _
            vbTab & vbTab & "event.cancel = true;return false;" & _
            vbTab & "}" & _
            vbTab & "if ((charCode >= 48 && charCode <= 57) || (charCode >= 96 && charCode <= 105)) {" & _
            "      if (charCode > 57) {" & _
            "          charCode -= 48;" & _
            "      }" & _
            vbTab & vbTab & "var sChr = String.fromCharCode(charCode);" & _
            vbTab & vbTab & "jsMEProc777(sChr, oTxt);" & _
            vbTab & "} else {" & _
            vbTab & vbTab & "jsMEProc777('§', oTxt);" & _
            vbTab & "}" & _
            vbTab & "event.cancel = true;return false;" & _
            "}"

        ' Adds the digit while fewer than MEMaskLen are stored, or drops the last digit for '§'.
        ' It then redraws by filling the '_' slots in order. Example: mask "__/__/____" with
        ' digits "123" shows "12/3_/____"; a ninth digit with MEMaskLen 8 is ignored.
        sJava = sJava & _
            "function jsMEProc777(sChr, oTxt) {" & _
            vbTab & "var nMaskLen = oTxt.MEMaskLen;" & _
            vbTab & "var nCurVal = 0;" & _
            vbTab & "var sMask = oTxt.MEMask;" & _
            vbTab & "var sVal = oTxt.MEVal;" & _
            vbTab & "var sNewVal = '';" & _
            vbTab & "var sCurChr = '';" & _
            vbTab & "if (sChr == '§') {" & _
            vbTab & vbTab & "if (sVal.length > 0) {" & _
            vbTab & vbTab & vbTab & "sVal = sVal.substr(0, (sVal.length - 1));" & _
            vbTab & vbTab & vbTab & "oTxt.MEVal = sVal;" & _
            vbTab & vbTab & "}" & _
            vbTab & "} else {" & _
            vbTab & vbTab & "if (sVal.length < nMaskLen) {" & _
            vbTab & vbTab & vbTab & "sVal += sChr;" & _
            vbTab & vbTab & vbTab & "oTxt.MEVal = sVal;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "for (var nCnt = 0; nCnt < sMask.length; nCnt++) {" & _
            vbTab & vbTab & "sCurChr = sMask.substr(nCnt, 1);" & _
            vbTab & vbTab & "if (sCurChr == '_') {" & _
            vbTab & vbTab & vbTab & "if (nCurVal < sVal.length) {" & _
            vbTab & vbTab & vbTab & vbTab & "sCurChr = sVal.substr(nCurVal, 1);" & _
            vbTab & vbTab & vbTab & vbTab & "nCurVal++;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "}" & _
            vbTab & vbTab & "sNewVal += sCurChr;" & _
            vbTab & "}" & _
            vbTab & "oTxt.value = sNewVal;" & _
            vbTab & "jsMESetPos777(oTxt);" & _
            "}"

        ' Rebuilds the digit string from the visible text. At each '_' position of the mask the
        ' shown character is kept unless it is still '_', and literal mask characters are dropped.
        ' Example: "12/3_/____" gives "123".
        sJava = sJava & _
            "function jsMEReload777(oTxt) {" & _
            vbTab & "var sMask = oTxt.MEMask;" & _
            vbTab & "var sVal = oTxt.value;" & _
            vbTab & "var sNewVal = '';" & _
            vbTab & "var sCurChr = '';" & _
            vbTab & "for (var nCnt = 0; nCnt < sMask.length; nCnt++) {" & _
            vbTab & vbTab & "sCurChr = sMask.substr(nCnt, 1);" & _
            vbTab & vbTab & "if (sCurChr == '_') {" & _
            vbTab & vbTab & vbTab & "sCurChr = sVal.substr(nCnt, 1);" & _
            vbTab & vbTab & "} else {" & _
            "          sCurChr = '_';" & _
            "      }" & _
            vbTab & vbTab & "if (sCurChr != '_') {" & _
            vbTab & vbTab & vbTab & "sNewVal += sCurChr;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "oTxt.MEVal = sNewVal;" & _
            "}"

        ' Collapses the selection to a caret at the first '_', or at the end when every slot is
        ' filled. Example: "12/3_/____" has length 10 with its first '_' at 4; moving the start by
        ' 4 and the end by -6 leaves an empty range at 4.
        sJava = sJava & _
            "function jsMESetPos777(oTxt) {" & _
            vbTab & "var sTxt = oTxt.value;" & _
            vbTab & "var nLen = sTxt.length;" & _
            vbTab & "var nPos = sTxt.indexOf('_');" & _
            vbTab & "if (nPos > -1) {" & _
            vbTab & vbTab & "var rngME = oTxt.createTextRange();" & _
            vbTab & vbTab & "rngME.moveStart('character', nPos);" & _
            vbTab & vbTab & "rngME.moveEnd('character', ((nLen - nPos) * -1));" & _
            vbTab & vbTab & "rngME.select();" & _
            vbTab & "} else {" & _
            vbTab & vbTab & "var rngME = oTxt.createTextRange();" & _
            vbTab & vbTab & "rngME.moveStart('character', nLen);" & _
            vbTab & vbTab & "rngME.moveEnd('character', 0);" & _
            vbTab & vbTab & "rngME.select();" & _
            vbTab & "}" & _
            "}"

        WriteJavaFunction(pgSender, sJava, "ME777")
    End Sub
#End Region
#Region "AutoComplete"
    ''' <summary>
    ''' Links a text box to a drop-down. Typing selects the first option that starts with the text
    ''' and completes it; choosing an option copies its text or value back into the box. The
    ''' generated script reaches both controls as form members by their server IDs. Handlers are
    ''' attached only on the first request.
    ''' </summary>
    Public Shared Sub SetupAutoComplete(ByRef pgSender As Page, ByRef oTxt As WebControls.TextBox, _
    ByRef oCmb As WebControls.DropDownList, Optional ByVal bText As Boolean = True, Optional ByVal bForceMatch As Boolean = True)

        DemoMark(pgSender)
        SetupAutoComplete_WriteJava(pgSender)
        If Not pgSender.IsPostBack Then
            ' Lowercase "true"/"false" and "text"/"value" go straight into JavaScript. The second
            ' pair names the option property to compare against.
            Dim sNOO As String = IIf(bForceMatch, "true", "false")
            Dim sTV As String = IIf(bText, "text", "value")
            If oTxt.Attributes.Item("onKeyUp") Is Nothing Then
                oTxt.Attributes.Add("onKeyUp", _
                    "jsAC777(this, this.form." & oCmb.ID & ", '" & sTV & "', " & sNOO & ");")
            Else
                oTxt.Attributes.Add("onKeyUp", oTxt.Attributes.Item("onKeyUp").ToString & _
                    "jsAC777(this, this.form." & oCmb.ID & ", '" & sTV & "', " & sNOO & ");")
            End If
            If oCmb.Attributes.Item("onChange") Is Nothing Then
                ' Copies the chosen option's text or value into the text box. try/catch absorbs
                ' the error when nothing is selected (selectedIndex -1).
                oCmb.Attributes.Add("onChange", _
                      "try {" & _
                      "this.form." & oTxt.ID & _
                      ".value = this.form." & oCmb.ID & _
                      ".options[this.form." & oCmb.ID & ".selectedIndex]." & sTV & ";" & _
                      "} catch(e) {}")
            Else
                oCmb.Attributes.Add("onChange", oCmb.Attributes.Item("onChange").ToString & _
                      "try {" & _
                      "this.form." & oTxt.ID & _
                      ".value = this.form." & oCmb.ID & _
                      ".options[this.form." & oCmb.ID & ".selectedIndex]." & sTV & ";" & _
                      "} catch(e) {}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' jsAC777 is registered once per page under "AC777".
    ''' </summary>
    Private Shared Sub SetupAutoComplete_WriteJava(ByRef pgSender As Page)

        Dim sJava As String
        ' Example with options "Apple" and "Apricot": typing "apr" matches "Apricot" ignoring case
        ' and selects it. The box becomes "Apricot" with the last four characters selected, so
        ' further typing replaces them. With force-match on and no match, the last typed character
        ' is removed. Keys in cursorKeys (Backspace, Delete, arrows, Page Up/Down, Home, End,
        ' Insert) only update the selection.
        sJava = _
        ("function jsAC777(oTxt, oCmb, sType, bForceMatch) {" & _
            vbTab & "var found = false;" & _
            vbTab & "for (var i = 0; i < oCmb.options.length; i++) {" & _
            vbTab & "if (oCmb.options[i][sType].toUpperCase().indexOf(oTxt.value.toUpperCase()) == 0) {" & _
            vbTab & vbTab & "found=true; break;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "if (found) { oCmb.selectedIndex = i; }" & _
            vbTab & "else { oCmb.selectedIndex = -1; }" & _
            vbTab & "if (oTxt.createTextRange) {" & _
            vbTab & vbTab & "if (bForceMatch && !found) {" & _
            vbTab & vbTab & vbTab & "oTxt.value=oTxt.value.substring(0,oTxt.value.length-1);" & _
            vbTab & vbTab & vbTab & "return;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "var cursorKeys ='8;46;37;38;39;40;33;34;35;36;45;';" & _
            vbTab & vbTab & "if (cursorKeys.indexOf(event.keyCode+';') == -1) {" & _
            vbTab & vbTab & vbTab & "var r1 = oTxt.createTextRange();" & _
            vbTab & vbTab & vbTab & "var oldValue = r1.text;" & _
            vbTab & vbTab & vbTab & "var newValue = found ? oCmb.options[i][sType] : oldValue;" & _
            vbTab & vbTab & vbTab & "if (newValue != oTxt.value) {" & _
            vbTab & vbTab & vbTab & vbTab & "oTxt.value = newValue;" & _
            vbTab & vbTab & vbTab & vbTab & "var rNew = oTxt.createTextRange();" & _
            vbTab & vbTab & vbTab & vbTab & "rNew.moveStart('character', oldValue.length);" & _
            vbTab & vbTab & vbTab & vbTab & "rNew.select();" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            "}")

        WriteJavaFunction(pgSender, sJava, "AC777")
    End Sub
#End Region
#Region "Character or Word Counters"
    ''' <summary>
    ''' Shows a live word and/or character count of one text box in another. The keyup handler
    ''' recounts on every key, and a startup script counts once on page load so the display is right
    ''' before any typing.
    ''' </summary>
    Public Shared Sub SetupWordCount(ByRef pgSender As Page, ByRef oTxt As WebControls.TextBox, _
        ByRef oTxt2 As WebControls.TextBox, Optional ByVal bShowWords As Boolean = True, _
        Optional ByVal bShowChars As Boolean = True)

        DemoMark(pgSender)
        SetupWordCount_WriteJava(pgSender)
        If Not pgSender.IsPostBack Then
            ' The flags are written as JavaScript boolean literals.
            Dim sShowWords As String = IIf(bShowWords, "true", "false")
            Dim sShowChars As String = IIf(bShowChars, "true", "false")
            If oTxt.Attributes.Item("onKeyUp") Is Nothing Then
                oTxt.Attributes.Add("onKeyUp", _
                    "jsCountWordChar777 (this, this.form." & oTxt2.ID & _
                    ", " & sShowWords & ", " & sShowChars & ");")
            Else
                oTxt.Attributes.Add("onKeyUp", oTxt.Attributes.Item("onKeyUp").ToString & _
                    "jsCountWordChar777 (this, this.form." & oTxt2.ID & _
                    ", " & sShowWords & ", " & sShowChars & ");")
            End If
            ' The startup key "WordCharCount" is fixed, so when a page has several counters only
            ' the first is filled in on load.
            WriteJava(pgSender, "jsCountWordChar777 (document.getElementById('" & oTxt.ID & "'), " & _
                "document.getElementById('" & oTxt2.ID & "'), " & sShowWords & ", " & sShowChars & ");", _
                "WordCharCount")
        End If
    End Sub
    Private Shared Sub SetupWordCount_WriteJava(ByRef pgSender As Page)
        Dim sJava As String
        ' Adds a trailing space, strips leading non-alphanumerics, collapses every other run of
        ' such characters to one space and splits on spaces. The trailing empty piece is not
        ' counted. Example: "  Hello, world" becomes "Hello world " and gives 2 words and 14
        ' characters. Only A–Z, a–z and 0–9 count, so "!!!" gives 0 words. The result goes to the
        ' target's value property.
        sJava = _
        ("function jsCountWordChar777 (oTxt, oLbl, bShowWCount, bShowCCount) {" & _
        vbTab & "if (bShowWCount == null) {" & _
        vbTab & vbTab & "bShowWCount = true;" & _
        vbTab & "}" & _
        vbTab & "if (bShowCCount == null) {" & _
        vbTab & vbTab & "bShowCCount = false;" & _
        vbTab & "}" & _
        vbTab & "var nCharCnt = oTxt.value.length;" & _
        vbTab & "var fullStr = oTxt.value + ' ';" & _
        vbTab & "var initial_whitespace_rExp = /^[^A-Za-z0-9]+/gi;" & _
        vbTab & "var left_trimmedStr = fullStr.replace(initial_whitespace_rExp, '');" & _
        vbTab & "var non_alphanumerics_rExp = rExp = /[^A-Za-z0-9]+/gi;" & _
        vbTab & "var cleanedStr = left_trimmedStr.replace(non_alphanumerics_rExp, ' ');" & _
        vbTab & "var splitString = cleanedStr.split(' ');" & _
        vbTab & "var nWordCnt = splitString.length -1;" & _
        vbTab & "if (fullStr.length < 2 ) {" & _
        vbTab & vbTab & "nWordCnt = 0;" & _
        vbTab & "}" & _
        vbTab & "if (nWordCnt == 1) {" & _
        vbTab & vbTab & "sVarW = ' word';" & _
        vbTab & "}" & _
        vbTab & "else {" & _
        vbTab & vbTab & "sVarW = ' words';" & _
        vbTab & "}" & _
        vbTab & "if (nCharCnt == 1) {" & _
        vbTab & vbTab & "sVarC = ' character';" & _
        vbTab & "} else {" & _
        vbTab & vbTab & "sVarC = ' characters';" & _
        vbTab & "}" & _
        vbTab & "if (bShowWCount && bShowCCount) {" & _
        vbTab & vbTab & "oLbl.value = 'Word Count: ' + nWordCnt + sVarW + ', ' + nCharCnt + sVarC;" & _
        vbTab & "}" & _
        vbTab & "else {" & _
        vbTab & "if (bShowWCount) {" & _
        vbTab & vbTab & "oLbl.value = 'Word Count: ' + nWordCnt + sVarW;" & _
        vbTab & "}" & _
        vbTab & "else {" & _
        vbTab & "if (bShowCCount) {" & _
        vbTab & vbTab & "oLbl.value = 'Character Count: ' + nCharCnt + sVarC;" & _
        vbTab & vbTab & "}" & _
        vbTab & "}" & _
        vbTab & "}" & _
        "}")

        WriteJavaFunction(pgSender, sJava, "CWC777")
    End Sub
#End Region
#Region "AutoDropDown"
    ''' <summary>
    ''' Makes a drop-down open to show all its options on focus and shrink back to one row on blur.
    ''' The handlers are attached on the first request.
    ''' </summary>
    Public Shared Sub SetupAutoDropCombo(ByRef pgSender As Page, ByRef oCmb As WebControls.DropDownList)

        SetupAutoDropCombo_WriteJava(pgSender)
        If Not pgSender.IsPostBack Then
            If oCmb.Attributes.Item("onFocus") Is Nothing Then
                oCmb.Attributes.Add("onFocus", "jsDL777(this);")
            Else
                oCmb.Attributes.Add("onFocus", oCmb.Attributes.Item("onFocus").ToString & "jsDL777(this);")
            End If
            If oCmb.Attributes.Item("onBlur") Is Nothing Then
                ' One global counter, nADC777, is shared by every drop-down set up this way.
                ' Because of it, the list shrinks only on the fourth blur: the first three raise
                ' it 0→1→2→3. The fourth sees 3, sets size to 1 and resets the counter.
                oCmb.Attributes.Add("onBlur", "if (nADC777 == 3) { document.getElementById('" & oCmb.ID & "').size = '1'; nADC777 = 0;} else { nADC777++; }")
            Else
                oCmb.Attributes.Add("onBlur", oCmb.Attributes.Item("onBlur").ToString & "if (nADC777 == 3) { document.getElementById('" & oCmb.ID & "').size = '1'; nADC777 = 0;} else { nADC777++; }")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting size to the option count turns the drop-down into an open list with that many rows.
    ''' </summary>
    Private Shared Sub SetupAutoDropCombo_WriteJava(ByRef pgSender As Page)
        Dim sJava As String
        sJava = _
        ("var nADC777 = 0;" & _
            "function jsDL777(oCmb) {" & _
            "  oCmb.size = oCmb.options.length;" & _
            "}")
        WriteJavaFunction(pgSender, sJava, "SetupAutoDropCombo")
    End Sub
#End Region
#Region "Validation & Required Fields"
    ''' <summary>
    ''' Marks a control as required on the client. Custom attributes carry the flag, the type letter
    ''' and the message, and an onBlur handler calls jsForceValid777. Everything is attached on the
    ''' first request only.
    ''' </summary>
    Public Shared Sub RequiredField(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
    Optional ByVal nType As REQUIRED_TYPE = REQUIRED_TYPE.ReqString, Optional ByVal sMsg As String = "This is a required field!")

        RequiredField_WriteJava(pgSender)
        If Not pgSender.IsPostBack Then
            Dim sRT As String
            Select Case nType
                Case REQUIRED_TYPE.ReqDate
                    sRT = "D"
                Case REQUIRED_TYPE.ReqEMail
                    sRT = "E"
                Case REQUIRED_TYPE.ReqNumber
                    sRT = "N"
                Case REQUIRED_TYPE.ReqString
                    sRT = "S"
            End Select
            ' jsForceValid777 returns early when it reads 0 here, so changing this attribute on
            ' the client switches the check off.
            oCtl.Attributes.Add("Req777", 1)
            oCtl.Attributes.Add("RTyp777", sRT)
            ' The message is stored as an attribute value without JavaSafeString, because the
            ' script reads it back as a property instead of embedding it in a literal.
            oCtl.Attributes.Add("RMsg777", sMsg)
            If oCtl.Attributes.Item("onBlur") Is Nothing Then
                oCtl.Attributes.Add("onBlur", "jsForceValid777(this);")
            Else
                oCtl.Attributes.Add("onBlur", oCtl.Attributes.Item("onBlur").ToString & "jsForceValid777(this);")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Registers the client validation set under "FV777": jsForceValid777 plus its helpers.
    ''' jsLYCheck777 applies the Gregorian rule (1900 not leap; 2000 and 2024 leap). jsECheck777
    ''' requires exactly one '@' not at the start, a first '.' not at the start, and no '.' directly
    ''' beside the '@'. It also needs a '.' at least two characters after the '@' and no spaces
    ''' anywhere.
    ''' </summary>
    Private Shared Sub RequiredField_WriteJava(ByRef pgSender As Page)
        Dim sJava As String
        ' A value fails when type S is blank; when N is blank or exactly "0" (nothing else numeric
        ' is checked); when D is rejected by jsDCheck777; or when E is blank or rejected by
        ' jsECheck777. Values are first trimmed with space runs collapsed, so "  a   b " becomes
        ' "a b". On failure the message is shown and focus and selection return to the control.
        sJava = _
            "function jsForceValid777(oCtl) {" & _
            vbTab & "var nReq = oCtl.Req777;" & _
            vbTab & "if (nReq == 0) {" & _
            vbTab & vbTab & "return;" & _
            vbTab & "} else {" & _
            vbTab & vbTab & "var sRTyp = oCtl.RTyp777;" & _
            vbTab & vbTab & "var sRVal = jsForceValidTrim777(oCtl.value);" & _
            vbTab & vbTab & "if ((sRTyp == 'S' && sRVal == '') || " & _
                    "(sRTyp == 'N' && sRVal == '') || (sRTyp == 'N' && sRVal == '0') || " & _
                    "(sRTyp == 'D' && ! jsDCheck777(oCtl)) || (sRTyp == 'E' && sRVal == '') || " & _
                    "(sRTyp == 'E' && ! jsECheck777(sRVal))) {" & _
            vbTab & vbTab & vbTab & "alert(oCtl.RMsg777);" & _
            vbTab & vbTab & vbTab & "oCtl.focus();" & _
            vbTab & vbTab & vbTab & "oCtl.select();" & _
            vbTab & vbTab & vbTab & "return;" & _
            vbTab & vbTab & "}" & _
            vbTab & vbTab & "return;" & _
            vbTab & "}" & _
            "}" & _
            "function jsForceValidTrim777(sToTrim) {" & _
            vbTab & "if (typeof sToTrim != 'string') { return sToTrim; }" & _
            vbTab & "var sToTrimRtn = sToTrim;" & _
            vbTab & "var sToTrimChr = sToTrimRtn.substring(0, 1);" & _
            vbTab & "while (sToTrimChr == ' ') {" & _
            vbTab & vbTab & "sToTrimRtn = sToTrimRtn.substring(1, sToTrimRtn.length);" & _
            vbTab & vbTab & "sToTrimChr = sToTrimRtn.substring(0, 1);" & _
            vbTab & "}" & _
            vbTab & "sToTrimChr = sToTrimRtn.substring(sToTrimRtn.length-1, sToTrimRtn.length);" & _
            vbTab & "while (sToTrimChr == ' ') {" & _
            vbTab & vbTab & "sToTrimRtn = sToTrimRtn.substring(0, sToTrimRtn.length-1);" & _
            vbTab & vbTab & "sToTrimChr = sToTrimRtn.substring(sToTrimRtn.length-1, sToTrimRtn.length);" & _
            vbTab & "}" & _
            vbTab & "while (sToTrimRtn.indexOf('  ') != -1) {" & _
            vbTab & vbTab & "sToTrimRtn = sToTrimRtn.substring(0, sToTrimRtn.indexOf('  ')) + sToTrimRtn.substring(sToTrimRtn.indexOf('  ')+1, sToTrimRtn.length);" & _
            vbTab & "}" & _
            vbTab & "return sToTrimRtn;" & _
            "}" & _
            "function jsDCheck777(oTxt) {" & _
            vbTab & "var strDate;" & _
            vbTab & "var strDateArray;" & _
            vbTab & "var strDay;" & _
            vbTab & "var strMonth;" & _
            vbTab & "var strRtn;" & _
            vbTab & "var strRtnSep;" & _
            vbTab & "var strYear;" & _
            vbTab & "var intday;" & _
            vbTab & "var intMonth;" & _
            vbTab & "var intYear;" & _
            vbTab & "var booFound = false;" & _
            vbTab & "var strSeparatorArray = new Array('-',' ','/','.');" & _
            vbTab & "var intElementNr;" & _
            vbTab & "var strMonthArray = new Array(12);" & _
            vbTab & "strMonthArray[0] = 'Jan';" & _
            vbTab & "strMonthArray[1] = 'Feb';" & _
            vbTab & "strMonthArray[2] = 'Mar';" & _
            vbTab & "strMonthArray[3] = 'Apr';" & _
            vbTab & "strMonthArray[4] = 'May';" & _
            vbTab & "strMonthArray[5] = 'Jun';" & _
            vbTab & "strMonthArray[6] = 'Jul';" & _
            vbTab & "strMonthArray[7] = 'Aug';" & _
            vbTab & "strMonthArray[8] = 'Sep';" & _
            vbTab & "strMonthArray[9] = 'Oct';" & _
            vbTab & "strMonthArray[10] = 'Nov';" & _
            vbTab & "strMonthArray[11] = 'Dec';" & _
            vbTab & "strDate = jsRmvChr777('_', oTxt.value);" & _
            vbTab & "if (strDate.length < 1) {" & _
            vbTab & vbTab & "return true;" & _
            vbTab & "}" & _
            vbTab & "for (intElementNr = 0; intElementNr < strSeparatorArray.length; intElementNr++) {" & _
            vbTab & vbTab & "if (strDate.indexOf(strSeparatorArray[intElementNr]) != -1) {" & _
            vbTab & vbTab & vbTab & "strDateArray = strDate.split(strSeparatorArray[intElementNr]);" & _
            vbTab & vbTab & vbTab & "if (strDateArray.length != 3) {" & _
            vbTab & vbTab & vbTab & vbTab & "err = 1;" & _
            vbTab & vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & vbTab & "} else {" & _
            vbTab & vbTab & vbTab & vbTab & "strDay = strDateArray[0];" & _
            vbTab & vbTab & vbTab & vbTab & "strMonth = strDateArray[1];" & _
            vbTab & vbTab & vbTab & vbTab & "strYear = strDateArray[2];" & _
            vbTab & vbTab & vbTab & vbTab & "strRtnSep = strSeparatorArray[intElementNr];" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & vbTab & "booFound = true;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "if (booFound == false) {" & _
            vbTab & vbTab & "if (strDate.length>5) {" & _
            vbTab & vbTab & vbTab & "strDay = strDate.substr(0, 2);" & _
            vbTab & vbTab & vbTab & "strMonth = strDate.substr(2, 2);" & _
            vbTab & vbTab & vbTab & "strYear = strDate.substr(4);" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "if (strYear.length == 1) { strYear = '0' + strYear }" & _
            vbTab & "if (strYear.length == 2) {" & _
            vbTab & vbTab & "intYear = parseInt(strYear, 10);" & _
            vbTab & vbTab & "if (intYear > 50) {" & _
            vbTab & vbTab & vbTab & "strYear = '19' + strYear;" & _
            vbTab & vbTab & "} else {" & _
            vbTab & vbTab & vbTab & "strYear = '20' + strYear;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "strRtn = strDay + strRtnSep + strMonth + strRtnSep + strYear;" & _
            vbTab & "strTemp = strDay;" & _
            vbTab & "strDay = strMonth;" & _
            vbTab & "strMonth = strTemp;" & _
            vbTab & "intday = parseInt(strDay, 10);" & _
            vbTab & "if (isNaN(intday)) {" & _
            vbTab & vbTab & "err = 2;" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "intMonth = parseInt(strMonth, 10);" & _
            vbTab & "if (isNaN(intMonth)) {" & _
            vbTab & vbTab & "for (i = 0;i<12;i++) {" & _
            vbTab & vbTab & vbTab & "if (strMonth.toUpperCase() == strMonthArray[i].toUpperCase()) {" & _
            vbTab & vbTab & vbTab & vbTab & "intMonth = i+1;" & _
            vbTab & vbTab & vbTab & vbTab & "strMonth = strMonthArray[i];" & _
            vbTab & vbTab & vbTab & vbTab & "i = 12;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "}" & _
            vbTab & vbTab & "if (isNaN(intMonth)) {" & _
            vbTab & vbTab & vbTab & "err = 3;" & _
            vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "intYear = parseInt(strYear, 10);" & _
            vbTab & "if (isNaN(intYear)) {" & _
            vbTab & vbTab & "err = 4;" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (intMonth>12 || intMonth<1) {" & _
            vbTab & vbTab & "err = 5;" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if ((intMonth == 1 || intMonth == 3 || intMonth == 5 || intMonth == 7 || intMonth == 8 || intMonth == 10 || intMonth == 12) && (intday > 31 || intday < 1)) {" & _
            vbTab & vbTab & "err = 6;" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if ((intMonth == 4 || intMonth == 6 || intMonth == 9 || intMonth == 11) && (intday > 30 || intday < 1)) {" & _
            vbTab & vbTab & "err = 7;" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (intMonth == 2) {" & _
            vbTab & vbTab & "if (intday < 1) {" & _
            vbTab & vbTab & vbTab & "err = 8;" & _
            vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & "}" & _
            vbTab & vbTab & "if (jsLYCheck777(intYear) == true) {" & _
            vbTab & vbTab & vbTab & "if (intday > 29) {" & _
            vbTab & vbTab & vbTab & vbTab & "err = 9;" & _
            vbTab & vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "} else {" & _
            vbTab & vbTab & vbTab & "if (intday > 28) {" & _
            vbTab & vbTab & vbTab & vbTab & "err = 10;" & _
            vbTab & vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "oTxt.value = strRtn;" & _
            vbTab & "return true;" & _
            "}" & _
            "function jsLYCheck777(intYear) {" & _
            vbTab & "if (intYear % 100 == 0) {" & _
            vbTab & vbTab & "if (intYear % 400 == 0) { return true; }" & _
            vbTab & "} else {" & _
            vbTab & vbTab & "if ((intYear % 4) == 0) { return true; }" & _
            vbTab & "}" & _
            vbTab & "return false;" & _
            "}" & _
            "function jsECheck777(sToCheck) {" & _
            vbTab & "var nLAT = sToCheck.indexOf('@');" & _
            vbTab & "var nLStr = sToCheck.length;" & _
            vbTab & "var nLDot = sToCheck.indexOf('.');" & _
            vbTab & "if (sToCheck.indexOf('@')==-1){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (sToCheck.indexOf('@')==-1 || sToCheck.indexOf('@')==0 || sToCheck.indexOf('@')==nLStr){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (sToCheck.indexOf('.')==-1 || sToCheck.indexOf('.')==0 || sToCheck.indexOf('.')==nLStr){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (sToCheck.indexOf('@',(nLAT+1))!=-1){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (sToCheck.substring(nLAT-1,nLAT)=='.' || sToCheck.substring(nLAT+1,nLAT+2)=='.'){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (sToCheck.indexOf('.',(nLAT+2))==-1){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "if (sToCheck.indexOf(' ')!=-1){" & _
            vbTab & vbTab & "return false;" & _
            vbTab & "}" & _
            vbTab & "return true;" & _
            "}" & _
            "function jsRmvChr777(sChr, sStr){" & _
            vbTab & "var sCChr = '';" & _
            vbTab & "var sRtn = '';" & _
            vbTab & "for (var nCnt = 0; nCnt < sStr.length; nCnt++) {" & _
            vbTab & vbTab & "sCChr = sStr.substr(nCnt, 1);" & _
            vbTab & vbTab & "if (sCChr != sChr) {" & _
            vbTab & vbTab & vbTab & "sRtn += sCChr;" & _
            vbTab & vbTab & "}" & vbTab & _
            vbTab & "}" & _
            vbTab & "return sRtn;" & _
            "}"
        ' jsDCheck777 strips the '_' placeholders and accepts an empty result. A value containing
        ' '-', space, '/' or '.' must split into exactly three parts: the first is checked as the
        ' month (a number or three-letter name), the second as the day. Two-digit years above 50
        ' become 19xx, others 20xx. "2/29/24" passes as 2024 is leap and is written back as
        ' "2/29/2024"; "13/01/2020" fails on the month.
        WriteJavaFunction(pgSender, sJava, "FV777")
    End Sub
#End Region
#End Region
#Region "Form Functions"
#Region "Focus"
    ''' <summary>
    ''' Startup script that focuses the control by its ID and, optionally, selects its text. The key
    ''' "SetFocus" is fixed, so only the first call per page takes effect; a control without an ID
    ''' is skipped.
    ''' </summary>
    Public Shared Sub SetFocus(ByRef pgSender As Page, ByRef oCtl As Control, Optional ByVal bSel As Boolean = False)

        DemoMark(pgSender)
        ' The server ID is written as the client element id passed to getElementById.
        Dim sCtl As String = oCtl.ID
        If Len(sCtl) > 0 Then
            Dim sJava As String
            sJava = "document.getElementById('" & sCtl & "').focus();" + _
                IIf(bSel, " document.getElementById('" & sCtl & "').select()", "")
            WriteJava(pgSender, sJava, "SetFocus")
        End If
    End Sub
    ''' <summary>
    ''' Selects part of a text box's text on load. nSelStart is 1-based and is shifted to 0-based,
    ''' and the end moves back by the text length minus (start + length). "HelloWorld" with start 6
    ''' and length 5 gives moveStart 5 and moveEnd 0, selecting "World"; start 1 gives moveEnd -5,
    ''' selecting "Hello". The length used is the server-side Text.
    ''' </summary>
    Public Shared Sub SelStart(ByRef pgSender As Page, ByRef oTxt As WebControls.TextBox, _
        ByVal nSelStart As Integer, ByVal nSelLength As Integer)

        DemoMark(pgSender)
        nSelStart = nSelStart - 1
        Dim sPN As String = oTxt.ID
        Dim sJava As String
        sJava = "var rngNew = document.getElementById('" & sPN & "').createTextRange(); " & _
            "rngNew.moveStart('character', " & nSelStart & "); " & _
            "rngNew.moveEnd('character', " & (Len(oTxt.Text) * -1) + (nSelStart + nSelLength) & "); " & _
            "rngNew.select();"
        WriteJava(pgSender, sJava, "SelStart")
    End Sub
    ''' <summary>
    ''' Shows a validation alert and puts focus on the control on load. Without a custom message,
    ''' the first three characters of the ID are dropped to make the field name: "txtName" gives
    ''' "Name must have a value.".
    ''' </summary>
    Public Shared Sub Validate(ByRef pgSender As Page, ByRef oCtl As WebControls.WebControl, _
        Optional ByVal sUErr As String = "", Optional ByVal bNoSel As Boolean = False)

        DemoMark(pgSender)
        Dim sCtl As String = oCtl.ID
        If Len(sCtl) > 0 Then
            Dim sJava As String
            sUErr = IIf(sUErr = "", Right(sCtl, Len(sCtl) - 3) & " must have a value.", sUErr)
            sUErr = JavaSafeString(sUErr)
            sJava = "alert('" & sUErr & "');"
            sJava = sJava + ("document.getElementById('" & sCtl & "').focus(); " & _
                IIf(bNoSel, "", "document.getElementById('" & sCtl & "').select()"))
            WriteJava(pgSender, sJava, "Validate")
        End If
    End Sub
#End Region
#End Region
#End Region
#End Region
#Region "Sort Methods"
    ''' <summary>
    ''' Sorts a drop-down by item text and rebuilds it, keeping each text paired with its value.
    ''' ArrayList.Sort uses the default string comparer. Items are recreated from text and value
    ''' alone, so other item settings are not carried over. An empty list leaves every loop with
    ''' nothing to do.
    ''' </summary>
    Public Shared Sub SortComboBox(ByRef oCmb As WebControls.DropDownList, Optional ByVal bDesc As Boolean = False)
        Dim aDisp As New ArrayList
        Dim aValu As New ArrayList
        Dim nCnt As Integer
        Dim nS As Integer
        nS = IIf(bDesc, -1, 1)
        For nCnt = 0 To oCmb.Items.Count - 1
            aDisp.Add(oCmb.Items(nCnt).Text)
        Next nCnt
        aDisp.Sort()
        For nCnt = 0 To aDisp.Count - 1
            aValu.Add(oCmb.Items.FindByText(aDisp(nCnt)).Value)
            ' Removing the item just found makes the next FindByText for the same text return the
            ' following duplicate. Items (B,2), (A,1), (B,3) therefore sort to A→1, B→2, B→3.
            oCmb.Items.Remove(oCmb.Items.FindByText(aDisp(nCnt)))
        Next nCnt
        oCmb.Items.Clear()
        ' Descending order walks the same sorted lists backwards with Step -1; three items run
        ' through indexes 2, 1, 0.
        For nCnt = IIf(bDesc, aDisp.Count - 1, 0) To IIf(bDesc, 0, aDisp.Count - 1) Step nS
            oCmb.Items.Add(New ListItem(aDisp(nCnt), aValu(nCnt)))
        Next nCnt
        aDisp.Clear()
        aValu.Clear()
        aDisp = Nothing
        aValu = Nothing
    End Sub
    ''' <summary>
    ''' Same algorithm as SortComboBox, applied to a ListBox.
    ''' </summary>
    Public Shared Sub SortListBox(ByRef oLst As WebControls.ListBox, Optional ByVal bDesc As Boolean = False)
        Dim aDisp As New ArrayList
        Dim aValu As New ArrayList
        Dim nCnt As Integer
        Dim nS As Integer
        nS = IIf(bDesc, -1, 1)
        For nCnt = 0 To oLst.Items.Count - 1
            aDisp.Add(oLst.Items(nCnt).Text)
        Next nCnt
        aDisp.Sort()
        For nCnt = 0 To aDisp.Count - 1
            aValu.Add(oLst.Items.FindByText(aDisp(nCnt)).Value)
            oLst.Items.Remove(oLst.Items.FindByText(aDisp(nCnt)))
        Next nCnt
        oLst.Items.Clear()
        For nCnt = IIf(bDesc, aDisp.Count - 1, 0) To IIf(bDesc, 0, aDisp.Count - 1) Step nS
            oLst.Items.Add(New ListItem(aDisp(nCnt), aValu(nCnt)))
        Next nCnt
        aDisp.Clear()
        aValu.Clear()
        aDisp = Nothing
        aValu = Nothing
    End Sub
#End Region
#Region "General Sub Functions"
#Region "Write Javas"
    ''' <summary>
    ''' Wraps the code in a script element and registers it as a startup script, which renders at
    ''' the end of the form after its controls, so the code can find elements by ID. Each key keeps
    ''' its first registration only, and callers that keep the default "CommonJava" key share one
    ''' slot. Empty code registers nothing.
    ''' </summary>
    Public Shared Sub WriteJava(ByRef pgSender As Page, ByVal sJava As String, Optional ByVal sBlockName As String = "CommonJava")
        DemoMark(pgSender)
        If Len(sJava) > 0 Then
            Dim sCS As New StringBuilder
            sCS.Append("<script language='javascript'>")
            sCS.Append(sJava)
            sCS.Append("</script>")
            pgSender.RegisterStartupScript(sBlockName, sCS.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Same wrapping, but registered as a client script block near the top of the form, so
    ''' functions exist before any handler or startup script calls them. Startup scripts and script
    ''' blocks are kept in separate collections, so the same key in both does not clash.
    ''' </summary>
    Public Shared Sub WriteJavaFunction(ByRef pgSender As Page, ByVal sJava As String, Optional ByVal sBlockName As String = "CommonJava")
        DemoMark(pgSender)
        If Len(sJava) > 0 Then
            Dim sCS As New StringBuilder
            sCS.Append("<script language='javascript'>")
            sCS.Append(sJava)
            sCS.Append("</script>")
            pgSender.RegisterClientScriptBlock(sBlockName, sCS.ToString)
        End If
    End Sub
#End Region
#Region "Blink, Highlight & MsgBox"
    ''' <summary>
    ''' Shows an alert for any value. DBNull becomes an empty string, and anything else is converted
    ''' to String implicitly, since both remaining branches do the same. It uses WriteJava's default
    ''' key, so only the first call per page reaches the browser.
    ''' </summary>
    Public Shared Sub MsgBoxBasic(ByRef pgSender As Page, ByVal sMsg As Object)
        DemoMark(pgSender)
        Dim tTyp As Type
        Dim sMsgR As String
        Dim sJava As String
        tTyp = sMsg.GetType
        If IsDBNull(sMsg) Then
            sMsgR = ""
        ElseIf InStr(tTyp.FullName, "String") = 0 Then
            sMsgR = sMsg
        Else
            sMsgR = sMsg
        End If
        sMsgR = JavaSafeString(sMsgR)
        sJava = "alert('" & sMsgR & "');"
        WriteJava(pgSender, sJava)
    End Sub
    ''' <summary>
    ''' Flashes the control's background after load. BlinkControl_WriteJava registers the blink
    ''' functions and their settings once per page; a startup script keyed "Blinker" then starts the
    ''' flash on the element with the control's ID.
    ''' </summary>
    Public Shared Sub BlinkControl(ByRef pgSender As Page, ByRef oCtl As Control, _
        ByVal cHLColor As Color, Optional ByVal nBlinkTimes As Integer = 2)
        DemoMark(pgSender)
        Dim sCtl As String = oCtl.ID
        Dim sJava As String
        If Len(sCtl) > 0 Then
            BlinkControl_WriteJava(pgSender, ColorTranslator.ToHtml(cHLColor), nBlinkTimes)
            ' sJava starts as Nothing, which concatenates as an empty string.
            sJava = sJava & "jsBlink777(document.getElementById('" & sCtl & "'))"
            WriteJava(pgSender, sJava, "Blinker")
        End If
    End Sub
    ''' <summary>
    ''' Each step takes 200 ms: wait, set the colour, wait, restore it. jsBlinkB777 increments the
    ''' count and repeats while the count is ≤ nBlinkCntTo, so nBlinkTimes 2 gives three flashes:
    ''' counts 1 and 2 repeat, 3 stops. Colour and count come from the first registration under
    ''' "BL777".
    ''' </summary>
    Private Shared Sub BlinkControl_WriteJava(ByRef pgSender As Page, _
        Optional ByVal sHLColor As String = "#C0C0FF", Optional ByVal nBlinkTimes As Integer = 2)

        Dim sJava As String
        sJava = _
            "var nBlinkCnt = 0;" & _
            "var nBlinkCntTo = " & nBlinkTimes & ";" & _
            "var oBlinkObj;" & _
            "var sBlinkHoldColor = 'transparent';" & _
            "var sBlinkColor = '" & sHLColor & "';" & _
            "function jsBlink777(oObj){" & _
            vbTab & "oBlinkObj = oObj;" & _
            vbTab & "nBlinkCnt = 0;" & _
            vbTab & "sBlinkHoldColor = oBlinkObj.style.backgroundColor;" & _
            vbTab & "setTimeout('jsBlinkA777()', 200);" & _
            "}" & _
            "function jsBlinkA777() {" & _
            vbTab & "oBlinkObj.style.backgroundColor = sBlinkColor;" & _
            vbTab & "setTimeout('jsBlinkB777()', 200);" & _
            "}" & _
            "function jsBlinkB777() {" & _
            vbTab & "oBlinkObj.style.backgroundColor = sBlinkHoldColor;" & _
            vbTab & "nBlinkCnt++;" & _
            vbTab & "if (nBlinkCnt <= nBlinkCntTo) {" & _
            vbTab & vbTab & "setTimeout('jsBlinkA777()', 200);" & _
            vbTab & "}" & _
            "}"
        WriteJavaFunction(pgSender, sJava, "BL777")
    End Sub
#End Region
#Region "Print & Download"
    ''' <summary>
    ''' Copies a DataView's visible rows, in view order, into a new table inside a new DataSet. The
    ''' source table is copied for its schema and name and its rows are cleared. Each view row is
    ''' then copied column by column by index. An empty view gives an empty table with the same
    ''' columns.
    ''' </summary>
    Public Shared Function DataViewToDataSet(ByVal dvToConvert As DataView) As DataSet
        Dim dtbWork As New DataTable
        Dim dsRtn As New DataSet
        Dim nDV As Integer
        Dim nC As Integer
        Dim drNewRow As DataRow

        ' Copy brings both schema and data; clearing the rows keeps only the schema, so rows
        ' filtered out of the view do not come along.
        dtbWork = dvToConvert.Table.Copy
        dtbWork.Rows.Clear()

        For nDV = 0 To dvToConvert.Count - 1
            drNewRow = dtbWork.NewRow
            For nC = 0 To dvToConvert.Table.Columns.Count - 1
                ' Copying by column index works because the copied table has the same columns in
                ' the same order as the source.
                drNewRow(nC) = dvToConvert(nDV)(nC)
            Next nC
            dtbWork.Rows.Add(drNewRow)
            drNewRow = Nothing
        Next nDV
        dsRtn.Tables.Add(dtbWork)
        Return dsRtn
    End Function
#End Region
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Removes every double quote (34) and single quote (39) so the text can sit inside a quoted
    ''' JavaScript string; all other characters pass through unchanged. Example: It's "ok" becomes
    ''' Its ok. Empty input returns Nothing, which concatenates as an empty string.
    ''' </summary>
    Private Shared Function JavaSafeString(ByVal sV As String) As String
        Dim nCnt As Integer
        Dim sStr As String
        Dim sRtn As String
        For nCnt = 1 To Len(sV)
            sStr = Mid(sV, nCnt, 1)
            If sStr <> Chr(34) And sStr <> Chr(39) Then
                sRtn = sRtn & sStr
            End If
        Next nCnt
        Return sRtn
    End Function
    ''' <summary>
    ''' Builds jsCheckCapsLock777, which acts only where document.all exists. It reads the keypress
    ''' code and Shift state: a capital typed without Shift, or a lowercase letter typed with Shift,
    ''' means Caps Lock is on. With bCheckIfOn the message appears in that case. Otherwise the tests
    ''' are reversed, so it appears when Caps Lock is off. Registered once under "CC777".
    ''' </summary>
    Private Shared Sub CheckCaps_WriteJava(ByRef pgSender As Page, _
    Optional ByVal sMsg As String = "", Optional ByVal bCheckIfOn As Boolean = True)

        Dim sJava As String

        sJava = _
            "function jsCheckCapsLock777( e ) {" & _
            vbTab & "var nKeyCode=0;" & _
            vbTab & "var bShiftKey=false;" & _
            vbTab & "var sMsg='" & JavaSafeString(sMsg) & "';" & _
            vbTab & "if ( document.all ) {" & _
            vbTab & vbTab & "nKeyCode = e.keyCode;" & _
            vbTab & vbTab & "bShiftKey = e.shiftKey;"

        If bCheckIfOn Then
            sJava = sJava & _
                vbTab & vbTab & "if ( ( nKeyCode >= 65 && nKeyCode <= 90 ) && ! bShiftKey ) {" & _
                vbTab & vbTab & vbTab & "alert( sMsg );" & _
                vbTab & vbTab & "} else if ( ( nKeyCode >= 97 && nKeyCode <= 122 ) && bShiftKey ) {"
        Else
            sJava = sJava & _
                vbTab & vbTab & "if ( ( nKeyCode >= 97 && nKeyCode <= 122 ) && ! bShiftKey ) {" & _
                vbTab & vbTab & vbTab & "alert( sMsg );" & _
                vbTab & vbTab & "} else if ( ( nKeyCode >= 65 && nKeyCode <= 90 ) && bShiftKey ) {"
        End If

        sJava = sJava & _
            vbTab & vbTab & vbTab & "alert( sMsg );" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            "}"

        WriteJavaFunction(pgSender, sJava, "CC777")
    End Sub
#End Region
#Region "Javascript Implementation"
    ''' <summary>
    ''' Startup script that calls window.external.AddFavorite when the browser provides it. The else
    ''' branch with an alert is added only when bAlertOnFail is set.
    ''' </summary>
    Public Shared Sub AddToFavorites(ByRef pgSender As Page, ByVal sURL As String, ByVal sNameInFavorites As String, _
        Optional ByVal bAlertOnFail As Boolean = False)
        Dim sJava As String
        sJava = sJava & "if (window.external) {"
        sJava = sJava & vbTab & "window.external.AddFavorite('" & JavaSafeString(sURL) & "','" & _
            JavaSafeString(sNameInFavorites) & "');"
        sJava = sJava & "} "
        If bAlertOnFail Then
            sJava = sJava & "else {"
            sJava = sJava & vbTab & "alert('Your browser does not support adding to favorites.');"
            sJava = sJava & "}"
        End If
        WriteJava(pgSender, sJava, "A2F")
    End Sub
    ''' <summary>
    ''' Page-wide keypress handler that turns a–z (97–122) into A–Z by subtracting 32 and writing
    ''' the result to event.keyCode; 'a' (97) becomes 65 ('A'). It replaces any existing
    ''' document.onkeypress handler.
    ''' </summary>
    Public Shared Sub AllCaps(ByRef pgSender As Page)
        Dim sJava As String
        sJava = _
            "function jsAllCaps777() {" & _
            vbTab & "var nKeyStrokeCode777;" & _
            vbTab & "var nNewCode777;" & _
            vbTab & "nKeyStrokeCode777 = event.keyCode;" & _
            vbTab & "if (nKeyStrokeCode777  > 96 && nKeyStrokeCode777 < 123) {" & _
            vbTab & vbTab & "nNewCode777 = nKeyStrokeCode777 - 32; " & _
            vbTab & "} else {" & _
            vbTab & vbTab & "nNewCode777 = nKeyStrokeCode777; " & _
            vbTab & "}" & _
            vbTab & "event.keyCode = nNewCode777;" & _
            "}" & _
            "document.onkeypress = jsAllCaps777;"
        WriteJava(pgSender, sJava, "ACPS777")
    End Sub
    ''' <summary>
    ''' Opens a new window on load by calling jsWO777 inside try/catch; any exception shows the
    ''' pop-up alert. The startup key "OpenWindow" is shared with OpenWindowAdv, so only the first
    ''' of the two per page runs. The Function declares no return type and returns Nothing.
    ''' </summary>
    Public Shared Function OpenWindow(ByRef pgSender As Page, ByVal sURL As String, _
        ByVal nWdth As Integer, ByVal nHght As Integer, Optional ByVal bMax As Boolean = False, _
        Optional ByVal sWindowName As String = "wWindO", Optional ByVal bNoFocus As Boolean = False)

        DemoMark(pgSender)
        OpenWindow_WriteJava(pgSender, sWindowName, bNoFocus)
        Dim sJava As String
        ' Maximise is passed as 1 or 0, which the client compares with == 1.
        Dim sMax As String = IIf(bMax, "1", "0")
        sURL = JavaSafeString(sURL)
        sWindowName = JavaSafeString(sWindowName)
        sJava = "try { jsWO777('" & sURL & "'," & nWdth & "," & nHght & "," & sMax & _
            "); } catch(e) { alert('You must disable your PopUp blocker!'); }"
        WriteJava(pgSender, sJava, "OpenWindow")
    End Function
    ''' <summary>
    ''' Generates jsWO777 with the window variable name and the focus choice built in; the fixed key
    ''' "WO777" means the first call per page decides both. A maximised window is the screen width
    ''' minus 10 by the screen height minus 135, so 1280×1024 gives 1270×889. It is moved to 0,0
    ''' when focusing is on.
    ''' </summary>
    Private Shared Sub OpenWindow_WriteJava(ByRef pgSender As Page, ByVal sWindowName As String, ByVal bNoFocus As Boolean)
        Dim sJava As New StringBuilder
        Dim oJavBlk As String

        oJavBlk = oJavBlk & _
            "function jsWO777(sURL, nWdth, nHght, nMax) {" & _
            vbTab & "if (nMax == 1) {" & _
            vbTab & vbTab & "nWdth = screen.width - 10;" & _
            vbTab & vbTab & "tHght = screen.height;" & _
            vbTab & vbTab & "nHght = tHght - 135;" & _
            vbTab & "}" & _
            vbTab & "var sFeature = 'height=' + nHght + ',width=' + nWdth + ',menubar=yes,scrollbars=yes';"
        ' The window variable takes its name from the parameter and is declared local to jsWO777.
        oJavBlk = oJavBlk & vbTab & "var " & sWindowName & " = window.open(sURL, '_blank', sFeature);"
        If Not bNoFocus Then
            oJavBlk = oJavBlk & vbTab & sWindowName & ".focus();"
            oJavBlk = oJavBlk & vbTab & "if (nMax == 1) {"
            oJavBlk = oJavBlk & vbTab & vbTab & sWindowName & ".moveTo(0,0);"
            oJavBlk = oJavBlk & vbTab & "}"
        End If
        oJavBlk = oJavBlk & "}"

        sJava.Append("<script language='javascript'>")
        sJava.Append(oJavBlk)
        sJava.Append("</script>")

        pgSender.RegisterClientScriptBlock("WO777", sJava.ToString)
    End Sub
    ''' <summary>
    ''' Like OpenWindow, but with a chosen target and explicit feature flags. Each flag adds ", name
    ''' = yes|no", and the client puts height and width in front. The result looks like "height =
    ''' 400, width = 600, resizable = no, menubar = no, ...".
    ''' </summary>
    Public Shared Function OpenWindowAdv(ByRef pgSender As Page, ByVal sURL As String, _
        ByVal nWdth As Integer, ByVal nHght As Integer, Optional ByVal bMax As Boolean = False, _
        Optional ByVal nTarget As WINDOW_TARGET = WINDOW_TARGET._Blank, _
        Optional ByVal sWindowName As String = "wWindO", Optional ByVal bResizable As Boolean = False, _
        Optional ByVal bNoFocus As Boolean = False, Optional ByVal bShowMenuBar As Boolean = False, _
        Optional ByVal bShowTitleBar As Boolean = False, Optional ByVal bShowToolBar As Boolean = False, _
        Optional ByVal bShowStatusBar As Boolean = False, Optional ByVal bShowScrollBars As Boolean = False, _
        Optional ByVal bChannelMode As Boolean = False, Optional ByVal bFullScreenMode As Boolean = False)

        DemoMark(pgSender)
        OpenWindowAdv_WriteJava(pgSender, sWindowName, bNoFocus)
        Dim sFeat As String
        Dim sJava As String
        Dim sMax As String
        Dim sTarg As String
        Select Case nTarget
            Case WINDOW_TARGET._Blank
                sTarg = "_blank"
            Case WINDOW_TARGET._Media
                sTarg = "_media"
            Case WINDOW_TARGET._Parent
                sTarg = "_parent"
            Case WINDOW_TARGET._Search
                sTarg = "_search"
            Case WINDOW_TARGET._Self
                sTarg = "_self"
            Case WINDOW_TARGET._Top
                sTarg = "_top"
        End Select
        sFeat = sFeat & (", resizable = " & IIf(bResizable, "yes", "no"))
        sFeat = sFeat & (", menubar = " & IIf(bShowMenuBar, "yes", "no"))
        sFeat = sFeat & (", titlebar = " & IIf(bShowTitleBar, "yes", "no"))
        sFeat = sFeat & (", toolbar = " & IIf(bShowToolBar, "yes", "no"))
        sFeat = sFeat & (", status = " & IIf(bShowStatusBar, "yes", "no"))
        sFeat = sFeat & (", scrollbars = " & IIf(bShowScrollBars, "yes", "no"))
        sFeat = sFeat & (", channelmode = " & IIf(bChannelMode, "yes", "no"))
        sFeat = sFeat & (", fullscreen = " & IIf(bFullScreenMode, "yes", "no"))
        sMax = IIf(bMax, "1", "0")
        sURL = JavaSafeString(sURL)
        sWindowName = JavaSafeString(sWindowName)
        ' The features travel as a quoted argument, so height and width are put in front on the
        ' client after any maximise adjustment.
        sJava = "try { jsWOA777('" & sURL & "'," & nWdth & "," & nHght & "," & sMax & ",'" & sFeat & "','" & sTarg & _
            "');} catch(e) { alert('You must disable your PopUp blocker!'); }"
        WriteJava(pgSender, sJava, "OpenWindow")
    End Function
    ''' <summary>
    ''' Same generator as OpenWindow_WriteJava, but the target and extra features are passed in at
    ''' call time. Registered once under "WOA777".
    ''' </summary>
    Private Shared Sub OpenWindowAdv_WriteJava(ByRef pgSender As Page, ByVal sWindowName As String, ByVal bNoFocus As Boolean)
        Dim sJava As New StringBuilder
        Dim oJavBlk As String

        oJavBlk = oJavBlk & _
            "function jsWOA777(sURL, nWdth, nHght, nMax, sFeat, sTarg) {" & _
            vbTab & "if (nMax == 1) {" & _
            vbTab & vbTab & "nWdth = screen.width - 10;" & _
            vbTab & vbTab & "tHght = screen.height;" & _
            vbTab & vbTab & "nHght = tHght - 135;" & _
            vbTab & "}" & _
            vbTab & "var sFeature = 'height = ' + nHght + ', width = ' + nWdth + sFeat;"
        oJavBlk = oJavBlk & vbTab & "var " & sWindowName & " = window.open(sURL, sTarg, sFeature);"
        If Not bNoFocus Then
            oJavBlk = oJavBlk & vbTab & sWindowName & ".focus();"
            oJavBlk = oJavBlk & vbTab & "if (nMax == 1) {"
            oJavBlk = oJavBlk & vbTab & vbTab & sWindowName & ".moveTo(0,0);"
            oJavBlk = oJavBlk & vbTab & "}"
        End If
        oJavBlk = oJavBlk & "}"

        sJava.Append("<script language='javascript'>")
        sJava.Append(oJavBlk)
        sJava.Append("</script>")

        pgSender.RegisterClientScriptBlock("WOA777", sJava.ToString)
    End Sub
    ''' <summary>
    ''' Opens a modal or modeless dialog on load through jsOW777; sModal "1" selects modal. Whatever
    ''' the dialog returns is discarded, because the call runs as a startup statement.
    ''' </summary>
    Public Shared Function OpenPopup(ByRef pgSender As Page, ByVal sURL As String, _
        ByVal nWdth As Integer, ByVal nHght As Integer, Optional ByVal bModal As Boolean = True, _
        Optional ByVal sWindowName As String = "NewChild")

        DemoMark(pgSender)
        OpenPopup_WriteJava(pgSender)
        Dim sJava As String
        Dim sModal As String = IIf(bModal, "1", "0")
        sURL = JavaSafeString(sURL)
        sWindowName = JavaSafeString(sWindowName)
        sJava = "jsOW777('" & sURL & "'," & nWdth & "," & nHght & "," & sModal & ",'" & sWindowName & "');"
        WriteJava(pgSender, sJava, "OpenPopup")
    End Function
    ''' <summary>
    ''' Uses showModalDialog and showModelessDialog with a features string in px. Modal: returns the
    ''' dialog's returnValue when it is a boolean, otherwise false. Modeless: sets opener and name
    ''' on the returned window and returns its returnValue straight away, since the call does not
    ''' wait for the dialog.
    ''' </summary>
    Private Shared Sub OpenPopup_WriteJava(ByRef pgSender As Page)
        Dim sJava As New StringBuilder
        Dim oJavBlk As String

        oJavBlk = _
            "function jsOW777(sURL, nWdth, nHght, nType, sName) {" & _
            vbTab & "var sFeature = 'status:no;dialogWidth:' + nWdth + 'px;dialogHeight:' + nHght + 'px;dialogHide:true;help:no;scroll:no';" & _
            vbTab & "var vVar = false;" & _
            vbTab & "if(!nType){nType='0'}" & _
            vbTab & vbTab & "if(nType!='1'){" & _
            vbTab & vbTab & vbTab & "winChild = window.showModelessDialog(sURL, window, sFeature);" & _
            vbTab & vbTab & vbTab & "winChild.opener = self;" & _
            vbTab & vbTab & vbTab & "winChild.name = sName;" & _
            vbTab & vbTab & vbTab & "if (typeof(winChild.returnValue) == 'boolean') {" & _
            vbTab & vbTab & vbTab & vbTab & "return winChild.returnValue;" & _
            vbTab & vbTab & vbTab & "} else {" & _
            vbTab & vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & vbTab & "winChild = null;" & _
            vbTab & vbTab & "} else {" & _
            vbTab & vbTab & vbTab & "vVar = window.showModalDialog(sURL, window, sFeature);" & _
            vbTab & vbTab & vbTab & "if (typeof(vVar) == 'boolean') {" & _
            vbTab & vbTab & vbTab & vbTab & "return vVar;" & _
            vbTab & vbTab & vbTab & "} else {" & _
            vbTab & vbTab & vbTab & vbTab & "return false;" & _
            vbTab & vbTab & vbTab & "}" & _
            vbTab & vbTab & "}" & _
            vbTab & "}"

        sJava.Append("<script language='javascript'>")
        sJava.Append(oJavBlk)
        sJava.Append("</script>")

        pgSender.RegisterClientScriptBlock("OW777", sJava.ToString)
    End Sub
    ''' <summary>
    ''' Submits the form named "Form1" after nMilSecs milliseconds (100 by default), so the page's
    ''' form must have that name. The key is "jsTimer", so only the first call per page counts.
    ''' </summary>
    Public Shared Sub SetTimer(ByRef pgSender As Page, Optional ByVal nMilSecs As Long = 100)
        DemoMark(pgSender)
        Dim sJava As String
        sJava = "self.setTimeout('document.Form1.submit();', " & nMilSecs & ");"
        WriteJava(pgSender, sJava, "jsTimer")
    End Sub
    ''' <summary>
    ''' Resizes the current window to the given outer size on load, through jsSW777.
    ''' </summary>
    Public Shared Function ResizeWindow_ParentOnly(ByRef pgSender As Page, _
        ByVal nWdth As Integer, ByVal nHght As Integer)
        DemoMark(pgSender)
        Dim sJava As String
        Call ResizeWindow_ParentOnly_WriteJava(pgSender)
        sJava = "jsSW777(" & nWdth & "," & nHght & ");"
        WriteJava(pgSender, sJava, "ResizeWindow_ParentOnly")
    End Function
    Private Shared Sub ResizeWindow_ParentOnly_WriteJava(ByRef pgSender As Page)

        Dim sJava As String
        sJava = _
            "function jsSW777(nWdth, nHght) {" & _
            vbTab & vbTab & "resizeTo(nWdth, nHght);" & _
            "}"
        WriteJavaFunction(pgSender, sJava, "SW777")

    End Sub
    ''' <summary>
    ''' Resizes the window to the full screen width by the screen height minus 25, then moves it to
    ''' 0,0; 1920×1080 gives 1920×1055.
    ''' </summary>
    Public Shared Function MaximizeWindow_ParentOnly(ByRef pgSender As Page)
        DemoMark(pgSender)
        Dim sJava As String
        Call MaximizeWindow_ParentOnly_WriteJava(pgSender)
        sJava = "jsMW777();"
        WriteJava(pgSender, sJava, "MaximizeWindow_ParentOnly")
    End Function
    Private Shared Sub MaximizeWindow_ParentOnly_WriteJava(ByRef pgSender As Page)

        Dim sJava As String
        sJava = _
            "function jsMW777(){" & _
            vbTab & "nWdth = screen.width;" & _
            vbTab & "tHght = screen.height;" & _
            vbTab & "nHght = tHght - 25;" & _
            vbTab & "resizeTo(nWdth, nHght);" & _
            vbTab & "window.moveTo(0,0);" & _
            "}"
        WriteJavaFunction(pgSender, sJava, "MW777")

    End Sub
    ''' <summary>
    ''' Moves the window to one of nine screen positions.
    ''' </summary>
    Public Shared Function MoveWindow_ParentOnly(ByRef pgSender As Page, ByVal nPos As MOVE_TO)
        DemoMark(pgSender)
        Dim sJava As String
        Call MoveWindow_ParentOnly_WriteJava(pgSender)
        ' CInt sends the enum's number, so BottomRight goes out as 9.
        sJava = "jsMvW777(" & CInt(nPos) & ");"
        WriteJava(pgSender, sJava, "MoveWindow_ParentOnly")
    End Function
    ''' <summary>
    ''' Screen height is reduced by 25, and the window size is read from the inner viewport
    ''' (innerWidth, else documentElement, else body). Example for case 5 on a 1280×1024 screen with
    ''' an 800×600 viewport: top = 999/2 − 300 = 199.5 and left = 640 − 400 = 240. Values outside
    ''' 1–9 match no case.
    ''' </summary>
    Private Shared Sub MoveWindow_ParentOnly_WriteJava(ByRef pgSender As Page)

        Dim sJava As String
        sJava = _
            "function jsMvW777(nPos){" & _
            vbTab & "nSWdth = screen.width;" & _
            vbTab & "nSTHght = screen.height;" & _
            vbTab & "nSHght = nSTHght - 25;" & _
            vbTab & "nWWdth = 0;" & _
            vbTab & "nWHght = 0;" & _
            vbTab & "if( typeof( window.innerWidth ) == 'number' ) {" & _
            vbTab & vbTab & "nWWdth = window.innerWidth;" & _
            vbTab & vbTab & "nWHght = window.innerHeight;" & _
            vbTab & "} else {" & _
            vbTab & "if( document.documentElement &&" & _
                vbTab & vbTab & "( document.documentElement.clientWidth || " & _
                    "document.documentElement.clientHeight ) ) {" & _
            vbTab & vbTab & "nWWdth = document.documentElement.clientWidth;" & _
            vbTab & vbTab & "nWHght = document.documentElement.clientHeight;" & _
            vbTab & "} else {" & _
            vbTab & vbTab & "if( document.body && ( document.body.clientWidth || " & _
                    "document.body.clientHeight ) ) {" & _
            vbTab & vbTab & "nWWdth = document.body.clientWidth;" & _
            vbTab & vbTab & "nWHght = document.body.clientHeight;" & _
            vbTab & vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "}" & _
            vbTab & "switch(nPos){" & _
            vbTab & vbTab & "case 1:" & _
            vbTab & vbTab & vbTab & "nNTop = 0;" & _
            vbTab & vbTab & vbTab & "nNLeft = 0;" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 2:" & _
            vbTab & vbTab & vbTab & "nNTop = 0;" & _
            vbTab & vbTab & vbTab & "nNLeft = (nSWdth / 2) - (nWWdth / 2);" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 3:" & _
            vbTab & vbTab & vbTab & "nNTop = 0;" & _
            vbTab & vbTab & vbTab & "nNLeft = nSWdth - nWWdth;" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 4:" & _
            vbTab & vbTab & vbTab & "nNTop = (nSHght / 2) - (nWHght / 2);" & _
            vbTab & vbTab & vbTab & "nNLeft = 0;" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 5:" & _
            vbTab & vbTab & vbTab & "nNTop = (nSHght / 2) - (nWHght / 2);" & _
            vbTab & vbTab & vbTab & "nNLeft = (nSWdth / 2) - (nWWdth / 2);" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 6:" & _
            vbTab & vbTab & vbTab & "nNTop = (nSHght / 2) - (nWHght / 2);" & _
            vbTab & vbTab & vbTab & "nNLeft = nSWdth - nWWdth;" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 7:" & _
            vbTab & vbTab & vbTab & "nNTop = nSHght - nWHght;" & _
            vbTab & vbTab & vbTab & "nNLeft = 0;" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 8:" & _
            vbTab & vbTab & vbTab & "nNTop = nSHght - nWHght;" & _
            vbTab & vbTab & vbTab & "nNLeft = (nSWdth / 2) - (nWWdth / 2);" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & vbTab & "case 9:" & _
            vbTab & vbTab & vbTab & "nNTop = nSHght - nWHght;" & _
            vbTab & vbTab & vbTab & "nNLeft = nSWdth - nWWdth;" & _
            vbTab & vbTab & vbTab & "break;" & _
            vbTab & "}" & _
            vbTab & "window.moveTo(nNLeft,nNTop);" & _
            "}"
        WriteJavaFunction(pgSender, sJava, "MvW777")

    End Sub
#End Region
#Region "Superseeded from previous version -- do not use unless called from legacy"
    ''' <summary>
    ''' Returns the script path plus "?" and the raw query string, e.g. "/page.aspx?id=5". With
    ''' bParams on and no query string, the result ends in "?".
    ''' </summary>
    Public Shared Function RtnURL(ByRef pgSender As Page, Optional ByVal bParams As Boolean = True) As String
        Dim sSName As String
        DemoMark(pgSender)
        sSName = pgSender.Request.ServerVariables("SCRIPT_NAME") & IIf(bParams, "?" & pgSender.Request.ServerVariables("QUERY_STRING"), "")
        Return sSName
    End Function
    ''' <summary>
    ''' Keeps only the ASCII digits 0–9, in order: "-12.5px" gives "125". GetValFromItem depends on
    ''' this.
    ''' </summary>
    Public Shared Function RtnNumOnly(ByVal sVar As String) As String
        Dim nCnt As Integer
        Dim sChar As String
        Dim sRtn As String
        For nCnt = 1 To Len(sVar)
            sChar = Mid(sVar, nCnt, 1)
            If Asc(sChar) >= 48 And Asc(sChar) <= 57 Then
                sRtn = sRtn & sChar
            End If
        Next nCnt
        Return sRtn
    End Function
    ''' <summary>
    ''' Attaches jsCheckCapsLock777 to the form's onKeyPress so every keypress inside the form is
    ''' checked. Unlike most of the other helpers, it adds the handler on every call, with no
    ''' postback test.
    ''' </summary>
    Public Shared Sub CheckCaps(ByRef pgSender As Page, Optional ByVal sMsg As String = "Please change the state of the Caps Lock Key!", _
    Optional ByVal bCheckIfOn As Boolean = True)

        DemoMark(pgSender)
        Dim frmHTML As HtmlForm
        GetFormFromPage(pgSender, frmHTML)
        CheckCaps_WriteJava(pgSender, sMsg, bCheckIfOn)
        If frmHTML.Attributes.Item("onKeyPress") Is Nothing Then
            frmHTML.Attributes.Add("onKeyPress", "jsCheckCapsLock777( event );")
        Else
            frmHTML.Attributes.Add("onKeyPress", frmHTML.Attributes.Item("onKeyPress").ToString & "jsCheckCapsLock777( event );")
        End If

    End Sub
#End Region

End Class
