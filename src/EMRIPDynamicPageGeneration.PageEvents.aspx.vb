Imports System.Web.Services
Imports System.IO
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System
Imports System.Data
Imports System.Globalization
Imports System.Text
Imports System.Math
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns False at the first missing query value and shows one warning naming it. When OPIP is
    ''' neither "OP" nor "IP" (for example "OR"), only PageType is required.
    ''' </summary>
    Private Function ValidatePageLoad() As Boolean
        If Len(Request("PageType")) = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. PageType not specified in request url');", False)
            Return False
        Else
            ' OPIP has already been set by Page_Load, so this method must not run before that step
            ' on the first request.
            If Me.ViewState("OPIP") = "OP" Then
                If Len(Request("Pt_No")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Patient ID is not specified in request url');", False)
                    Return False
                End If
                If Len(Request("VisitNo")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Visit number is not specified in request url');", False)
                    Return False
                End If
                If Len(Request("DoCode")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Doctor is not specified in request url');", False)
                    Return False
                End If
                If Len(Request("VisitDate")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Visit date is not specified in request url');", False)
                    Return False
                End If

            ElseIf Me.ViewState("OPIP") = "IP" Then
                If Len(Request("Pt_No")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Patient ID is not specified in request url');", False)
                    Return False
                End If
                If Len(Request("IpNo")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. IP number is not specified in request url');", False)
                    Return False
                End If
                If Len(Request("DoCode")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Doctor is not specified in request url');", False)
                    Return False
                End If

                If Len(Request("AdmitDate")) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Unable to load page. Admit date is not specified in request url');", False)
                    Return False
                End If
            End If
        End If
        ' Reached only when every query value required for the current OPIP is present.
        Return True

    End Function
    ''' <summary>
    ''' Runs on every request, but OPIP, PageAction and the first-load lists are set only on the
    ''' initial GET. Later requests read OPIP back from ViewState.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        _genFun.CheckSession()
        If Not IsPostBack Then
            If Len(Request("PageAction")) > 0 Then
                Me.ViewState("PageAction") = Request("PageAction")
            Else
                Me.ViewState("PageAction") = "Consultation"
            End If

            ' set the op/ip
            '================================
            If Len(Request("OPIP")) > 0 Then
                Me.ViewState("OPIP") = Request("OPIP")
            ElseIf Len(Request("PageFor")) > 0 Then
                Me.ViewState("OPIP") = Request("PageFor")
            ElseIf Len(Request("IpNo")) > 0 Then
                Me.ViewState("OPIP") = "IP"
            ElseIf Len(Request("VisitNo")) > 0 Then
                Me.ViewState("OPIP") = "OP"
            Else
                Me.ViewState("OPIP") = "OR"
            End If
            '================================

            If Me.ViewState("OPIP") = "I" Then Me.ViewState("OPIP") = "IP"
            ' Single-letter values from OPIP or PageFor are widened so that later checks can
            ' compare only against "OP" and "IP".
            If Me.ViewState("OPIP") = "O" Then Me.ViewState("OPIP") = "OP"

            ' InitializePage runs before both lists are filled. FillPriorPageDataListRepeater
            ' reads ViewState("OPIP"), which was set just above.
            InitializePage()
            FillPreviousListRepeater()
            FillPriorPageDataListRepeater()

            ' If SingleUse is absent, the previous-list and New buttons keep their markup
            ' defaults. Only EnableRepeat falls back to hidden.
            If Not IsNothing(Request("SingleUse")) = True Then
                If Request("SingleUse") = "True" Then
                    div_btnPrevList.Visible = False
                    BtnNew.Visible = False
                Else
                    div_btnPrevList.Visible = True
                    BtnNew.Visible = True
                End If
            End If

            If Not IsNothing(Request("EnableRepeat")) = True Then
                If Request("EnableRepeat") = "True" Then
                    div_Repeat.Visible = True
                Else
                    div_Repeat.Visible = False
                End If
            Else
                div_Repeat.Visible = False
            End If
            '=================
            hdnLogPageCall.Value = False
            ShowHideAutoFillTemplateButton()
        End If
        ' The dynamic form is rebuilt on every request, postbacks included, so the controls exist
        ' again before event handlers such as btSave_ServerClick read their values. The "& """
        ' step turns a missing PageType into an empty string before Trim is called.
        CreatePageFor((Request("PageType") & "").Trim(), True)
        EditDelRights()
        ' Checked after the rights and the form, which enable Save and New, so that a bad URL keeps them disabled.
        If Not IsPostBack AndAlso Not ValidatePageLoad() Then
            btSave.Disabled = True
            BtnNew.Disabled = True
        End If
        ' The discharge check runs on every request with the raw IpNo value. Any non-empty result
        ' disables Save and New, even after EditDelRights has enabled them.
        Dim ipDishBll As New IPDischargeBLL
        Dim chkDisch As String
        chkDisch = ipDishBll.CheckDischarge(Request("IpNo"))
        If chkDisch <> "" Then
            _genFun.RunScript(Me, "ShowError('Warning','Patient Already Discharged');", False)
            btSave.Disabled = True
            BtnNew.Disabled = True
        End If
        txt_DateTime.Disabled = True

        _genFun.RunScript(Me, "resetDatePicker();CheckTemplate();ExpandTextArea();", True)

        ' Locking is considered only for OP pages opened without a pdcode value.
        If (Len(Me.ViewState("OPIP")) > 0 And Len(Request("pdcode")) = 0 AndAlso Me.ViewState("OPIP") = "OP") Then
            DisableControls()
        End If
    End Sub

    ''' <summary>
    ''' When the consultation is not editable, every input, select and textarea is disabled on the
    ''' client after the document loads. Server-side button state is left alone, and any error is
    ''' only logged.
    ''' </summary>
    Private Sub DisableControls()
        Try
            Dim oBLL As New OpConsultBLL
            If oBLL.IsEditable(Request("VisitNo"), Request("pt_no"), Request("DoCode")) = False Then
                _genFun.RunScript(Me, "$(document).ready(function() { " & "   $('input, select,  textarea').attr('disabled','disabled'); });", False)
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' ValidatePage shows its own warning when it fails, so only a failed SavePage is reported
    ''' here.
    ''' </summary>
    Protected Sub btSave_ServerClick(sender As Object, e As EventArgs) Handles btSave.ServerClick

        If ValidatePage() Then
            Dim objDto As EMRIPDynamicPageGenerationDto

            objDto = SavePage()
            If Not IsNothing(objDto) Then
                FillPreviousListRepeater()
                ' Copying the saved keys into the hidden fields makes the next save, and the
                ' EditDelRights check below, treat the form as an existing record.
                hdnOpnKey.Value = objDto.OpnKey
                hdnIcnSlno.Value = objDto.IcnSlno
                ' The placeholder is cleared before the form is recreated, so the refreshed
                ' controls do not sit beside the ones built during Page_Load.
                PlsHldrDynamicContent.Controls.Clear()
                CreatePageFor(Request("PageType"), False)

                _genFun.RunScript(Me, "ShowSuccess();", False)

                ' A client-side click on the OP or IP tab button is triggered to refresh the
                ' matching view.
                If Me.ViewState("OPIP") = "OP" Then
                    _genFun.RunScript(Me, "$('#btnOP').click();", False)
                Else
                    _genFun.RunScript(Me, "$('#btnIP').click();", False)
                End If
                _genFun.RunScript(Me, "ExpandTextArea();", False)

                If Request("SinglePage") = "Y" Then
                    _genFun.RunScript(Me, "CloseWindow();", False)
                End If

                ' This enable can be reversed straight away by EditDelRights below, which applies
                ' the user's Edit right now that hdnIcnSlno is set.
                btSave.Disabled = False

            Else
                _genFun.RunScript(Me, "ShowError('Error','Failed to save');initDrawPaint();", False)

            End If

        End If
        ' Runs whether or not validation passed, so button state always follows the current rights
        ' and record keys.
        EditDelRights()
    End Sub

    ''' <summary>
    ''' Clearing both keys makes the next save create a new record. EditDelRights then uses the Add
    ''' right, because hdnIcnSlno is empty.
    ''' </summary>
    Protected Sub BtnNew_ServerClick(sender As Object, e As EventArgs) Handles BtnNew.ServerClick
        hdnOpnKey.Value = ""
        hdnIcnSlno.Value = ""
        txt_DateTime.Disabled = True
        If Me.ViewState("OPIP") = "OP" Then
            ' OP entries keep the visit date and add the current 12-hour time with AM/PM. Other
            ' page types use the full current date and time.
            txt_DateTime.Value = (Request("VisitDate")) + " " + DateTime.Now.ToString("hh:mm:ss tt", CultureInfo.InvariantCulture)
        Else
            txt_DateTime.Value = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
        End If
        PlsHldrDynamicContent.Controls.Clear()
        CreatePageFor(Request("PageType"), False)

        btSave.Disabled = False
    End Sub

    ''' <summary>
    ''' Rebinds the previous-entry list with only the clicked row marked "S", then loads that
    ''' entry's keys and rebuilds the form for it.
    ''' </summary>
    Protected Sub rptrShowPrevListEntry_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptrShowPrevListEntry.ItemCommand
        Try
            Dim dtSelectedData As DataTable
            dtSelectedData = New DataTable
            ' These column names must match the fields bound in the item template, or the rebound
            ' items lose their values.
            dtSelectedData.Columns.Add("opnKey")
            dtSelectedData.Columns.Add("IcnSlno")
            dtSelectedData.Columns.Add("IcdEntDate")
            dtSelectedData.Columns.Add("RowSel")
            Dim drw As DataRow
            With Me.rptrShowPrevListEntry
                Dim intI As Integer
                For intI = 0 To rptrShowPrevListEntry.Items.Count - 1
                    drw = dtSelectedData.NewRow()

                    drw("opnKey") = CType(.Items(intI).FindControl("hdnPrevopnKey"), HtmlInputHidden).Value
                    drw("IcnSlno") = CType(.Items(intI).FindControl("hdnPrevIcnSlno"), HtmlInputHidden).Value
                    drw("IcdEntDate") = CType(.Items(intI).FindControl("hdnPrevIcdEntDate"), HtmlInputHidden).Value
                    ' CommandSource is an Object, so Attributes is resolved at run time. A row is
                    ' marked only when both its key and its serial number match the clicked
                    ' control.
                    If e.CommandSource.Attributes("data-opnkey").ToString = CType(.Items(intI).FindControl("hdnPrevopnKey"), HtmlInputHidden).Value And e.CommandSource.Attributes("data-icdslno").ToString = CType(.Items(intI).FindControl("hdnPrevIcnSlno"), HtmlInputHidden).Value Then
                        drw("RowSel") = "S"
                    Else
                        drw("RowSel") = ""
                    End If
                    dtSelectedData.Rows.Add(drw)
                Next
            End With

            Me.rptrShowPrevListEntry.DataSource = dtSelectedData
            Me.rptrShowPrevListEntry.DataBind()
            ' These keys must be set before CreatePageFor, which rebuilds the form for the
            ' selected entry.
            hdnOpnKey.Value = e.CommandSource.Attributes("data-opnkey").ToString
            hdnIcnSlno.Value = e.CommandSource.Attributes("data-icdslno").ToString
            PlsHldrDynamicContent.Controls.Clear()
            CreatePageFor(Request("PageType"), False)
            _genFun.RunScript(Me, "ShowPrevListEntryDataSelected()", True)

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the tokens [*INTAKE*] and [*DRAINAGE*] with the patient's intake or drainage sum up
    ''' to now. Matching ignores case because of ToUpper. Any other text is returned unchanged.
    ''' </summary>
    Private Function GetIntakeDrainage(controlData As String) As String
        Dim objBll As New IntakeOutputBLL
        Dim strtdy As String = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
        Dim dtmtdy As DateTime
        _genFun.ConvertToDate(strtdy, dtmtdy, "dd/MM/yyyy hh:mm:ss tt")
        Try
            Dim dtData As DataTable

            ' Only the first returned row is read. If there is no row, or a column is missing, the
            ' exception is caught and an empty string is returned.
            dtData = objBll.GetIntakeDrainageSum(Request("IpNo"), dtmtdy)

            Select Case controlData.ToUpper()
                Case "[*INTAKE*]"
                    Return dtData.Rows(0)("INTAKE_SUM").ToString()
                Case "[*DRAINAGE*]"
                    Return dtData.Rows(0)("DRAIN_SUM").ToString()
                Case Else
                    Return controlData
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Protected Sub btnFillTemplate_ServerClick(sender As Object, e As System.EventArgs) Handles btnFillTemplate.ServerClick
        FillUpTemplate()
    End Sub
    ''' <summary>
    ''' Maps a period type to its display word. Values not listed return an empty string.
    ''' </summary>
    Private Function GetPeriodType(nCode As EMRItemDto.PeriodTypes) As String
        Select Case nCode
            Case EMRItemDto.PeriodTypes.DAY
                Return "Days"
            Case EMRItemDto.PeriodTypes.WEEKS
                Return "Weeks"
            Case EMRItemDto.PeriodTypes.HOUR
                Return "Hours"
            ' MERIDIEM is shown as "Months".
            Case EMRItemDto.PeriodTypes.MERIDIEM
                Return "Months"
            Case EMRItemDto.PeriodTypes.YEAR
                Return "Years"
            Case Else
                Return ""
        End Select

    End Function


    '============= Save Images ======================

    Private Function SaveImage(ByVal PatientId As String, ByVal ImageData As String, ByVal FileName As String, ByVal UniqueId As String) As String
        Dim dt As DataTable
        ' ImageData is expected to be a data URL. Everything before the first comma, such as
        ' "data:image/png;base64", is split off, and the rest is decoded as Base64. This split and
        ' decode happen outside the Try, so input without a comma, or with invalid Base64, throws
        ' to the caller.
        Dim imgMimeType As String = ImageData.Substring(0, ImageData.IndexOf(","))
        ImageData = ImageData.Substring(ImageData.IndexOf(",") + 1)
        Dim bytes As Byte() = Convert.FromBase64String(ImageData)

        Try
            Dim sNewFile As String, sFtpPath As String, sFtpPwd As String, sFtpUsname As String
            Dim settingsBll As New Cylaza.Mediware.CAS.Domain.SettingsBLL
            Dim hospitalSettings As Cylaza.Mediware.CAS.Core.HospitalSettingsDto

            'Get the Ftppath ,ftp username and password of the patient's scanning folder
            Dim patientFileBll As New PatientFileBLL
            hospitalSettings = settingsBll.GetHospitalSettings()

            ' FTP settings come from the patient's scanned-file row when one exists. They fall
            ' back to the hospital settings when there is no row or the stored path is empty.
            dt = patientFileBll.GetScannedFilePath(PatientId)
            ' If FTP folder is listed under Patient file. If no, get Ftp path & Username & Password from General Hospital setting
            If dt.Rows.Count > 0 Then
                sFtpPath = IIf(IsDBNull(dt.Rows(0)("SFC_FTPPATH")), "", dt.Rows(0)("SFC_FTPPATH"))
                sFtpUsname = IIf(IsDBNull(dt.Rows(0)("SFC_FTPPATHUSNAME")), "", dt.Rows(0)("SFC_FTPPATHUSNAME"))
                sFtpPwd = IIf(IsDBNull(dt.Rows(0)("SFC_FTPPATHPWD")), "", dt.Rows(0)("SFC_FTPPATHPWD"))
            Else
                sFtpPath = hospitalSettings.FtpImagePath
                sFtpUsname = hospitalSettings.FtpUserName
                sFtpPwd = hospitalSettings.FtpPassword
            End If

            If sFtpPath = "" Then
                sFtpPath = hospitalSettings.FtpImagePath
                sFtpUsname = hospitalSettings.FtpUserName
                sFtpPwd = hospitalSettings.FtpPassword
            End If
            ' The name combines the unique ID, a 12-hour timestamp and a random fraction from Rnd.
            ' For patient "P1" and ID "img1" it has the form
            ' /P1/DynamicFormImages/img1_<timestamp><fraction>.png.
            sNewFile = "/" & PatientId & "/DynamicFormImages/" & UniqueId & "_" & DateTime.Now.ToString("yyyyMMddhhmmss") & Rnd(4000) & ".png"

            ' The returned relative path is what callers store. An empty string means the upload
            ' failed.
            If _genFun.FtpCreateFolder(sFtpPath, sFtpUsname, sFtpPwd, "/" & PatientId & "/DynamicFormImages") Then
                Dim blnIsFtpFile As Boolean = _genFun.FtpUploadFile(bytes, sFtpPath + sNewFile, sFtpUsname, sFtpPwd)
                If blnIsFtpFile = True Then
                    Return sNewFile
                Else
                    Return ""
                End If
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            Return ""
        End Try
        ' Reached when the folder could not be created, so the caller again receives an empty
        ' string.
        Return ""
    End Function

    ''' <summary>
    ''' Produces a PNG data URL, with a space after the comma, from the file's downloaded bytes. On
    ''' failure it logs the error and returns Nothing.
    ''' </summary>
    Private Function GetImageDataAsBase64(ByVal sFile As String) As String
        Try
            Return "data:image/png;base64, " & Convert.ToBase64String(GetImageFromUrl(sFile))
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Function

    ''' <summary>
    ''' Downloads the whole resource into memory with a WebClient, which the Using block disposes.
    ''' </summary>
    Private Function GetImageFromUrl(ByVal Url As String) As Byte()
        Using client = New System.Net.WebClient()
            Return client.DownloadData(Url)
        End Using
    End Function

    ''' <summary>
    ''' Sets Save and New from the user's rights for the module named in Cmodule, or else Module. It
    ''' also writes hidAddRights ("Y" or "N") for client scripts. If an exception occurs, the
    ''' buttons keep their current state.
    ''' </summary>
    Private Sub EditDelRights()
        Try
            Dim objuserRightsDto As UserRightsDto
            Dim profileBLL As UserProfileBLL = New UserProfileBLL
            Dim module_name As String = ""

            If Not IsNothing(Request("Cmodule")) Then
                module_name = Request("Cmodule")
            Else
                If Not IsNothing(Request("Module")) Then
                    module_name = Request("Module")
                End If
            End If

            objuserRightsDto = profileBLL.GetUserRightsByUniqueid(Session("UserCode"), module_name, Me.ViewState("Cmenu_UniqueId"), Session("HoCode"))

            ' With a saved record loaded, Save follows the Edit right and New follows the Add
            ' right. For an unsaved form, both buttons follow the Add right.
            If (hdnIcnSlno.Value <> "") Then
                If objuserRightsDto.Edit = False Then
                    btSave.Disabled = True
                Else
                    btSave.Disabled = False
                End If
                If objuserRightsDto.Add = True Then
                    BtnNew.Disabled = False
                    hidAddRights.Value = "Y"
                Else
                    BtnNew.Disabled = True
                    hidAddRights.Value = "N"
                End If

            Else
                If objuserRightsDto.Add = True Then
                    BtnNew.Disabled = False
                    btSave.Disabled = False
                    hidAddRights.Value = "Y"
                Else
                    BtnNew.Disabled = True
                    btSave.Disabled = True
                    hidAddRights.Value = "N"
                End If

            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    '==============================


    <WebMethod()>
    Public Shared Function LoadPreviousData(ByVal paramData As Dictionary(Of String, String)) As String

        ' A shared web method has no page instance, so it builds every object it needs itself,
        ' including a GenFunction used for logging.
        Dim objBll As New EMRIPDynamicPageGenerationBLL
        Dim dtGetData As New DataTable
        Dim dto As New EMRIPDynamicPageGenerationDto
        Dim shtmlString As String = ""
        Dim sBtnClick As String = ""
        Dim sIsIP As String = ""
        Try
            ' A missing key in paramData throws KeyNotFoundException, which the Catch turns into
            ' an empty string.
            dto.PtNo = paramData("PT_NO")
            dto.VisitSlNo = ""


            dto.EdnType = paramData("PageType")

            ' For IP requests a blank IP number ends the lookup with "No Data found". For other
            ' types IpNo is sent as empty.
            If paramData("OPIP") = "IP" Then

                dto.OPIP = paramData("OPIP")
                dto.IpNo = paramData("ipno")

                If (dto.IpNo.Trim() = "") Then
                    Return "No Data found"
                End If
            Else
                dto.OPIP = paramData("OPIP")
                dto.IpNo = ""
            End If
            sIsIP = dto.OPIP
            dto.DoctorCode = ""
            dto.FormAction = paramData("PageAction")

            ' The action "Consultation" lists saved masters. Every other action lists saved forms,
            ' as FillPriorPageDataListRepeater also does.
            If (paramData("PageAction") = "Consultation") Then
                dtGetData = objBll.GetListOfSavedMaster(dto)
            Else
                dtGetData = objBll.GetListOfSavedForms(dto)
            End If

            If (dtGetData.Rows.Count > 0) Then
                shtmlString = "<table id='tblPrevData' style='width:100%; border:none;' cellspacing='0' cellpadding='5'>"
                shtmlString = shtmlString + "<thead><tr style='background: rgba(88, 88, 88, 0.65);color: white;'>"
                shtmlString = shtmlString + "<td>Date</td><td>Doctor</td>"
                shtmlString = shtmlString + "</tr></thead>"
                shtmlString = shtmlString + "<tbody>"

                For Each item As DataRow In dtGetData.Rows

                    ' OP rows carry the visit serial number and IP rows carry the IP number. The
                    ' other attribute is written empty, so client code can read both.
                    If (sIsIP = "OP") Then
                        sBtnClick = "data-visitslno='" & HttpUtility.HtmlEncode(Convert.ToString(item("VSC_SLNO"))) & "' data-ipno='' "
                    Else
                        sBtnClick = "data-ipno='" & HttpUtility.HtmlEncode(Convert.ToString(item("IP_NO"))) & "' data-visitslno='' "
                    End If
                    ' Every value is HTML-encoded before it is placed in an attribute or cell. The
                    ' data-opnkey and data-icnslno attributes identify the entry for the client.
                    shtmlString = shtmlString + "<tr data-opnkey='" & HttpUtility.HtmlEncode(Convert.ToString(item("opnKey"))) & "' " + sBtnClick + "  data-docode='" & HttpUtility.HtmlEncode(Convert.ToString(item("DO_Code"))) & "' data-opip='" & HttpUtility.HtmlEncode(sIsIP) & "' data-edntype='" & HttpUtility.HtmlEncode(Convert.ToString(item("EDN_TYPE"))) & "'  data-icnslno='" & HttpUtility.HtmlEncode(Convert.ToString(item("IcnSlno"))) & "' >"
                    shtmlString = shtmlString + "<td>" & HttpUtility.HtmlEncode(Convert.ToString(item("IcdEntDate"))) & "</td><td>" & HttpUtility.HtmlEncode(Convert.ToString(item("DOC_NAME"))) & "</td>"
                    shtmlString = shtmlString + "</tr>"
                Next

                shtmlString = shtmlString + "</tbody>"
                shtmlString = shtmlString + "</table>"

                Return shtmlString
            Else
                Return "No Data found"
            End If

        Catch ex As Exception
            ' The instance _genFun field cannot be used from a shared method, so a local
            ' GenFunction is created here.
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            Return ""
        End Try

    End Function

End Class
