Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

''' <summary>The rules of the data classes that the jobs rest on.</summary>
Public Class VitalsBLLTests
    Private Const Dept As String = "PAED"

    <Fact>
    Public Sub GetDeptVitalsMappingData_EachFlagKeepsTheRowsActiveInItsColumn()
        Db.Seed(Dept, "Pulse|2|Y|N", "SPO2|1|N|Y", "Weight|3|Y|Y")
        ' The lambda turns a returned table into its DVC_TYPE values, in row order.
        Dim types = Function(dt As DataTable) dt.Rows.Cast(Of DataRow)().Select(Function(row) row("DVC_TYPE").ToString())
        Dim bll As New VitalsBLL
        ' With both flags False, all rows come back in order 1, 2, 3. The OP flag keeps only the
        ' rows marked Y in the OP column, and the IP flag keeps only the rows marked Y in the IP
        ' column.
        Assert.Equal({"SPO2", "Pulse", "Weight"}, types(bll.GetDeptVitalsMappingData(Dept, False, False)))
        Assert.Equal({"Pulse", "Weight"}, types(bll.GetDeptVitalsMappingData(Dept, True, False)))
        Assert.Equal({"SPO2", "Weight"}, types(bll.GetDeptVitalsMappingData(Dept, False, True)))
    End Sub

    <Fact>
    Public Sub SaveDeptVitalsMapping_RefusedByTheDatabase_LeavesTheSavedRows()
        Db.Seed(Dept, "Pulse|2|Y|N")
        Dim lstVitalsDto As New List(Of VitalsDto) From {
            New VitalsDto With {.DvcType = "SPO2", .DvnOrder = "1", .DvcOpActive = "Y", .DvcIpActive = "Y"},
            New VitalsDto With {.DvcType = "Weight", .DvnOrder = "x", .DvcOpActive = "Y", .DvcIpActive = "Y"}}
        ' The order "x" on the second row makes the save throw.
        Assert.ThrowsAny(Of Exception)(Function() New VitalsBLL().SaveDeptVitalsMapping(lstVitalsDto, Dept))
        ' After the failure, only the seeded Pulse row is stored. Pulse was not deleted, and SPO2
        ' was not inserted.
        Assert.Equal({"Pulse|2|Y|N"}, Db.Saved(Dept))
    End Sub
End Class
