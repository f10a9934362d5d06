Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class emr_emripdynamicpagegeneration_aspx
        Inherits Global.EMR_EMRIPDynamicPageGeneration

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/EMR/EMRIPDynamicPageGeneration.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/EMR/EMRIPDynamicPageGeneration.aspx"
                dependencies(1) = "~/EMR/EMRIPDynamicPageGeneration.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim ctrl As New HtmlTitle()
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/EMRStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/EMRPatientRecord.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../css/NSStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As New HtmlLink()
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "Stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            ctrl.Href = "../CSS/wColorPicker.min.css"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control9() As HtmlLink
            Dim ctrl As New HtmlLink()
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "Stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            ctrl.Href = "../CSS/wPaint.min.css"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control10() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control2() As HtmlHead
            Dim ctrl As New HtmlHead("head")
            Dim title As HtmlTitle = __BuildControl__control3()
            Dim styleLink As HtmlLink, recordLink As HtmlLink, nsLink As HtmlLink, jqueryUiLink As HtmlLink, colorPickerLink As HtmlLink, paintLink As HtmlLink, dateTimePickerLink As HtmlLink
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(title)
            styleLink = __BuildControl__control4()
            parser.AddParsedSubObject(styleLink)
            recordLink = __BuildControl__control5()
            parser.AddParsedSubObject(recordLink)
            nsLink = __BuildControl__control6()
            parser.AddParsedSubObject(nsLink)
            jqueryUiLink = __BuildControl__control7()
            parser.AddParsedSubObject(jqueryUiLink)
            colorPickerLink = __BuildControl__control8()
            parser.AddParsedSubObject(colorPickerLink)
            paintLink = __BuildControl__control9()
            parser.AddParsedSubObject(paintLink)
            dateTimePickerLink = __BuildControl__control10()
            parser.AddParsedSubObject(dateTimePickerLink)
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return ctrl
        End Function

        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 0, 455, True)
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/wColorPicker.min.js""></script>" & vbCrLf & "    ")
            parameterContainer.Controls(6).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 455, 653, True)
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write(vbCrLf & "    <script>" & vbCrLf & "        $(document).ready(function () {" & vbCrLf & "            if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("OPIP")))
            __w.Write("' == ""OP"" || '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("OPIP")))
            __w.Write("' == ""O"") {" & vbCrLf & "                $("".OptOuterButton"").hide();" & vbCrLf & "                var paramData = {};" & vbCrLf & "                paramData.PageType = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            __w.Write("';" & vbCrLf & "                paramData.OPIP = ""OP"";" & vbCrLf & "                paramData.PT_NO = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            __w.Write("';" & vbCrLf & "                paramData.PageAction = '")
            __w.Write(Me.ViewState("PageAction"))
            Me.WriteUTF8ResourceString(__w, 1108, 752, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            __w.Write("';" & vbCrLf & "                paramData.OPIP = ""IP"";" & vbCrLf & "                paramData.PT_NO = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            __w.Write("';" & vbCrLf & "                paramData.PageAction = '")
            __w.Write(Me.ViewState("PageAction"))
            __w.Write("';" & vbCrLf & "                paramData.ipno = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("ipno")))
            Me.WriteUTF8ResourceString(__w, 1860, 1133, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
            __w.Write("';" & vbCrLf & "                var _OpnKey = $('#hdnPriorOpnKey').val();" & vbCrLf & "                var _IcnSlno = $('#hdnPriorIcnSlno').val();" & vbCrLf & "                var _PageAction = $('#hdnPriorPageAction').val();" & vbCrLf & "                var sUrl;" & vbCrLf & "                if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' == ""IP"") {" & vbCrLf & "                    sUrl = ""../EMR/PrintPreview.aspx?Page=EMR_DYNAMICPAGEPRINT&PAGETYPE="" + _PageType + ""&DOCODE="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            __w.Write("' + ""&PT_NO="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PT_NO")))
            __w.Write("' + '&PageFor=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' + '&IPNO=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            Me.WriteUTF8ResourceString(__w, 2993, 393, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            __w.Write("' + ""&PT_NO="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PT_NO")))
            __w.Write("' + '&PageFor=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            Me.WriteUTF8ResourceString(__w, 3386, 1209, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
            __w.Write("';" & vbCrLf & "                var _PriorOpnKey = $('#hdnPriorOpnKey').val();" & vbCrLf & "                var _PriorIcnSlno = $('#hdnPriorIcnSlno').val();" & vbCrLf & "                var sUrl;" & vbCrLf & "                // if (('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("OPIP")))
            __w.Write("' == ""IP"") || ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' == ""IP"")) {" & vbCrLf & "                if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' == ""IP"") {" & vbCrLf & "                    sUrl = ""../EMR/PrintPreview.aspx?Page=EMR_DYNAMICPAGEPRINT&PAGETYPE="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            __w.Write("' + ""&DOCODE="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            __w.Write("' + ""&PT_NO="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PT_NO")))
            __w.Write("' + '&PageFor=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' + '&IPNO=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            __w.Write("' + '&PAGENAME=' + _PageName + '&OPNKEY=' + _OpnKey + '&ICNSLNO=' + _IcnSlno + '&VSCSLNO=' + _VscSlno + '&PageAction=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageAction")))
            __w.Write("' + '&PriorOpnKey=' + _PriorOpnKey + '&PriorIcnSlno=' + _PriorIcnSlno + '&UserName=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Session("UserName")))
            __w.Write("' + '&EntDate=' + $('#txt_DateTime').val();" & vbCrLf & "                }" & vbCrLf & "                else {" & vbCrLf & "                    sUrl = ""../EMR/PrintPreview.aspx?Page=EMR_DYNAMICPAGEPRINT&PAGETYPE="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            __w.Write("' + ""&DOCODE="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            __w.Write("' + ""&PT_NO="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PT_NO")))
            __w.Write("' + '&PageFor=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' + '&IPNO=' + '&PAGENAME=' + _PageName + '&OPNKEY=' + _OpnKey + '&ICNSLNO=' + _IcnSlno + '&VSCSLNO=' + _VscSlno + '&PageAction=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageAction")))
            __w.Write("' + '&PriorOpnKey=' + _PriorOpnKey + '&PriorIcnSlno=' + _PriorIcnSlno + '&UserName=' + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Session("UserName")))
            Me.WriteUTF8ResourceString(__w, 4595, 11407, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Maximise")))
            Me.WriteUTF8ResourceString(__w, 16002, 366, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Template")))
            Me.WriteUTF8ResourceString(__w, 16368, 1703, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            __w.Write("';" & vbCrLf & "                    var EDNType = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            Me.WriteUTF8ResourceString(__w, 18071, 7200, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 25271, 367, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            __w.Write("';" & vbCrLf & "                paramData.IcnSlno = $(this).attr(""data-icdslno"");" & vbCrLf & "                paramData.DFC_SLNO = $(this).attr(""data-icdslno"");" & vbCrLf & "                paramData.OpnKey = $(this).attr(""data-opnkey"");" & vbCrLf & "                paramData.FormAction = '")
            __w.Write(Me.ViewState("PageAction"))
            Me.WriteUTF8ResourceString(__w, 25638, 1169, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            __w.Write("';" & vbCrLf & "                paramData.OPIP = ""OP"";" & vbCrLf & "                paramData.PT_NO = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            __w.Write("';" & vbCrLf & "                paramData.PageAction = '")
            __w.Write(Me.ViewState("PageAction"))
            Me.WriteUTF8ResourceString(__w, 26807, 1035, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageType")))
            __w.Write("';" & vbCrLf & "                paramData.OPIP = ""IP"";" & vbCrLf & "                paramData.PT_NO = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            __w.Write("';" & vbCrLf & "                paramData.PageAction = '")
            __w.Write(Me.ViewState("PageAction"))
            __w.Write("';" & vbCrLf & "                paramData.ipno = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("ipno")))
            Me.WriteUTF8ResourceString(__w, 27842, 1237, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("PageFor")))
            __w.Write("' == ""OR"") {" & vbCrLf & "                $('#DivRightCloseButton').show();" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Popup")))
            __w.Write("' == ""Y"") {" & vbCrLf & "                $('#DivRightCloseButton').show();" & vbCrLf & "            }" & vbCrLf & "            if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Popup")))
            Me.WriteUTF8ResourceString(__w, 29079, 7133, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Maximise")))
            Me.WriteUTF8ResourceString(__w, 36212, 892, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Template")))
            Me.WriteUTF8ResourceString(__w, 37104, 1478, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Template")))
            __w.Write("';" & vbCrLf & "                var sMaximise = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Maximise")))
            Me.WriteUTF8ResourceString(__w, 38582, 1461, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("MinLength")))
            __w.Write("'.length != 0) {" & vbCrLf & "                o.style.height = '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("MinLength")))
            Me.WriteUTF8ResourceString(__w, 40043, 2147, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Template")))
            Me.WriteUTF8ResourceString(__w, 42190, 15224, True)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControldiv_pageTitle() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_pageTitle = ctrl
            ctrl.ID = "div_pageTitle"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control11(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 45px;"">" & vbCrLf & "                Processing.. Please Wait..." & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControlUpdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            UpdateProgress1 = ctrl
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            ctrl.ID = "UpdateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlstlCustom() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("style")
            stlCustom = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "stlCustom"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnOpnKey() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnOpnKey = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnOpnKey"
            ctrl.Value = ""
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnIcnSlno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnIcnSlno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnIcnSlno"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPageType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPageType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPageType"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnLogPageCall() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnLogPageCall = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnLogPageCall"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnLogSlno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnLogSlno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnLogSlno"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorPageType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorPageType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorPageType"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorPageAction() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorPageAction = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorPageAction"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorIcnSlno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorIcnSlno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorIcnSlno"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorOpnKey() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorOpnKey = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorOpnKey"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorPageName() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorPageName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorPageName"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorPageEntUser() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorPageEntUser = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorPageEntUser"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnPriorPageEntDate() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnPriorPageEntDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPriorPageEntDate"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhidAddRights() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidAddRights = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidAddRights"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlHidden2() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Hidden2 = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "Hidden2"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldiv_btnPrevList() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_btnPrevList = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_btnPrevList"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "MenuList")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: inline-block;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                Preceding Data" & vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldiv_Repeat() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_Repeat = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_Repeat"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "MenuList")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "/*margin-left: 105px; margin-top: -26px;" & vbCrLf & "                                width: auto; */display: inline-block; margin-left: -3px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                Content Log" & vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control13(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(57414, 726, True))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control15() As Button
            Dim ctrl As New Button()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            ctrl.CommandName = "GetRowEntry"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "ExtrBtnEdit"
            ctrl.ToolTip = "Entry Date"
            ctrl.UseSubmitBehavior = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control15
            Return ctrl
        End Function

        Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As Button = CType(sender, Button)
            item = CType(target.BindingContainer, RepeaterItem)
            CType(target, IAttributeAccessor).SetAttribute("data-opnkey", Convert.ToString(item.DataItem("opnKey"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-icdslno", Convert.ToString(item.DataItem("IcnSlno"), CultureInfo.CurrentCulture))
            target.Text = Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control16() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevopnKey"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control16
            Return ctrl
        End Function

        Public Sub __DataBinding__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("opnKey"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control17() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevIcnSlno"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control17
            Return ctrl
        End Function

        Public Sub __DataBinding__control17(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("IcnSlno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control18() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevIcdEntDate"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control18
            Return ctrl
        End Function

        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control19() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevSelected"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control19
            Return ctrl
        End Function

        Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("RowSel"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control20() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class=""ItemRowSel"" style=""text-align: center"">" & vbCrLf & "                                                Data Entry On:" & vbCrLf & "                                                ")
            ctrl.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control20
            Return ctrl
        End Function

        Public Sub __DataBind__control20(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control14(ByVal container As Control)
            Dim editButton As Button
            Dim opnKeyHidden As HtmlInputHidden, icnSlnoHidden As HtmlInputHidden, entDateHidden As HtmlInputHidden, selectedHidden As HtmlInputHidden
            Dim rowLiteral As DataBoundLiteralControl
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <tr>" & vbCrLf & "                                            <td style=""display: none"">" & vbCrLf & "                                                " & vbCrLf & "                                                "))
            editButton = __BuildControl__control15()
            parser.AddParsedSubObject(editButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            opnKeyHidden = __BuildControl__control16()
            parser.AddParsedSubObject(opnKeyHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            icnSlnoHidden = __BuildControl__control17()
            parser.AddParsedSubObject(icnSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            entDateHidden = __BuildControl__control18()
            parser.AddParsedSubObject(entDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            selectedHidden = __BuildControl__control19()
            parser.AddParsedSubObject(selectedHidden)
            rowLiteral = __BuildControl__control20()
            parser.AddParsedSubObject(rowLiteral)
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control21(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControlrptrShowPrevListEntry() As Repeater
            Dim ctrl As New Repeater()
            rptrShowPrevListEntry = ctrl
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control13))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control14))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control21))
            ctrl.ID = "rptrShowPrevListEntry"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldiv_prevList() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_prevList = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_prevList"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow MenuDropDown")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;" & vbCrLf & "                                z-index: 100;")
            Dim listRepeater As Repeater
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            listRepeater = __BuildControlrptrShowPrevListEntry()
            parser.AddParsedSubObject(listRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldiv_btnPageLog() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_btnPageLog = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_btnPageLog"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "MenuList")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: block")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                Log" & vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control22(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(58140, 925, True))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control24() As Button
            Dim ctrl As New Button()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            ctrl.CommandName = "GetRowEntry"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "ExtrBtnEdit"
            ctrl.ToolTip = "Entry Date"
            ctrl.UseSubmitBehavior = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control24
            Return ctrl
        End Function

        Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As Button = CType(sender, Button)
            item = CType(target.BindingContainer, RepeaterItem)
            CType(target, IAttributeAccessor).SetAttribute("data-opnkey", Convert.ToString(item.DataItem("opnKey"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-logslno", Convert.ToString(item.DataItem("LogSlno"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-icdslno", Convert.ToString(item.DataItem("IcnSlno"), CultureInfo.CurrentCulture))
            target.Text = Convert.ToString(item.DataItem("LOG_DATE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control25() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(3, 2)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""text-align: center;"" class=""LogItemRowSel"">" & vbCrLf & "                                                ")
            ctrl.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""text-align: center;"" class=""LogItemRowSel"">" & vbCrLf & "                                                ")
            ctrl.SetStaticString(2, vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control25
            Return ctrl
        End Function

        Public Sub __DataBind__control25(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(CDate(item.DataItem("LOG_DATE")).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture), CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(item.DataItem("USC_NAME"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control23(ByVal container As Control)
            Dim editButton As Button
            Dim rowLiteral As DataBoundLiteralControl
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <tr>" & vbCrLf & "                                            <td style=""display: none"">" & vbCrLf & "                                                "))
            editButton = __BuildControl__control24()
            parser.AddParsedSubObject(editButton)
            rowLiteral = __BuildControl__control25()
            parser.AddParsedSubObject(rowLiteral)
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control26(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControlrptrPageLogList() As Repeater
            Dim ctrl As New Repeater()
            rptrPageLogList = ctrl
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control22))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control23))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control26))
            ctrl.ID = "rptrPageLogList"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldiv_PageLog() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            div_PageLog = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "div_PageLog"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow MenuDropDown")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;" & vbCrLf & "                                z-index: 100;")
            Dim logRepeater As Repeater
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            logRepeater = __BuildControlrptrPageLogList()
            parser.AddParsedSubObject(logRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldivPriorDataMenu() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divPriorDataMenu = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divPriorDataMenu"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "MenuList")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: block")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                Prior Page Data" & vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control27(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(59065, 779, True))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control29() As Button
            Dim ctrl As New Button()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            ctrl.CommandName = "GetRowEntry"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "ExtrBtnEdit"
            ctrl.ToolTip = "Entry Date"
            ctrl.UseSubmitBehavior = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control29
            Return ctrl
        End Function

        Public Sub __DataBinding__control29(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As Button = CType(sender, Button)
            item = CType(target.BindingContainer, RepeaterItem)
            CType(target, IAttributeAccessor).SetAttribute("data-opnkey", Convert.ToString(item.DataItem("opnKey"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-icdslno", Convert.ToString(item.DataItem("IcnSlno"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-entUser", Convert.ToString(item.DataItem("USC_NAME"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-entDate", Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture))
            target.Text = Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control30() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevopnKey"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control30
            Return ctrl
        End Function

        Public Sub __DataBinding__control30(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("opnKey"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control31() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevIcnSlno"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control31
            Return ctrl
        End Function

        Public Sub __DataBinding__control31(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("IcnSlno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control32() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevIcdEntDate"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control32
            Return ctrl
        End Function

        Public Sub __DataBinding__control32(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control33() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevIcdEntUserName"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control33
            Return ctrl
        End Function

        Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("USC_NAME"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control34() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnPrevSelected"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control34
            Return ctrl
        End Function

        Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            item = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(item.DataItem("RowSel"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control35() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class=""PriorDataRowSel"" style=""text-align: center"">" & vbCrLf & "                                                Data Entry On:" & vbCrLf & "                                                ")
            ctrl.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control35
            Return ctrl
        End Function

        Public Sub __DataBind__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            item = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(item.DataItem("IcdEntDate"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control28(ByVal container As Control)
            Dim editButton As Button
            Dim opnKeyHidden As HtmlInputHidden, icnSlnoHidden As HtmlInputHidden, entDateHidden As HtmlInputHidden, entUserHidden As HtmlInputHidden, selectedHidden As HtmlInputHidden
            Dim rowLiteral As DataBoundLiteralControl
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <tr>" & vbCrLf & "                                            <td style=""display: none"">" & vbCrLf & "                                                "))
            editButton = __BuildControl__control29()
            parser.AddParsedSubObject(editButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            opnKeyHidden = __BuildControl__control30()
            parser.AddParsedSubObject(opnKeyHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            icnSlnoHidden = __BuildControl__control31()
            parser.AddParsedSubObject(icnSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            entDateHidden = __BuildControl__control32()
            parser.AddParsedSubObject(entDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            entUserHidden = __BuildControl__control33()
            parser.AddParsedSubObject(entUserHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            selectedHidden = __BuildControl__control34()
            parser.AddParsedSubObject(selectedHidden)
            rowLiteral = __BuildControl__control35()
            parser.AddParsedSubObject(rowLiteral)
        End Sub

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control36(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </tbody> </table>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControlrptPriorData() As Repeater
            Dim ctrl As New Repeater()
            rptPriorData = ctrl
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control27))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control28))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control36))
            ctrl.ID = "rptPriorData"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldivPriorData() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divPriorData = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divPriorData"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow MenuDropDown")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Dim priorRepeater As Repeater
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            priorRepeater = __BuildControlrptPriorData()
            parser.AddParsedSubObject(priorRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldivpriorPageDetl() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divpriorPageDetl = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; display: inline; padding: 0px; margin-top: 8px; /*border-right: 1px solid white;" & vbCrLf & "                            */margin-left: 2px; margin-right: 2px;")
            ctrl.ID = "divpriorPageDetl"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControltxt_DateTime() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txt_DateTime = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txt_DateTime"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 150px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControltxt_doctorName() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txt_doctorName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txt_doctorName"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "clsDictList")
            ctrl.Disabled = True
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnDocName() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnDocName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnDocName"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlhdnDocCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnDocCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnDocCode"
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlPlsHldrDynamicContent() As PlaceHolder
            Dim ctrl As New PlaceHolder()
            PlsHldrDynamicContent = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "PlsHldrDynamicContent"
            ctrl.ViewStateMode = ViewStateMode.Enabled
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlbtnFillTemplate() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnFillTemplate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnFillTemplate"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;" & vbCrLf & "                    margin-left: 5px;")
            ctrl.Value = "Fill Up"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlbtnPrevData() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnPrevData = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnPrevData"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;" & vbCrLf & "                    margin-left: 5px;")
            ctrl.Value = "Previous[Alt+H]"
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "h")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlBtnNew() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            BtnNew = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "BtnNew"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton eventNew")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 30px;" & vbCrLf & "                    width: 110px; margin-left: 5px;")
            ctrl.Value = "New[Alt+N]"
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "N")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlbtSave() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btSave = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btSave"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;" & vbCrLf & "                    margin-left: 5px;")
            ctrl.Value = "Save [Alt+S]"
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "SaveWithImages();")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "S")
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control12(ByVal container As Control)
            Dim customStyle As HtmlGenericControl
            Dim priorOpnKeyHidden As HtmlInputHidden, priorPageNameHidden As HtmlInputHidden, priorEntUserHidden As HtmlInputHidden, priorEntDateHidden As HtmlInputHidden, addRightsHidden As HtmlInputHidden, hidden2Ctrl As HtmlInputHidden
            Dim prevListButton As HtmlGenericControl, repeatDiv As HtmlGenericControl, prevListDiv As HtmlGenericControl, pageLogButton As HtmlGenericControl
            Dim opnKeyHidden As HtmlInputHidden
            Dim pageLogDiv As HtmlGenericControl, priorDataMenuDiv As HtmlGenericControl, priorDataDiv As HtmlGenericControl, priorPageDetlDiv As HtmlGenericControl
            Dim dateTimeText As HtmlInputText, doctorNameText As HtmlInputText
            Dim docNameHidden As HtmlInputHidden, docCodeHidden As HtmlInputHidden
            Dim dynamicContent As PlaceHolder
            Dim fillTemplateButton As HtmlInputButton
            Dim icnSlnoHidden As HtmlInputHidden
            Dim prevDataButton As HtmlInputButton, newButton As HtmlInputButton, saveButton As HtmlInputButton
            Dim pageTypeHidden As HtmlInputHidden, logPageCallHidden As HtmlInputHidden, logSlnoHidden As HtmlInputHidden, priorPageTypeHidden As HtmlInputHidden, priorPageActionHidden As HtmlInputHidden, priorIcnSlnoHidden As HtmlInputHidden
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            customStyle = __BuildControlstlCustom()
            parser.AddParsedSubObject(customStyle)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""SummaryDivPage"" style=""color: black;"" class=""LGBorder"">" & vbCrLf & "                <div id=""div_pageStateVariable"" style=""display: none;"">" & vbCrLf & "                    "))
            opnKeyHidden = __BuildControlhdnOpnKey()
            parser.AddParsedSubObject(opnKeyHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            icnSlnoHidden = __BuildControlhdnIcnSlno()
            parser.AddParsedSubObject(icnSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            pageTypeHidden = __BuildControlhdnPageType()
            parser.AddParsedSubObject(pageTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            logPageCallHidden = __BuildControlhdnLogPageCall()
            parser.AddParsedSubObject(logPageCallHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            logSlnoHidden = __BuildControlhdnLogSlno()
            parser.AddParsedSubObject(logSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & "                    "))
            priorPageTypeHidden = __BuildControlhdnPriorPageType()
            parser.AddParsedSubObject(priorPageTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            priorPageActionHidden = __BuildControlhdnPriorPageAction()
            parser.AddParsedSubObject(priorPageActionHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            priorIcnSlnoHidden = __BuildControlhdnPriorIcnSlno()
            parser.AddParsedSubObject(priorIcnSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            priorOpnKeyHidden = __BuildControlhdnPriorOpnKey()
            parser.AddParsedSubObject(priorOpnKeyHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            priorPageNameHidden = __BuildControlhdnPriorPageName()
            parser.AddParsedSubObject(priorPageNameHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            priorEntUserHidden = __BuildControlhdnPriorPageEntUser()
            parser.AddParsedSubObject(priorEntUserHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            priorEntDateHidden = __BuildControlhdnPriorPageEntDate()
            parser.AddParsedSubObject(priorEntDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            addRightsHidden = __BuildControlhidAddRights()
            parser.AddParsedSubObject(addRightsHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            hidden2Ctrl = __BuildControlHidden2()
            parser.AddParsedSubObject(hidden2Ctrl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(59844, 278, True))
            prevListButton = __BuildControldiv_btnPrevList()
            parser.AddParsedSubObject(prevListButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            repeatDiv = __BuildControldiv_Repeat()
            parser.AddParsedSubObject(repeatDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            prevListDiv = __BuildControldiv_prevList()
            parser.AddParsedSubObject(prevListDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                        <div style=""float: left; display: inline"">" & vbCrLf & "                            "))
            pageLogButton = __BuildControldiv_btnPageLog()
            parser.AddParsedSubObject(pageLogButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            pageLogDiv = __BuildControldiv_PageLog()
            parser.AddParsedSubObject(pageLogDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                        " & vbCrLf & "                        <div style=""float: left; display: inline"">" & vbCrLf & "                            "))
            priorDataMenuDiv = __BuildControldivPriorDataMenu()
            parser.AddParsedSubObject(priorDataMenuDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            priorDataDiv = __BuildControldivPriorData()
            parser.AddParsedSubObject(priorDataDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                        "))
            priorPageDetlDiv = __BuildControldivpriorPageDetl()
            parser.AddParsedSubObject(priorPageDetlDiv)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(60122, 612, True))
            dateTimeText = __BuildControltxt_DateTime()
            parser.AddParsedSubObject(dateTimeText)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(60734, 283, True))
            doctorNameText = __BuildControltxt_doctorName()
            parser.AddParsedSubObject(doctorNameText)
            docNameHidden = __BuildControlhdnDocName()
            parser.AddParsedSubObject(docNameHidden)
            docCodeHidden = __BuildControlhdnDocCode()
            parser.AddParsedSubObject(docCodeHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(61017, 342, True))
            dynamicContent = __BuildControlPlsHldrDynamicContent()
            parser.AddParsedSubObject(dynamicContent)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(61359, 1366, True))
            fillTemplateButton = __BuildControlbtnFillTemplate()
            parser.AddParsedSubObject(fillTemplateButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            prevDataButton = __BuildControlbtnPrevData()
            parser.AddParsedSubObject(prevDataButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            newButton = __BuildControlBtnNew()
            parser.AddParsedSubObject(newButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            saveButton = __BuildControlbtSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <input accesskey=""P"" type=""button"" id=""btPrint"" class=""NewButton"" style=""height: 30px;" & vbCrLf & "                    width: 110px; margin-left: 5px;"" value=""Print [Alt+P]"">" & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControl__control38() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnFillTemplate"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControl__control37(ByVal triggers As UpdatePanelTriggerCollection)
            Dim trigger As AsyncPostBackTrigger = __BuildControl__control38()
            triggers.Add(trigger)
        End Sub

        <DebuggerNonUserCode>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UpdatePanel1 = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control12))
            ctrl.ID = "UpdatePanel1"
            __BuildControl__control37(ctrl.Triggers)
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim pageTitle As HtmlGenericControl
            Dim scriptManager As ScriptManager
            Dim progress As UpdateProgress
            Dim panel As UpdatePanel
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divMessage"" class=""divNormalMessage"" style=""display: none;"">" & vbCrLf & "        Processing.. Please Wait...</div>" & vbCrLf & "    <div id=""divErrorMessage"">" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""divSaveMessage"">" & vbCrLf & "        Data Saved" & vbCrLf & "    </div>" & vbCrLf & "    "))
            pageTitle = __BuildControldiv_pageTitle()
            parser.AddParsedSubObject(pageTitle)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(62725, 485, True))
            scriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            progress = __BuildControlUpdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            panel = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControl__control39() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "OptOuterButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "box-sizing: border-box; width: 30%; border: 1px solid #dedede;" & vbCrLf & "            overflow-y: auto;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(63210, 340, True))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Function __BuildControldivViewVisitDates() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divViewVisitDates = ctrl
            ctrl.ID = "divViewVisitDates"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "box-sizing: border-box; width: 30%;" & vbCrLf & "            float: left; background-color: rgb(255, 255, 255); z-index: 1000; color: black;" & vbCrLf & "            padding: 5px; max-height: 90vh; height: 86vh; border: 1px solid #dedede; overflow-y: auto;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode>
        Private Sub __BuildControlTree(ByVal pageControl As emr_emripdynamicpagegeneration_aspx)
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim outerButtonDiv As HtmlGenericControl, visitDatesDiv As HtmlGenericControl
            Dim parser As IParserAccessor = pageControl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(63550, 257, True))
            outerButtonDiv = __BuildControl__control39()
            parser.AddParsedSubObject(outerButtonDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            visitDatesDiv = __BuildControldivViewVisitDates()
            parser.AddParsedSubObject(visitDatesDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 900311813
        End Function

        <DebuggerNonUserCode>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
