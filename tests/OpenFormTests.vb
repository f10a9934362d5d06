Imports Xunit

''' <summary>Opening the form, the URL checks and the session check.</summary>
Public Class OpenFormTests

    ''' <summary>
    ''' Opens visit V108 as an outpatient form with a Title suffix on the URL, then checks the
    ''' rendered HTML field by field rather than through any page object.
    ''' </summary>
    <Fact>
    Public Sub OpPageRendersEveryFieldWithDefaultsDoctorDateStyleAndButtons()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V108", "&Title=General%20Consultation"))
        ' Ids 3 to 31 must each render a tag, except 7, 17, 24 and 30, which are skipped; an empty
        ' tag string counts as missing and the message names the id.
        For id As Integer = 3 To 31
            If id <> 7 AndAlso id <> 17 AndAlso id <> 24 AndAlso id <> 30 Then Assert.True(b.Tag(id.ToString()) <> "", "field " & id & " missing")
        Next
        ' Defaults are read by posted name, so the companion TextAreaFor_32 and TextBoxFor_26
        ' controls are checked apart from their main fields.
        Assert.Equal("NAD", b.Value("10"))
        Assert.Equal("Medication", b.Value("25"))
        Assert.Equal("", b.Value("TextAreaFor_32"))
        Assert.Equal("1", b.Value("TextBoxFor_26"))
        Assert.Equal("21", b.Value("grpDiet"))
        Assert.Contains("<b>John Mathew</b>", b.Html)
        ' Field 15 must carry its image inline as a base64 data URL, while field 14 points at a
        ' file served from the local host.
        Assert.Contains("data:image/png;base64,", Browser.Attr(b.Tag("15"), "src"))
        Assert.Equal("http://127.0.0.1:8080/images/templates/body.png", Browser.Attr(b.Tag("14"), "src"))
        Assert.Equal("Dr Meera Iyer", Browser.Attr(b.Tag("txt_doctorName"), "value"))
        ' Only the date and the following space are compared, so the time part of the stamp cannot
        ' make the test depend on the clock.
        Assert.StartsWith(Browser.Today & " ", Browser.Attr(b.Tag("txt_DateTime"), "value"))
        ' The regex ties the colour rule to the opening of the style element with id stlCustom,
        ' not just to anywhere in the page.
        Assert.Matches("<style id=""stlCustom""[^>]*>\.TitleDisplay \{ color: #1a5276; \}", b.Html)
        Assert.Contains("General Consultation", b.Html)
        Assert.Contains("var pageStartedFor = 'GENCONSULT';", b.Html)
        Assert.Contains("Fill Up", b.Tag("btnFillTemplate"))
        Assert.False(b.IsDisabled("btSave"))
        Assert.False(b.IsDisabled("BtnNew"))
    End Sub

    <Fact>
    Public Sub IpPageShowsTodaysIntakeAndDrainageAndThePatient()
        Dim b As New Browser()
        ' IpUrl takes page type, page action, patient and IP number; fields 52 and 53 must show
        ' today's totals for IP001.
        b.Fetch(Browser.IpUrl("IPNOTE", "ProgressNote", "P001", "IP001"))
        Assert.Equal("1200", b.Value("52"))
        Assert.Equal("300", b.Value("53"))
        Assert.Contains("<b>John Mathew</b>, IP IP001 admitted", b.Html)
        Assert.False(b.IsDisabled("btSave"))
    End Sub

    <Fact>
    Public Sub DischargedAdmissionDisablesSaveAndNew()
        Dim b As New Browser()
        ' IP002 is an admission the page treats as discharged, so it warns and disables both Save
        ' and New.
        b.Fetch(Browser.IpUrl("IPNOTE", "ProgressNote", "P002", "IP002"))
        Assert.Contains("ShowError('Warning','Patient Already Discharged')", b.Html)
        Assert.True(b.IsDisabled("btSave"))
        Assert.True(b.IsDisabled("BtnNew"))
    End Sub

    <Fact>
    Public Sub UserWithoutRightsGetsSaveAndNewDisabled()
        Dim b As New Browser("U02")
        b.Fetch(Browser.OpUrl("V108"))
        Assert.Contains("'&UserName=' + 'Ravi D\u0027Souza' + '", b.Html)
        Assert.True(b.IsDisabled("btSave"))
        Assert.True(b.IsDisabled("BtnNew"))
    End Sub

    <Fact>
    Public Sub ClosedVisitHasItsInputsDisabled()
        Dim b As New Browser()
        ' Fetch returns the HTML, so the same jQuery disabling statement is asserted absent for
        ' V108 and present for the closed visit V002.
        Dim disable = "$('input, select,  textarea').attr('disabled','disabled')"
        Assert.DoesNotContain(disable, b.Fetch(Browser.OpUrl("V108")))
        Assert.Contains(disable, b.Fetch(Browser.OpUrl("V002")))
    End Sub

    ''' <summary>
    ''' Each row drops one required query parameter. Rows with VisitNo or OPIP=OP need VisitDate,
    ''' rows with OPIP=IP or IpNo need IpNo and AdmitDate; every warning uses the same "Unable to
    ''' load page. ... in request url" wording.
    ''' </summary>
    <Theory>
    <InlineData("PageType=GENCONSULT&Pt_No=P001&VisitNo=V001&DoCode=D01", "Visit date is not specified")>
    <InlineData("Pt_No=P001&VisitNo=V001&DoCode=D01", "PageType not specified")>
    <InlineData("PageType=GENCONSULT&VisitNo=V001&DoCode=D01&VisitDate=01/01/2026", "Patient ID is not specified")>
    <InlineData("PageType=GENCONSULT&Pt_No=P001&OPIP=OP&DoCode=D01&VisitDate=01/01/2026", "Visit number is not specified")>
    <InlineData("PageType=GENCONSULT&Pt_No=P001&VisitNo=V001&VisitDate=01/01/2026", "Doctor is not specified")>
    <InlineData("PageType=IPNOTE&Pt_No=P001&OPIP=IP&DoCode=D01&AdmitDate=01/01/2026", "IP number is not specified")>
    <InlineData("PageType=IPNOTE&Pt_No=P001&IpNo=IP001&DoCode=D01", "Admit date is not specified")>
    Public Sub IncompleteUrlWarnsAndDisablesSaveAndNew(query As String, warning As String)
        Dim b As New Browser()
        ' PagePath is used bare so the query is exactly the row's string, with nothing added by
        ' OpUrl.
        b.Fetch(Browser.PagePath & "?" & query)
        Assert.Contains("ShowError('Warning','Unable to load page. " & warning & " in request url')", b.Html)
        Assert.True(b.IsDisabled("btSave"))
        Assert.True(b.IsDisabled("BtnNew"))
    End Sub

    <Fact>
    Public Sub RequestWithoutSessionGoesToSignInAndBack()
        ' Passing Nothing gives a browser with no session; after the fetch its Url must again
        ' start with PagePath and the doctor's name must be shown, so the sign-in detour has to
        ' return to the form.
        Dim b As New Browser(Nothing)
        b.Fetch(Browser.OpUrl("V108"))
        Assert.Contains("Dr Meera Iyer", b.Html)
        Assert.StartsWith(Browser.PagePath, b.Url)
    End Sub

End Class
