Imports Xunit

''' <summary>Prior Page Data, Fill Up and the page methods LoadPreviousData and LoadDyndata.</summary>
Public Class PriorAndPageMethodTests

    ''' <summary>
    ''' Opens the IPADMIT admission form for P003 under the given IP number and saves one entry per
    ''' illness; BtnNew before each Save makes each illness a separate entry instead of an update of
    ''' the last one.
    ''' </summary>
    Private Shared Sub SaveAdmissionNotes(b As Browser, ipNo As String, ParamArray illnesses() As String)
        b.Fetch(Browser.IpUrl("IPADMIT", "Admission", "P003", ipNo))
        For Each illness In illnesses
            b.PostBack("BtnNew")
            b.PostBack("btSave", New Dictionary(Of String, String) From {{"42", illness}, {"43", "None"}})
        Next
    End Sub

    ''' <summary>
    ''' The IPNOTE progress note acts as the child of the admission form, so its prior-data repeater
    ''' lists the admission entries for IP003.
    ''' </summary>
    <Fact>
    Public Sub ChildFormListsTheParentsEntriesNewestSelectedAndShowsThePickedOne()
        Dim b As New Browser()
        SaveAdmissionNotes(b, "IP003", "Fever for a week", "Chest pain since morning")
        b.Fetch(Browser.IpUrl("IPNOTE", "ProgressNote", "P003", "IP003"))
        Dim entries = b.RepeaterButtons("rptPriorData")
        Assert.Equal(2, entries.Count)
        ' Row ctl01 is marked "S", so the newest entry, saved last, is selected on open and is
        ' button 0.
        Assert.Equal("S", b.Value("rptPriorData$ctl01$hdnPrevSelected"))
        Assert.Equal("Anita Rao", Browser.Attr(entries(0), "data-entUser"))
        Assert.StartsWith(Browser.Today, Browser.Attr(entries(0), "data-entDate"))
        ' Singleline lets the lazy match span lines, taking div 57 up to the first run of three
        ' closing divs.
        Dim prior = Text.RegularExpressions.Regex.Match(b.Html, "<div id=""57""[^>]*>(.*?)</div></div></div>", Text.RegularExpressions.RegexOptions.Singleline).Value
        Assert.Contains("History", prior)
        Assert.Contains("<span class='PrintDesc'>Presenting Illness</span> : <span class='PrintValue'>Chest pain since morning</span>", prior)

        ' Posting the second button picks the older entry: only its text is shown, the selection
        ' mark moves to ctl02 and hdnPriorIcnSlno takes that button's data-icdslno.
        b.PostBack(Browser.Attr(entries(1), "name"))
        Assert.Contains("<span class='PrintValue'>Fever for a week</span>", b.Html)
        Assert.DoesNotContain("Chest pain since morning", b.Html)
        Assert.Equal("S", b.Value("rptPriorData$ctl02$hdnPrevSelected"))
        Assert.Equal(Browser.Attr(entries(1), "data-icdslno"), b.Value("hdnPriorIcnSlno"))
    End Sub

    <Fact>
    Public Sub ChildFormWithoutParentEntrySaysPriorPageNotSaved()
        Dim b As New Browser()
        ' IP004 has no saved admission entry, so the exact warning, trailing space included,
        ' appears and the list is empty.
        b.Fetch(Browser.IpUrl("IPNOTE", "ProgressNote", "P003", "IP004"))
        Assert.Contains("ShowError('Warning','Prior Page Not Saved ')", b.Html)
        Assert.Empty(b.RepeaterButtons("rptPriorData"))
    End Sub

    <Fact>
    Public Sub FillUpWritesOneLinePerChangedFieldAndTheSameTextTwice()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V107"))
        ' Checkboxes are posted as "on". Fill Up writes field 31 as one "Section, Label:value"
        ' line per changed field, checkbox values rendered as True, and the empty last element of
        ' the join gives a trailing newline.
        Dim typed = New Dictionary(Of String, String) From {{"8", "72"}, {"9", "Mild"}, {"11", "on"}, {"19", "on"}}
        b.PostBack("btnFillTemplate", typed)
        Dim expected = String.Join(Environment.NewLine, "Examination, Pulse:72", "Examination, Severity:Mild", "Examination, Oedema:True", "Past History, Diabetic:True", "")
        Assert.Equal(expected, b.Value("31"))
        ' A second Fill Up with nothing new posted must give the same text, not the lines twice.
        b.PostBack("btnFillTemplate")
        Assert.Equal(expected, b.Value("31"))
    End Sub

    <Fact>
    Public Sub LoadPreviousDataListsThePatientsEntriesOrSaysNoneFound()
        Dim b As New Browser()
        SaveAdmissionNotes(b, "IP005", "Vomiting", "Dizziness")
        ' PageMethod returns the raw JSON reply; Regex.Unescape turns the escaped characters back
        ' so the HTML can be matched literally.
        Dim table = Text.RegularExpressions.Regex.Unescape(b.PageMethod("LoadPreviousData", "{""paramData"":{""PT_NO"":""P003"",""PageType"":""IPADMIT"",""OPIP"":""IP"",""ipno"":""IP005"",""PageAction"":""Admission""}}"))
        Assert.StartsWith("{""d"":""<table id='tblPrevData'", table)
        ' Exactly two rows for IP005 must carry the data attributes the page reads, an empty visit
        ' serial, today's date and the doctor's name.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(table, "<tr data-opnkey='\d+' data-ipno='IP005' data-visitslno=''\s+data-docode='D01' data-opip='IP' data-edntype='IPADMIT'\s+data-icnslno='\d+' ><td>" & Browser.Today & " [^<]+</td><td>Meera Iyer</td>").Count)
        ' IP002 has no admission entries, so the reply is the literal "No Data found", compared
        ' without unescaping.
        Assert.Equal("{""d"":""No Data found""}", b.PageMethod("LoadPreviousData", "{""paramData"":{""PT_NO"":""P002"",""PageType"":""IPADMIT"",""OPIP"":""IP"",""ipno"":""IP002"",""PageAction"":""Admission""}}"))
    End Sub

    <Fact>
    Public Sub LoadDyndataAnswersThePrintHtmlOfTheEntry()
        Dim b As New Browser()
        SaveAdmissionNotes(b, "IP006", "Breathlessness", "Wheezing")
        ' The serial number is the one the page's script reads from the clicked (older) entry in the list.
        Dim serialAttribute = Text.RegularExpressions.Regex.Match(b.Html, "paramData\.IcnSlno = \$\(this\)\.attr\(""([^""]+)""\)").Groups(1).Value
        ' The attribute name is read from the page script itself; button 1 is the older entry,
        ' Breathlessness, since the list puts the newest first.
        Dim icnSlno = Browser.Attr(b.RepeaterButtons("rptrShowPrevListEntry")(1), serialAttribute)
        ' The same serial goes into both IcnSlno and DFC_SLNO, and OpnKey is taken from the page's
        ' hidden field.
        Dim answer = Text.RegularExpressions.Regex.Unescape(b.PageMethod("LoadDyndata", "{""paramData"":{""EdnType"":""IPADMIT"",""IpNo"":""IP006"",""OPIP"":""IP"",""VisitSlNo"":"""",""DoctorCode"":""D01"",""PtNo"":""P003"",""IcnSlno"":""" & icnSlno & """,""DFC_SLNO"":""" & icnSlno & """,""OpnKey"":""" & b.Value("hdnOpnKey") & """,""FormAction"":""Admission""}}"))
        Assert.Contains("id='divDynamicPages'", answer)
        Assert.Contains("<div class='DivHeader'>History</div>", answer)
        Assert.Contains("<span class='PrintDesc'>Presenting Illness</span> : <span class='PrintValue'>Breathlessness</span>", answer)
        Assert.Contains("<span class='PrintDesc'>Allergies</span> : <span class='PrintValue'>None</span>", answer)
        ' Only the requested entry's content may come back, not the later one.
        Assert.DoesNotContain("Wheezing", answer)
    End Sub

End Class
