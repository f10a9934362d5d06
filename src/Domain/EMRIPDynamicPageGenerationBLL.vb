Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    Public Class EMRIPDynamicPageGenerationBLL

        ''' <summary>
        ''' Header columns shared by the entry queries. The entry time is formatted on the 12-hour
        ''' clock with AM/PM, so the page can show ICD_ENTDATE as it comes.
        ''' </summary>
        Private Const EntryColumns As String = "e.opn_key, e.icn_slno, doc.do_name AS doc_name, to_char(e.icd_entdate, 'DD/MM/YYYY HH12:MI:SS AM') AS icd_entdate, e.do_code, e.edn_type"

        ' The saved entries of the dto's patient, form type and action, within the OP visit or IP
        ' admission it names (an OP dto's admission and an IP dto's visit aside); @p0 .. @p4 are
        ' filled by ContextValues.
        Private Const EntryContext As String = " e.pt_no = @p0 AND e.edn_type = @p1 AND e.form_action = @p2 AND (@p3 = '' OR e.vsc_slno = @p3) AND (@p4 = '' OR e.ip_no = @p4)"

        Private Function ContextValues(ByVal oDto As EMRIPDynamicPageGenerationDto, ParamArray more() As Object) As Object()
            Return New Object() {oDto.PtNo, oDto.EdnType, oDto.FormAction, If(oDto.OPIP <> "IP", oDto.VisitSlNo & "", ""), If(oDto.OPIP <> "OP", oDto.IpNo & "", "")}.Concat(more).ToArray()
        End Function

        ''' <summary>The form definition in tree order: each node before its children, siblings by EDN_ORDER;
        ''' Level 1 is the top.</summary>
        Public Function GenerateTreeForType(ByVal sPageType As String, ByVal sFilter As String) As DataTable
            ' The recursion starts at nodes without a parent, and appends each child's (edn_order,
            ' edn_slno) pair to its parent's path array. Ordering by the array lists each subtree
            ' whole, with siblings by edn_order and then edn_slno. For example, a root with order
            ' 1 and slno 10 gets {1,10} and Level 1, and its child with order 2 and slno 30 gets
            ' {1,10,2,30} and Level 2. A second root with order 2 and slno 5 gets {2,5}, which
            ' sorts after the whole first subtree. Nodes without a control row come back with a
            ' null EDC_CONTROLTYPE. The page reads the columns in upper case, which DataTable name
            ' lookup accepts.
            Return Db.Table("WITH RECURSIVE t AS (SELECT edn_slno, ARRAY[edn_order, edn_slno] AS path, 1 AS lvl FROM emr_dynamic_nodes WHERE edn_type = @p0 AND edn_parentslno IS NULL" &
                            " UNION ALL SELECT n.edn_slno, t.path || n.edn_order || n.edn_slno, t.lvl + 1 FROM emr_dynamic_nodes n JOIN t ON n.edn_parentslno = t.edn_slno)" &
                            " SELECT n.edn_slno, n.edc_desc, n.edn_type, n.edn_order, c.edc_repkey, n.edn_parentslno, c.edc_controltype, c.edc_controldata, f.emc_type," &
                            " n.edn_templateslno, c.edc_controlstyle, c.edc_controlscript, f.emc_parentform AS edn_parentform, COALESCE(c.edc_mandatory, 'N') AS edc_mandatory, t.lvl AS ""Level""" &
                            " FROM t JOIN emr_dynamic_nodes n ON n.edn_slno = t.edn_slno JOIN emr_forms f ON f.emc_code = n.edn_type" &
                            " LEFT JOIN emr_dynamic_controls c ON c.edn_slno = n.edn_slno ORDER BY t.path", sPageType)
        End Function

        ''' <summary>The fields of one saved entry: the one dto.IcnSlno (or else dto.OpnKey) names; with
        ''' neither, the newest entry of the dto's patient and form when IcnSlno was never set, and none
        ''' for a new entry (IcnSlno "0").</summary>
        Public Function GetSavedPageData(ByVal oDto As EMRIPDynamicPageGenerationDto, ByVal bLoadFirstTime As Boolean, ByVal sFilter As String) As DataTable
            ' True only for Nothing or "", not for "0". So the newest-entry fallback is off for
            ' the "0" the page sets for a new entry.
            Dim bNewest As Boolean = String.IsNullOrEmpty(oDto.IcnSlno)
            ' COALESCE takes the first subquery that finds an entry: the IcnSlno named in @p5,
            ' then the OpnKey in @p6, then the newest entry of the context, but only when @p7 is
            ' true. The double NULLIF turns '' and '0' into null before the ::int cast, so those
            ' values match nothing. For example, IcnSlno "0" with OpnKey "0" returns an empty
            ' table, while IcnSlno "" with OpnKey "0" returns the newest entry's values.
            Return Db.Table("SELECT d.edn_slno, d.icc_data, " & EntryColumns & " FROM emr_entries e JOIN emr_entry_data d ON d.icn_slno = e.icn_slno" &
                            " LEFT JOIN doctors doc ON doc.do_code = e.do_code WHERE e.icn_slno = COALESCE(" &
                            " (SELECT icn_slno FROM emr_entries WHERE icn_slno = NULLIF(NULLIF(@p5, ''), '0')::int)," &
                            " (SELECT icn_slno FROM emr_entries WHERE opn_key = NULLIF(NULLIF(@p6, ''), '0')::int)," &
                            " (SELECT e.icn_slno FROM emr_entries e WHERE @p7 AND" & EntryContext & " ORDER BY e.icd_entdate DESC, e.icn_slno DESC LIMIT 1))" &
                            " ORDER BY d.control_indx", ContextValues(oDto, oDto.IcnSlno, oDto.OpnKey, bNewest))
        End Function

        Public Function GetLogDataForRequestedPage(ByVal oDto As EMRIPDynamicPageGenerationDto) As DataTable
            ' The columns match GetSavedPageData's, so the page can show a logged version in the
            ' same controls. The time and doctor come from the log row, while opn_key, icn_slno
            ' and edn_type come from the current entry. An empty LogSlno becomes null and returns
            ' no rows.
            Return Db.Table("SELECT d.edn_slno, d.icc_data, e.opn_key, e.icn_slno, doc.do_name AS doc_name, to_char(l.icd_entdate, 'DD/MM/YYYY HH12:MI:SS AM') AS icd_entdate, l.do_code, e.edn_type" &
                            " FROM emr_entry_log l JOIN emr_entry_log_data d ON d.log_slno = l.log_slno JOIN emr_entries e ON e.icn_slno = l.icn_slno" &
                            " LEFT JOIN doctors doc ON doc.do_code = l.do_code WHERE l.log_slno = NULLIF(@p0, '')::int ORDER BY d.control_indx", oDto.LogSlno)
        End Function

        Private Function GetListOfSaved(ByVal oDto As EMRIPDynamicPageGenerationDto) As DataTable
            ' Every entry of the context, newest first, with icn_slno breaking ties of equal time.
            ' The LEFT JOINs keep entries whose user or doctor row is missing.
            Return Db.Table("SELECT e.opn_key AS opnkey, e.icn_slno AS icnslno, to_char(e.icd_entdate, 'DD/MM/YYYY HH12:MI:SS AM') AS icdentdate, u.usc_name, e.vsc_slno, e.ip_no," &
                            " e.do_code, doc.do_name AS doc_name, e.edn_type FROM emr_entries e LEFT JOIN users u ON u.usc_code = e.usc_code" &
                            " LEFT JOIN doctors doc ON doc.do_code = e.do_code WHERE" & EntryContext & " ORDER BY e.icd_entdate DESC, e.icn_slno DESC", ContextValues(oDto))
        End Function

        ''' <summary>The saved consultations, newest first.</summary>
        Public Function GetListOfSavedMaster(ByVal oDto As EMRIPDynamicPageGenerationDto) As DataTable
            Return GetListOfSaved(oDto)
        End Function

        ''' <summary>The saved forms of the dto's action, newest first.</summary>
        Public Function GetListOfSavedForms(ByVal oDto As EMRIPDynamicPageGenerationDto) As DataTable
            ' Returns the same list as GetListOfSavedMaster.
            Return GetListOfSaved(oDto)
        End Function

        ''' <summary>The earlier versions of the entry dto.IcnSlno, newest first.</summary>
        Public Function GetLogListForSavedMaster(ByVal oDto As EMRIPDynamicPageGenerationDto) As DataTable
            ' One row per earlier version that SaveEntry logged, newest first. An empty IcnSlno
            ' becomes null and returns no rows.
            Return Db.Table("SELECT e.opn_key AS opnkey, l.log_slno AS logslno, l.icn_slno AS icnslno, l.log_date, u.usc_name FROM emr_entry_log l" &
                            " JOIN emr_entries e ON e.icn_slno = l.icn_slno LEFT JOIN users u ON u.usc_code = l.usc_code" &
                            " WHERE l.icn_slno = NULLIF(@p0, '')::int ORDER BY l.log_slno DESC", oDto.IcnSlno)
        End Function

        Public Function OPGetLastEntryForPt(ByVal sPtNo As String) As DataTable
            ' The patient's newest OP entry over every form and doctor, at most one row. The page
            ' compares lastvscslno with the visit it was asked for.
            Return Db.Table("SELECT vsc_slno AS lastvscslno, icn_slno AS lasticnslno FROM emr_entries WHERE pt_no = @p0 AND opip = 'OP'" &
                            " ORDER BY icd_entdate DESC, icn_slno DESC LIMIT 1", sPtNo)
        End Function

        Public Function SaveRequest(ByVal oDto As EMRIPDynamicPageGenerationDto) As EMRIPDynamicPageGenerationDto
            Return SaveEntry(oDto)
        End Function

        Public Function SaveDynForm(ByVal oDto As EMRIPDynamicPageGenerationDto) As EMRIPDynamicPageGenerationDto
            Return SaveEntry(oDto)
        End Function

        ''' <summary>Stores the entry in one transaction: a dto naming a saved entry updates it after its
        ''' earlier version is copied to the log; otherwise a new entry is added.</summary>
        Private Function SaveEntry(ByVal oDto As EMRIPDynamicPageGenerationDto) As EMRIPDynamicPageGenerationDto
            ' All writes share one transaction. Any exception is logged and gives Nothing. Leaving
            ' the Using block without Commit disposes the transaction, which rolls back what it
            ' wrote.
            Try
                Using con As NpgsqlConnection = Db.Open(), tx As NpgsqlTransaction = con.BeginTransaction()
                    ' The positions are @p0..@p13 of both statements below. The UPDATE reads only
                    ' @p0..@p6 and @p13, so an update never moves an entry to another patient,
                    ' form, action, kind, visit or admission.
                    Dim header() As Object = {oDto.DoctorCode, oDto.UserCode, oDto.MultiHospitalCode, oDto.CdEntDate, oDto.CVSlNo, oDto.TransSlNo, oDto.sPdCode,
                                              oDto.EdnType, oDto.FormAction, oDto.OPIP, oDto.PtNo, oDto.VisitSlNo, oDto.IpNo, oDto.IcnSlno}
                    Dim sSql As String
                    ' Val reads the leading number and gives 0 for "", "0" or Nothing, so these
                    ' insert a new entry. "12" updates entry 12.
                    If Val(oDto.IcnSlno) > 0 Then
                        ' Copies the entry's current header, with saved_on as log_date, into
                        ' emr_entry_log. It then copies its values under the new log_slno into
                        ' emr_entry_log_data. This must come before the DELETE below, or the
                        ' logged version would have no values. An unknown icn_slno copies nothing.
                        Db.Command(con, tx, "WITH l AS (INSERT INTO emr_entry_log (icn_slno, do_code, usc_code, icd_entdate, log_date)" &
                                   " SELECT icn_slno, do_code, usc_code, icd_entdate, saved_on FROM emr_entries WHERE icn_slno = @p0::int RETURNING log_slno, icn_slno)" &
                                   " INSERT INTO emr_entry_log_data (log_slno, edn_slno, icc_data, control_indx) SELECT l.log_slno, d.edn_slno, d.icc_data, d.control_indx" &
                                   " FROM l JOIN emr_entry_data d ON d.icn_slno = l.icn_slno", oDto.IcnSlno).ExecuteNonQuery()
                        ' The old values go first, so ListOfEntry replaces them as a whole instead
                        ' of being merged with them.
                        Db.Command(con, tx, "DELETE FROM emr_entry_data WHERE icn_slno = @p0::int", oDto.IcnSlno).ExecuteNonQuery()
                        ' saved_on becomes now(), and the log row made above keeps the earlier
                        ' saved_on.
                        sSql = "UPDATE emr_entries SET do_code = @p0, usc_code = @p1, ho_code = @p2, icd_entdate = @p3, cv_slno = @p4, trans_slno = @p5, pd_code = @p6," &
                               " saved_on = now() WHERE icn_slno = @p13::int RETURNING icn_slno, opn_key"
                    Else
                        ' opn_key isn't given here; RETURNING reads it back with the new icn_slno.
                        sSql = "INSERT INTO emr_entries (do_code, usc_code, ho_code, icd_entdate, cv_slno, trans_slno, pd_code, edn_type, form_action, opip, pt_no, vsc_slno, ip_no)" &
                               " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12) RETURNING icn_slno, opn_key"
                    End If
                    Using rd As NpgsqlDataReader = Db.Command(con, tx, sSql, header).ExecuteReader()
                        ' No row comes back when the entry to update doesn't exist. Returning here
                        ' skips Commit, so the log copy and the DELETE are undone.
                        If Not rd.Read() Then Return Nothing
                        ' Written back before the value inserts, which need the key, and for the
                        ' caller.
                        oDto.IcnSlno = rd("icn_slno").ToString()
                        oDto.OpnKey = rd("opn_key").ToString()
                    End Using
                    For Each oEntry As EMRIPDynamicPageGenerationEntry In oDto.ListOfEntry
                        ' An empty EdnSlno is stored as null. A ControlIndxNo that isn't integer
                        ' text fails the cast, which rolls back the whole save and returns
                        ' Nothing.
                        Db.Command(con, tx, "INSERT INTO emr_entry_data (icn_slno, edn_slno, icc_data, control_indx) VALUES (@p0::int, NULLIF(@p1, '')::int, @p2, @p3::int)",
                                   oDto.IcnSlno, oEntry.EdnSlno, oEntry.IccData, oEntry.ControlIndxNo).ExecuteNonQuery()
                    Next
                    tx.Commit()
                End Using
                ' DFC_SLNO always mirrors the saved entry's number.
                oDto.DFC_SLNO = oDto.IcnSlno
                Return oDto
            Catch ex As Exception
                ' The caller sees only Nothing, so the exception text is found only in the log
                ' file, under the dto's user and module "EMR".
                Call New GenFunction().AddToLogFile("Method : SaveEntry , Exception: " & ex.Message, ex, oDto.UserCode, "EMR")
                Return Nothing
            End Try
        End Function

        ''' <summary>The OBJECT field's text with each [*COLUMN*] replaced by that column of the patient row.</summary>
        Public Function getCovertedData(ByVal sControlData As String, ByVal dtPatient As DataTable, ByVal sPtNo As String, ByVal sVisitNo As String, ByVal sDoCode As String) As String
            ' The pattern matches [*name*] with a name of word characters, and each match is
            ' replaced by that column of the first patient row. Appending "" turns Nothing or
            ' DBNull into "".
            Return Regex.Replace(sControlData & "", "\[\*(\w+)\*\]",
                                 Function(m As Match)
                                     ' A missing patient row or an unknown column leaves the
                                     ' placeholder text in place.
                                     If dtPatient Is Nothing OrElse dtPatient.Rows.Count = 0 OrElse Not dtPatient.Columns.Contains(m.Groups(1).Value) Then Return m.Value
                                     ' Only the inserted value is HTML-encoded; the text around it
                                     ' is returned as stored. For example, "Name: [*pt_name*]"
                                     ' with pt_name "A & B" becomes "Name: A &amp; B".
                                     Return HttpUtility.HtmlEncode(dtPatient.Rows(0)(m.Groups(1).Value).ToString())
                                 End Function)
        End Function

        Public Function getCovertedDataIP(ByVal sControlData As String, ByVal dtPatient As DataTable, ByVal sModule As String, ByVal sAdmitDate As String, ByVal sIpNo As String,
                                          ByVal sDoCode As String, ByVal sPtNo As String, ByVal sVisitNo As String, ByVal sFromDate As String, ByVal sToDate As String) As String
            ' Returns the same text getCovertedData gives for these values.
            Return getCovertedData(sControlData, dtPatient, sPtNo, sVisitNo, sDoCode)
        End Function

        ''' <summary>The HTML of one saved entry: each section's heading and each field's description with
        ''' its saved value, in tree order, for dtControls or else the whole form of dto.EdnType. With
        ''' bIsPrIcnSlno no entry is chosen yet, and the patient's newest one counts.</summary>
        Public Function LoadHTMLForDynamicPagePrint(ByVal oDto As EMRIPDynamicPageGenerationDto, ByVal dtControls As DataTable, ByVal bIsPrIcnSlno As Boolean, ByVal sFilter As String) As String
            ' With dtControls Nothing, the whole tree of dto.EdnType is printed.
            Dim dtTree As DataTable = If(dtControls, GenerateTreeForType(oDto.EdnType, ""))
            ' The entry read depends on the dto alone. The newest entry is used only when
            ' dto.IcnSlno is empty and dto.OpnKey names none.
            Dim dtData As DataTable = GetSavedPageData(oDto, bIsPrIcnSlno, "")
            Dim sb As New StringBuilder
            For Each row As DataRow In dtTree.Rows
                Dim sType As String = row("EDC_CONTROLTYPE") & ""
                ' Finds the saved value of this node; the first match is printed.
                Dim rows() As DataRow = dtData.Select("EDN_SLNO=" & row("EDN_SLNO"))
                ' Rows without a control type, and NEWDIV and JUMPCHECKBOX rows, print as
                ' headings, except the form's PageStartFor_ node. Other fields print only when a
                ' value was saved, so empty fields leave no line.
                If sType = "" Or sType = "NEWDIV" Or sType = "JUMPCHECKBOX" Then
                    If Not (row("EDC_DESC") & "").StartsWith("PageStartFor_") Then sb.AppendLine("<div class='DivHeader'>" & HttpUtility.HtmlEncode(row("EDC_DESC") & "") & "</div>")
                ElseIf rows.Length > 0 Then
                    sb.AppendLine("<div class='PrintField'><span class='PrintDesc'>" & HttpUtility.HtmlEncode(row("EDC_DESC") & "") & "</span> : <span class='PrintValue'>" & HttpUtility.HtmlEncode(rows(0)("ICC_DATA") & "") & "</span></div>")
                End If
            Next
            Return sb.ToString()
        End Function

    End Class

End Namespace
