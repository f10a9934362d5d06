#Region "References"

Imports System.Web.UI
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI.WebControls
Imports System.Web

#End Region

Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page

    Protected WithEvents div_pageTitle As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents stlCustom As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hdnOpnKey As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnIcnSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPageType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnLogPageCall As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnLogSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorPageType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorPageAction As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorIcnSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorOpnKey As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorPageName As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorPageEntUser As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriorPageEntDate As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidAddRights As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hidden2 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents div_btnPrevList As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents div_Repeat As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents rptrShowPrevListEntry As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents div_prevList As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents div_btnPageLog As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents rptrPageLogList As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents div_PageLog As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divPriorDataMenu As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents rptPriorData As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents divPriorData As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divpriorPageDetl As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txt_DateTime As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txt_doctorName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hdnDocName As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnDocCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PlsHldrDynamicContent As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents btnFillTemplate As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnPrevData As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnNew As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btSave As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents divViewVisitDates As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private _genFun As New GenFunction
    Private rand As New Random()

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills the header fields from request values (Request checks query string, form, cookies and
    ''' server variables): doctor name and code, entry date-time and page title. The doctor lookup
    ''' runs first; the date-time and title are set whichever doctor branch is taken.
    ''' </summary>
    Public Sub InitializePage()

        ' Len of a missing value is 0, so a request without DoCode goes straight to the branch
        ' that hides the doctor field.
        If Len(Request("DoCode")) > 0 Then
            Dim DoCode As String = Request("DoCode").ToString
            Dim objDoctor As New DoctorBLL
            Dim dt As New DataTable
            ' Single quotes are doubled because the code sits inside a quoted filter string, so
            ' AB'1 becomes A.DO_CODE='AB''1'. The lookup is also scoped to the HoCode held in
            ' session.
            dt = objDoctor.GetDatatable("A.DO_CODE='" & DoCode.Replace("'", "''") & "'", HttpContext.Current.Session("HoCode"), "", "")
            ' Three cases end with the doctor textbox and its label hidden on the client: no
            ' DoCode, no table returned, or a table with no rows.
            If Not IsNothing(dt) Then
                If dt.Rows.Count > 0 Then
                    ' Only the first matching row is used. The visible box and the hidden copy
                    ' both get the "Dr " prefix, while hdnDocCode keeps the raw code as requested.
                    txt_doctorName.Value = "Dr " & dt.Rows(0).Item("DocName")
                    hdnDocName.Value = "Dr " & dt.Rows(0).Item("DocName")
                    hdnDocCode.Value = DoCode
                Else
                    ' Hiding is done by client script rather than server Visible, so the elements
                    ' still render and are only hidden in the browser.
                    _genFun.RunScript(Me, "$('#txt_doctorName,#lblDoctorName').hide()", True)
                End If
            Else
                _genFun.RunScript(Me, "$('#txt_doctorName,#lblDoctorName').hide()", True)
            End If
        Else
            _genFun.RunScript(Me, "$('#txt_doctorName,#lblDoctorName').hide()", True)
        End If


        ' Only the exact string "OP" in ViewState takes the visit-date branch; any other value,
        ' including none, uses today's date.
        If ViewState("OPIP") = "OP" Then
            ' The date part comes from the VisitDate request value as given, with only the current
            ' time appended; at 14:15:09 the suffix is " 02:15:09 PM". The hh pattern is 12-hour,
            ' so the tt designator is needed to tell morning from afternoon.
            txt_DateTime.Value = Request("VisitDate") & " " & DateTime.Now.ToString("hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
        Else
            ' The invariant culture keeps the slashes and AM/PM designators fixed whatever the
            ' server's regional settings; at 14:15:09 the time part reads "02:15:09 PM".
            txt_DateTime.Value = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' InnerText HTML-encodes the value, so markup in the Title request value is shown as text,
        ' and a missing Title leaves the heading empty.
        div_pageTitle.InnerText = Request("Title")
    End Sub

End Class
