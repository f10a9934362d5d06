' Rebuilds the plain-text summary of a dynamic form, one summary per template. For each template
' it clears the template's text area, then checks every field row of that template against its
' control in PlsHldrDynamicContent. A field is reported only when its current entry is non-blank
' or differs from the stored default, depending on its control type. Each reported field becomes
' one line, "Ancestor, Parent, Desc:value", appended to the template's text area. Controls are
' reached through late binding, and any exception ends the whole run and is logged.
Imports System.IO
Imports System.Web.Script.Serialization
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Web.Services
Imports System.Web
Imports System.Text
Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Fill TextArea"

    ''' <summary>
    ''' Needs the dynamic controls already placed in PlsHldrDynamicContent under the ids used below.
    ''' A control that is not found comes back as Nothing, the late-bound member access then throws,
    ''' and the Catch logs it, leaving the remaining templates unfilled.
    ''' </summary>
    Private Sub FillUpTemplate()

        Try
            Dim objEMRIPDynamicPageGenerationBLL As New EMRIPDynamicPageGenerationBLL()
            Dim dtTemplate As New DataTable
            Dim strText As String = ""
            ' Returns the whole node tree for the requested page type. The rows include templates,
            ' parent nodes and fields, each carrying its own EDN_SLNO, EDN_TEMPLATESLNO,
            ' EDN_PARENTSLNO, control type, description and default data.
            dtTemplate = objEMRIPDynamicPageGenerationBLL.GenerateTreeForType(Request("PageType"), "")
            Dim dtTemplateRows As New DataTable
            ' CopyToDataTable throws when no row has a template id, so a page type without
            ' templates goes straight to the Catch.
            dtTemplateRows = dtTemplate.Select(" EDN_TEMPLATESLNO is not null", "").CopyToDataTable()

            ' Distinct keeps the order of first appearance, so templates are filled in the order
            ' their rows come back.
            Dim objListTemplateSlno As List(Of Decimal) = (From row In dtTemplateRows Select CDec(row("EDN_TEMPLATESLNO"))).Distinct().ToList()


            Dim objControl As Object
            Dim ctrColtxt As Object, ctrColtxt1 As Object
            For Each templateSlno As Decimal In objListTemplateSlno
                ' The template id itself is the id of the text area that collects this template's
                ' summary.
                objControl = PlsHldrDynamicContent.FindControl(templateSlno)
                ' Cleared first so that calling the method again rebuilds the text instead of
                ' appending the same lines twice.
                objControl.Value = ""
                ' Filters the full table, not dtTemplateRows, so the rows come in table order;
                ' each row adds at most one line below.
                Dim fieldRows() As DataRow = dtTemplate.Select(" EDN_TEMPLATESLNO=" & templateSlno, "")
                For Each row As DataRow In fieldRows
                    strText = ""
                    Select Case row("EDC_CONTROLTYPE")
                        Case "TEXTAREA"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            If Not IsDBNull(row("EDC_CONTROLDATA")) Then
                                ' Spaces are removed before comparing, so "No  complaints "
                                ' against a stored "No complaints" counts as unchanged and gives
                                ' no line.
                                If ctrColtxt.value.ToString.Replace(" ", "").Trim <> row("EDC_CONTROLDATA").ToString.Replace(" ", "").Trim Then
                                    strText = row("EDC_DESC") & ":" & ctrColtxt.value.ToString
                                End If
                            Else
                                ' With no stored default, any non-blank text is reported.
                                If Not String.IsNullOrEmpty(ctrColtxt.value.ToString.Trim) Then
                                    strText = row("EDC_DESC") & ":" & ctrColtxt.value.ToString
                                End If
                            End If
                        Case "DBLTEXTAREA"
                            Dim strControlData1 As String = ""
                            Dim strControlData2 As String = ""
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            ctrColtxt1 = PlsHldrDynamicContent.FindControl("TextAreaFor_" & row("EDN_SLNO").ToString)
                            If Not IsDBNull(row("EDC_CONTROLDATA")) Then
                                ' The stored value holds the two parts split by ">". Without the
                                ' ">", the second part is empty.
                                strControlData1 = (row("EDC_CONTROLDATA").ToString & ">").Split(">")(0)
                                ' For a stored "120>80" the parts are "120" and "80". For a stored
                                ' "120" the padded "120>" gives "120" and an empty second part.
                                strControlData2 = (row("EDC_CONTROLDATA").ToString & ">").Split(">")(1)
                                ' First checks the pair as a whole, then each half, so only the
                                ' changed halves are written. With default "120>80" and entries
                                ' "130" and "80", the result is "Desc: 130".
                                If (ctrColtxt.value.ToString & ">" & ctrColtxt1.value.ToString).Replace(" ", "").Trim.Replace(vbLf, " ") <> (strControlData1 & ">" & strControlData2).Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                    strText = row("EDC_DESC") & ":"
                                    If ctrColtxt.value.ToString.Replace(" ", "").Trim.Replace(vbLf, " ") <> strControlData1.Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                        strText &= " " & ctrColtxt.value.ToString.Replace(vbLf, " ")
                                    End If
                                    If ctrColtxt1.value.ToString.Replace(" ", "").Trim.Replace(vbLf, " ") <> strControlData2.Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                        strText &= " " & ctrColtxt1.value.ToString.Replace(vbLf, " ")
                                    End If
                                End If
                            Else
                                ' With no stored default, the line is written when either box is
                                ' non-blank; each non-blank box adds its trimmed text after a
                                ' space.
                                If Not String.IsNullOrEmpty(ctrColtxt.value.ToString.Trim) Or Not String.IsNullOrEmpty(ctrColtxt1.value.ToString.Trim) Then
                                    strText = row("EDC_DESC") & ":"
                                    If Not String.IsNullOrEmpty(ctrColtxt.value.ToString.Trim) Then
                                        strText &= " " & ctrColtxt.value.ToString.Trim.Replace(vbLf, " ")
                                    End If

                                    If Not String.IsNullOrEmpty(ctrColtxt1.value.ToString.Trim) Then
                                        strText &= " " & ctrColtxt1.value.ToString.Trim.Replace(vbLf, " ")
                                    End If

                                End If
                            End If
                            If Not String.IsNullOrEmpty(strText) Then
                                ' Folds CRLF line breaks inside the entries so the field stays on
                                ' one summary line.
                                strText = strText.Replace(vbCrLf, " ")
                            End If

                        Case "BUTTONCHECKBOX"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            If ctrColtxt.Checked Then
                                strText = "True"
                            Else
                                strText = "False"
                            End If
                            ' "<T>" and "<F>" are the stored checked and unchecked states.
                            ' Unchecked gives no line when the stored value is "<F>" or null. It
                            ' gives "Desc:False" when the stored value is "<T>". Checked always
                            ' gives "Desc:True".
                            If Not IsDBNull(row("EDC_CONTROLDATA")) Then
                                ' Only a checked box with a stored "<T>" is left as "True" here.
                                ' Any unchecked box with a stored value other than "<F>" stays
                                ' "False", and a checked box with any stored value stays "True".
                                If row("EDC_CONTROLDATA") = "<T>" And strText = "True" Then
                                    strText = "True"
                                ElseIf row("EDC_CONTROLDATA") = "<F>" And strText = "False" Then
                                    strText = ""

                                End If
                            Else
                                If strText = "False" Then
                                    strText = ""
                                End If
                            End If
                            If Not String.IsNullOrEmpty(strText) Then
                                strText = row("EDC_DESC") & ":" & strText
                            End If

                        ' Follows the same checked and unchecked rules as BUTTONCHECKBOX.
                        Case "NORMALCHECKBOX"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)

                            If ctrColtxt.Checked Then
                                strText = "True"
                            Else
                                strText = "False"
                            End If

                            If Not IsDBNull(row("EDC_CONTROLDATA")) Then
                                If row("EDC_CONTROLDATA") = "<T>" And strText = "True" Then
                                    strText = "True"
                                ElseIf row("EDC_CONTROLDATA") = "<F>" And strText = "False" Then
                                    strText = ""
                                End If
                            Else
                                If strText = "False" Then
                                    strText = ""
                                End If
                            End If
                            If Not String.IsNullOrEmpty(strText) Then
                                strText = row("EDC_DESC") & ":" & strText
                            End If
                        ' No default comparison: any non-empty selected value is reported.
                        Case "DROPDOWN"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            If Not String.IsNullOrEmpty(ctrColtxt.SelectedValue) Then
                                strText = row("EDC_DESC") & ":" & ctrColtxt.SelectedValue
                            End If
                        Case "DROPDOWNFREETEXT"
                            ctrColtxt = PlsHldrDynamicContent.FindControl("TextAreaFor_" & row("EDN_SLNO").ToString)
                            ctrColtxt1 = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            ' Runs when either the list or the free-text box has something; the
                            ' selected value comes first.
                            If (Not String.IsNullOrEmpty(ctrColtxt1.SelectedValue)) Or (Not String.IsNullOrEmpty(ctrColtxt.Value)) Then
                                If Not String.IsNullOrEmpty(ctrColtxt1.SelectedValue) Then
                                    strText = strText & ctrColtxt1.SelectedValue
                                End If
                                Dim strSelectedText As String = ctrColtxt.Value.ToString.Replace(" ", "").Trim.Replace(vbLf, " ")
                                Dim strDBCtrlData = row("EDC_CONTROLDATA").ToString.Split(">")(0)
                                ' The free text is compared with the part of the stored value
                                ' before ">", ignoring spaces. Selected "Mild" plus changed text
                                ' "since morning" gives "Desc:Mild since morning".
                                If strSelectedText <> strDBCtrlData.Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                    strText = strText & " " & ctrColtxt.Value
                                End If
                                If Not String.IsNullOrEmpty(strText) Then
                                    strText = row("EDC_DESC").ToString() & ":" & strText
                                End If
                            End If

                        Case "TEXTDROPDOWN"
                            ctrColtxt = PlsHldrDynamicContent.FindControl("TextBoxFor_" & row("EDN_SLNO").ToString)
                            ctrColtxt1 = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            ' Here the text box comes first and the selected value is appended
                            ' with no separator. Text "5" and unit "mg" give " 5mg", so the line
                            ' reads "Desc: 5mg".
                            If (Not String.IsNullOrEmpty(ctrColtxt1.SelectedValue)) Or (Not String.IsNullOrEmpty(ctrColtxt.Text)) Then
                                Dim strSelectedText As String = ctrColtxt.Text.ToString.Replace(" ", "").Trim.Replace(vbLf, " ")
                                Dim strDBCtrlData = row("EDC_CONTROLDATA").ToString.Split(">")(0)
                                ' The text box is reported only when it differs, spaces ignored,
                                ' from the part of the stored value before ">".
                                If strSelectedText <> strDBCtrlData.Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                    strText = strText & " " & ctrColtxt.Text
                                End If
                                If Not String.IsNullOrEmpty(ctrColtxt1.SelectedValue) Then
                                    strText &= ctrColtxt1.SelectedValue
                                End If
                                If Not String.IsNullOrEmpty(strText) Then
                                    strText = row("EDC_DESC").ToString() & ":" & strText
                                End If
                            End If
                        ' Any non-empty date is reported, with no default comparison.
                        Case "DATETEXTBOX"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            If Not String.IsNullOrEmpty(ctrColtxt.Text) Then
                                strText = row("EDC_DESC") & ":" & ctrColtxt.Text
                            End If

                        Case "NUMBERTEXTBOX"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            ' Both conditions are evaluated because And does not short-circuit. A
                            ' null default converts to an empty string, so any non-empty entry is
                            ' reported.
                            If Not String.IsNullOrEmpty(ctrColtxt.Text) And ctrColtxt.Text.ToString.Replace(" ", "").Trim.Replace(vbLf, " ") <> row("EDC_CONTROLDATA").ToString.Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                strText = row("EDC_DESC") & ":" & ctrColtxt.Text
                            End If

                        Case "TEXTBOX"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            ' Same rule as NUMBERTEXTBOX: non-empty and different from the stored
                            ' default once spaces are removed.
                            If Not String.IsNullOrEmpty(ctrColtxt.Text) And ctrColtxt.Text.ToString.Replace(" ", "").Trim.Replace(vbLf, " ") <> row("EDC_CONTROLDATA").ToString.Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                strText = row("EDC_DESC") & ":" & ctrColtxt.Text
                            End If
                        ' Option buttons use the same "<T>" and "<F>" rules as the checkboxes.
                        Case "OPTION"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            If ctrColtxt.Checked Then
                                strText = "True"
                            Else
                                strText = "False"
                            End If
                            If Not IsDBNull(row("EDC_CONTROLDATA")) Then
                                If row("EDC_CONTROLDATA") = "<T>" And strText = "True" Then
                                    strText = "True"
                                ElseIf row("EDC_CONTROLDATA") = "<F>" And strText = "False" Then
                                    strText = ""
                                End If
                            Else
                                If strText = "False" Then
                                    strText = ""
                                End If
                            End If
                            If Not String.IsNullOrEmpty(strText) Then
                                strText = row("EDC_DESC") & ":" & strText
                            End If
                        Case "CHECKTEXTBOX"
                            ctrColtxt = PlsHldrDynamicContent.FindControl(row("EDN_SLNO").ToString)
                            ctrColtxt1 = PlsHldrDynamicContent.FindControl("chkForTextBox_" & row("EDN_SLNO").ToString)
                            ' The checkbox is the control with the "chkForTextBox_" prefix; the
                            ' text box carries the plain id.
                            If ctrColtxt1.Checked Then
                                strText = "True"
                            Else
                                strText = "False"
                            End If
                            If Not IsDBNull(row("EDC_CONTROLDATA")) Then
                                ' The stored value is the state, "Y" or "N", then "|" and the default text.
                                If row("EDC_CONTROLDATA").ToString.Split("|")(0) = "Y" And strText = "True" Then
                                    strText = "True"
                                ElseIf row("EDC_CONTROLDATA").ToString.Split("|")(0) = "N" And strText = "False" Then
                                    ' A stored "N" with an unchecked box gives no checkbox part. A
                                    ' stored "Y" with an unchecked box keeps "False".
                                    strText = ""
                                End If
                            Else
                                If strText = "False" Then
                                    strText = ""
                                End If
                            End If

                            If Not String.IsNullOrEmpty(strText) Then
                                strText = row("EDC_DESC") & ":" & strText
                            End If
                            ' Only the part of the stored value after "|" is the default text.
                            ' Changed text is added after any checkbox result, as in "Desc:True
                            ' 120".
                            If Not String.IsNullOrEmpty(ctrColtxt.value) And ctrColtxt.Value.ToString.Replace(" ", "").Trim.Replace(vbLf, " ") <> row("EDC_CONTROLDATA").ToString.Split("|").Last().Replace(" ", "").Trim.Replace(vbLf, " ") Then
                                ' When the checkbox gave nothing, the line is started here, so
                                ' changed text alone reads "Desc: 130".
                                If String.IsNullOrEmpty(strText) Then
                                    strText = row("EDC_DESC") & ":"
                                End If

                                strText = strText & " " & ctrColtxt.Value

                            End If
                    End Select
                    If Not String.IsNullOrEmpty(strText) Then
                        ' Prefixes each ancestor's description, walking up through EDN_PARENTSLNO
                        ' until a node has no parent. A field "Pulse" under "Vitals" gives
                        ' "Vitals, Pulse:72".
                        If Not IsDBNull(row("EDN_PARENTSLNO")) Then
                            Dim strParentSlno As String

                            strParentSlno = row("EDN_PARENTSLNO")
                            Do Until strParentSlno = ""
                                ' Parents are looked up in the full tree table, since ancestor
                                ' rows need not carry a template id.
                                Dim rows() As DataRow = dtTemplate.Select("EDN_SLNO=" & strParentSlno, "")
                                Dim dr As DataRow = rows.FirstOrDefault()
                                strText = dr.Item("EDC_DESC").ToString & ", " & strText
                                If Not IsDBNull(dr("EDN_PARENTSLNO")) Then
                                    strParentSlno = dr("EDN_PARENTSLNO")
                                Else
                                    strParentSlno = ""
                                End If
                            Loop
                        End If
                    End If
                    If Not String.IsNullOrEmpty(strText) Then
                        Dim sb As New StringBuilder
                        ' Trim runs before each replace, so only the outer whitespace is removed.
                        ' Inner LF and CR become spaces, which keeps each field on a single line.
                        strText = strText.Trim.Replace(vbLf, " ")
                        strText = strText.Trim.Replace(vbCr, " ")
                        objControl = PlsHldrDynamicContent.FindControl(templateSlno)
                        sb.Append(objControl.Value)
                        ' AppendLine ends each field with a newline, so the text area gets one
                        ' line per reported field in row order.
                        sb.AppendLine(strText)
                        objControl.Value = sb.ToString
                    End If
                Next
            Next

        Catch ex As Exception
            ' Only the method name, the message and the request URL are logged. Lines appended
            ' before the failure stay in their text areas.
            _genFun.AddToLogFile("Method : " & MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

End Class
