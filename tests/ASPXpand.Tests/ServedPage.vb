Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Drives one page of the served apps as a browser would: it GETs the page, then posts the form
''' back with its fields, the clicked button and the values typed in. BACKEND_URL names the server
''' (http://127.0.0.1:8080 by default).
''' </summary>
Public Class ServedPage
    Public Shared ReadOnly Root As String = If(Environment.GetEnvironmentVariable("BACKEND_URL"), "http://127.0.0.1:8080")
    Public ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Private oUrl As Uri
    Public Html As String

    Public Sub New(ByVal sPath As String)
        oUrl = New Uri(Root & sPath)
        Html = Client.GetStringAsync(oUrl).Result
    End Sub

    ''' <summary>Posts the form back; sButton may be Nothing for a plain submit, aFields are name, value pairs.</summary>
    Public Function Click(ByVal sButton As String, ParamArray aFields() As String) As String
        Dim oForm As New Dictionary(Of String, String)
        For Each oTag As Match In Regex.Matches(Html, "<input (?:[^>""]|""[^""]*"")*>")
            Dim sName As String = Attr(oTag.Value, "name")
            If sName IsNot Nothing AndAlso Attr(oTag.Value, "type") <> "submit" AndAlso Attr(oTag.Value, "disabled") Is Nothing Then
                oForm(sName) = If(Attr(oTag.Value, "value"), "")
            End If
            If sName = sButton Then oForm(sName) = Attr(oTag.Value, "value")
        Next
        For Each oList As Match In Regex.Matches(Html, "<select ([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            Dim oItem As Match = Regex.Match(oList.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""|<option value=""([^""]*)""")
            If oItem.Success Then oForm(Attr(oList.Value, "name")) = WebUtility.HtmlDecode(oItem.Groups(1).Value & oItem.Groups(2).Value)
        Next
        For nCnt As Integer = 0 To aFields.Length - 1 Step 2
            oForm(aFields(nCnt)) = aFields(nCnt + 1)
        Next
        oUrl = New Uri(oUrl, WebUtility.HtmlDecode(Attr(Regex.Match(Html, "<form [^>]*>").Value, "action")))
        Html = Client.PostAsync(oUrl, New FormUrlEncodedContent(oForm)).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>The value of one attribute of a tag, or Nothing.</summary>
    Public Shared Function Attr(ByVal sTag As String, ByVal sName As String) As String
        Dim oVal As Match = Regex.Match(sTag, "\s" & sName & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(oVal.Success, WebUtility.HtmlDecode(oVal.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The tag of the element with this id.</summary>
    Public Function Tag(ByVal sId As String) As String
        Return Regex.Match(Html, "<[a-z]+ (?:[^>""]|""[^""]*"")*id=""" & sId & """(?:[^>""]|""[^""]*"")*>", RegexOptions.IgnoreCase).Value
    End Function
End Class
