' Lets a user browse and pick saved entries of the form set as the current page's parent, and
' checks the dynamic form's entries before saving. FillPriorPageDataListRepeater finds the parent
' form name and loads its saved list into rptPriorData. It marks the first row with "S" in RowSel
' and copies that row's keys into the hdnPrior hidden fields. rptPriorData_ItemCommand rebuilds
' the list from the repeater's own hidden inputs, moves the "S" mark to the clicked row, updates
' the same hidden fields and rebuilds the dynamic content. ValidatePage reads the controls placed
' in PlsHldrDynamicContent, so the dynamic page must already have been created when it runs.
Imports System.Data
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.Script.Serialization
Imports System.IO

Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds the rows from the hidden inputs inside each repeater item, with no new data query.
    ''' The row whose opnKey and IcnSlno both match the clicked control's data-opnkey and
    ''' data-icdslno attributes gets RowSel "S", and every other row gets an empty string.
    ''' </summary>
    Protected Sub rptPriorData_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles rptPriorData.ItemCommand
        Try
            ' These column names match the ones read from the saved list in
            ' FillPriorPageDataListRepeater, so both binds give the repeater the same columns.
            Dim rptselectedData As New DataTable
            rptselectedData.Columns.Add("opnKey")
            rptselectedData.Columns.Add("IcnSlno")
            rptselectedData.Columns.Add("IcdEntDate")
            rptselectedData.Columns.Add("USC_NAME")
            rptselectedData.Columns.Add("RowSel")

            With rptPriorData
                Dim i As Integer
                Dim nrow As DataRow
                For i = 0 To .Items.Count - 1
                    nrow = rptselectedData.NewRow
                    nrow("opnKey") = CType(.Items(i).FindControl("hdnPrevopnKey"), HtmlInputHidden).Value
                    nrow("IcnSlno") = CType(.Items(i).FindControl("hdnPrevIcnSlno"), HtmlInputHidden).Value
                    nrow("IcdEntDate") = CType(.Items(i).FindControl("hdnPrevIcdEntDate"), HtmlInputHidden).Value
                    nrow("USC_NAME") = CType(.Items(i).FindControl("hdnPrevIcdEntUserName"), HtmlInputHidden).Value
                    ' Both keys must match. For example, with two rows that share opnKey 10 and
                    ' have IcnSlno 1 and 2, clicking the second marks only the second. A plain And
                    ' evaluates both comparisons every time.
                    If e.CommandSource.Attributes("data-opnkey").ToString = CType(.Items(i).FindControl("hdnPrevopnKey"), HtmlInputHidden).Value And e.CommandSource.Attributes("data-icdslno").ToString = CType(.Items(i).FindControl("hdnPrevIcnSlno"), HtmlInputHidden).Value Then
                        nrow("RowSel") = "S"
                    Else
                        nrow("RowSel") = ""
                    End If
                    rptselectedData.Rows.Add(nrow)
                Next
            End With
            ' Rebinding replaces the repeater items, which is why every value was first copied out
            ' into the table.
            rptPriorData.DataSource = rptselectedData
            rptPriorData.DataBind()
            hdnPriorOpnKey.Value = e.CommandSource.Attributes("data-opnkey").ToString
            hdnPriorIcnSlno.Value = e.CommandSource.Attributes("data-icdslno").ToString
            hdnPriorPageEntUser.Value = e.CommandSource.Attributes("data-entUser").ToString
            hdnPriorPageEntDate.Value = e.CommandSource.Attributes("data-entDate").ToString
            ' The placeholder is emptied before CreatePageFor is called, so the controls it adds
            ' are not placed beside the old ones.
            PlsHldrDynamicContent.Controls.Clear()
            CreatePageFor(Request("PageType"), False)
            _genFun.RunScript(Me, "ShowPriorFormDataSelected()", True)
        Catch ex As Exception
            ' Any failure, such as a missing hidden input or attribute, is only logged with the
            ' method name and the request URL. When that happens, the ShowPriorFormDataSelected
            ' script is not registered.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''Prior Visit or Consultation On clicking add-On Arrow.
    Public Sub FillPriorPageDataListRepeater()
        ' Reads the parent form name from EDN_PARENTFORM in the first row returned for the current
        ' PageType. It then loads that parent's saved entries using the patient, visit, doctor and
        ' OPIP values. When the parent name, its definition rows or its action is empty, the prior
        ' data menu, detail panel and print preview button are hidden on the client.
        Dim objBLL As New EMRIPDynamicPageGenerationBLL
        Dim dtPageDetl As New DataTable
        Dim dtConsultDataList As New DataTable
        Dim dtPriorConsult As New DataTable
        Dim emrDto As New EMRIPDynamicPageGenerationDto
        Dim PriorPageName As String
        'Getting Entry Type Attributes
        emrDto.IpNo = Request("IpNo")
        emrDto.PtNo = Request("PT_NO")
        emrDto.VisitSlNo = Request("VisitNo")
        emrDto.OPIP = ViewState("OPIP")
        emrDto.DoctorCode = Request("DoCode")
        dtPageDetl = objBLL.GenerateTreeForType(Request("PageType"), "")
        If dtPageDetl.Rows.Count > 0 Then
            PriorPageName = IIf(IsDBNull(dtPageDetl.Rows(0)("EDN_PARENTFORM")), "", dtPageDetl.Rows(0)("EDN_PARENTFORM").ToString)
        Else
            ' If the PageType has no definition rows, the method returns without running any
            ' client script, so the prior data elements keep whatever visibility they already had.
            Exit Sub
        End If
        If PriorPageName <> "" Then
            dtConsultDataList = objBLL.GenerateTreeForType(PriorPageName, "")
            emrDto.EdnType = PriorPageName
            hdnPriorPageType.Value = PriorPageName
            If dtConsultDataList.Rows.Count > 0 Then
                Dim actionname As String = ""
                ' The start row is found by its description. For a parent named "ABC", the filter
                ' looks for EDC_DESC 'PageStartFor_ABC'. If no row matches, FirstOrDefault gives
                ' Nothing and actionname stays empty.
                Dim dr As DataRow = dtConsultDataList.Select("EDC_DESC='PageStartFor_" & PriorPageName & "'").FirstOrDefault

                If Not IsNothing(dr) Then
                    ' A null EDC_CONTROLDATA defaults to "Consultation", so a start row without
                    ' control data still loads through GetListOfSavedMaster.
                    actionname = IIf(IsDBNull(dr("EDC_CONTROLDATA")), "Consultation", dr("EDC_CONTROLDATA"))
                    hdnPriorPageName.Value = IIf(IsDBNull(dr("EDC_REPKEY")), "", dr("EDC_REPKEY"))
                End If
                'action values should be retrieved from database Control data column in Table EMR_DYNAMIC_CONTROLS for master Form Name

                If actionname.Trim.Length > 0 Then
                    emrDto.FormAction = actionname
                    hdnPriorPageAction.Value = actionname
                    ' Only the exact text "Consultation" selects the master list. Any other
                    ' non-blank action loads saved forms, with that action set as FormAction.
                    If actionname = "Consultation" Then
                        dtPriorConsult = objBLL.GetListOfSavedMaster(emrDto)
                    Else
                        dtPriorConsult = objBLL.GetListOfSavedForms(emrDto)
                    End If

                    ' RowSel is added after the query so the repeater can show the selection. The
                    ' returned table must not already have a column of that name, because
                    ' DataTable.Columns.Add throws on a duplicate.
                    dtPriorConsult.Columns.Add("RowSel")
                    If dtPriorConsult.Rows.Count > 0 Then
                        ' The first row is preselected. Its keys, user name and entry date fill
                        ' the hidden fields that rptPriorData_ItemCommand overwrites when a row is
                        ' clicked, and null values become empty strings.
                        hdnPriorOpnKey.Value = IIf(IsDBNull(dtPriorConsult.Rows(0)("opnKey")), "", dtPriorConsult.Rows(0)("opnKey"))
                        hdnPriorIcnSlno.Value = IIf(IsDBNull(dtPriorConsult.Rows(0)("IcnSlno")), "", dtPriorConsult.Rows(0)("IcnSlno"))
                        hdnPriorPageEntUser.Value = IIf(IsDBNull(dtPriorConsult.Rows(0)("USC_NAME")), "", dtPriorConsult.Rows(0)("USC_NAME"))
                        hdnPriorPageEntDate.Value = IIf(IsDBNull(dtPriorConsult.Rows(0)("IcdEntDate")), "", dtPriorConsult.Rows(0)("IcdEntDate"))
                        dtPriorConsult.Rows(0)("RowSel") = "S"
                    Else
                        ' With no saved entries, the repeater is still bound to the empty table
                        ' below, which clears any earlier rows.
                        _genFun.RunScript(Me, "ShowError('Warning','Prior Page Not Saved ');", True)
                        _genFun.RunScript(Me, "DisableButtonsForPrior();", True)
                    End If
                    rptPriorData.DataSource = dtPriorConsult
                    rptPriorData.DataBind()
                    _genFun.RunScript(Me, "ShowPriorFormDataSelected();", True)
                Else
                    _genFun.RunScript(Me, "$('#divPriorDataMenu,#divpriorPageDetl,#btnPriorPrintPreview').hide();", True)
                End If
            Else
                _genFun.RunScript(Me, "$('#divPriorDataMenu,#divpriorPageDetl,#btnPriorPrintPreview').hide();", True)
            End If
        Else
            _genFun.RunScript(Me, "$('#divPriorDataMenu,#divpriorPageDetl,#btnPriorPrintPreview').hide();", True)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when any check fails, but shows only the last message set. If both the date
    ''' and the doctor checks fail, the doctor message is shown, and a failing dynamic field
    ''' replaces either of them.
    ''' </summary>
    Public Function ValidatePage() As Boolean
        Dim msg As String = ""
        Dim retval As Boolean = True
        Dim dtpData As New DataTable
        Dim emrBo As New EMRIPDynamicPageGenerationBLL
        Dim emrDto As New EMRIPDynamicPageGenerationDto
        Dim emrEntries As EMRIPDynamicPageGenerationEntry
        Dim objControl As Object


        If String.IsNullOrEmpty(txt_DateTime.Value) Then
            msg = "Date Field is Empty"
            txt_DateTime.Focus()
            retval = False
        End If

        ' The doctor check applies only when OPIP in ViewState is "OP" or "IP".
        If (ViewState("OPIP") = "OP" Or ViewState("OPIP") = "IP") AndAlso String.IsNullOrEmpty(hdnDocCode.Value) Then
            msg = "No Doctors Selected"
            txt_doctorName.Focus()
            retval = False
        End If

        Dim drToValidate As DataRow
        dtpData = emrBo.GenerateTreeForType(Request("PageType"), "")
        If Not IsNothing(dtpData) Then
            ' Each definition row is matched to a control whose ID is its EDN_SLNO. The loop stops
            ' at the first mandatory field that fails.
            For Each drToValidate In dtpData.Rows
                If Not IsDBNull(drToValidate.Item("EDC_CONTROLTYPE")) Then
                    emrEntries = New EMRIPDynamicPageGenerationEntry
                    ' Only these four control types are checked, and any other type is skipped.
                    ' TEXTAREA is read through its value member, while the textbox types are read
                    ' through Text, both by late binding on an Object.
                    Select Case drToValidate.Item("EDC_CONTROLTYPE")

                        Case "TEXTAREA"
                            objControl = PlsHldrDynamicContent.FindControl(drToValidate.Item("EDN_SLNO").ToString)
                            If drToValidate.Item("EDC_MANDATORY") = "Y" Then
                                If objControl.value = "" Then
                                    msg = drToValidate.Item("EDC_DESC").ToString.Trim & " Cannot be blank"
                                    retval = False
                                    Exit For
                                Else
                                    ' In template mode, a mandatory textarea that still contains
                                    ' the text "XXXX" counts as unfilled. For example, "BP XXXX
                                    ' mmHg" fails with "Please Fill" followed by the field's
                                    ' description.
                                    If Request("Template") = "Y" Then
                                        If objControl.value.ToString.IndexOf("XXXX") >= 0 Then
                                            msg = "Please Fill " & drToValidate.Item("EDC_DESC").ToString.Trim & ""
                                            retval = False
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                            emrEntries.IccData = objControl.value
                            emrEntries.EdnSlno = drToValidate.Item("EDN_SLNO").ToString.Trim
                        Case "DATETEXTBOX"
                            objControl = PlsHldrDynamicContent.FindControl(drToValidate.Item("EDN_SLNO").ToString)
                            If (drToValidate.Item("EDC_MANDATORY") = "Y") AndAlso (objControl.Text = "") Then
                                msg = drToValidate.Item("EDC_DESC").ToString.Trim & " Cannot be blank"
                                retval = False
                                Exit For
                            End If
                            emrEntries.IccData = objControl.Text
                            emrEntries.EdnSlno = drToValidate.Item("EDN_SLNO").ToString.Trim
                        Case "NUMBERTEXTBOX"
                            objControl = PlsHldrDynamicContent.FindControl(drToValidate.Item("EDN_SLNO").ToString)
                            If (drToValidate.Item("EDC_MANDATORY") = "Y") AndAlso (objControl.Text = "") Then
                                msg = drToValidate.Item("EDC_DESC").ToString.Trim & " Cannot be blank"
                                retval = False
                                Exit For
                            End If
                            emrEntries.IccData = objControl.Text
                            emrEntries.EdnSlno = drToValidate.Item("EDN_SLNO").ToString.Trim
                        Case "TEXTBOX"
                            objControl = PlsHldrDynamicContent.FindControl(drToValidate.Item("EDN_SLNO").ToString)
                            If (drToValidate.Item("EDC_MANDATORY") = "Y") AndAlso (objControl.Text = "") Then
                                msg = drToValidate.Item("EDC_DESC").ToString.Trim & " Cannot be blank"
                                retval = False
                                Exit For
                            End If
                            emrEntries.IccData = objControl.Text
                            emrEntries.EdnSlno = drToValidate.Item("EDN_SLNO").ToString.Trim
                    End Select
                End If
            Next
        End If
        If Not retval Then
            ' The message is placed inside single quotes in the script, so it appears as the text
            ' of the Warning popup.
            _genFun.RunScript(Me, "ShowError('Warning','" & msg & "')", False)
        End If
        Return retval
    End Function


End Class
