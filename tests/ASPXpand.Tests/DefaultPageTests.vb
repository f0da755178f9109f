Imports Xunit

Public Class DefaultPageTests
    <Fact>
    Public Sub StartPageOpensEachDemo()
        Dim oPage As New ServedPage("/ASPXpand/")
        Assert.Contains("document.onmousedown = jsNRC777;", oPage.Html)
        Assert.Contains("ASPXpand - Evaluation Version", oPage.Html)
        ' Each Click replaces Html with the reply, so the start markup is kept and put back before
        ' the next click, and each button posts the fields of the first load.
        Dim sStart As String = oPage.Html

        Assert.Contains("jsOW777('frmDataEntry.aspx',430,295,1,'wDataEntry');", oPage.Click("cmdDef1"))
        oPage.Html = sStart
        Assert.Contains("jsWOA777('frmVisFunc.aspx',400,495,0,', resizable = yes, menubar = no, titlebar = no, toolbar = no, status = yes, scrollbars = yes", oPage.Click("cmdDef2"))
        oPage.Html = sStart
        ' This reply is kept to show that the onmousedown hook is sent on a postback too, not only
        ' on first load.
        Dim sPosted As String = oPage.Click("cmdDef3")
        Assert.Contains("jsOW777('frmNonVisFunc.aspx',335,215,1,'wNonVisFunc');", sPosted)
        Assert.Contains("document.onmousedown = jsNRC777;", sPosted)
    End Sub
End Class
