' Builds the server-side pieces of a form page that is generated from rows of control definitions,
' and reads back the values saved for those controls. For prior-form data,
' GetPriorFormControlsAsDatatable copies the rows that match a serial number into a
' caller-supplied table. After each one it adds all of that row's descendants, which the recursive
' GetChildOfPriorFormControl collects by following EDN_PARENTSLNO links. CreateNewDiv makes a
' collapsible section whose header comes from CreateDivHeaderLabel, AddLabelForControl wraps each
' field in a label/control div pair shaped by its control type, and GetSavedDataForControl looks
' up the stored ICC_DATA for one control.
Imports System.Web.UI.WebControls
Imports System.Linq
Imports System
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web.Services.WebService
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.HtmlControls


Partial Class EMR_EMRIPDynamicPageGeneration
    Inherits System.Web.UI.Page


#Region "Retrive Data for edit case"

    ''' <summary>
    ''' The caller must pass a _dt that already has the thirteen columns copied below; rows are
    ''' appended to it and the same table is returned. Each row whose EDN_SLNO matches is followed
    ''' directly by all of its descendants, so a parent always comes before its children in the
    ''' result.
    ''' </summary>
    Private Function GetPriorFormControlsAsDatatable(ByVal _PriorEdnSlno As String, _Priordt As DataTable, Optional _dt As DataTable = Nothing) As DataTable

        ' The value is quoted, so the filter compares it as text, e.g. "12" gives EDN_SLNO='12'.
        ' When nothing matches, _dt comes back unchanged.
        Dim _rows() As DataRow = _Priordt.Select("EDN_SLNO='" & _PriorEdnSlno & "'")
        Dim _newDt As DataTable

        Dim _dataRow As DataRow
        Dim _newdataRow As DataRow


        If (_rows.Length > 0) Then

            For Each dr As DataRow In _rows
                _dataRow = _dt.NewRow
                _dataRow.Item("EDN_SLNO") = dr.Item("EDN_SLNO")
                _dataRow.Item("EDC_DESC") = dr.Item("EDC_DESC")
                _dataRow.Item("EDN_TYPE") = dr.Item("EDN_TYPE")
                _dataRow.Item("EDN_ORDER") = dr.Item("EDN_ORDER")
                _dataRow.Item("EDC_REPKEY") = dr.Item("EDC_REPKEY")
                _dataRow.Item("EDN_PARENTSLNO") = dr.Item("EDN_PARENTSLNO")
                _dataRow.Item("EDC_CONTROLTYPE") = dr.Item("EDC_CONTROLTYPE")
                _dataRow.Item("EDC_CONTROLDATA") = dr.Item("EDC_CONTROLDATA")
                _dataRow.Item("EMC_TYPE") = dr.Item("EMC_TYPE")
                _dataRow.Item("EDN_TEMPLATESLNO") = dr.Item("EDN_TEMPLATESLNO")
                _dataRow.Item("EDC_CONTROLSTYLE") = dr.Item("EDC_CONTROLSTYLE")
                _dataRow.Item("EDC_CONTROLSCRIPT") = dr.Item("EDC_CONTROLSCRIPT")
                _dataRow.Item("EDN_PARENTFORM") = dr.Item("EDN_PARENTFORM")
                _dt.Rows.Add(_dataRow)

                ' Copy followed by Clear gives an empty table with the same schema as _dt. The
                ' child search then collects only this row's descendants, not the rows already in
                ' _dt.
                _newDt = _dt.Copy()
                _newDt.Clear()
                _newDt = GetChildOfPriorFormControl(dr.Item("EDN_SLNO"), _Priordt, _newDt)

                ' Each descendant is copied column by column into a new row of _dt because a
                ' DataRow belongs to one table and cannot be added to another. Copying them right
                ' after their parent keeps the parent-then-children order.
                For Each nr As DataRow In _newDt.Rows

                    _newdataRow = _dt.NewRow
                    _newdataRow.Item("EDN_SLNO") = nr.Item("EDN_SLNO")
                    _newdataRow.Item("EDC_DESC") = nr.Item("EDC_DESC")
                    _newdataRow.Item("EDN_TYPE") = nr.Item("EDN_TYPE")
                    _newdataRow.Item("EDN_ORDER") = nr.Item("EDN_ORDER")
                    _newdataRow.Item("EDC_REPKEY") = nr.Item("EDC_REPKEY")
                    _newdataRow.Item("EDN_PARENTSLNO") = nr.Item("EDN_PARENTSLNO")
                    _newdataRow.Item("EDC_CONTROLTYPE") = nr.Item("EDC_CONTROLTYPE")
                    _newdataRow.Item("EDC_CONTROLDATA") = nr.Item("EDC_CONTROLDATA")
                    _newdataRow.Item("EMC_TYPE") = nr.Item("EMC_TYPE")
                    _newdataRow.Item("EDN_TEMPLATESLNO") = nr.Item("EDN_TEMPLATESLNO")
                    _newdataRow.Item("EDC_CONTROLSTYLE") = nr.Item("EDC_CONTROLSTYLE")
                    _newdataRow.Item("EDC_CONTROLSCRIPT") = nr.Item("EDC_CONTROLSCRIPT")
                    _newdataRow.Item("EDN_PARENTFORM") = nr.Item("EDN_PARENTFORM")
                    _dt.Rows.Add(_newdataRow)

                Next


            Next

        End If

        Return _dt
    End Function

    ''' <summary>
    ''' Walks the hierarchy depth first in pre-order: each direct child is appended, then that
    ''' child's own subtree, before the next sibling. Example: under parent 1, children 2 and 3,
    ''' with 4 a child of 2, the rows are added as 2, 4, 3. Recursion stops at rows with no
    ''' children, so the EDN_PARENTSLNO links must form a tree; a row that is its own ancestor would
    ''' recurse without end.
    ''' </summary>
    Private Function GetChildOfPriorFormControl(ByVal _ParentEdnSlno As String, _Priordt As DataTable, Optional _dt As DataTable = Nothing) As DataTable

        Dim _rows() As DataRow = _Priordt.Select("EDN_PARENTSLNO='" & _ParentEdnSlno & "'")
        Dim _dataRow As DataRow

        For Each dr As DataRow In _rows
            _dataRow = _dt.NewRow
            _dataRow.Item("EDN_SLNO") = dr.Item("EDN_SLNO")
            _dataRow.Item("EDC_DESC") = dr.Item("EDC_DESC")
            _dataRow.Item("EDN_TYPE") = dr.Item("EDN_TYPE")
            _dataRow.Item("EDN_ORDER") = dr.Item("EDN_ORDER")
            _dataRow.Item("EDC_REPKEY") = dr.Item("EDC_REPKEY")
            _dataRow.Item("EDN_PARENTSLNO") = dr.Item("EDN_PARENTSLNO")
            _dataRow.Item("EDC_CONTROLTYPE") = dr.Item("EDC_CONTROLTYPE")
            _dataRow.Item("EDC_CONTROLDATA") = dr.Item("EDC_CONTROLDATA")
            _dataRow.Item("EMC_TYPE") = dr.Item("EMC_TYPE")
            _dataRow.Item("EDN_TEMPLATESLNO") = dr.Item("EDN_TEMPLATESLNO")
            _dataRow.Item("EDC_CONTROLSTYLE") = dr.Item("EDC_CONTROLSTYLE")
            _dataRow.Item("EDC_CONTROLSCRIPT") = dr.Item("EDC_CONTROLSCRIPT")
            _dataRow.Item("EDN_PARENTFORM") = dr.Item("EDN_PARENTFORM")
            _dt.Rows.Add(_dataRow)
            ' Reassigning the ByVal parameter only changes the local copy. The sibling list in
            ' _rows was selected before the loop, so the remaining siblings are unaffected.
            _ParentEdnSlno = dr.Item("EDN_SLNO")
            ' The same table is passed down and returned at every level, so the rows from all
            ' depths collect in one table.
            _dt = GetChildOfPriorFormControl(_ParentEdnSlno, _Priordt, _dt)

        Next

        Return _dt
    End Function

#End Region

#Region "Create New Div"

    ''' <summary>
    ''' The ID gets the prefix "divfor_" only when _divId is given. Child sections drop the LGShadow
    ''' class, MaximizeOnLoad adds data-maximize="Y", and the header text is proper-cased, e.g.
    ''' "VITAL SIGNS" becomes "Vital Signs".
    ''' </summary>
    Private Function CreateNewDiv(ByVal labelName As String, Optional _divId As String = "", Optional divVisible As String = "", Optional IsChild As Boolean = False, Optional MaximizeOnLoad As Boolean = False) As HtmlGenericControl
        Dim chartDiv = New HtmlGenericControl("div")
        If (Not String.IsNullOrEmpty(_divId)) Then
            chartDiv.Attributes.Add("ID", "divfor_" & _divId)
        End If
        If (IsChild = True) Then
            chartDiv.Attributes.Add("Class", "DivLabel LGBorder ChildDiv")
        Else
            chartDiv.Attributes.Add("Class", "DivLabel LGShadow LGBorder")
        End If
        If MaximizeOnLoad = True Then
            chartDiv.Attributes.Add("data-maximize", "Y")
        End If

        ' Only the exact string "<F>" hides the section; an empty value or any other value leaves
        ' it visible.
        If (divVisible = "<F>") Then
            chartDiv.Attributes.Add("style", "display:none")
        End If

        chartDiv.Controls.Add(CreateDivHeaderLabel(StrConv(labelName, vbProperCase)))
        Return chartDiv
    End Function

    ''' <summary>
    ''' The return type is not declared, so it is Object. Normally the result is a div of class
    ''' DivHeader holding a one-row table whose single cell contains the minimize icon, the maximize
    ''' icon and the caption, in that order. If anything throws, an empty HtmlTable is returned
    ''' instead.
    ''' </summary>
    Private Function CreateDivHeaderLabel(ByVal LblName As String)
        Try
            Dim lblDivHeaderName = New Label()
            lblDivHeaderName.Text = LblName
            lblDivHeaderName.Style.Add("float", "Left")

            Dim Img As HtmlImage = New HtmlImage()
            Img.Src = "../img/EMRMinus.png"
            Img.Attributes.Add("class", "ImgMinimize")
            Img.Attributes.Add("title", "Minimize")


            Dim DivTblIMG As HtmlTable = New HtmlTable()
            Dim DivHeadTextRow As HtmlTableRow = New HtmlTableRow()
            Dim DivHeadTextTD As HtmlTableCell = New HtmlTableCell()

            DivTblIMG.Attributes.Add("class", "DivHeaderLabelTable")
            DivTblIMG.Attributes.Add("width", "100%")
            DivTblIMG.Attributes.Add("style", "text-align:left;")

            DivHeadTextRow.Attributes.Add("style", "background-color: #E7B1B1;")
            DivTblIMG.Attributes.Add("cellspacing", "0")

            DivHeadTextTD.Attributes.Add("Class", "TDisplay")
            DivHeadTextTD.Controls.Add(Img)

            ' The maximize icon starts hidden, so only the minimize icon shows when the section
            ' first renders.
            Dim ImgMax As HtmlImage = New HtmlImage()
            ImgMax.Src = "../img/EMRPlus.png"
            ImgMax.Attributes.Add("class", "ImgMaximize")
            ImgMax.Attributes.Add("title", "Maximize")
            ImgMax.Style.Add("display", "none")
            DivHeadTextTD.Controls.Add(ImgMax)


            DivHeadTextTD.Controls.Add(lblDivHeaderName)
            DivHeadTextRow.Controls.Add(DivHeadTextTD)
            DivTblIMG.Controls.Add(DivHeadTextRow)
            Dim chartDiv = New HtmlGenericControl("div")
            chartDiv.Attributes.Add("Class", "DivHeader")

            chartDiv.Controls.Add(DivTblIMG)
            Return chartDiv
        Catch ex As Exception

            Return New HtmlTable()

        End Try

    End Function

    ''' <summary>
    ''' _htmlObj and _HtmlAltObj are typed Object, so members such as ID, checked and Attributes are
    ''' resolved late-bound at run time. _HtmlAltObj is used only by DROPDOWNFREETEXT, TEXTDROPDOWN
    ''' and DBLTEXTAREA. Any exception, including a missing member, makes the method return an empty
    ''' HtmlTable in place of the wrapper.
    ''' </summary>
    Private Function AddLabelForControl(ByVal LblName As String, _htmlObj As Object, _ControlType As String, _HtmlAltObj As Object)
        Try

            Dim DivLabel = New HtmlGenericControl("div")
            Dim DivControl = New HtmlGenericControl("div")
            DivLabel.Attributes.Add("class", "LeftDiv")
            DivControl.Attributes.Add("class", "RightDiv")
            Select Case _ControlType
                ' The control and its caption span go together inside a label in the left div, and
                ' the right div stays empty. The class is set once and then set again from the
                ' checked state; adding an existing attribute key replaces its value, so the
                ' second assignment is the one that renders.
                Case "JUMPCHECKBOX"
                    Dim divButton As New HtmlGenericControl("div")
                    divButton.Attributes.Add("class", "ck-button")
                    Dim lblButton As New HtmlGenericControl("Label")
                    Dim spanCaption As New HtmlGenericControl("span")
                    spanCaption.InnerText = LblName
                    lblButton.Controls.Add(_htmlObj)
                    lblButton.Controls.Add(spanCaption)
                    divButton.Controls.Add(lblButton)
                    DivLabel.Attributes.Add("class", "LeftDiv JumpCheckBox")
                    DivLabel.Controls.Add(divButton)

                    ' This is a late-bound read of checked; an object without that member throws
                    ' here and ends up in the Catch.
                    If _htmlObj.checked = True Then
                        DivLabel.Attributes.Add("class", "LeftDiv JumpCheckBox")
                    Else
                        DivLabel.Attributes.Add("class", "LeftDiv JumpUnCheckBox")
                    End If
                ' The left-div text is kept but hidden; the visible caption is the span beside the
                ' control inside the right div.
                Case "BUTTONCHECKBOX"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    Dim divButton As New HtmlGenericControl("div")
                    divButton.Attributes.Add("class", "ck-buttonBox")
                    Dim lblButton As New HtmlGenericControl("Label")
                    Dim spanCaption As New HtmlGenericControl("span")
                    spanCaption.InnerText = LblName
                    lblButton.Controls.Add(_htmlObj)
                    lblButton.Controls.Add(spanCaption)
                    divButton.Controls.Add(lblButton)
                    DivControl.Controls.Add(divButton)
                Case "NEWDIV"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    DivControl.Attributes.Add("style", "width:100%;")
                    DivControl.Controls.Add(_htmlObj)
                ' The companion checkbox ID is built from the text control's ID, e.g. "txt5" gives
                ' "chkForTextBox_txt5". It starts checked only when data-chk is exactly "Y".
                Case "CHECKTEXTBOX"

                    Dim chtext As New CheckBox()
                    chtext.ID = "chkForTextBox_" & _htmlObj.ID
                    chtext.CssClass = "checktextbox"
                    If _htmlObj.Attributes("data-chk") = "Y" Then
                        chtext.Checked = True
                    Else
                        chtext.Checked = False
                    End If


                    Dim lblCaption As New Label()
                    lblCaption.Text = LblName
                    DivLabel.Controls.Add(chtext)
                    DivLabel.Controls.Add(lblCaption)
                    DivControl.Controls.Add(_htmlObj)
                ' The main control floats first, and the alternate control floats after it with a
                ' 10px left margin. A third, empty floated div is then appended. Setting "Style"
                ' through Attributes replaces any inline style the alternate control already had.
                Case "DROPDOWNFREETEXT"
                    DivLabel.InnerHtml = LblName
                    Dim div As New HtmlGenericControl("div")
                    div.Style.Add("float", "left")
                    div.Style.Add("position", "relative")
                    div.Controls.Add(_htmlObj)
                    DivControl.Controls.Add(div)
                    div = New HtmlGenericControl("div")
                    div.Style.Add("float", "left")
                    div.Style.Add("position", "relative")
                    _HtmlAltObj.Attributes.Add("Style", "margin-left:10px")
                    div.Controls.Add(_HtmlAltObj)
                    DivControl.Controls.Add(div)
                    div = New HtmlGenericControl("div")
                    div.Style.Add("float", "left")
                    div.Style.Add("position", "relative")
                    DivControl.Controls.Add(div)
                ' The order here is the reverse of DROPDOWNFREETEXT: the alternate control comes
                ' first with a right margin, followed by the main control.
                Case "TEXTDROPDOWN"
                    DivLabel.InnerHtml = LblName

                    Dim div As New HtmlGenericControl("div")
                    div.Style.Add("float", "left")
                    div.Style.Add("position", "relative")

                    _HtmlAltObj.Attributes.Add("Style", "margin-right:10px")
                    div.Controls.Add(_HtmlAltObj)
                    DivControl.Controls.Add(div)

                    div = New HtmlGenericControl("div")
                    div.Controls.Add(_htmlObj)

                    div.Style.Add("float", "left")
                    div.Style.Add("position", "relative")

                    DivControl.Controls.Add(div)
                Case "TEXTAREA"
                    DivLabel.InnerHtml = LblName
                    DivControl.Controls.Add(_htmlObj)
                ' The two controls split the right div into left and right halves at 50% width
                ' each, followed by an empty floated div.
                Case "DBLTEXTAREA"
                    DivLabel.InnerHtml = LblName
                    Dim div As New HtmlGenericControl("div")
                    div.Style.Add("float", "left")
                    div.Style.Add("width", "50%")
                    div.Style.Add("position", "relative")
                    div.Controls.Add(_htmlObj)
                    DivControl.Controls.Add(div)
                    div = New HtmlGenericControl("div")
                    div.Style.Add("float", "right")
                    div.Style.Add("width", "50%")
                    div.Style.Add("position", "relative")
                    div.Controls.Add(_HtmlAltObj)
                    DivControl.Controls.Add(div)

                    div = New HtmlGenericControl("div")
                    div.Style.Add("float", "left")
                    div.Style.Add("position", "relative")
                    DivControl.Controls.Add(div)
                ' SEPERATOR, PAGE, PRIORFORMCONTROL, IMAGE and OBJECT all hide the label text and
                ' give the control div full width.
                Case "SEPERATOR"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    DivControl.Attributes.Add("style", "width:100%;")
                    DivControl.Controls.Add(_htmlObj)
                Case "PAGE"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    DivControl.Attributes.Add("style", "width:100%;")
                    DivControl.Controls.Add(_htmlObj)
                Case "PRIORFORMCONTROL"

                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    DivControl.Attributes.Add("style", "width:100%;")
                    DivControl.Controls.Add(_htmlObj)

                Case "IMAGE"

                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    DivControl.Attributes.Add("style", "width:100%;")
                    DivControl.Controls.Add(_htmlObj)

                ' A hidden field whose ID is "hdnImgEditor" plus the control's ID, e.g.
                ' "hdnImgEditorimg7" for "img7", is placed after the relatively positioned
                ' wrapper. IMAGEDRAW below builds the same structure.
                Case "IMAGEEDITOR"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    Dim div As New HtmlGenericControl("div")
                    Dim hdfImgEdtr As New HiddenField()
                    hdfImgEdtr.ID = "hdnImgEditor" & _htmlObj.ID
                    div.Attributes.Add("style", "position:relative;")
                    div.Controls.Add(_htmlObj)
                    DivControl.Controls.Add(div)
                    DivControl.Controls.Add(hdfImgEdtr)
                    DivControl.Attributes.Add("style", "width:100%;")

                Case "IMAGEDRAW"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    Dim div As New HtmlGenericControl("div")
                    Dim hdfImgEdtr As New HiddenField()
                    hdfImgEdtr.ID = "hdnImgEditor" & _htmlObj.ID
                    div.Attributes.Add("style", "position:relative;")
                    div.Controls.Add(_htmlObj)
                    DivControl.Controls.Add(div)
                    DivControl.Controls.Add(hdfImgEdtr)
                    DivControl.Attributes.Add("style", "width:100%;")
                Case "OBJECT"
                    DivLabel.InnerHtml = LblName
                    DivLabel.Attributes.Add("style", "display:none")
                    ' This overwrites any class the object already carried with the two classes
                    ' given here.
                    _htmlObj.Attributes.Add("class", "PreDefObjDiv Control")

                    DivControl.Controls.Add(_htmlObj)
                    DivControl.Attributes.Add("style", "width:100%;")
                ' Other types, like TEXTAREA above, show the label text and place the control
                ' unchanged.
                Case Else
                    DivLabel.InnerHtml = LblName

                    DivControl.Controls.Add(_htmlObj)
            End Select

            Dim chartDiv = New HtmlGenericControl("div")
            ' The outer ID is derived from the control's ID, so it is unique only when the control
            ' IDs are; an empty ID yields just "divLabel".
            chartDiv.Attributes.Add("Id", "divLabel" & _htmlObj.ID)
            chartDiv.Attributes.Add("class", "divLabel")
            chartDiv.Controls.Add(DivLabel)
            chartDiv.Controls.Add(DivControl)

            Return chartDiv
        Catch ex As Exception
            Return New HtmlTable()
        End Try

    End Function

    ''' <summary>
    ''' Returns ICC_DATA from the first row whose EDN_SLNO equals CntrId. It returns "" when the
    ''' table is Nothing, when no row matches, or when the value is DBNull. The filter is unquoted,
    ''' so CntrId must be a valid literal, e.g. "15" gives EDN_SLNO=15. An empty CntrId forms an
    ''' invalid expression, which Select rejects by throwing, and nothing here catches that.
    ''' </summary>
    Public Function GetSavedDataForControl(_dtData As DataTable, CntrId As String) As String
        Dim _Val As String
        If Not IsNothing(_dtData) Then
            Dim _row As DataRow = _dtData.Select("EDN_SLNO=" & CntrId, "").FirstOrDefault

            If Not IsNothing(_row) Then

                If Not IsDBNull(_row.Item("ICC_DATA")) Then
                    ' The field value is converted implicitly to String.
                    _Val = _row.Item("ICC_DATA")
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Else
            Return ""
        End If
        Return _Val


    End Function

#End Region



End Class
