' Lets a user pick a department and set which vital signs are active for OP and IP, and in what
' order. FillAllDepartment loads the department list on first load. Choosing a department calls
' FillDeptVitalsMapping, which merges the department's saved mapping with a fixed list of vital
' types and binds the result to the repeater. The repeater's check boxes are then set from hidden
' fields holding each row's flags. btnSave_ServerClick reads the repeater back into VitalsDto
' objects, checks that sort orders are unique, saves, and rebinds through FillDeptVitalsMapping.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

Partial Class EMR_DeptWiseVitalsMapping
    Inherits System.Web.UI.Page

    Dim _vitalDto As New VitalsDto
    Dim _vitalBLL As New VitalsBLL
    ''' <summary>
    ''' Helper used here for the session check, client-side message popups and log entries.
    ''' </summary>
    Dim _genFun As New GenFunction

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFun.CheckSession()
        ' The list is bound only on first load, because rebinding on a postback would replace its
        ' items and lose the user's selection.
        If Not IsPostBack Then
            Call FillAllDepartment()
            ddlDepartment.Focus()
        End If
    End Sub

    Protected Sub ddlDepartment_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' FillAllDepartment inserts the placeholder as a plain string, so "--Select--" is both its
        ' text and its value, and comparing SelectedValue detects it.
        If ddlDepartment.SelectedValue.Trim <> "--Select--" Then
            Call FillDeptVitalsMapping()
        Else
            rptDeptVitMap.DataSource = Nothing
            rptDeptVitMap.DataBind()
        End If
    End Sub


    Private Function FillAllDepartment() As Boolean
        Dim doc As New DoctorBLL
        Dim dt As DataTable
        Try
            dt = doc.GetAllDepartment("")
            ddlDepartment.DataTextField = "DPC_DESC"
            ddlDepartment.DataValueField = "DP_CODE"
            ddlDepartment.DataSource = dt
            ddlDepartment.DataBind()
            ' The placeholder is inserted after DataBind, because binding replaces all items.
            ddlDepartment.Items.Insert(0, "--Select--")
            FillAllDepartment = True
        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed To Load Data ');", True)
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod.Name +
                               " , Exception: " + ex.Message + " Exception Path : " +
                                   HttpContext.Current.Request.RawUrl, ex, "", "")
            FillAllDepartment = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' On any error, shows and logs it, goes back to "--Select--" with an empty grid and returns False.
    ''' </summary>
    Private Function FillDeptVitalsMapping() As Boolean
        Dim _vitalsBLL As New VitalsBLL
        Dim strDeptCode As String
        Dim dtbDeptwiseVitals As DataTable
        Dim strVitals As String = ""
        Dim IntOrder As Integer = 1
        Try
            ' These 29 types are always shown, whether or not they are saved for the department.
            ' Names must match DVC_TYPE exactly after trimming, and must match the OP and IP
            ' disable lists below.
            strVitals = "Temperature,Pulse,Respiration,Blood Pressure,Weight,Height,BMI,BSA,HR,Head C,Birth Weight"
            strVitals = strVitals & ",WC,Hip C,Mid-Arm C,Head N C,SPO2,CRT,BG Level,Pain Score,EWS,ETCO2,PCO2,HCO3,CVP,PH,FHS,AS,AG,Bowel Washing"

            Dim lstVitals As String() = strVitals.Split(","c)
            strDeptCode = ddlDepartment.SelectedValue.Trim
            dtbDeptwiseVitals = _vitalsBLL.GetDeptVitalsMappingData(strDeptCode, False, False)
            If dtbDeptwiseVitals.Rows.Count > 0 Then
                ' The aggregate expression returns the rows holding the highest order. For
                ' example, saved orders 1 to 5 give IntOrder 6, so unsaved vitals are numbered
                ' after the saved ones. With no saved rows, numbering starts at 1.
                Dim drSelect() As DataRow = dtbDeptwiseVitals.Select("DVN_ORDER = MAX(DVN_ORDER)")
                If drSelect.Length > 0 Then
                    IntOrder = CInt(Val(drSelect(0).Item("DVN_ORDER")) + 1)
                Else
                    IntOrder = 1
                End If
            End If


            ' The match is case-sensitive. A vital that is already saved keeps its stored row. Any
            ' other vital is appended with the next order and both flags set to "N". For example,
            ' if only Temperature (1) and Pulse (2) are saved, Respiration gets 3 and Bowel
            ' Washing gets 29.
            For Each VitalsCode As String In lstVitals
                Dim IsFound = "N"
                For i As Integer = 0 To dtbDeptwiseVitals.Rows.Count - 1
                    If dtbDeptwiseVitals.Rows(i).Item("DVC_TYPE").ToString.Trim = VitalsCode.Trim Then
                        IsFound = "Y"
                    End If
                Next
                If IsFound <> "Y" Then
                    Dim drow As DataRow
                    drow = dtbDeptwiseVitals.NewRow
                    drow("DP_CODE") = ddlDepartment.SelectedValue.Trim
                    drow("DVC_TYPE") = VitalsCode
                    drow("DVN_ORDER") = IntOrder
                    drow("DVC_OPACTIVE") = "N"
                    drow("DVC_IPACTIVE") = "N"
                    dtbDeptwiseVitals.Rows.Add(drow)
                    IntOrder = IntOrder + 1
                End If
            Next

            ' Slno is a 1-based serial in table order, so saved rows come first and appended rows
            ' follow.
            dtbDeptwiseVitals.Columns.Add("Slno")
            If dtbDeptwiseVitals.Rows.Count > 0 Then
                For intSlno As Integer = 0 To dtbDeptwiseVitals.Rows.Count - 1
                    dtbDeptwiseVitals.Rows(intSlno).Item("Slno") = intSlno + 1
                Next
            End If
            rptDeptVitMap.DataSource = dtbDeptwiseVitals
            rptDeptVitMap.DataBind()
            ' These record whether any row came back flagged "Y", which decides whether the
            ' defaults below apply.
            Dim strActiveOp As String = "N"
            Dim strActiveIp As String = "N"
            With rptDeptVitMap
                Dim i = 0
                Dim VitalsCode As String
                For i = 0 To rptDeptVitMap.Items.Count - 1
                    ' The hidden field carries the row's stored flag into the visible check box.
                    If CType(.Items(i).FindControl("hdnActiveOp"), HtmlInputHidden).Value = "Y" Then
                        CType(.Items(i).FindControl("chkActiveOp"), CheckBox).Checked = True
                        strActiveOp = "Y"
                    End If
                    If CType(.Items(i).FindControl("hdnActiveIp"), HtmlInputHidden).Value = "Y" Then
                        CType(.Items(i).FindControl("chkActiveIp"), CheckBox).Checked = True
                        strActiveIp = "Y"
                    End If
                    VitalsCode = CType(.Items(i).FindControl("hdnVitalType"), HtmlInputHidden).Value
                    ' OP cannot be set for these nine types, so their OP box is disabled.
                    If VitalsCode = "ETCO2" Or VitalsCode = "PCO2" Or VitalsCode = "HCO3" _
                        Or VitalsCode = "CVP" Or VitalsCode = "PH" Or VitalsCode = "FHS" _
                        Or VitalsCode = "AS" Or VitalsCode = "AG" Or VitalsCode = "Bowel Washing" Then
                        CType(.Items(i).FindControl("chkActiveOp"), CheckBox).Enabled = False
                    End If
                    ' IP cannot be set for these eleven types, so their IP box is disabled.
                    If VitalsCode = "BSA" Or VitalsCode = "HR" Or VitalsCode = "Birth Weight" _
                        Or VitalsCode = "WC" Or VitalsCode = "Hip C" Or VitalsCode = "Mid-Arm C" _
                        Or VitalsCode = "Head N C" Or VitalsCode = "CRT" Or VitalsCode = "BG Level" _
                        Or VitalsCode = "Pain Score" Or VitalsCode = "EWS" Then
                        CType(.Items(i).FindControl("chkActiveIp"), CheckBox).Enabled = False
                    End If
                Next
                ' If no row is flagged for OP, for example for a department never saved, every
                ' enabled OP box is pre-checked. Saving without changes then activates all of
                ' them.
                If strActiveOp <> "Y" Then
                    For k As Integer = 0 To rptDeptVitMap.Items.Count - 1
                        If CType(.Items(k).FindControl("chkActiveOp"), CheckBox).Enabled = True Then
                            CType(.Items(k).FindControl("chkActiveOp"), CheckBox).Checked = True
                        End If
                    Next
                End If

                ' The same default applies for IP.
                If strActiveIp <> "Y" Then
                    For k As Integer = 0 To rptDeptVitMap.Items.Count - 1
                        If CType(.Items(k).FindControl("chkActiveIp"), CheckBox).Enabled = True Then
                            CType(.Items(k).FindControl("chkActiveIp"), CheckBox).Checked = True
                        End If
                    Next
                End If
                ' The table always holds a row for every listed vital, so the first item exists.
                CType(.Items(0).FindControl("txtVitalOrder"), HtmlInputText).Focus()
            End With
            FillDeptVitalsMapping = True
        Catch ex As Exception
            ddlDepartment.SelectedIndex = 0
            rptDeptVitMap.DataSource = Nothing
            rptDeptVitMap.DataBind()
            _genFun.RunScript(Me, "ShowError('Error','Failed To Load Data ');", True)
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod.Name +
                               " , Exception: " + ex.Message + " Exception Path : " +
                                   HttpContext.Current.Request.RawUrl, ex, "", "")
            FillDeptVitalsMapping = False
            Exit Function
        End Try
    End Function

    Protected Sub btnSave_ServerClick(sender As Object, e As EventArgs) Handles btnSave.ServerClick
        Dim lstVitalsDto As New List(Of VitalsDto)
        Dim _vitalsBLL As New VitalsBLL
        Try
            ' The save is refused while the placeholder is selected.
            If ddlDepartment.SelectedValue.Trim = "--Select--" Then
                _genFun.RunScript(Me, "ShowError('Warning','Select a Valid Department ');", True)
                ddlDepartment.Focus()
                Exit Sub
            End If
            Dim deptCode As String = ddlDepartment.SelectedValue.Trim


            With rptDeptVitMap
                Dim i = 0
                Dim j = 0
                For i = 0 To rptDeptVitMap.Items.Count - 1
                    Dim _VitalsDto = New VitalsDto
                    ' Only rows with at least one box checked go into the list. Unchecked rows are
                    ' left out of what is saved.
                    If CType(.Items(i).FindControl("chkActiveOp"), CheckBox).Checked = True Or CType(.Items(i).FindControl("chkActiveIp"), CheckBox).Checked = True Then
                        _VitalsDto.DvcType = CType(.Items(i).FindControl("hdnVitalType"), HtmlInputHidden).Value
                        _VitalsDto.DvnOrder = CType(.Items(i).FindControl("txtVitalOrder"), HtmlInputText).Value

                        ' The order is compared against every other row, including unchecked ones.
                        ' Val reads the leading number, so "03" and "3" collide, and blank or
                        ' non-numeric entries both count as 0. The first conflict ends the whole
                        ' save with nothing sent, and focus moves to the conflicting row.
                        For j = 0 To rptDeptVitMap.Items.Count - 1
                            If j <> i And Val(CType(.Items(j).FindControl("txtVitalOrder"), HtmlInputText).Value) = Val(CType(.Items(i).FindControl("txtVitalOrder"), HtmlInputText).Value) Then
                                _genFun.RunScript(Me, "ShowError('Warning','Sort order duplicate');", True)
                                CType(.Items(j).FindControl("txtVitalOrder"), HtmlInputText).Focus()
                                Exit Sub
                            End If
                        Next

                        If CType(.Items(i).FindControl("chkActiveOp"), CheckBox).Checked = True Then
                            _VitalsDto.DvcOpActive = "Y"
                        Else
                            _VitalsDto.DvcOpActive = "N"
                        End If
                        If CType(.Items(i).FindControl("chkActiveIp"), CheckBox).Checked = True Then
                            _VitalsDto.DvcIpActive = "Y"
                        Else
                            _VitalsDto.DvcIpActive = "N"
                        End If

                        lstVitalsDto.Add(_VitalsDto)
                    End If
                Next
            End With


            ' After a successful save, the grid is rebuilt from stored data, so the orders and the
            ' default checks reflect what was saved.
            If _vitalsBLL.SaveDeptVitalsMapping(lstVitalsDto, deptCode) Then
                _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully ');", True)
                Call FillDeptVitalsMapping()
            Else
                _genFun.RunScript(Me, "ShowError('Error','Failed To Save Data ');", True)
            End If

        Catch ex As Exception
            ' An exception during reading or saving shows the same message as a failed save, and
            ' it is also logged.
            _genFun.RunScript(Me, "ShowError('Error','Failed To Save Data ');", True)
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod.Name +
                               " , Exception: " + ex.Message + " Exception Path : " +
                                   HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

End Class
