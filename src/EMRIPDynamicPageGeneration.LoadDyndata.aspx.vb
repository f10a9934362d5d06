Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI
Imports System.Web.Services
Imports System.Web
Imports System.Text
Imports System.Web.Script.Serialization
Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page

#Region "LoadDyndata"
    ''' <summary>
    ''' Shared page method callable from client script; the caller's JSON object arrives as string
    ''' key/value pairs and the method returns an HTML fragment, or an empty string on any failure.
    ''' </summary>
    <WebMethod()>
    Public Shared Function LoadDyndata(paramData As Dictionary(Of String, String)) As String
        Try
            Dim EMRIPDynamicPageGenerationDto As New EMRIPDynamicPageGenerationDto()
            Dim EMRIPDynamicPageGenerationBLL As New EMRIPDynamicPageGenerationBLL()

            Dim sblFormHTML As New StringBuilder
            Dim strFormHTML As String

            ' The dictionary indexer throws when a key is absent, so every one of these ten keys
            ' must be sent; a missing key ends up in the Catch and yields "".
            EMRIPDynamicPageGenerationDto.EdnType = paramData("EdnType")
            EMRIPDynamicPageGenerationDto.IpNo = paramData("IpNo")
            EMRIPDynamicPageGenerationDto.OPIP = paramData("OPIP")
            EMRIPDynamicPageGenerationDto.VisitSlNo = paramData("VisitSlNo")
            EMRIPDynamicPageGenerationDto.DoctorCode = paramData("DoctorCode")

            EMRIPDynamicPageGenerationDto.PtNo = paramData("PtNo")
            EMRIPDynamicPageGenerationDto.IcnSlno = paramData("IcnSlno")
            EMRIPDynamicPageGenerationDto.DFC_SLNO = paramData("DFC_SLNO")
            EMRIPDynamicPageGenerationDto.OpnKey = paramData("OpnKey")
            EMRIPDynamicPageGenerationDto.FormAction = paramData("FormAction")

            ' The returned markup is inserted unchanged between the wrapper divs below.
            strFormHTML = EMRIPDynamicPageGenerationBLL.LoadHTMLForDynamicPagePrint(EMRIPDynamicPageGenerationDto, Nothing, False, "")

            ' The two divs opened here and on the next AppendLine are both closed after the form
            ' HTML, so these three lines must stay balanced.
            sblFormHTML.AppendLine("<div class='TSDashBoard SixtyPerW LGBorder W98' id='divDynamicPages' style='margin-top:10px;box-sizing: border-box;margin-right: 0px;'>")

            sblFormHTML.AppendLine("<div class='' style='margin-bottom: 0px;margin-top:0px;' >")

            sblFormHTML.AppendLine(strFormHTML)
            sblFormHTML.AppendLine("</div></div>")

            Return sblFormHTML.ToString()

        Catch ex As Exception
            ' Logs the method name, message and requested URL, then returns "" so the client
            ' receives empty markup instead of an error.
            Dim objGenFunction As GenFunction = New GenFunction()
            objGenFunction.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return ""
        End Try
    End Function
#End Region

End Class
