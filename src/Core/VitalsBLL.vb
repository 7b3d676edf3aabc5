Imports System.Configuration
Imports Npgsql
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    Public Class VitalsBLL

        ''' <summary>
        ''' The department's saved rows in DVN_ORDER order; True for a flag keeps only the rows active
        ''' for outpatients (blnOpActive), respectively inpatients (blnIpActive).
        ''' </summary>
        Public Function GetDeptVitalsMappingData(ByVal strDeptCode As String, ByVal blnOpActive As Boolean, ByVal blnIpActive As Boolean) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                ' Each flag acts as a switch in the WHERE clause: with False, NOT @OPACTIVE is
                ' true and the outpatient test drops out. For example, flags (True, False) give
                ' every row of the department with DVC_OPACTIVE = 'Y', whatever its inpatient
                ' value.
                Dim cmd As New NpgsqlCommand("SELECT DP_CODE AS ""DP_CODE"", DVC_TYPE AS ""DVC_TYPE"", DVN_ORDER AS ""DVN_ORDER""," &
                                             " DVC_OPACTIVE AS ""DVC_OPACTIVE"", DVC_IPACTIVE AS ""DVC_IPACTIVE"" FROM DEPT_VITALS_MAPPING" &
                                             " WHERE DP_CODE = @DP_CODE AND (NOT @OPACTIVE OR DVC_OPACTIVE = 'Y')" &
                                             " AND (NOT @IPACTIVE OR DVC_IPACTIVE = 'Y') ORDER BY DVN_ORDER", con)
                cmd.Parameters.AddWithValue("DP_CODE", strDeptCode)
                cmd.Parameters.AddWithValue("OPACTIVE", blnOpActive)
                cmd.Parameters.AddWithValue("IPACTIVE", blnIpActive)
                Dim da As New NpgsqlDataAdapter(cmd)
                ' Fill opens and closes the connection. A department with no saved rows gives an
                ' empty table that still has the selected columns.
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Replaces the department's saved mapping with the list, in one transaction. When the database
        ''' refuses, nothing is changed and the exception goes on to the caller.
        ''' </summary>
        Public Function SaveDeptVitalsMapping(ByVal lstVitalsDto As List(Of VitalsDto), ByVal strDeptCode As String) As Boolean
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                con.Open()
                ' The delete and every insert share this transaction, so other sessions never see
                ' the department half saved, and a failure leaves the old rows in place.
                Dim trans As NpgsqlTransaction = con.BeginTransaction()
                Try
                    ' Deleting first makes the save a full replace: rows absent from the list are
                    ' gone after commit, and an empty list leaves the department with no mapping.
                    Dim cmd As New NpgsqlCommand("DELETE FROM DEPT_VITALS_MAPPING WHERE DP_CODE = @DP_CODE", con, trans)
                    cmd.Parameters.AddWithValue("DP_CODE", strDeptCode)
                    cmd.ExecuteNonQuery()
                    For Each _VitalsDto As VitalsDto In lstVitalsDto
                        ' The order is cast to integer in SQL. If DvnOrder holds text that is not
                        ' a whole number, such as "1a", this insert fails and the whole save is
                        ' rolled back.
                        cmd = New NpgsqlCommand("INSERT INTO DEPT_VITALS_MAPPING (DP_CODE, DVC_TYPE, DVN_ORDER, DVC_OPACTIVE, DVC_IPACTIVE)" &
                                                " VALUES (@DP_CODE, @DVC_TYPE, CAST(@DVN_ORDER AS INTEGER), @DVC_OPACTIVE, @DVC_IPACTIVE)", con, trans)
                        cmd.Parameters.AddWithValue("DP_CODE", strDeptCode)
                        cmd.Parameters.AddWithValue("DVC_TYPE", _VitalsDto.DvcType)
                        cmd.Parameters.AddWithValue("DVN_ORDER", _VitalsDto.DvnOrder)
                        cmd.Parameters.AddWithValue("DVC_OPACTIVE", _VitalsDto.DvcOpActive)
                        cmd.Parameters.AddWithValue("DVC_IPACTIVE", _VitalsDto.DvcIpActive)
                        cmd.ExecuteNonQuery()
                    Next
                    trans.Commit()
                    ' Assigning the function name sets the return value. The function never
                    ' returns False, since every failure leaves through the rethrow below.
                    SaveDeptVitalsMapping = True
                Catch ex As Exception
                    trans.Rollback()
                    ' Throw without an argument passes the original exception on with its stack
                    ' trace; the Using block then closes the connection.
                    Throw
                End Try
            End Using
        End Function

    End Class
End Namespace
