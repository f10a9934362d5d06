Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Models
Imports Cylaza.Mediware.CAS.Common
Imports System.Data
Imports System.IO
Imports System.Web.Services

Imports System.Reflection.MethodBase
Imports System.Data.SqlClient
Imports System.Reflection

Partial Public Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


#Region "Save"
    ''' <summary>
    ''' SavePage rebuilds the form from the page template. Each template row's EDN_SLNO is the ID
    ''' used to find its control in PlsHldrDynamicContent. The control's state becomes one entry.
    ''' Header fields come from the query string, hidden fields, ViewState and Session, and the DTO
    ''' then goes to SaveRequest for Consultation or to SaveDynForm for anything else. The result is
    ''' the BLL's return value, or Nothing when the template is Nothing or any step throws. The
    ''' exception is logged and not rethrown, so callers must treat Nothing as failure.
    ''' </summary>
    Private Function SavePage() As EMRIPDynamicPageGenerationDto
        Dim oEMRIPDynamicPageGenerationDto As EMRIPDynamicPageGenerationDto
        Dim oEMRIPDynamicPageGeneration As EMRIPDynamicPageGenerationBLL
        Dim oEMRIPDynamicPageGenerationEntry As EMRIPDynamicPageGenerationEntry
        Dim dtPageTemplate As DataTable
        Dim dsrPageTemplate As DataRow
        ' This is the 1-based position of each saved entry. It grows only when a row really
        ' produces an entry, so layout rows leave no gaps. For example, rows TEXTBOX, LABEL and
        ' DROPDOWN give indexes 1 and 2.
        Dim nCtrlIndxNo As Integer = 1
        ' Declared as Object so that .value, .Text, .Checked and .SelectedValue are late-bound at
        ' run time against whatever FindControl returned. If a control is not found, or lacks the
        ' member, the call throws and the whole save ends in the Catch.
        Dim oCtrl As Object
        Dim sTextValue As String = ""
        Try
            oEMRIPDynamicPageGeneration = New EMRIPDynamicPageGenerationBLL
            oEMRIPDynamicPageGenerationDto = New EMRIPDynamicPageGenerationDto

            ' The same tree is read again here, and controls are looked up by its EDN_SLNO values.
            ' A template row whose control is not in the placeholder therefore fails the save.
            dtPageTemplate = oEMRIPDynamicPageGeneration.GenerateTreeForType(Request("PageType"), "")
            If Not IsNothing(dtPageTemplate) Then
                For Each dsrPageTemplate In dtPageTemplate.Rows
                    ' A row whose control type is DBNull is skipped completely and uses no index
                    ' number.
                    If Not IsDBNull(dsrPageTemplate("EDC_CONTROLTYPE")) Then
                        oEMRIPDynamicPageGenerationEntry = New EMRIPDynamicPageGenerationEntry
                        ' Each case packs the control's state into the single IccData string.
                        ' Composite controls join their parts with ">" or "|", and checkable
                        ' controls store "<T>" or "<F>".
                        Select Case dsrPageTemplate("EDC_CONTROLTYPE")
                            Case "TEXTAREA"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.value
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            ' Two text areas, the main one under EDN_SLNO and a second under
                            ' "TextAreaFor_" plus EDN_SLNO, are stored as "main>second". For
                            ' example, "a" and "b" become "a>b".
                            Case "DBLTEXTAREA"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.value
                                oCtrl = Me.PlsHldrDynamicContent.FindControl("TextAreaFor_" + dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oEMRIPDynamicPageGenerationEntry.IccData & ">" & oCtrl.value
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            ' Jump, button and normal checkboxes and OPTION all store "<T>" when
                            ' checked and "<F>" otherwise.
                            Case "JUMPCHECKBOX"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                If oCtrl.Checked Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<T>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                Else
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<F>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                End If

                            Case "BUTTONCHECKBOX"

                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                If oCtrl.Checked Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<T>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                Else
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<F>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                End If
                            Case "NORMALCHECKBOX"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                If oCtrl.Checked Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<T>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                Else
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<F>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                End If
                            Case "DROPDOWN"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.SelectedValue
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            ' The free-text area comes first, then the dropdown's selected value,
                            ' giving "note|V1". This is the reverse of DBLTEXTAREA, where the main
                            ' control comes first.
                            Case "DROPDOWNFREETEXT"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl("TextAreaFor_" + dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.value
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oEMRIPDynamicPageGenerationEntry.IccData & "|" & oCtrl.SelectedValue
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            ' Same "text|value" layout as DROPDOWNFREETEXT. The text comes from
                            ' the "TextBoxFor_" control through .text rather than .value.
                            Case "TEXTDROPDOWN"

                                oCtrl = Me.PlsHldrDynamicContent.FindControl("TextBoxFor_" + dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.text
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oEMRIPDynamicPageGenerationEntry.IccData & "|" & oCtrl.SelectedValue
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            Case "DATETEXTBOX"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.Text
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            Case "NUMBERTEXTBOX"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.Text
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                            Case "TEXTBOX"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                oEMRIPDynamicPageGenerationEntry.IccData = oCtrl.Text
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim


                            Case "OPTION"
                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                If oCtrl.Checked Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<T>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                Else
                                    oEMRIPDynamicPageGenerationEntry.IccData = "<F>"
                                    oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim
                                End If

                            ' The text comes from the control under EDN_SLNO and the flag from the
                            ' companion "chkForTextBox_" checkbox. The result is "Y|text", or "N|"
                            ' when unchecked and empty. sTextValue is cleared here because it
                            ' carries over between loop iterations.
                            Case "CHECKTEXTBOX"
                                sTextValue = ""

                                oCtrl = Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString)
                                Dim oCtrlNew As Object = Me.PlsHldrDynamicContent.FindControl("chkForTextBox_" + dsrPageTemplate("EDN_SLNO").ToString)
                                If Not String.IsNullOrEmpty(oCtrl.value) Then
                                    sTextValue = oCtrl.value
                                End If
                                Dim sCheckBoxvalue As String
                                If oCtrlNew.Checked Then
                                    sCheckBoxvalue = "Y"
                                Else
                                    sCheckBoxvalue = "N"
                                End If
                                oEMRIPDynamicPageGenerationEntry.IccData = sCheckBoxvalue + "|" & sTextValue
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim

                            ' The Text of each selected item, not its Value, is prefixed with "|"
                            ' and the first character is then dropped. For example, A and C
                            ' selected give "|A|C" and then "A|C". With nothing selected the value
                            ' stays "".
                            Case "CHECKBOXLIST"
                                oEMRIPDynamicPageGenerationEntry.IccData = ""
                                Dim oCtrlCBLMain As System.Web.UI.WebControls.CheckBoxList = CType(Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString), System.Web.UI.WebControls.CheckBoxList)
                                For Each oCtrlChk As System.Web.UI.WebControls.ListItem In oCtrlCBLMain.Items
                                    If oCtrlChk.Selected Then
                                        oEMRIPDynamicPageGenerationEntry.IccData += "|" + oCtrlChk.Text
                                    End If
                                Next

                                If oEMRIPDynamicPageGenerationEntry.IccData.Length > 0 Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = oEMRIPDynamicPageGenerationEntry.IccData.Substring(1)
                                End If

                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim

                            ' Stores the selected item's Text, or "" when no item is selected.
                            Case "RADIOBUTTONLIST"
                                Dim oCtrlRbLMain As System.Web.UI.WebControls.RadioButtonList = CType(Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString), System.Web.UI.WebControls.RadioButtonList)
                                If Not IsNothing(oCtrlRbLMain.SelectedItem) Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = oCtrlRbLMain.SelectedItem.Text
                                Else
                                    oEMRIPDynamicPageGenerationEntry.IccData = ""
                                End If
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim

                            ' The edited image data is in the hidden field "hdnImgEditor" plus
                            ' EDN_SLNO. SaveImage gets the patient number, that data, the image's
                            ' current Src and the name prefix EDN_TYPE_EDN_SLNO_. Its returned ID
                            ' becomes IccData. An empty ID throws, so SavePage returns Nothing and
                            ' neither save method is called.
                            Case "IMAGEEDITOR", "IMAGEDRAW"
                                Dim sHdnId As String = "hdnImgEditor" + dsrPageTemplate("EDN_SLNO").ToString
                                Dim hdnCtrl As HiddenField
                                hdnCtrl = CType(Me.PlsHldrDynamicContent.FindControl(sHdnId), HiddenField)
                                Dim imgCtrl As HtmlImage
                                imgCtrl = CType(Me.PlsHldrDynamicContent.FindControl(dsrPageTemplate("EDN_SLNO").ToString), HtmlImage)

                                Dim sImgId As String
                                sImgId = SaveImage(Request("Pt_No"), hdnCtrl.Value, imgCtrl.Src, dsrPageTemplate("EDN_TYPE") & "_" & dsrPageTemplate("EDN_SLNO") & "_")
                                If sImgId <> "" Then
                                    oEMRIPDynamicPageGenerationEntry.IccData = sImgId
                                Else
                                    Throw New Exception("Failed to Save images in the form.")
                                End If
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = dsrPageTemplate("EDN_SLNO").ToString.Trim

                        End Select

                        ' Layout and display types never become entries. Any other type not
                        ' matched above is still added, with the fresh entry's default values.
                        If dsrPageTemplate("EDC_CONTROLTYPE") <> "NEWDIV" And dsrPageTemplate("EDC_CONTROLTYPE") <> "SEPERATOR" And _
                            dsrPageTemplate("EDC_CONTROLTYPE") <> "OBJECT" And dsrPageTemplate("EDC_CONTROLTYPE") <> "PAGE" And _
                            dsrPageTemplate("EDC_CONTROLTYPE") <> "IMAGE" And dsrPageTemplate("EDC_CONTROLTYPE") <> "PRIORFORMCONTROL" And dsrPageTemplate("EDC_CONTROLTYPE") <> "LABEL" Then
                            If oEMRIPDynamicPageGenerationEntry.EdnSlno = "" Then
                                oEMRIPDynamicPageGenerationEntry.EdnSlno = ""
                            End If
                            ' The running index is stored as a string, then advanced only after
                            ' the entry is added.
                            oEMRIPDynamicPageGenerationEntry.ControlIndxNo = CStr(nCtrlIndxNo)

                            oEMRIPDynamicPageGenerationDto.ListOfEntry.Add(oEMRIPDynamicPageGenerationEntry)
                            nCtrlIndxNo = nCtrlIndxNo + 1
                        End If

                    End If
                Next
                ' CvSlno and TrSlno are optional. Request returns Nothing for a missing key, and
                ' the DTO then keeps its defaults.
                If Not IsNothing(Request("CvSlno")) Then
                    oEMRIPDynamicPageGenerationDto.CVSlNo = Request("CvSlno").Trim
                End If
                If Not IsNothing(Request("TrSlno")) Then
                    oEMRIPDynamicPageGenerationDto.TransSlNo = Request("TrSlno").Trim
                End If

                oEMRIPDynamicPageGenerationDto.OpnKey = hdnOpnKey.Value.Trim
                ' ViewState OPIP selects which visit key is sent: IpNo for "IP" and VisitNo for
                ' "OP". Any other value sets neither.
                oEMRIPDynamicPageGenerationDto.OPIP = ViewState("OPIP")
                If ViewState("OPIP") = "IP" Then
                    oEMRIPDynamicPageGenerationDto.IpNo = Request("IpNo")
                ElseIf ViewState("OPIP") = "OP" Then
                    oEMRIPDynamicPageGenerationDto.VisitSlNo = Request("VisitNo")
                    ' For an OP consultation these status calls run before the form itself is
                    ' saved, and whatever the outcome of that save. The result-ready update uses
                    ' hdnDocCode, while the reconsult lookup and change use the DoCode query
                    ' value.
                    If ViewState("PageAction") = "Consultation" Then
                        Dim oOpConsultBLL As New OpConsultBLL
                        Dim rdt As DataTable

                        oOpConsultBLL.UpdateRsltReadyStatus(Request("VisitNo"), hdnDocCode.Value)
                        rdt = oOpConsultBLL.GetReconsultstatus(Request("VisitNo"), Request("DoCode"))
                        If rdt IsNot Nothing AndAlso rdt.Rows.Count > 0 Then
                            ' Both DBNull checks are evaluated because they are joined with And.
                            ' The "C" and "Y" comparisons after AndAlso run only when neither
                            ' column is DBNull.
                            If (Not IsDBNull(rdt.Rows(0)("VSC_STATUS")) And Not IsDBNull(rdt.Rows(0)("RECONSULT"))) AndAlso (rdt.Rows(0)("VSC_STATUS") = "C" And rdt.Rows(0)("RECONSULT") = "Y") Then
                                ' A True result needs no action. False only queues a client-side
                                ' error, and the save still continues.
                                If oOpConsultBLL.ChangeReconsultStatus(Request("VisitNo"), Request("Docode")) = True Then

                                Else
                                    _genFun.RunScript(Me, "ShowError('Error','Unable to update visit status');", False)
                                End If
                            End If
                        End If
                    End If
                End If
                oEMRIPDynamicPageGenerationDto.PtNo = Request("Pt_No")

                ' One hidden value feeds both IcnSlno and DFC_SLNO. FillPreviousListRepeater and
                ' rptrPageLogList_ItemCommand set it when a record is chosen.
                oEMRIPDynamicPageGenerationDto.IcnSlno = hdnIcnSlno.Value.Trim()
                oEMRIPDynamicPageGenerationDto.DFC_SLNO = hdnIcnSlno.Value.Trim()
                oEMRIPDynamicPageGenerationDto.EdnType = Request("PageType")
                oEMRIPDynamicPageGenerationDto.DoctorCode = hdnDocCode.Value '''Doctor Code 
                oEMRIPDynamicPageGenerationDto.UserCode = Session("UserCode")
                oEMRIPDynamicPageGenerationDto.MultiHospitalCode = Session("HoCode")
                oEMRIPDynamicPageGenerationDto.FormAction = ViewState("PageAction")
                ' txt_DateTime is parsed with the pattern "dd/MM/yyyy hh:mm:ss tt", a 12-hour
                ' clock with an AM/PM marker, into CdEntDate.
                _genFun.ConvertToDate(txt_DateTime.Value, oEMRIPDynamicPageGenerationDto.CdEntDate, "dd/MM/yyyy hh:mm:ss tt")
                ' Len of Nothing is 0, so a missing pdcode leaves sPdCode untouched.
                If Len(Request("pdcode")) > 0 Then
                    oEMRIPDynamicPageGenerationDto.sPdCode = Request("pdcode")
                End If
                If ViewState("PageAction") = "Consultation" Then

                    Return oEMRIPDynamicPageGeneration.SaveRequest(oEMRIPDynamicPageGenerationDto)

                Else
                    Return oEMRIPDynamicPageGeneration.SaveDynForm(oEMRIPDynamicPageGenerationDto)
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message() & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

#End Region
    ''' <summary>
    ''' Builds jQuery that puts sMessage into #divMessage and shows it, or clears and hides the div
    ''' when sMessage is "". With bAutoHide the div fades out after a 4000 ms delay.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String = ""
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then
                sScript += "$('#divMessage').delay(4000).fadeOut('slow');"
            End If
        End If
        ' The key combines the current time to the second with a random number. Two messages in
        ' one request therefore get different keys, and both run; RegisterClientScriptBlock
        ' ignores a repeated key.
        ScriptManager.RegisterClientScriptBlock(Page, Me.GetType(), Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub


#Region "Previous Record list"
    ''' <summary>
    ''' Loads the saved records for this patient, visit or admission and page type: the master list
    ''' for Consultation, saved forms otherwise. It binds them to rptrShowPrevListEntry and marks
    ''' the first row. As a side effect, hdnOpnKey and hdnIcnSlno take that first row's keys, which
    ''' a later SavePage sends.
    ''' </summary>
    Public Sub FillPreviousListRepeater()
        Dim dsFormSaved As DataTable
        Dim oEMRIPDynamicPageGenerationDto As EMRIPDynamicPageGenerationDto
        Dim oEMRIPDynamicPageGeneration As New EMRIPDynamicPageGenerationBLL
        oEMRIPDynamicPageGenerationDto = New EMRIPDynamicPageGenerationDto

        oEMRIPDynamicPageGenerationDto.IpNo = Request("IpNo")
        oEMRIPDynamicPageGenerationDto.PtNo = Request("PT_NO")
        oEMRIPDynamicPageGenerationDto.VisitSlNo = Request("VisitNo")
        oEMRIPDynamicPageGenerationDto.EdnType = Request("PageType")
        oEMRIPDynamicPageGenerationDto.OPIP = ViewState("OPIP")

        oEMRIPDynamicPageGenerationDto.DoctorCode = Request("DoCode")
        oEMRIPDynamicPageGenerationDto.FormAction = ViewState("PageAction")
        If Len(Request("PdCode")) > 0 Then
            oEMRIPDynamicPageGenerationDto.sPdCode = Request("PdCode")
        End If
        If (ViewState("PageAction") = "Consultation") Then
            dsFormSaved = oEMRIPDynamicPageGeneration.GetListOfSavedMaster(oEMRIPDynamicPageGenerationDto)
        Else
            dsFormSaved = oEMRIPDynamicPageGeneration.GetListOfSavedForms(oEMRIPDynamicPageGenerationDto)
        End If
        ' RowSel is added for the repeater. Only the newest-listed first row gets "S"; the others
        ' stay DBNull.
        dsFormSaved.Columns.Add("RowSel")
        If dsFormSaved.Rows.Count > 0 Then
            ' Appending "" turns a DBNull opnKey into an empty string.
            hdnOpnKey.Value = dsFormSaved.Rows(0)("opnKey") & ""
            hdnIcnSlno.Value = dsFormSaved.Rows(0)("IcnSlno")
            dsFormSaved.Rows(0)("RowSel") = "S"
        End If
        rptrShowPrevListEntry.DataSource = dsFormSaved
        rptrShowPrevListEntry.DataBind()
        _genFun.RunScript(Me, "ShowPrevListEntryDataSelected()", True)
    End Sub
#End Region

#Region "Fill Log table"
    ''' <summary>
    ''' Binds rptrPageLogList to the log entries of one saved record, identified by OpnKey and
    ''' IcnSlno. As in SavePage, IcnSlno is also passed as DFC_SLNO.
    ''' </summary>
    Private Sub FillLogList(ByVal OpnKey As String, ByVal IcnSlno As String)
        Dim oEMRIPDynamicPageGeneration As New EMRIPDynamicPageGenerationBLL
        Dim oEMRIPDynamicPageGenerationDto As New EMRIPDynamicPageGenerationDto

        oEMRIPDynamicPageGenerationDto.IpNo = Request("IpNo")
        oEMRIPDynamicPageGenerationDto.EdnType = Request("PageType")
        oEMRIPDynamicPageGenerationDto.OPIP = ViewState("OPIP")
        oEMRIPDynamicPageGenerationDto.FormAction = ViewState("PageAction")
        oEMRIPDynamicPageGenerationDto.VisitSlNo = Request("VisitNo")
        oEMRIPDynamicPageGenerationDto.PtNo = Request("Pt_No")
        oEMRIPDynamicPageGenerationDto.OpnKey = OpnKey
        oEMRIPDynamicPageGenerationDto.IcnSlno = IcnSlno
        oEMRIPDynamicPageGenerationDto.DFC_SLNO = IcnSlno
        oEMRIPDynamicPageGenerationDto.DoctorCode = Request("DoCode")

        rptrPageLogList.DataSource = oEMRIPDynamicPageGeneration.GetLogListForSavedMaster(oEMRIPDynamicPageGenerationDto)
        rptrPageLogList.DataBind()
    End Sub
#End Region

#Region "rptrPageLogList"
    ''' <summary>
    ''' Each log button carries its record keys in data-opnkey, data-icdslno and data-logslno
    ''' attributes. These are copied into hidden fields and the form is rebuilt from scratch to show
    ''' that logged version. Clearing the placeholder first keeps the new controls from sitting
    ''' beside the old set with the same IDs. Save and print are then disabled, so the log view
    ''' cannot be saved over the record.
    ''' </summary>
    Protected Sub rptrPageLogList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles rptrPageLogList.ItemCommand
        hdnOpnKey.Value = e.CommandSource.Attributes("data-opnkey").ToString()
        hdnIcnSlno.Value = e.CommandSource.Attributes("data-icdslno").ToString()
        hdnLogSlno.Value = e.CommandSource.Attributes("data-logslno").ToString()
        ' The Boolean is stored in the hidden field as the string "True".
        hdnLogPageCall.Value = True
        PlsHldrDynamicContent.Controls.Clear()
        CreatePageFor(Request("PageType"), False)
        btSave.Disabled = True
        _genFun.RunScript(Me, "$('#btPrint').attr('disabled','disabled');", True)
    End Sub

#End Region

#Region "PageTemplateGeneration"
    ''' <summary>
    ''' btnFillTemplate is shown only when at least one template row has a non-null
    ''' EDN_TEMPLATESLNO. On an exception the button keeps its previous visibility and the error is
    ''' logged.
    ''' </summary>
    Private Sub ShowHideAutoFillTemplateButton()
        Try
            Dim dsPageTemplate As DataTable
            Dim oEMRIPDynamicPageGeneration As EMRIPDynamicPageGenerationBLL = New EMRIPDynamicPageGenerationBLL
            dsPageTemplate = oEMRIPDynamicPageGeneration.GenerateTreeForType(Request("PageType"), "")
            ' DataTable.Select takes a filter expression. An empty table gives a zero-length
            ' array, which hides the button.
            Dim drPageTemplate() As DataRow = dsPageTemplate.Select(" EDN_TEMPLATESLNO is not null", "")
            If drPageTemplate.Count > 0 Then
                btnFillTemplate.Visible = True
            Else
                btnFillTemplate.Visible = False
            End If


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message() & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

End Class
