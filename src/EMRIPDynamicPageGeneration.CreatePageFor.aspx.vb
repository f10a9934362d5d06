Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Builds the form of page type _PgType into PlsHldrDynamicContent. First it chooses which
    ''' saved entry fills it, from hidden fields, query values and doctor settings, and sets the
    ''' header fields. Then it walks the tree rows in order, making one control per row and nesting
    ''' them through DivStack by Level. Style and script text collected on the way go into stlCustom
    ''' and run after the page loads. The tree comes from _PgType, while saved data is looked up by
    ''' the PageType query value. False is returned only when dtTree is Nothing.
    ''' </summary>
    Private Function CreatePageFor(_PgType As String, Optional LoadFirstTime As Boolean = False) As Boolean
        Dim DoctorSettings As DoctorSettingsDto
        Dim dtPt As DataTable
        Dim dtTree As New DataTable
        Dim dtData As New DataTable
        Dim dsTempTable As DataTable
        Dim dsDocData As DataTable
        Dim EmrIPDynPgGenBll As EMRIPDynamicPageGenerationBLL
        Dim objDyntPgTO As New EMRIPDynamicPageGenerationDto
        Dim LableDiv As HtmlControls.HtmlGenericControl
        Dim HospitalSetDTO As HospitalSettingsDto
        ' Declared As Object so each Case can hold a different control type, whose members are
        ' then late-bound.
        Dim liControl, liAltControl As Object
        ' Stays True unless an entry of another OP visit is loaded to prefill the form. In that
        ' case the hidden keys are cleared further down.
        Dim isLoadLastVisitData As Boolean
        Dim dvRowDrawControl As HtmlControls.HtmlGenericControl
        Dim PtBll As PatientBLL
        ' Level of the last row placed; each row's Level is compared with it to decide whether to
        ' nest deeper, stay, or close sections.
        Dim CurrentLevel As Integer = 1
        Dim SettingsBll As SettingsBLL
        Dim strScript, strCustomStyle As String
        ' Holds the divs enclosing LableDiv, one per open level, outermost at the bottom. Folding
        ' pops two, adds the upper into the lower and pushes the lower back.
        Dim DivStack As Stack = New Stack()

        EmrIPDynPgGenBll = New EMRIPDynamicPageGenerationBLL
        LableDiv = New HtmlControls.HtmlGenericControl("div")
        isLoadLastVisitData = True
        strCustomStyle = ""
        strScript = ""
        PtBll = New PatientBLL
        dtPt = New DataTable
        SettingsBll = New SettingsBLL

        dtTree = EmrIPDynPgGenBll.GenerateTreeForType(_PgType, "")

        If dtTree.Rows.Count > 0 Then
            ' Takes the first row's EDC_REPKEY, the root in tree order, with spaces removed, or ""
            ' when it is null. For example, "EMR 01" becomes "EMR01". With an empty tree,
            ' ViewState keeps its earlier value.
            ViewState("Cmenu_UniqueId") = IIf(IsDBNull(dtTree.Rows(0)("EDC_REPKEY")), "", dtTree.Rows(0)("EDC_REPKEY")).ToString.Replace(" ", "")

        End If
        HospitalSetDTO = SettingsBll.GetHospitalSettings()
        ' The entry's form type comes from the PageType query value, not from _PgType.
        objDyntPgTO.EdnType = Request("PageType")
        objDyntPgTO.DoctorCode = Request("DoCode")
        objDyntPgTO.PtNo = Request("PT_NO")

        objDyntPgTO.FormAction = ViewState("PageAction")
        ' A ViewState OPIP that is Nothing compares as "" here, so it falls through to "OR".
        If ViewState("OPIP") = "IP" Then
            objDyntPgTO.IpNo = Request("IpNo")
            objDyntPgTO.OPIP = "IP"
        ElseIf ViewState("OPIP") = "OP" Then
            DoctorSettings = SettingsBll.GetDoctorSettings(Request("DoCode"))
            Dim VisitDate As DateTime
            _genFun.ConvertToDate(Request("VisitDate"), VisitDate, "dd/MM/yyyy")
            ' With LoadPrevDynData, a visit without its own entry is prefilled from the patient's
            ' last OP entry.
            If DoctorSettings.LoadPrevDynData = True Then
                objDyntPgTO.VisitSlNo = Request("visitno")
                ' IcnSlno is still unset here, so this asks for the newest entry of this patient,
                ' form, action and visit.
                dsTempTable = EmrIPDynPgGenBll.GetSavedPageData(objDyntPgTO, False, "")
                If dsTempTable.Rows.Count > 0 Then
                    objDyntPgTO.VisitSlNo = Request("visitno")
                Else
                    ' Query keys are read case-insensitively, so "Pt_No" is the same value as
                    ' "PT_NO".
                    dsDocData = EmrIPDynPgGenBll.OPGetLastEntryForPt(Request("Pt_No"))
                    If Not IsNothing(dsDocData) AndAlso dsDocData.Rows.Count > 0 Then
                        If Not IsDBNull(dsDocData.Rows(0)("LastVscSlno")) Then
                            objDyntPgTO.VisitSlNo = dsDocData.Rows(0)("LastVscSlno")
                            ' The last entry belongs to another visit, so its values prefill the
                            ' form. For example, with visit "80" asked for and the last entry 900
                            ' on visit "75", VisitSlNo becomes "75", IcnSlno "900", and
                            ' isLoadLastVisitData False. When the visits match, only VisitSlNo is
                            ' set.
                            If (Request("VisitNo") <> dsDocData.Rows(0)("LastVscSlno")) Then
                                isLoadLastVisitData = False
                                objDyntPgTO.IcnSlno = dsDocData.Rows(0)("LastIcnSlNo")

                            End If
                        Else
                            objDyntPgTO.VisitSlNo = Request("visitno")
                        End If
                    Else
                        objDyntPgTO.VisitSlNo = Request("visitno")
                    End If
                End If
            Else
                objDyntPgTO.VisitSlNo = Request("visitno")
            End If
            objDyntPgTO.OPIP = "OP"
        Else
            ' "OR" leaves both VisitSlNo and IpNo unset, and ContextValues then passes "" for
            ' both, so neither narrows the entries.
            objDyntPgTO.OPIP = "OR"
        End If

        ' Len of a missing query value is 0, so sPdCode then stays Nothing.
        If Len(Request("PdCode")) > 0 Then
            objDyntPgTO.sPdCode = Request("PdCode")
        End If
        If String.IsNullOrEmpty(hdnOpnKey.Value) Then
            ' The 0 is stored as "0", which GetSavedPageData treats as no key.
            objDyntPgTO.OpnKey = 0
        Else
            objDyntPgTO.OpnKey = hdnOpnKey.Value
        End If
        If String.IsNullOrEmpty(hdnIcnSlno.Value) Then
            If String.IsNullOrEmpty(objDyntPgTO.IcnSlno) Then
                ' "0" also turns off the newest-entry fallback. So with empty hidden fields and no
                ' earlier-visit key, GetSavedPageData finds nothing and the form shows its
                ' defaults.
                objDyntPgTO.IcnSlno = 0
                objDyntPgTO.DFC_SLNO = 0
            End If
        Else
            ' A key already in the hidden field outranks the earlier-visit key set above.
            objDyntPgTO.IcnSlno = hdnIcnSlno.Value
            objDyntPgTO.DFC_SLNO = hdnIcnSlno.Value
        End If
        If IsNothing(Request("SingleUse")) = False Then
            If Request("SingleUse") = "True" Then
                ' With SingleUse "True", the found entry's keys are kept in the hidden fields so
                ' later loads name it. Keys of an entry from another visit are not kept.
                dtData = EmrIPDynPgGenBll.GetSavedPageData(objDyntPgTO, True, "")
                If IsNothing(dtData) = False And dtData.Rows.Count > 0 Then
                    If IsDBNull(dtData.Rows(0)("OPN_KEY")) Then
                        'Do nothing
                    Else
                        If isLoadLastVisitData = True Then
                            hdnOpnKey.Value = dtData.Rows(0)("OPN_KEY")
                            hdnIcnSlno.Value = dtData.Rows(0)("ICN_SLNO")
                        End If
                    End If
                End If
            Else
                ' The normal load of the values that fill the controls.
                dtData = EmrIPDynPgGenBll.GetSavedPageData(objDyntPgTO, LoadFirstTime, "")
            End If
        Else
            dtData = EmrIPDynPgGenBll.GetSavedPageData(objDyntPgTO, LoadFirstTime, "")
        End If
        If objDyntPgTO.OPIP = "IP" Then
            ' The patient row fills OBJECT placeholders. "OR" leaves dtPt an empty table, so
            ' placeholders stay as written.
            dtPt = PtBll.GetPatientById(objDyntPgTO.PtNo, "IP", objDyntPgTO.IpNo, objDyntPgTO.VisitSlNo, objDyntPgTO.DoctorCode)
        ElseIf objDyntPgTO.OPIP = "OP" Then
            ' Passing "" as the kind keeps the admission columns empty.
            dtPt = PtBll.GetPatientById(objDyntPgTO.PtNo, "", "", objDyntPgTO.VisitSlNo, objDyntPgTO.DoctorCode)
        End If
        ' The doctor, time and hidden keys are set only when a saved entry was found.
        If dtData.Rows.Count > 0 Then
            If Not IsNothing(dtData) Then
                If IsDBNull(dtData.Rows(0)("DOC_NAME")) Then
                    txt_doctorName.Value = ""
                    ' With no doctor on the entry, the doctor boxes are hidden once the document
                    ' is ready.
                    _genFun.RunScript(Me, "$('#txt_doctorName,#lblDoctorName').hide()", True)
                Else
                    txt_doctorName.Value = "Dr " & dtData.Rows(0)("DOC_NAME").ToString()
                    txt_doctorName.Disabled = True
                End If
                If ViewState("OPIP") = "OP" Then
                    ' An OP entry shows the visit date from the query with the current time as
                    ' hh:mm:ss AM/PM.
                    txt_DateTime.Value = Request("VisitDate") & " " & Date.Now.ToString("hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
                Else
                    txt_DateTime.Value = dtData.Rows(0)("ICD_ENTDATE").ToString()
                End If
                txt_DateTime.Disabled = True
                If isLoadLastVisitData Then
                    ' Keeping the loaded entry's doctor, keys and form type lets later requests
                    ' name the same entry.
                    hdnDocCode.Value = dtData.Rows(0)("DO_CODE").ToString()
                    hdnOpnKey.Value = dtData.Rows(0)("OPN_KEY").ToString()
                    hdnIcnSlno.Value = dtData.Rows(0)("ICN_SLNO").ToString()
                    hdnPageType.Value = dtData.Rows(0)("EDN_TYPE").ToString()
                Else
                    ' An entry taken from another visit only prefills. Its keys are cleared so the
                    ' hidden fields name no entry, and the page type falls back to the query
                    ' value.
                    hdnOpnKey.Value = ""
                    hdnIcnSlno.Value = ""
                    hdnPageType.Value = Request("PageType")
                End If
            Else
                hdnOpnKey.Value = ""
                hdnIcnSlno.Value = ""
                hdnPageType.Value = Request("PageType")
            End If
        End If
        ' When a logged version was asked for, its values replace dtData so the controls show that
        ' version. The flag is then reset, and btSave is enabled only on the normal path.
        If hdnLogPageCall.Value Then
            objDyntPgTO.LogSlno = hdnLogSlno.Value
            dtData = EmrIPDynPgGenBll.GetLogDataForRequestedPage(objDyntPgTO)
            hdnLogPageCall.Value = False
        Else
            btSave.Disabled = False
        End If
        FillLogList(objDyntPgTO.OpnKey, objDyntPgTO.IcnSlno)

        Dim dvFinalSub, dvFinalMain As HtmlControls.HtmlGenericControl
        Dim ivCount As Int32
        Dim CS As String
        Dim StrColSplit As String()
        Dim DblTextAreaSplit() As String
        Dim coExList() As String
        Dim strDefaultEdt As String
        Dim StrStyleSplit() As String
        Dim strChkDataSplit() As String
        Dim strSpeControl As String
        Dim strDateFormat As String
        Dim strOptionSplit() As String
        Dim strChkTextBoxSavedVal As String
        Dim strChkTextBoxFirstval As String
        Dim strChkTextBoxLastval As String
        Dim strChkDataFirstval As String
        Dim strChkDataLastval As String
        Dim strParentEntrySLNO As String
        Dim ShowDivBorder As Boolean
        Dim strColAppend As String
        Dim dtRadionButtonList As DataTable
        Dim drRadioButtonLstRow As DataRow
        Dim dtCheckBoxList As DataTable
        Dim drCheckBoxLstRow As DataRow
        Dim ChkBoxListSelItemVal() As String
        Dim liCBl As System.Web.UI.WebControls.ListItem
        Dim TempChkListVal As String
        Dim strImageEditer As String
        Dim strImageDrawEditer As String
        Dim dtPriorformControls As DataTable
        Dim drControl As DataRow
        Dim strPrFormAdmitDate As String
        Dim strPrFormDoCode As String
        Dim dtPriorFormData As DataTable
        Dim PriorFormDto As EMRIPDynamicPageGenerationDto
        Dim IsPrIcnSLNo As Boolean
        Dim strPrFormIPNO As String
        Dim strPrFormOPIP As String
        Dim strPrFormOPNKEY As String
        Dim strPriorFormName As String
        Dim strPrFormEDNTYPE As String
        Dim strPriorEdnSlno As String
        Dim strPrFormPtNo As String
        Dim strPrFormVisitNO As String
        Dim dtPriorFormTemp As DataTable
        Dim strConverted As String
        Dim strAppend As String
        Dim div As HtmlControls.HtmlGenericControl
        Dim dvSub As HtmlControls.HtmlGenericControl
        Dim dvMain As HtmlControls.HtmlGenericControl
        Dim IntCount As Integer
        Dim strStyle As String

        If Not IsNothing(dtTree) Then

            ' Tree order puts each parent before its children, which the Level logic below relies
            ' on.
            For ivCount = 0 To dtTree.Rows.Count - 1
                ' Rows without a control type make no control; only PageStartFor_ rows add style
                ' and script in the Else branch.
                If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLTYPE")) Then
                    ' Fresh objects stop a control from the previous row being placed again.
                    ' Single-control types leave liAltControl as a bare Object.
                    liControl = New Object
                    liAltControl = New Object
                    ' Each "|"-separated rule of the style is later prefixed with this node's div
                    ' id. JUMPCHECKBOX splits the style again itself.
                    StrColSplit = (dtTree.Rows(ivCount)("EDC_CONTROLSTYLE") & "").Split("|")
                    ' Scripts of all rows are joined in tree order and run once, after the loop.
                    strScript = strScript & dtTree.Rows(ivCount)("EDC_CONTROLSCRIPT") & "" & vbCrLf

                    CS = ""
                    Select Case dtTree.Rows(ivCount)("EDC_CONTROLTYPE")

                        Case "TEXTAREA"

                            liControl = New HtmlControls.HtmlTextArea
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("maxlength", "4000")
                            liControl.Attributes.Add("class", "Dictionary EnableTemplate NoVal")
                            liControl.Attributes.Add("data-TemplType", "EDNSLNO_" & liControl.ID)
                            liControl.Attributes.Add("style", "width:97%;overflow:hidden;height:20px;")
                            liControl.Attributes.Add("onkeyup", "textAreaAdjust(this)")
                            liControl.Attributes.Add("runat", "server")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            liControl.value = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            If String.IsNullOrEmpty(liControl.value) Then
                                If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")) Then
                                    liControl.value = dtTree.Rows(ivCount)("EDC_CONTROLDATA")
                                End If
                            End If
                            ' EDC_MANDATORY is coalesced to 'N' in the tree query, so this compare
                            ' never meets DBNull.
                            If dtTree.Rows(ivCount)("EDC_MANDATORY") = "Y" Then
                                ' Attributes.Add replaces an existing class, so this drops NoVal,
                                ' and a template node below replaces it again, leaving
                                ' "ClsTemplate Dictionary EnableTemplate" even when mandatory.
                                liControl.Attributes.Add("class", "Mandatory Dictionary EnableTemplate")
                            End If
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_TEMPLATESLNO")) Then
                                liControl.Attributes.Add("class", "ClsTemplate Dictionary EnableTemplate")
                            End If

                        Case "DBLTEXTAREA"

                            liAltControl = New HtmlControls.HtmlTextArea
                            liControl = New HtmlControls.HtmlTextArea
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liAltControl.id = "TextAreaFor_" & dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("class", "Dictionary EnableTemplate")
                            liAltControl.Attributes.Add("class", "Dictionary EnableTemplate")

                            liControl.Attributes.Add("data-TemplType", "EDNSLNO_" & liControl.ID)
                            liAltControl.Attributes.Add("data-TemplType", "EDNSLNO_" & liControl.ID & "_1")
                            liControl.Attributes.Add("onkeyup", "textAreaAdjust(this)")
                            liAltControl.Attributes.Add("onkeyup", "textAreaAdjust(this)")
                            liControl.Attributes.Add("maxlength", "500")
                            liAltControl.Attributes.Add("maxlength", "500")
                            liControl.Attributes.Add("style", "width:95%")
                            liAltControl.Attributes.Add("style", "width:95%")
                            ' The appended ">" makes Split give at least two parts. For example,
                            ' "abc" gives {"abc", ""} and "a>b" gives {"a", "b", ""}, and a DBNull
                            ' default gives {"", ""}.
                            DblTextAreaSplit = (dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString() & ">").Split(">")
                            liControl.Value = DblTextAreaSplit(0)
                            liAltControl.Value = DblTextAreaSplit(1)

                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                            ' A saved value holds the two texts joined by ">": the part before it
                            ' fills the first box and the part after fills the second.
                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liControl.Value = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split(">")(0)
                            End If

                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liAltControl.Value = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split(">")(1)
                            End If

                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_TEMPLATESLNO")) Then
                                ' These replace the class, so template boxes lose Dictionary and
                                ' EnableTemplate.
                                liControl.Attributes.Add("class", "ClsTemplate")
                                liAltControl.Attributes.Add("class", "ClsTemplate")
                            End If

                        Case "JUMPCHECKBOX"

                            Dim ColumnChk As Boolean
                            liControl = New HtmlInputCheckBox
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("runat", "server")
                            coExList = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")
                            ColumnChk = False
                            ' The checked state comes only from the first "|" part of the control
                            ' data; a saved value isn't read for this type.
                            If coExList(0) = "<T>" Then
                                liControl.Checked = True
                            Else
                                liControl.Checked = False
                            End If
                            If coExList.Length > 1 Then
                                ' "<EX>" as the second part turns on the last argument of
                                ' CreateNewDiv.
                                If coExList(1) = "<EX>" Then
                                    ColumnChk = True
                                Else
                                    ColumnChk = False
                                End If
                            End If
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            ' The check box and its label go into the current div. That div is
                            ' pushed as the parent, and a new div starts for the section this node
                            ' opens.
                            LableDiv.Controls.Add(AddLabelForControl(dtTree.Rows(ivCount)("EDC_DESC"), liControl, dtTree.Rows(ivCount)("EDC_CONTROLTYPE"), liAltControl))
                            DivStack.Push(LableDiv)
                            LableDiv = New HtmlControls.HtmlGenericControl("div")
                            strDefaultEdt = ""
                            Dim ParentEntrySLNO As String
                            If ivCount + 1 >= dtTree.Rows.Count Then
                                ParentEntrySLNO = 0
                            Else
                                If IsDBNull(dtTree.Rows(ivCount + 1)("EDN_PARENTSLNO")) Then
                                    ParentEntrySLNO = 0
                                Else
                                    ParentEntrySLNO = dtTree.Rows(ivCount + 1)("EDN_PARENTSLNO").ToString()
                                End If
                            End If
                            ' When the next row is a child of this node, the div from CreateNewDiv
                            ' becomes LableDiv itself, so the children go into it. Otherwise it is
                            ' only added inside the new div.
                            If (dtTree.Rows(ivCount)("EDN_SLNO").ToString()) = ParentEntrySLNO Then
                                LableDiv = CreateNewDiv(dtTree.Rows(ivCount)("EDC_DESC"), dtTree.Rows(ivCount)("EDN_SLNO"), strDefaultEdt, True, ColumnChk)
                            Else
                                LableDiv.Controls.Add(CreateNewDiv(dtTree.Rows(ivCount)("EDC_DESC"), dtTree.Rows(ivCount)("EDN_SLNO"), strDefaultEdt, True, ColumnChk))
                            End If

                            ' Text before "?" gives rules for #divLabel<slno>, and text after it
                            ' gives rules for #divfor_<slno>. For example,
                            ' "{color:red}?{border:0}" on node 12 adds "#divLabel12 {color:red}"
                            ' and "#divfor_12 {border:0}". Without "?" neither part is used here.
                            StrStyleSplit = (dtTree.Rows(ivCount)("EDC_CONTROLSTYLE") & "").Split("?")
                            If (StrStyleSplit.Length > 1) Then
                                StrColSplit = StrStyleSplit(0).Split("|")
                                For Each CS In StrColSplit
                                    If CS.Trim().Length > 0 Then
                                        ' This marker piece is skipped, not written as a rule.
                                        If CS.Trim() = "/*Style For Subbox Division */" Then
                                        Else
                                            If CS.Trim().Length > 0 AndAlso CS.Trim().Substring(CS.Trim().Length - 1, 1) = "|" Then
                                                CS = CS.Remove(CS.Trim().Length - 1, 1)
                                            End If
                                            strCustomStyle = strCustomStyle & "#divLabel" & dtTree.Rows(ivCount)("EDN_SLNO") & " " & CS & vbCrLf
                                        End If
                                    End If
                                Next
                            End If
                            If (StrStyleSplit.Length > 1) Then
                                StrColSplit = StrStyleSplit(1).Split("|")
                                For Each CS In StrColSplit
                                    If CS.Trim().Length > 0 Then
                                        If CS.Trim().Length > 0 AndAlso CS.Trim().Substring(CS.Trim().Length - 1, 1) = "|" Then
                                            CS = CS.Remove(CS.Trim().Length - 1, 1)
                                        End If
                                        strCustomStyle = strCustomStyle & "#divfor_" & dtTree.Rows(ivCount)("EDN_SLNO") & " " & CS & vbCrLf
                                    End If
                                Next
                            End If

                            ' A row at or below the current depth is already placed, so the
                            ' generic placement is skipped. A shallower row falls through so the
                            ' stack folds down to its level.
                            If CurrentLevel <= Convert.ToInt32(dtTree.Rows(ivCount)("Level")) And Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLTYPE")) Then
                                CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                                Continue For
                            End If

                        Case "BUTTONCHECKBOX"

                            liControl = New HtmlControls.HtmlInputCheckBox
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("runat", "server")

                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                            ' A saved "<T>" or "<F>" decides. Otherwise the first "|" part of the
                            ' control data does, so "<T>|x" starts checked.
                            If GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")) = "<T>" Then
                                liControl.Checked = True
                            ElseIf GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")) = "<F>" Then
                                liControl.Checked = False
                            Else
                                strChkDataSplit = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")

                                If strChkDataSplit(0) = "<T>" Then
                                    liControl.Checked = True
                                Else
                                    liControl.Checked = False
                                End If
                            End If


                        Case "NORMALCHECKBOX"

                            liControl = New HtmlControls.HtmlInputCheckBox
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("runat", "server")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                            ' Unlike BUTTONCHECKBOX, the whole control data must equal "<T>", so
                            ' "<T>|x" starts unchecked.
                            If GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")) = "<T>" Then
                                liControl.Checked = True
                            ElseIf GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")) = "<F>" Then
                                liControl.Checked = False
                            Else
                                strSpeControl = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString()
                                If strSpeControl = "<T>" Then
                                    liControl.Checked = True
                                Else
                                    liControl.Checked = False
                                End If
                            End If

                        Case "DROPDOWN"

                            Dim dtSelectOption As DataTable
                            Dim drSelectPTOption As DataRow
                            Dim Column As String

                            liControl = New DropDownList
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.DataTextField = "text"
                            liControl.DataValueField = "value"
                            dtSelectOption = New DataTable
                            dtSelectOption.Columns.Add("text")
                            dtSelectOption.Columns.Add("value")
                            ' Each "|" part becomes one option, used as both text and value. For
                            ' example, "Mild|Moderate|Severe" gives three options.
                            For Each Column In dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")
                                drSelectPTOption = dtSelectOption.NewRow()
                                drSelectPTOption("text") = Column
                                drSelectPTOption("value") = Column
                                dtSelectOption.Rows.Add(drSelectPTOption)
                            Next
                            liControl.DataSource = dtSelectOption
                            liControl.DataBind()
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            ' The saved text picks the option with the same value.
                            liControl.SelectedValue = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))

                        Case "DROPDOWNFREETEXT"

                            Dim ControlDataParts() As String
                            Dim Column As String

                            liAltControl = New HtmlControls.HtmlTextArea
                            liControl = New DropDownList
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liAltControl.id = "TextAreaFor_" & dtTree.Rows(ivCount)("EDN_SLNO")
                            liAltControl.Attributes.Add("class", "Dictionary EnableTemplate")
                            liAltControl.Attributes.Add("data-TemplType", "EDNSLNO_" & liControl.ID)
                            liAltControl.Attributes.Add("onkeyup", "textAreaAdjust(this)")
                            liAltControl.Attributes.Add("maxlength", "1000")
                            ' The control data is "default text>option|option": the part before
                            ' ">" fills the text area and the part after lists the options.
                            ControlDataParts = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split(">")
                            liAltControl.Value = ControlDataParts(0)
                            liControl.DataTextField = "text"
                            liControl.DataValueField = "value"
                            Dim dtValSort As DataTable
                            Dim DrValSort As DataRow
                            dtValSort = New DataTable()
                            dtValSort.Columns.Add("text")
                            dtValSort.Columns.Add("value")
                            For Each Column In ControlDataParts(1).Split("|")
                                DrValSort = dtValSort.NewRow()
                                DrValSort("text") = Column
                                DrValSort("value") = Column
                                dtValSort.Rows.Add(DrValSort)
                            Next
                            liControl.DataSource = dtValSort
                            liControl.DataBind()

                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                            ' A saved value is "text|option", split on "|" rather than ">": the
                            ' second part picks the option and the first refills the text area.
                            ' For example, "left side|Moderate" gives the text "left side" and the
                            ' option Moderate.
                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liControl.SelectedValue = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split("|")(1)
                            End If

                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liAltControl.Value = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split("|")(0)
                            End If

                        Case "TEXTDROPDOWN"

                            Dim dtPtSelectOption As DataTable
                            Dim ControlDataParts() As String
                            Dim Column As String

                            liAltControl = New WebControls.TextBox
                            liControl = New DropDownList

                            liAltControl.Attributes.Add("maxlength", "1000")
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liAltControl.id = "TextBoxFor_" & dtTree.Rows(ivCount)("EDN_SLNO")
                            ' Same layout as DROPDOWNFREETEXT, but the text goes into a TextBox
                            ' whose id starts with TextBoxFor_.
                            ControlDataParts = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split(">")
                            liAltControl.text = ControlDataParts(0)
                            liControl.DataTextField = "text"
                            liControl.DataValueField = "value"
                            dtPtSelectOption = New DataTable
                            dtPtSelectOption.Columns.Add("text")
                            dtPtSelectOption.Columns.Add("value")
                            For Each Column In ControlDataParts(1).Split("|")
                                Dim drSelectPt = dtPtSelectOption.NewRow
                                drSelectPt("text") = Column
                                drSelectPt("value") = Column
                                dtPtSelectOption.Rows.Add(drSelectPt)
                            Next
                            liControl.DataSource = dtPtSelectOption
                            liControl.DataBind()
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liControl.SelectedValue = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split("|")(1)
                            End If

                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liAltControl.text = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split("|")(0)
                            End If

                        Case "DATETEXTBOX"

                            liControl = New WebControls.TextBox
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("class", "DateTextBox")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")) Then
                                ' The control data goes to the browser as the picker's format.
                                ' strDateFormat gets the matching .NET pattern, and an unknown
                                ' format gets the full date and time pattern.
                                liControl.Attributes.Add("data-dateformat", dtTree.Rows(ivCount)("EDC_CONTROLDATA"))
                                If dtTree.Rows(ivCount)("EDC_CONTROLDATA") = "d/m/Y|h:i:s A" Then
                                    strDateFormat = "dd/MM/yyyy hh:mm:ss tt"
                                ElseIf dtTree.Rows(ivCount)("EDC_CONTROLDATA") = "d/m/Y" Then
                                    strDateFormat = "dd/MM/yyyy"
                                ElseIf dtTree.Rows(ivCount)("EDC_CONTROLDATA") = "d/m/y" Then
                                    strDateFormat = "dd/MM/yy"
                                ElseIf dtTree.Rows(ivCount)("EDC_CONTROLDATA") = "d-m-Y" Then
                                    strDateFormat = "dd-MM-yyyy"
                                ElseIf dtTree.Rows(ivCount)("EDC_CONTROLDATA") = "d-m-y" Then
                                    strDateFormat = "dd-MM-yy"
                                ElseIf dtTree.Rows(ivCount)("EDC_CONTROLDATA") = "h:i:s a" Then
                                    strDateFormat = "hh:mm:ss tt"
                                Else
                                    strDateFormat = "dd/MM/yyyy hh:mm:ss tt"
                                End If
                            Else
                                liControl.Attributes.Add("data-dateformat", "d/m/Y|h:i:s A")
                                strDateFormat = "dd/MM/yyyy hh:mm:ss tt"
                            End If
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            ' A saved date is shown as stored, without reformatting to the chosen
                            ' format.
                            If Not String.IsNullOrEmpty(GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))) Then
                                liControl.text = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            Else
                                liControl.text = ""
                            End If
                            If dtTree.Rows(ivCount)("EDC_MANDATORY") = "Y" Then
                                ' This class keeps DateTextBox along with Mandatory.
                                liControl.Attributes.Add("class", "DateTextBox Mandatory")
                            End If

                        Case "NUMBERTEXTBOX"

                            liControl = New WebControls.TextBox
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("maxlength", "2000")
                            liControl.Attributes.Add("class", "NumberTextBox")
                            ' Key presses are filtered by the page's numDotOnly script.
                            liControl.Attributes.Add("onkeypress", "return numDotOnly(event)")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            liControl.text = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            If String.IsNullOrEmpty(liControl.text) Then
                                If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")) Then
                                    liControl.text = dtTree.Rows(ivCount)("EDC_CONTROLDATA")
                                End If
                            End If

                            If dtTree.Rows(ivCount)("EDC_MANDATORY") = "Y" Then
                                liControl.Attributes.Add("class", "NumberTextBox Mandatory")
                            End If

                        Case "TEXTBOX"

                            liControl = New WebControls.TextBox
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("maxlength", "2000")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            liControl.text = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))

                            If String.IsNullOrEmpty(liControl.text) Then
                                If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")) Then
                                    ' The default text is GetIntakeDrainage's result for the
                                    ' control data, not the control data itself.
                                    liControl.text = GetIntakeDrainage(dtTree.Rows(ivCount)("EDC_CONTROLDATA"))
                                End If
                            End If

                            If dtTree.Rows(ivCount)("EDC_MANDATORY") = "Y" Then
                                ' Replacing the class with "Mandatory" removes the maxlength-free
                                ' default class, if any, set before.
                                liControl.Attributes.Add("class", "Mandatory")
                            End If
                        Case "OPTION"

                            liControl = New WebControls.RadioButton
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            ' Radio buttons sharing the first "|" part of their control data form
                            ' one group, so checking one clears the others. Index (1) is read, so
                            ' the data must hold a "|".
                            liControl.GroupName = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")(0)
                            If dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")(1) = "<T>" Then
                                liControl.Checked = True
                            Else
                                liControl.Checked = False
                            End If
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            ' A saved "<T>" or "<F>" outranks the default set just above, which is
                            ' worked out again when nothing is saved.
                            If GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")) = "<T>" Then
                                liControl.Checked = True
                            ElseIf GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")) = "<F>" Then
                                liControl.Checked = False
                            Else
                                strOptionSplit = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")
                                If strOptionSplit(1) = "<T>" Then
                                    liControl.Checked = True
                                Else
                                    liControl.Checked = False
                                End If
                            End If

                        Case "CHECKTEXTBOX"

                            liControl = New HtmlControls.HtmlTextArea
                            liControl.ID = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("maxlength", "1500")
                            liControl.Attributes.Add("class", "Dictionary EnableTemplate")
                            liControl.Attributes.Add("data-TemplType", "EDNSLNO_" & liControl.ID)
                            liControl.Attributes.Add("style", "width:80%;overflow:hidden")
                            liControl.Attributes.Add("onkeyup", "textAreaAdjust(this)")
                            liControl.Attributes.Add("runat", "server")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                            strChkTextBoxSavedVal = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            If Not String.IsNullOrEmpty(strChkTextBoxSavedVal) Then
                                ' A saved value is "flag|text": the flag goes to data-chk and the
                                ' text fills the box. For example, "Y|swelling" gives data-chk "Y"
                                ' and the text "swelling". Without "|" the whole value is the text
                                ' and data-chk is "N".
                                If strChkTextBoxSavedVal.IndexOf("|") > -1 Then
                                    strChkTextBoxFirstval = strChkTextBoxSavedVal.Split("|")(0)
                                    strChkTextBoxLastval = strChkTextBoxSavedVal.Split("|")(1)
                                    liControl.Attributes.Add("data-chk", strChkTextBoxFirstval)
                                    liControl.value = strChkTextBoxLastval
                                Else
                                    liControl.value = strChkTextBoxSavedVal
                                    liControl.Attributes.Add("data-chk", "N")
                                End If
                            End If
                            If String.IsNullOrEmpty(strChkTextBoxSavedVal) Then
                                ' The default control data is read the same way as a saved value.
                                If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")) Then
                                    liControl.value = dtTree.Rows(ivCount)("EDC_CONTROLDATA")
                                    If dtTree.Rows(ivCount)("EDC_CONTROLDATA").IndexOf("|") > -1 Then
                                        strChkDataFirstval = dtTree.Rows(ivCount)("EDC_CONTROLDATA").Split("|")(0)
                                        strChkDataLastval = dtTree.Rows(ivCount)("EDC_CONTROLDATA").Split("|")(1)
                                        liControl.Attributes.Add("data-chk", strChkDataFirstval)
                                        liControl.value = strChkDataLastval
                                    Else
                                        liControl.value = dtTree.Rows(ivCount)("EDC_CONTROLDATA")
                                        liControl.Attributes.Add("data-chk", "N")
                                    End If
                                Else
                                    liControl.Attributes.Add("data-chk", "N")
                                End If
                            End If

                        Case "NEWDIV"

                            ' The current div is pushed as the parent. The parameterless
                            ' HtmlGenericControl renders as a span that holds this section unless
                            ' it is replaced below.
                            DivStack.Push(LableDiv)
                            LableDiv = New HtmlControls.HtmlGenericControl()
                            strColAppend = ""
                            If ivCount + 1 >= dtTree.Rows.Count Then
                                ' Assigning 0 to the string stores "0", so a last row, or a next
                                ' row with no parent, never counts as this node's child.
                                strParentEntrySLNO = 0
                            Else
                                If IsDBNull(dtTree.Rows(ivCount + 1)("EDN_PARENTSLNO")) Then
                                    strParentEntrySLNO = 0
                                Else
                                    strParentEntrySLNO = dtTree.Rows(ivCount + 1)("EDN_PARENTSLNO").ToString()
                                End If
                            End If
                            ShowDivBorder = False

                            ' "<EX>" turns on the last argument of CreateNewDiv.
                            If dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString() = "<EX>" Then
                                ShowDivBorder = True
                            Else
                                ShowDivBorder = False
                            End If
                            ' As with JUMPCHECKBOX, the new div becomes LableDiv only when the
                            ' next row is this node's child.
                            If dtTree.Rows(ivCount)("EDN_SLNO").ToString() = strParentEntrySLNO Then
                                LableDiv = CreateNewDiv(dtTree.Rows(ivCount)("EDC_DESC"), dtTree.Rows(ivCount)("EDN_SLNO"), strColAppend, True, ShowDivBorder)
                            Else
                                LableDiv.Controls.Add(CreateNewDiv(dtTree.Rows(ivCount)("EDC_DESC"), dtTree.Rows(ivCount)("EDN_SLNO"), strColAppend, True, ShowDivBorder))
                            End If
                            ' NEWDIV styles go to #divfor_<slno>; the shared step after the Select
                            ' skips NEWDIV.
                            For Each CS In StrColSplit
                                If CS.Trim().Length > 0 Then
                                    If CS.Trim().Length > 0 AndAlso CS.Trim().Substring(CS.Trim().Length - 1, 1) = "|" Then
                                        CS = CS.Remove(CS.Trim().Length - 1, 1)
                                    End If
                                    strCustomStyle = strCustomStyle & "#divfor_" & dtTree.Rows(ivCount)("EDN_SLNO") & " " & CS & vbCrLf
                                End If
                            Next

                            ' Same rule as JUMPCHECKBOX: only a shallower NEWDIV goes on to the
                            ' placement that folds the stack.
                            If CurrentLevel <= Convert.ToInt32(dtTree.Rows(ivCount)("Level")) And Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLTYPE")) Then
                                CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                                Continue For
                            End If

                        Case "RADIOBUTTONLIST"

                            liControl = New WebControls.RadioButtonList
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.RepeatLayout = Web.UI.WebControls.RepeatLayout.UnorderedList
                            liControl.Attributes.Add("class", "RadioButtonList")
                            dtRadionButtonList = New DataTable
                            dtRadionButtonList.Columns.Add("text")
                            dtRadionButtonList.Columns.Add("value")
                            For Each RadioRow As String In dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")
                                drRadioButtonLstRow = dtRadionButtonList.NewRow()
                                drRadioButtonLstRow("text") = RadioRow
                                drRadioButtonLstRow("value") = RadioRow
                                dtRadionButtonList.Rows.Add(drRadioButtonLstRow)
                            Next
                            liControl.DataSource = dtRadionButtonList
                            liControl.DataTextField = "text"
                            liControl.DataValueField = "value"
                            liControl.DataBind()
                            ' The saved text selects the item with the same value.
                            liControl.selectedvalue = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                        Case "CHECKBOXLIST"

                            liControl = New WebControls.CheckBoxList
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.RepeatLayout = Web.UI.WebControls.RepeatLayout.UnorderedList
                            liControl.Attributes.Add("class", "CheckBoxList")
                            dtCheckBoxList = New DataTable
                            dtCheckBoxList.Columns.Add("text")
                            dtCheckBoxList.Columns.Add("value")
                            For Each chkRow As String In dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString().Split("|")
                                drCheckBoxLstRow = dtCheckBoxList.NewRow()
                                drCheckBoxLstRow("text") = chkRow
                                drCheckBoxLstRow("value") = chkRow
                                dtCheckBoxList.Rows.Add(drCheckBoxLstRow)
                            Next
                            liControl.DataSource = dtCheckBoxList
                            liControl.DataTextField = "text"
                            liControl.DataValueField = "value"
                            liControl.DataBind()
                            ' A saved value is "|"-separated item texts, and each item whose text
                            ' matches is ticked. For example, "Fever|Cough" ticks those two, and
                            ' no saved value gives {""}, which ticks none.
                            ChkBoxListSelItemVal = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO")).Split("|")
                            For Each liCBl In liControl.items
                                For Each TempChkListVal In ChkBoxListSelItemVal
                                    If liCBl.Text = TempChkListVal Then
                                        liCBl.Selected = True
                                    End If
                                Next
                            Next

                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                        Case "SEPERATOR"

                            liControl = New HtmlControls.HtmlGenericControl("div")
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            liControl.Attributes.Add("class", "SeperatorDiv Control")

                        Case "PAGE"

                            Dim _PageUrl As String
                            Dim iCount2 As Integer

                            liControl = New HtmlControls.HtmlGenericControl("div")
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            _PageUrl = dtTree.Rows(ivCount)("EDC_CONTROLDATA") & ""

                            ' Every query pair of this request is passed on to the inner page. The
                            ' first pair is joined with "?" when the URL has none, and later pairs
                            ' with "&". For example, "Notes.aspx" with PT_NO=5 and DoCode=D1
                            ' becomes "Notes.aspx?PT_NO=5&DoCode=D1".
                            For iCount2 = 0 To Request.QueryString.Count - 1
                                If _PageUrl.IndexOf("?") >= 0 Then
                                    _PageUrl = _PageUrl & "&"
                                Else
                                    _PageUrl = _PageUrl & "?"
                                End If
                                _PageUrl = _PageUrl & System.Web.HttpUtility.UrlEncode(Request.QueryString.Keys(iCount2)) & "=" & System.Web.HttpUtility.UrlEncode(Request.QueryString.Item(iCount2))
                            Next

                            ' The finished URL is attribute-encoded before it goes into the src
                            ' quotes.
                            liControl.innerHtml = "<iframe src='" & System.Web.HttpUtility.HtmlAttributeEncode(_PageUrl) & "' style='width:100%;'></iframe>"

                        Case "OBJECT"

                            liControl = New HtmlControls.HtmlGenericControl("div")
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            ' Both calls fill the [*column*] placeholders of the control data from
                            ' dtPt and give the same text.
                            If objDyntPgTO.OPIP = "IP" Then
                                liControl.innerHtml = EmrIPDynPgGenBll.getCovertedDataIP(dtTree.Rows(ivCount)("EDC_CONTROLDATA"), dtPt, Request("Cmodule"), Request("Admitdate"), Request("IPno"), Request("DoCode"), Request("Pt_No"), Request("VisitNo"), Request("FrmDate"), Request("ToDate"))
                            Else
                                liControl.innerHtml = EmrIPDynPgGenBll.getCovertedData(dtTree.Rows(ivCount)("EDC_CONTROLDATA"), dtPt, Request("Pt_No"), Request("VisitNo"), Request("DoCode"))
                            End If

                        Case "LABEL"

                            liControl = New HtmlControls.HtmlGenericControl("label")
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")

                            If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")) Then
                                ' The control data becomes the label's inner HTML as stored, so it
                                ' can carry markup.
                                liControl.InnerHtml = dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString()
                            End If
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If
                        Case "IMAGE"
                            liControl = New HtmlControls.HtmlImage
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            ' The image file named in the control data is joined to the hospital's
                            ' web image path with "/".
                            liControl.Attributes.Add("src", HospitalSetDTO.WebImagePath & "/" & dtTree.Rows(ivCount)("EDC_CONTROLDATA") & "")
                            liControl.Attributes.Add("class", "Image")
                        Case "IMAGEEDITOR"
                            liControl = New HtmlControls.HtmlImage
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            strImageEditer = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            ' A saved image name takes the place of the default image named in the
                            ' control data; either is joined to the web image path before
                            ' GetImageDataAsBase64.
                            If Not String.IsNullOrEmpty(strImageEditer) Then
                                liControl.Attributes.Add("src", GetImageDataAsBase64(HospitalSetDTO.WebImagePath & "/" & strImageEditer))
                            Else
                                liControl.Attributes.Add("src", GetImageDataAsBase64(HospitalSetDTO.WebImagePath & "/" & dtTree.Rows(ivCount)("EDC_CONTROLDATA") & ""))
                            End If
                            liControl.Attributes.Add("class", "ImgEditor")
                        Case "IMAGEDRAW"
                            liControl = New HtmlControls.HtmlImage
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            strImageDrawEditer = GetSavedDataForControl(dtData, dtTree.Rows(ivCount)("EDN_SLNO"))
                            ' Same choice as IMAGEEDITOR: a saved image first, then the default;
                            ' only the class differs.
                            If Not String.IsNullOrEmpty(strImageDrawEditer) Then
                                liControl.Attributes.Add("src", GetImageDataAsBase64(HospitalSetDTO.WebImagePath & "/" & strImageDrawEditer))
                            Else
                                liControl.Attributes.Add("src", GetImageDataAsBase64(HospitalSetDTO.WebImagePath & "/" & dtTree.Rows(ivCount)("EDC_CONTROLDATA") & ""))
                            End If
                            liControl.Attributes.Add("class", "ImgDraw")
                        Case "PRIORFORMCONTROL"
                            dtPriorformControls = New DataTable()
                            ' The other form is the EDN_PARENTFORM of the first tree row. Its
                            ' whole tree is read again for each row of this type.
                            If Not IsDBNull(dtTree.Rows(0)("EDN_PARENTFORM")) Then
                                dtPriorformControls = EmrIPDynPgGenBll.GenerateTreeForType(dtTree.Rows(0)("EDN_PARENTFORM"), "")
                            End If

                            drControl = dtPriorformControls.Select("EDN_SLNO='" & dtTree.Rows(ivCount)("EDC_CONTROLDATA") & "'").FirstOrDefault()
                            liControl = New HtmlControls.HtmlGenericControl("div")
                            liControl.id = dtTree.Rows(ivCount)("EDN_SLNO")
                            If Not IsDBNull(dtTree.Rows(ivCount)("EDN_PARENTSLNO")) Then
                                liControl.Attributes.Add("data-parentid", dtTree.Rows(ivCount)("EDN_PARENTSLNO"))
                            End If

                            'Showing the prior form data
                            If dtPriorformControls.Rows.Count > 0 Then
                                strPriorFormName = "Other"
                                ' The entry action is the control data of the other form's
                                ' PageStartFor_ node, or "Other" when that node is missing or has
                                ' none.
                                drControl = dtPriorformControls.Select("EDC_DESC='PageStartFor_" & dtTree.Rows(0)("EDN_PARENTFORM") & "'").FirstOrDefault()
                                If Not IsNothing(drControl) Then
                                    strPriorFormName = IIf(IsDBNull(drControl("EDC_CONTROLDATA")), "Other", drControl("EDC_CONTROLDATA"))
                                End If
                                strPrFormEDNTYPE = dtTree.Rows(0)("EDN_PARENTFORM").ToString()
                                strPrFormDoCode = Request("DOCODE")
                                strPrFormPtNo = Request("PT_NO")
                                ' The other form's emc_type decides the kind: "I" gives IP, "O"
                                ' gives OP, and anything else, or null, gives OR.
                                strPrFormOPIP = IIf(IsDBNull(dtPriorformControls.Rows(0)("EMC_TYPE")), "OR", IIf(dtPriorformControls.Rows(0)("EMC_TYPE") = "I", "IP", IIf(dtPriorformControls.Rows(0)("EMC_TYPE") = "O", "OP", "OR")))
                                strPrFormIPNO = Request("IPNO")
                                strPrFormOPNKEY = Request("OPNKEY")
                                strPrFormVisitNO = Request("VisitNo")
                                strPrFormAdmitDate = Request("AdmitDate")
                                ' With no prior keys in the hidden fields, IcnSlno stays "".
                                ' GetSavedPageData then tries the OPNKEY query value and, failing
                                ' that, takes the patient's newest entry of that form and action.
                                IsPrIcnSLNo = True
                                PriorFormDto = New EMRIPDynamicPageGenerationDto()
                                PriorFormDto.EdnType = strPrFormEDNTYPE
                                PriorFormDto.DoctorCode = strPrFormDoCode
                                PriorFormDto.PtNo = strPrFormPtNo
                                PriorFormDto.OpnKey = strPrFormOPNKEY
                                If hdnPriorIcnSlno.Value.Trim.Length > 0 Then
                                    PriorFormDto.IcnSlno = hdnPriorIcnSlno.Value.Trim
                                    PriorFormDto.DFC_SLNO = hdnPriorIcnSlno.Value.Trim
                                    IsPrIcnSLNo = False
                                Else
                                    PriorFormDto.IcnSlno = ""
                                    PriorFormDto.DFC_SLNO = ""
                                End If
                                If hdnPriorOpnKey.Value.Trim.Length > 0 Then
                                    PriorFormDto.OpnKey = hdnPriorOpnKey.Value.Trim
                                    IsPrIcnSLNo = False
                                End If
                                If strPrFormOPIP = "IP" Then
                                    PriorFormDto.IpNo = strPrFormIPNO
                                    PriorFormDto.OPIP = "IP"
                                    PriorFormDto.VisitSlNo = ""
                                ElseIf strPrFormOPIP = "OP" Then
                                    PriorFormDto.IpNo = ""
                                    PriorFormDto.OPIP = "OP"
                                    PriorFormDto.VisitSlNo = strPrFormVisitNO
                                Else
                                    ' "OR" leaves IpNo and VisitSlNo unset, so the other form's
                                    ' entries are not narrowed by visit or admission.
                                    PriorFormDto.OPIP = "OR"
                                End If

                                PriorFormDto.FormAction = strPriorFormName
                                PriorFormDto.AdmitDate = strPrFormAdmitDate
                                strPriorEdnSlno = IIf(IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLDATA")), "", dtTree.Rows(ivCount)("EDC_CONTROLDATA").ToString)
                                If strPriorEdnSlno.Trim.Length > 0 Then
                                    ' Copy then Clear gives an empty table with the tree's
                                    ' columns, for GetPriorFormControlsAsDatatable to fill from
                                    ' the node named in the control data.
                                    dtPriorFormTemp = dtPriorformControls.Copy()
                                    dtPriorFormTemp.Clear()
                                    dtPriorFormData = GetPriorFormControlsAsDatatable(strPriorEdnSlno, dtPriorformControls, dtPriorFormTemp)
                                    If dtPriorFormData.Rows.Count > 0 Then
                                        strConverted = EmrIPDynPgGenBll.LoadHTMLForDynamicPagePrint(PriorFormDto, dtPriorFormData, IsPrIcnSLNo, "")
                                        ' Removing the DivHeader class keeps the printed headings
                                        ' as plain divs inside this control.
                                        strConverted = strConverted.Replace("DivHeader", "")
                                        liControl.InnerHtml = strConverted
                                    End If
                                End If
                            End If

                    End Select


                    ' Each style rule is prefixed with #divLabel and the control's id. For
                    ' example, "{width:50%}" on node 40 adds "#divLabel40 {width:50%}".
                    If dtTree.Rows(ivCount)("EDC_CONTROLTYPE").ToString() <> "NEWDIV" Then
                        For Each CS In StrColSplit
                            If CS.Trim().Length > 0 Then
                                If CS.Trim().Length > 0 AndAlso CS.Trim().Substring(CS.Trim().Length - 1, 1) = "|" Then
                                    CS = CS.Remove(CS.Trim().Length - 1, 1)
                                End If
                                strCustomStyle = strCustomStyle & "#divLabel" & liControl.id & " " & CS & vbCrLf
                            End If
                        Next
                    End If
                    ' Same level: the control joins the current div.
                    If (CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))) Then
                        LableDiv.Controls.Add(AddLabelForControl(dtTree.Rows(ivCount)("EDC_DESC"), liControl, dtTree.Rows(ivCount)("EDC_CONTROLTYPE"), liAltControl))
                        CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                    ElseIf CurrentLevel < Convert.ToInt32(dtTree.Rows(ivCount)("Level")) And IsDBNull(dtTree.Rows(ivCount - 1)("EDC_CONTROLTYPE")) Then
                        LableDiv.Controls.Add(AddLabelForControl(dtTree.Rows(ivCount)("EDC_DESC"), liControl, dtTree.Rows(ivCount)("EDC_CONTROLTYPE"), liAltControl))
                        CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                    ElseIf CurrentLevel < Convert.ToInt32(dtTree.Rows(ivCount)("Level")) And Not IsDBNull(dtTree.Rows(ivCount - 1)("EDC_CONTROLTYPE")) Then
                        strAppend = ""
                        ' Under an ordinary field, a Clear div ends the current row of fields, the
                        ' current div is pushed, and a new div named after that field holds this
                        ' deeper row. NEWDIV and JUMPCHECKBOX have already opened their own div.
                        If Not dtTree.Rows(ivCount - 1)("EDC_CONTROLTYPE").ToString().Trim() = "NEWDIV" And Not dtTree.Rows(ivCount - 1)("EDC_CONTROLTYPE").ToString.Trim() = "JUMPCHECKBOX" Then
                            'Creating one blank div for dividing the html
                            div = New HtmlControls.HtmlGenericControl("div")
                            div.Attributes.Add("class", "Clear")
                            LableDiv.Controls.Add(div)
                            DivStack.Push(LableDiv)
                            'Create New Div
                            LableDiv = CreateNewDiv(dtTree.Rows(ivCount - 1)("EDC_DESC"), dtTree.Rows(ivCount - 1)("EDN_SLNO"), strAppend, False, False)
                        End If
                        LableDiv.Controls.Add(AddLabelForControl(dtTree.Rows(ivCount)("EDC_DESC"), liControl, dtTree.Rows(ivCount)("EDC_CONTROLTYPE"), liAltControl))
                        CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                    ElseIf CurrentLevel > Convert.ToInt32(dtTree.Rows(ivCount)("Level")) And Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLTYPE")) Then
                        ' Closing sections: the current div is pushed, except after NEWDIV or
                        ' JUMPCHECKBOX, whose parent was pushed already.
                        If dtTree.Rows(ivCount)("EDC_CONTROLTYPE") <> "NEWDIV" And dtTree.Rows(ivCount)("EDC_CONTROLTYPE") <> "JUMPCHECKBOX" Then
                            DivStack.Push(LableDiv)
                        End If

                        IntCount = DivStack.Count
                        ' Folds the stack down to as many divs as the row's Level, each inner div
                        ' going into the one below it. For example, a row at Level 2 with three
                        ' divs stacked folds once and stops at two.
                        While IntCount > Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                            dvSub = DivStack.Pop()
                            dvMain = DivStack.Pop()
                            dvMain.Controls.Add(dvSub)
                            DivStack.Push(dvMain)
                            IntCount = DivStack.Count
                        End While
                        If dtTree.Rows(ivCount)("EDC_CONTROLTYPE") <> "NEWDIV" And dtTree.Rows(ivCount)("EDC_CONTROLTYPE") <> "JUMPCHECKBOX" Then
                            ' The top div after folding is the one of this level; it takes the
                            ' control and becomes LableDiv.
                            dvRowDrawControl = DivStack.Pop()
                            dvRowDrawControl.Controls.Add(AddLabelForControl(dtTree.Rows(ivCount)("EDC_DESC"), liControl, dtTree.Rows(ivCount)("EDC_CONTROLTYPE"), liAltControl))
                            LableDiv = dvRowDrawControl
                            CurrentLevel = Convert.ToInt32(dtTree.Rows(ivCount)("Level"))
                        End If
                    End If


                Else
                    ' A PageStartFor_ row's style goes in without an id prefix, so it applies to
                    ' the whole page, and its script joins the others. Other rows without a type
                    ' add nothing.
                    If Left(dtTree.Rows(ivCount)("EDC_DESC") & "", 13) = "PageStartFor_" Then
                        If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLSTYLE")) Then
                            strStyle = dtTree.Rows(ivCount)("EDC_CONTROLSTYLE").ToString()
                            ' Only a "|" right at the end is removed, so its rules must not end
                            ' with one.
                            If strStyle.Trim.Length > 0 AndAlso strStyle.Trim.Substring(strStyle.Trim.Length - 1, 1) = "|" Then
                                strStyle = strStyle.Remove(strStyle.Trim.Length - 1, 1)
                            End If
                            strCustomStyle = strCustomStyle & strStyle & vbCrLf
                        End If
                        If Not IsDBNull(dtTree.Rows(ivCount)("EDC_CONTROLSCRIPT")) Then
                            strScript = strScript & dtTree.Rows(ivCount)("EDC_CONTROLSCRIPT") & "" & vbCrLf
                        End If
                    End If

                End If
            Next
            ' The last div is pushed so the folding below includes it.
            DivStack.Push(LableDiv)

            ' Folds every open level into the bottom div, which holds the whole form and is added
            ' to the placeholder.
            While DivStack.Count > 1
                dvFinalSub = DivStack.Pop()
                dvFinalMain = DivStack.Pop()
                dvFinalMain.Controls.Add(dvFinalSub)
                DivStack.Push(dvFinalMain)
            End While
            PlsHldrDynamicContent.Controls.Add(DivStack.Pop())
            ' Template "Y" runs AdjustHeight once the document is ready.
            If Request("Template") = "Y" Then
                _genFun.RunScript(Me, "AdjustHeight();", True)
            End If
            ' All per-node and page-wide rules go into stlCustom in tree order.
            stlCustom.InnerHtml = strCustomStyle
            If (strScript.Length > 0) Then
                ' The collected scripts of every row run once the document is ready.
                _genFun.RunScript(Me, strScript, True)
            End If

            CreatePageFor = True

        Else
            CreatePageFor = False

        End If


        Return CreatePageFor

    End Function

End Class
