Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>Drives the running site as a browser does: a cookie session, GETs, and postbacks of the
''' page's own form fields (disabled ones left out) with __EVENTTARGET naming what was clicked.</summary>
Public Class Browser
    Public Const Site As String = "http://127.0.0.1:8080"
    Public Const PagePath As String = "/EMR/EMRIPDynamicPageGeneration.aspx"
    ''' <summary>
    ''' A single HttpClient with a CookieContainer carries the session cookie into every later
    ''' request from this instance.
    ''' </summary>
    Private ReadOnly client As HttpClient
    ''' <summary>
    ''' Url is the final path of the last GET, and Html is the latest response body. PostBack reads
    ''' its form from Html and posts to Url, so Fetch must be called first.
    ''' </summary>
    Public Property Url As String
    Public Property Html As String

    ''' <summary>
    ''' Signs in on construction through /Login.aspx with the given UserCode. Passing Nothing gives
    ''' a session with no user.
    ''' </summary>
    Public Sub New(Optional userCode As String = "U01")
        client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Site), .Timeout = TimeSpan.FromMinutes(2)}
        If userCode IsNot Nothing Then Fetch("/Login.aspx?UserCode=" & userCode)
    End Sub

    Public Shared ReadOnly Property Today As String
        Get
            Return Date.Now.ToString("dd/MM/yyyy")
        End Get
    End Property

    ''' <summary>
    ''' Builds a GENCONSULT page URL for patient P001 and doctor D01. extra is appended as is, so it
    ''' must begin with "&amp;".
    ''' </summary>
    Public Shared Function OpUrl(visitNo As String, Optional extra As String = "") As String
        Return PagePath & "?PageType=GENCONSULT&Pt_No=P001&VisitNo=" & visitNo & "&DoCode=D01&VisitDate=" & Today & extra
    End Function

    Public Shared Function IpUrl(pageType As String, action As String, ptNo As String, ipNo As String) As String
        Return PagePath & "?PageType=" & pageType & "&PageAction=" & action & "&Pt_No=" & ptNo & "&IpNo=" & ipNo & "&DoCode=D01&AdmitDate=" & Today
    End Function

    Public Function Fetch(path As String) As String
        Dim response = client.GetAsync(path).Result
        ' RequestMessage reflects any redirect, so Url becomes the page finally reached, which is
        ' where postbacks go.
        Url = response.RequestMessage.RequestUri.PathAndQuery
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>Posts the form back with __EVENTTARGET = target; a field set to Nothing is left out,
    ''' as an unchecked box is.</summary>
    Public Function PostBack(target As String, Optional changes As Dictionary(Of String, String) = Nothing) As String
        ' Starts from exactly what the current page would post, including hidden state fields, and
        ' then applies the target and the changes.
        Dim fields = FormFields(Html)
        fields("__EVENTTARGET") = target
        fields("__EVENTARGUMENT") = ""
        If changes IsNot Nothing Then
            For Each pair In changes
                If pair.Value Is Nothing Then fields.Remove(pair.Key) Else fields(pair.Key) = pair.Value
            Next
        End If
        ' The response replaces Html but leaves Url unchanged, so chained postbacks keep posting
        ' to the same page.
        Dim response = client.PostAsync(Url, New FormUrlEncodedContent(fields)).Result
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Function PageMethod(name As String, json As String) As String
        ' Posts JSON to PagePath/name, the URL form of an ASP.NET page method, and returns the raw
        ' response body.
        Dim response = client.PostAsync(PagePath & "/" & name, New StringContent(json, Text.Encoding.UTF8, "application/json")).Result
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Shared Function Attr(tag As String, name As String) As String
        ' Matches only double-quoted attributes preceded by whitespace. It returns Nothing when
        ' the attribute is absent and the decoded text otherwise, so disabled="" still counts as
        ' present.
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The opening tag of the element with this id.</summary>
    Public Function Tag(id As String) As String
        ' Returns "" when no element has that id, so IsDisabled is then False.
        Return Regex.Match(Html, "<\w+[^>]*\sid=""" & Regex.Escape(id) & """[^>]*>", RegexOptions.IgnoreCase).Value
    End Function

    ''' <summary>The opening tags of a repeater's item buttons, in order.</summary>
    Public Function RepeaterButtons(repeater As String) As List(Of String)
        ' Matches item buttons named like rptr$ctl00$ExtrBtnEdit, in document order.
        Return Regex.Matches(Html, "<input\b[^>]*name=""" & repeater & "\$ctl\d+\$ExtrBtnEdit""[^>]*>").Cast(Of Match)().Select(Function(m) m.Value).ToList()
    End Function

    Public Function IsDisabled(id As String) As Boolean
        Return Attr(Tag(id), "disabled") IsNot Nothing
    End Function

    ''' <summary>The value that would be posted for a field name.</summary>
    Public Function Value(name As String) As String
        Dim v As String = Nothing
        FormFields(Html).TryGetValue(name, v)
        Return v
    End Function

    Public Shared Function FormFields(html As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(html, "<input\b[^>]*>", RegexOptions.IgnoreCase)
            Dim name = Attr(m.Value, "name"), type = If(Attr(m.Value, "type"), "text").ToLower()
            ' Mirrors browser submission: unnamed, disabled, button and submit inputs are never
            ' posted.
            If name Is Nothing OrElse Attr(m.Value, "disabled") IsNot Nothing OrElse type = "button" OrElse type = "submit" Then Continue For
            If (type = "checkbox" OrElse type = "radio") AndAlso Attr(m.Value, "checked") Is Nothing Then Continue For
            ' A checked box or radio button without a value posts "on", as browsers do.
            fields(name) = If(Attr(m.Value, "value"), If(type = "checkbox" OrElse type = "radio", "on", ""))
        Next
        For Each m As Match In Regex.Matches(html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim name = Attr(m.Groups(1).Value, "name")
            ' A leading CR and then LF are stripped, matching how browsers drop the newline right
            ' after <textarea>.
            If name IsNot Nothing AndAlso Attr(m.Groups(1).Value, "disabled") Is Nothing Then fields(name) = HttpUtility.HtmlDecode(m.Groups(2).Value).TrimStart(ChrW(13)).TrimStart(ChrW(10))
        Next
        For Each m As Match In Regex.Matches(html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim name = Attr(m.Groups(1).Value, "name")
            Dim options = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>", RegexOptions.IgnoreCase).Cast(Of Match)().Select(Function(o) o.Value).ToList()
            ' Uses the selected option, or else the first one. A select therefore posts a single
            ' value even when several options are selected.
            Dim chosen = If(options.FirstOrDefault(Function(o) Attr(o, "selected") IsNot Nothing), options.FirstOrDefault())
            If name IsNot Nothing AndAlso chosen IsNot Nothing Then fields(name) = Attr(chosen, "value")
        Next
        Return fields
    End Function
End Class

''' <summary>Reads the test database directly, for what the page does not show.</summary>
Public Module Database
    Public Function Scalar(sql As String) As String
        ' -tAc prints bare, unaligned values, so a one-cell query returns just that value after
        ' Trim.
        Dim psi As New Diagnostics.ProcessStartInfo("psql", "-h 127.0.0.1 -p 5433 -U emr -d emr -tAc """ & sql & """") With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Using p = Diagnostics.Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
            Return output
        End Using
    End Function
End Module
