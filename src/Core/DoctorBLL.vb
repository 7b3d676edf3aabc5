Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Reads department data from the database that the "EMR" connection string in Web.config
    ''' names.
    ''' </summary>
    Public Class DoctorBLL

        ''' <summary>
        ''' The departments (DP_CODE, DPC_DESC) ordered by DPC_DESC; an empty code gives every department.
        ''' </summary>
        Public Function GetAllDepartment(ByVal strDeptCode As String) As DataTable
            Dim dt As New DataTable
            ' The adapter's Fill opens and closes the connection itself, so no Open call is
            ' needed, and Using disposes the connection even when Fill throws.
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                Dim cmd As New NpgsqlCommand("SELECT DP_CODE AS ""DP_CODE"", DPC_DESC AS ""DPC_DESC"" FROM DEPARTMENT" &
                                             " WHERE @DP_CODE = '' OR DP_CODE = @DP_CODE ORDER BY DPC_DESC", con)
                cmd.Parameters.AddWithValue("DP_CODE", strDeptCode)
                Dim da As New NpgsqlDataAdapter(cmd)
                ' A code that is not in DEPARTMENT gives an empty table, not an error.
                da.Fill(dt)
            End Using
            Return dt
        End Function

    End Class
End Namespace
