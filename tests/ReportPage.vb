''' <summary>
''' Drives the running report page (REPORT_URL, set by ./start test) as a browser does: it keeps the session
''' cookie and posts the form back with its fields as they stand.
''' </summary>
Public Class ReportPage
    Private ReadOnly objClient As New HttpClient
    Private ReadOnly strUrl As String
    Public Html As String
    Public ReadOnly Fields As New Dictionary(Of String, String)

    Public Sub New(Optional ByVal strQuery As String = "")
        strUrl = Environment.GetEnvironmentVariable("REPORT_URL") & strQuery
        Load(objClient.GetStringAsync(strUrl).Result)
    End Sub

    ''' <summary>
    ''' Posts back as a click on a button (isButton) or on a link or auto-postback box does; returns the response,
    ''' whose page, if it is one, becomes the current page.
    ''' </summary>
    Public Function PostBack(ByVal strControl As String, Optional ByVal isButton As Boolean = False) As HttpResponseMessage
        Dim objFields As New Dictionary(Of String, String)(Fields)
        objFields(If(isButton, strControl, "__EVENTTARGET")) = If(isButton, "x", strControl)
        Dim objResponse As HttpResponseMessage = objClient.PostAsync(strUrl, New FormUrlEncodedContent(objFields)).Result
        objResponse.EnsureSuccessStatusCode()
        If objResponse.Content.Headers.ContentType.MediaType = "text/html" Then Load(objResponse.Content.ReadAsStringAsync().Result)
        Return objResponse
    End Function

    Public Function GenerateReport() As ReportPage
        PostBack("cmdDisplayReport", True)
        Return Me
    End Function

    ''' <summary>
    ''' The fields a browser sends: hidden fields, ticked boxes, checked radio buttons and selected options.
    ''' </summary>
    Private Sub Load(ByVal strHtml As String)
        Html = strHtml
        Fields.Clear()
        For Each objTag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim strType As String = Attribute(objTag.Value, "type")
            If strType = "hidden" OrElse ((strType = "checkbox" OrElse strType = "radio") AndAlso objTag.Value.Contains("checked=""checked""")) Then
                Fields(Attribute(objTag.Value, "name")) = If(Attribute(objTag.Value, "value"), "on")
            End If
        Next
        For Each objSelect As Match In Regex.Matches(Html, "<select name=""([^""]*)"".*?</select>", RegexOptions.Singleline)
            Fields(objSelect.Groups(1).Value) = Regex.Match(objSelect.Value, "<option selected=""selected"" value=""([^""]*)""").Groups(1).Value
        Next
    End Sub

    Private Shared Function Attribute(ByVal strTag As String, ByVal strName As String) As String
        Dim objMatch As Match = Regex.Match(strTag, "\b" & strName & "=""([^""]*)""")
        Return If(objMatch.Success, objMatch.Groups(1).Value, Nothing)
    End Function

    Public Function Div(ByVal strID As String) As String
        Return Regex.Match(Html, "<div id=""" & strID & """[^>]*>(.*?)</div>", RegexOptions.Singleline).Groups(1).Value
    End Function

    ''' <summary>
    ''' The texts of a check box list's items, and whether each is ticked.
    ''' </summary>
    Public Function Items(ByVal strListID As String) As String()
        Return Regex.Matches(Html, "name=""(" & strListID & "\$\d+)""[^>]*><label[^>]*>([^<]*)<").
            Select(Function(m) m.Groups(2).Value & If(Fields.ContainsKey(m.Groups(1).Value), " +", "")).ToArray
    End Function

    ''' <summary>
    ''' Ticks (or unticks) the item of a check box list that shows strText.
    ''' </summary>
    Public Sub Tick(ByVal strListID As String, ByVal strText As String, Optional ByVal isTicked As Boolean = True)
        Dim objItem As Match = Regex.Match(Html, "<input [^>]*name=""(" & strListID & "\$\d+)""[^>]*><label[^>]*>" & Regex.Escape(strText) & "<")
        Dim strValue As String = If(Attribute(objItem.Value, "value"), "on")
        If isTicked Then Fields(objItem.Groups(1).Value) = strValue Else Fields.Remove(objItem.Groups(1).Value)
    End Sub

    ''' <summary>
    ''' The cells of each row of the report's column header (ResultHeaderData) or body (ResultData).
    ''' </summary>
    Public Function Rows(ByVal strDivID As String) As String()()
        Return Regex.Matches(Div(strDivID), "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline).
            Select(Function(r) Regex.Matches(r.Groups(1).Value, "<t[dh][^>]*>(.*?)</t[dh]>").Select(Function(c) c.Groups(1).Value).ToArray).ToArray
    End Function
End Class
