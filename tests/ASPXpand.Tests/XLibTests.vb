Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports SYVITIX.ASPXpand
Imports Xunit

''' <summary>XLib calls and texts that no page makes, on controls, data and a page run here.</summary>
Public Class XLibTests
    <Fact>
    Public Sub SortComboBoxAndListBoxKeepTheValuesInBothOrders()
        ' Items pair the texts TX, AR, NY with the values vTX, vAR, vNY. The checks alternate
        ' between Text and Value, so each one shows the pairs survive sorting: ascending gives AR,
        ' NY, TX and True gives the reverse.
        Dim oCmb As New DropDownList
        Dim oLst As New ListBox
        For Each sItem As String In {"TX", "AR", "NY"}
            oCmb.Items.Add(New ListItem(sItem, "v" & sItem))
            oLst.Items.Add(New ListItem(sItem, "v" & sItem))
        Next
        XLib.SortComboBox(oCmb)
        Assert.Equal({"AR", "NY", "TX"}, oCmb.Items.Cast(Of ListItem).Select(Function(o) o.Text))
        Assert.Equal("vAR", oCmb.Items(0).Value)
        XLib.SortComboBox(oCmb, True)
        Assert.Equal({"vTX", "vNY", "vAR"}, oCmb.Items.Cast(Of ListItem).Select(Function(o) o.Value))
        XLib.SortListBox(oLst)
        Assert.Equal({"vAR", "vNY", "vTX"}, oLst.Items.Cast(Of ListItem).Select(Function(o) o.Value))
        XLib.SortListBox(oLst, True)
        Assert.Equal({"TX", "NY", "AR"}, oLst.Items.Cast(Of ListItem).Select(Function(o) o.Text))
    End Sub

    <Fact>
    Public Sub DataViewToDataSetTakesOnlyTheViewsRows()
        Dim dtbCities As New DataTable("Cities")
        dtbCities.Columns.Add("Name", GetType(String))
        dtbCities.Columns.Add("State", GetType(String))
        dtbCities.Rows.Add("Austin", "TX")
        dtbCities.Rows.Add("Albany", "NY")
        dtbCities.Rows.Add("Dallas", "TX")
        ' The view keeps the two TX rows, ordered by Name descending.
        Dim dvTexas As New DataView(dtbCities, "State = 'TX'", "Name DESC", DataViewRowState.CurrentRows)

        ' The result holds only the view's rows in its order, Dallas then Austin, while the source
        ' table keeps all three.
        Dim dtbResult As DataTable = XLib.DataViewToDataSet(dvTexas).Tables(0)
        Assert.Equal(2, dtbResult.Rows.Count)
        Assert.Equal("Dallas", dtbResult.Rows(0)("Name"))
        Assert.Equal("Austin", dtbResult.Rows(1)("Name"))
        Assert.Equal(3, dtbCities.Rows.Count)
    End Sub

    ''' <summary>A page run in this process: Form1 holds txtTip, and the test's calls run at its load.</summary>
    Private Class LoadedPage
        Inherits Page
        Private ReadOnly oCalls As Action(Of Page, TextBox)

        ''' <summary>
        ''' The constructor is private, so pages are built only through Html with the calls to run.
        ''' </summary>
        Private Sub New(ByVal oCalls As Action(Of Page, TextBox))
            Me.oCalls = oCalls
        End Sub

        ''' <summary>
        ''' Builds the tree at init, before load runs the calls. Form1 becomes the page's first
        ''' control and txtTip sits inside it, where FindControl finds it.
        ''' </summary>
        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Controls.Add(New HtmlForm With {.ID = "Form1"})
            Controls(0).Controls.Add(New TextBox With {.ID = "txtTip"})
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            oCalls(Me, FindControl("txtTip"))
        End Sub

        ' Left out: it reads the browser's capabilities, which a request made here does not carry.
        Protected Overrides Sub OnPreRenderComplete(ByVal e As EventArgs)
        End Sub

        ''' <summary>
        ''' Runs the whole page cycle on a request and response made in memory, writing into a
        ''' StringWriter. The output is HTML-decoded so script text compares as written.
        ''' </summary>
        Public Shared Function Html(ByVal oCalls As Action(Of Page, TextBox)) As String
            Dim oOut As New StringWriter
            CType(New LoadedPage(oCalls), IHttpHandler).ProcessRequest(
                New HttpContext(New HttpRequest("Tip.aspx", "http://127.0.0.1/Tip.aspx", ""), New HttpResponse(oOut)))
            Return WebUtility.HtmlDecode(oOut.ToString)
        End Function
    End Class

    <Fact>
    Public Sub ClosePageAndToolTipKeepTheirScriptWholeWhenTheTextHasAnApostrophe()
        ' The apostrophes in both texts are dropped, It's to Its and Don't to Dont, so the
        ' single-quoted script strings stay whole.
        Dim sHtml As String = LoadedPage.Html(Sub(oPage, txtTip)
                                                  XLib.ToolTip(oPage, txtTip, "It's a tip", Color.White, Color.Black)
                                                  XLib.ClosePage(oPage, "Don't go")
                                              End Sub)
        Assert.Contains("jsShowTip777('Its a tip');", sHtml)
        Assert.Contains("<script language='javascript'>alert('Dont go'); self.close();</script>", sHtml)
        ' The rendered page also carries the evaluation banner.
        Assert.Contains("ASPXpand - Evaluation Version", sHtml)
    End Sub

    <Fact>
    Public Sub RtnNumOnlyKeepsOnlyTheDigits()
        ' Every non-digit goes, the minus sign and separators too, so ' 232px; -1' gives 2321.
        ' Text with no digit gives Nothing, not an empty string.
        Assert.Equal("2321", XLib.RtnNumOnly(" 232px; -1"))
        Assert.Null(XLib.RtnNumOnly("px"))
    End Sub
End Class
