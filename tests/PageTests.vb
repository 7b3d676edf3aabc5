Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>The jobs of the screen, through the site as the host serves it.</summary>
Public Class PageTests
    Private Const Dept As String = "CARD"
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own client,
    ''' cookies and session.
    ''' </summary>
    Private ReadOnly _page As New PageClient

    ''' <summary>
    ''' Passing Nothing as the value makes PostBack drop the field, which is how a test clears a
    ''' box.
    ''' </summary>
    Private Shared Function Change(ByVal name As String, ByVal value As String) As KeyValuePair(Of String, String)
        Return New KeyValuePair(Of String, String)(name, value)
    End Function

    <Fact>
    Public Sub Open_WithoutSignIn_GoesToSignIn_SignedIn_ListsTheDepartments()
        Dim response = _page.Open()
        ' Before sign-in, the page answers with a 302 to SignIn.ashx, and ReturnUrl holds the page
        ' path, URL-encoded.
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/SignIn.ashx?ReturnUrl=%2fEMR%2fDeptWiseVitalsMapping.aspx", response.Headers.Location.OriginalString)
        Assert.DoesNotContain("<option", _page.Html)

        _page.SignIn()
        Dim options = Regex.Matches(_page.Html, "<option[^>]*>([^<]*)</option>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value)
        Assert.Equal({"--Select--", "Cardiology", "General Medicine", "Obstetrics and Gynaecology", "Paediatrics"}, options)
        Assert.Contains("WebForm_AutoFocus('ddlDepartment')", _page.Html)
    End Sub

    <Fact>
    Public Sub ChooseDepartment_ShowsSavedRowsFirst_ThenTheRestNumberedOn()
        Db.Seed(Dept, "SPO2|5|Y|N", "Pulse|9|N|N")
        _page.SignIn()
        _page.PostBack("ddlDepartment", Change("ddlDepartment", Dept))
        ' vital|Sl No|Order|OP|IP; no saved row is active for inpatients, so every enabled IP box is ticked.
        Dim rows As List(Of String) = _page.GridRows()
        ' The grid shows the 2 saved rows followed by 27 others, 29 in all.
        Assert.Equal(29, rows.Count)
        Assert.Equal("SPO2|1|5|Y|Y", rows(0))
        Assert.Equal("Pulse|2|9|N|Y", rows(1))
        ' Unsaved rows are numbered on from the highest saved order. Temperature, at Sl No 3, gets
        ' 9+1 = 10, and each later row adds one: BSA at Sl No 9 gets 16, and Bowel Washing at Sl
        ' No 29 gets 36.
        Assert.Equal("Temperature|3|10|N|Y", rows(2))
        ' Some vitals have one column disabled. For BSA it is IP, and for ETCO2 it is OP.
        Assert.Equal("BSA|9|16|N|-", rows(8))
        Assert.Equal("ETCO2|21|28|-|Y", rows(20))
        Assert.Equal("Bowel Washing|29|36|-|Y", rows(28))

        _page.PostBack("ddlDepartment", Change("ddlDepartment", "--Select--"))
        Assert.Empty(_page.GridRows())

        ' A load that fails shows it and goes back to "--Select--", so no other department's rows stay to be saved.
        Db.Seed(Dept, "SPO2|2147483647|Y|Y")
        _page.PostBack("ddlDepartment", Change("ddlDepartment", "GMED"))
        ' When a saved order equals Integer.MaxValue, loading this department fails, as the
        ' assertion on the error script shows.
        _page.PostBack("ddlDepartment", Change("ddlDepartment", Dept))
        Assert.Contains("ShowError('Error','Failed To Load Data ');", _page.Scripts)
        Assert.Empty(_page.GridRows())
        _page.PostBack("btnSave")
        ' The grid is empty and the list is back at "--Select--", so the save leaves the stored
        ' row unchanged.
        Assert.Equal({"SPO2|2147483647|Y|Y"}, Db.Saved(Dept))
    End Sub

    <Fact>
    Public Sub Save_TickedRowsReplaceTheSavedMapping_AndTheGridReloads()
        Db.Seed(Dept)
        _page.SignIn()
        _page.PostBack("ddlDepartment", Change("ddlDepartment", Dept))
        Assert.Equal("Temperature|1|1|Y|Y", _page.GridRows()(0))

        ' ctl01 is Temperature, whose order becomes 30. ctl02 is Pulse, with both boxes cleared.
        ' ctl03 is Respiration, with only IP cleared.
        _page.PostBack("btnSave", Change("rptDeptVitMap$ctl01$txtVitalOrder", "30"),
                       Change("rptDeptVitMap$ctl02$chkActiveOp", Nothing), Change("rptDeptVitMap$ctl02$chkActiveIp", Nothing),
                       Change("rptDeptVitMap$ctl03$chkActiveIp", Nothing))
        Assert.Contains("ShowError('Info','Data Saved Successfully ');", _page.Scripts)
        Dim saved As List(Of String) = Db.Saved(Dept)
        ' All 29 rows except Pulse are saved, 28 rows, and Db.Saved sorts them by order.
        ' Respiration, at 3, comes first and Temperature, at 30, comes last.
        Assert.Equal(28, saved.Count)
        Assert.DoesNotContain(saved, Function(row) row.StartsWith("Pulse|"))
        Assert.Equal("Respiration|3|Y|N", saved(0))
        Assert.Equal("Temperature|30|Y|Y", saved(27))
        Dim rows As List(Of String) = _page.GridRows()
        Assert.Equal("Respiration|1|3|Y|N", rows(0))
        Assert.Equal("Temperature|28|30|Y|Y", rows(27))
        ' After the reload, Pulse is unsaved and gets the next order after the highest saved one:
        ' 30+1 = 31.
        Assert.Equal("Pulse|29|31|N|N", rows(28))

        ' A saved row whose boxes are both cleared is no longer saved.
        _page.PostBack("btnSave", Change("rptDeptVitMap$ctl01$chkActiveOp", Nothing))
        Assert.Equal(27, Db.Saved(Dept).Count)
        Assert.Equal("Blood Pressure|4|Y|Y", Db.Saved(Dept)(0))
    End Sub

    <Fact>
    Public Sub Save_WithoutDepartment_OrWithDuplicateOrders_WarnsAndSavesNothing()
        Db.Seed(Dept, "SPO2|5|Y|Y")
        _page.SignIn()
        ' No department is chosen yet, because the list still posts "--Select--".
        _page.PostBack("btnSave")
        Assert.Contains("ShowError('Warning','Select a Valid Department ');", _page.Scripts)

        ' A ticked row and a row with both boxes clear, both with a blank order: blank counts as 0.
        _page.PostBack("ddlDepartment", Change("ddlDepartment", Dept))
        _page.PostBack("btnSave", Change("rptDeptVitMap$ctl01$txtVitalOrder", ""), Change("rptDeptVitMap$ctl02$txtVitalOrder", ""),
                       Change("rptDeptVitMap$ctl02$chkActiveOp", Nothing), Change("rptDeptVitMap$ctl02$chkActiveIp", Nothing))
        ' The row with both boxes cleared still counts in the duplicate check, so two blank orders
        ' clash even though only one row would be saved.
        Assert.Contains("ShowError('Warning','Sort order duplicate');", _page.Scripts)
        ' Nothing is written when the warning shows: the earlier seeded row is all that stays.
        Assert.Equal({"SPO2|5|Y|Y"}, Db.Saved(Dept))
    End Sub

    <Fact>
    Public Sub Save_RefusedByTheDatabase_ShowsTheFailure_AndWritesTheLog()
        Db.Seed(Dept)
        _page.SignIn()
        _page.PostBack("ddlDepartment", Change("ddlDepartment", Dept))
        Dim log As String = Path.Combine(Environment.GetEnvironmentVariable("SITE_DIR"), "App_Data", "Logs", "Log_" & Now.ToString("yyyyMMdd") & ".txt")
        ' The day's log may already hold entries. Only the text appended after this length is
        ' checked, and a missing file counts as length 0.
        Dim before As Integer = If(File.Exists(log), File.ReadAllText(log).Length, 0)

        ' The order "x" gets past the page and is refused by the database, which raises the
        ' PostgresException that appears in the log.
        _page.PostBack("btnSave", Change("rptDeptVitMap$ctl01$txtVitalOrder", "x"))
        Assert.Contains("ShowError('Error','Failed To Save Data ');", _page.Scripts)
        Dim entry As String = File.ReadAllText(log).Substring(before)
        Assert.Contains("Method : btnSave_ServerClick", entry)
        Assert.Contains("PostgresException", entry)
    End Sub
End Class
