Imports Xunit

''' <summary>Save, New, Preceding Data and the Log.</summary>
Public Class SaveTests
    ' A 1x1 PNG, as the page's script puts a drawn image into the hidden field before Save.
    Private Const Png As String = "iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8z8BQDwAEhQGAhKmMIQAAAABJRU5ErkJggg=="

    ''' <summary>
    ''' Every save posts both image fields as data URLs, as the page's script would.
    ''' </summary>
    Private Shared Function Images() As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"hdnImgEditor15", "data:image/png;base64," & Png}, {"hdnImgEditor16", "data:image/png;base64," & Png}}
    End Function

    ''' <summary>
    ''' Builds a full post with one value for each kind of control, including the companion
    ''' TextAreaFor_, TextBoxFor_ and chkForTextBox_ fields and item 1 of group 5.
    ''' </summary>
    Private Shared Function Filled(complaint As String) As Dictionary(Of String, String)
        Dim f = Images()
        f("3") = complaint
        f("12") = "70" : f("8") = "88" : f("6") = "10/12/2026" : f("9") = "Moderate"
        f("4") = "Chest" : f("TextAreaFor_4") = "left side" : f("26") = "ml" : f("TextBoxFor_26") = "5"
        f("11") = "on" : f("grpDiet") = "22" : f("chkForTextBox_20") = "on" : f("20") = "10 a day"
        f("23") = "Restricted" : f("5$1") = "Cough"
        Return f
    End Function

    ''' <summary>
    ''' Returns the count of stored entries for a visit as text, so tests compare it with "0", "1"
    ''' or "2".
    ''' </summary>
    Private Shared Function Entries(visitNo As String) As String
        Return Database.Scalar("SELECT count(*) FROM emr_entries WHERE vsc_slno = '" & visitNo & "'")
    End Function

    <Fact>
    Public Sub SaveStoresEveryControlTypeAndSavingAgainUpdatesWithTheEarlierVersionInTheLog()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V101"))
        b.PostBack("btSave", Filled("Cough for three days"))
        Assert.Contains("ShowSuccess()", b.Html)

        b.Fetch(Browser.OpUrl("V101"))
        Assert.Equal("Cough for three days", b.Value("3"))
        For Each pair In New Dictionary(Of String, String) From {{"12", "70"}, {"8", "88"}, {"6", "10/12/2026"}, {"9", "Moderate"}, {"4", "Chest"}, {"TextAreaFor_4", "left side"},
                {"26", "ml"}, {"TextBoxFor_26", "5"}, {"11", "on"}, {"grpDiet", "22"}, {"chkForTextBox_20", "on"}, {"20", "10 a day"}, {"23", "Restricted"}, {"5$1", "Cough"}}
            Assert.True(pair.Value = b.Value(pair.Key), pair.Key & ": " & b.Value(pair.Key))
        Next
        ' Only item 1 of group 5 was posted, so item 0 must come back with no value at all.
        Assert.Null(b.Value("5$0"))
        ' Stored images come back with a space after the comma of the data URL prefix.
        Assert.Equal("data:image/png;base64, " & Png, Browser.Attr(b.Tag("15"), "src"))
        Assert.Equal("data:image/png;base64, " & Png, Browser.Attr(b.Tag("16"), "src"))
        ' The first save leaves the log empty.
        Assert.Empty(b.RepeaterButtons("rptrPageLogList"))

        ' The second save posts only the images and field 3; the entry count stays at 1, so it
        ' updates rather than inserts, and the log gains one earlier version.
        Dim changes = Images()
        changes("3") = "Cough for four days"
        b.PostBack("btSave", changes)
        Assert.Equal("Cough for four days", b.Value("3"))
        Assert.Equal("1", Entries("V101"))
        Assert.Single(b.RepeaterButtons("rptrShowPrevListEntry"))
        Assert.Single(b.RepeaterButtons("rptrPageLogList"))
    End Sub

    <Fact>
    Public Sub ConsultationSaveSetsResultReadyAndClearsThePendingReconsult()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V102"))
        ' The query joins the two flags with ||: N|Y before the save, Y|N after it.
        Assert.Equal("N|Y", Database.Scalar("SELECT rslt_ready || '|' || reconsult FROM op_visits WHERE vsc_slno = 'V102'"))
        b.PostBack("btSave", Filled("Fever"))
        Assert.Equal("Y|N", Database.Scalar("SELECT rslt_ready || '|' || reconsult FROM op_visits WHERE vsc_slno = 'V102'"))
    End Sub

    <Fact>
    Public Sub BlankMandatoryFieldOrNoDoctorIsRefusedAndNothingStored()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V103"))
        b.PostBack("btSave", Filled(""))
        Assert.Contains("ShowError('Warning','Chief Complaint Cannot be blank')", b.Html)

        ' Doctor code D99 passes the URL checks but is refused at Save.
        b.Fetch(Browser.PagePath & "?PageType=GENCONSULT&Pt_No=P001&VisitNo=V103&DoCode=D99&VisitDate=" & Browser.Today)
        b.PostBack("btSave", Filled("Headache"))
        Assert.Contains("ShowError('Warning','No Doctors Selected')", b.Html)

        ' With Template=Y, placeholder text containing XXXX counts as unfilled; after all three
        ' refusals V103 still has no entries.
        b.Fetch(Browser.OpUrl("V103", "&Template=Y"))
        b.PostBack("btSave", Filled("Pain for XXXX days"))
        Assert.Contains("ShowError('Warning','Please Fill Chief Complaint')", b.Html)
        Assert.Equal("0", Entries("V103"))
    End Sub

    <Fact>
    Public Sub NewGivesTheDefaultsAndSavingItAddsASecondEntry()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V104"))
        b.PostBack("btSave", Filled("First visit note"))
        ' New clears field 3, restores the default for field 10 and empties hdnIcnSlno, so the
        ' next Save inserts a second entry.
        b.PostBack("BtnNew")
        Assert.Equal("", b.Value("3"))
        Assert.Equal("NAD", b.Value("10"))
        Assert.Equal("", b.Value("hdnIcnSlno"))
        Assert.StartsWith(Browser.Today & " ", Browser.Attr(b.Tag("txt_DateTime"), "value"))
        b.PostBack("btSave", Filled("Second note"))
        Assert.Equal("2", Entries("V104"))
        Assert.Equal(2, b.RepeaterButtons("rptrShowPrevListEntry").Count)
    End Sub

    <Fact>
    Public Sub PickingAnOlderEntryShowsItAndMarksItSelected()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V105"))
        b.PostBack("btSave", Filled("Older entry"))
        b.PostBack("BtnNew")
        b.PostBack("btSave", Filled("Newer entry"))
        b.Fetch(Browser.OpUrl("V105"))
        Assert.Equal("Newer entry", b.Value("3"))
        ' Button 1 is the older entry, since a fresh fetch shows and lists the newest first.
        Dim older = b.RepeaterButtons("rptrShowPrevListEntry")(1)
        b.PostBack(Browser.Attr(older, "name"))
        Assert.Equal("Older entry", b.Value("3"))
        Assert.Equal(Browser.Attr(older, "data-icdslno"), b.Value("hdnIcnSlno"))
        ' The selection mark moves from row ctl01 to row ctl02.
        Assert.Equal("", b.Value("rptrShowPrevListEntry$ctl01$hdnPrevSelected"))
        Assert.Equal("S", b.Value("rptrShowPrevListEntry$ctl02$hdnPrevSelected"))
    End Sub

    <Fact>
    Public Sub PickingAnEarlierVersionShowsItWithSaveDisabled()
        Dim b As New Browser()
        b.Fetch(Browser.OpUrl("V106"))
        b.PostBack("btSave", Filled("Version one"))
        Dim changes = Images()
        changes("3") = "Version two"
        b.PostBack("btSave", changes)
        ' Log row 0 holds the version replaced by the second save; it is shown read-only with Save
        ' disabled.
        b.PostBack(Browser.Attr(b.RepeaterButtons("rptrPageLogList")(0), "name"))
        Assert.Equal("Version one", b.Value("3"))
        Assert.True(b.IsDisabled("btSave"))
    End Sub

    <Fact>
    Public Sub DoctorWithLoadPrevDynDataStartsANewVisitFromTheLastVisitsEntry()
        Dim b As New Browser()
        ' For doctor D02, a new visit V202 opens filled from V201's entry but with no serial, so
        ' saving only the images still creates V202's own entry and leaves V201 at one.
        b.Fetch(Browser.PagePath & "?PageType=GENCONSULT&Pt_No=P003&VisitNo=V201&DoCode=D02&VisitDate=" & Browser.Today)
        b.PostBack("btSave", Filled("Carried over"))
        b.Fetch(Browser.PagePath & "?PageType=GENCONSULT&Pt_No=P003&VisitNo=V202&DoCode=D02&VisitDate=" & Browser.Today)
        Assert.Equal("Carried over", b.Value("3"))
        Assert.Equal("", b.Value("hdnIcnSlno"))
        b.PostBack("btSave", Images())
        Assert.Equal("1", Entries("V201"))
        Assert.Equal("1", Entries("V202"))
    End Sub

End Class
