Imports System.Configuration
Imports Npgsql

''' <summary>Sets up and reads a department's saved mapping straight in the database the site uses.</summary>
Public Module Db
    Private Function Connect() As NpgsqlConnection
        Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
        con.Open()
        Return con
    End Function

    ''' <summary>Replaces the department's mapping with rows "type|order|op|ip".</summary>
    Public Sub Seed(ByVal dept As String, ByVal ParamArray rows() As String)
        ' Connect opens the connection, and this Using block disposes it when done. Each call
        ' opens its own connection.
        Using con As NpgsqlConnection = Connect()
            ' All of the department's rows are removed first, so calling Seed with no rows just
            ' empties the mapping.
            Dim cmd As New NpgsqlCommand("DELETE FROM DEPT_VITALS_MAPPING WHERE DP_CODE = @DP_CODE", con)
            cmd.Parameters.AddWithValue("DP_CODE", dept)
            cmd.ExecuteNonQuery()
            For Each row As String In rows
                Dim values() As String = row.Split("|"c)
                ' The INSERT has no column list, so the values must follow the table's column
                ' order: department, type, order, OP, IP.
                cmd = New NpgsqlCommand("INSERT INTO DEPT_VITALS_MAPPING VALUES (@DP_CODE, @TYPE, @ORDER, @OP, @IP)", con)
                cmd.Parameters.AddWithValue("DP_CODE", dept)
                cmd.Parameters.AddWithValue("TYPE", values(0))
                ' The order text is converted with CInt, so a row whose order is not numeric
                ' throws before it is inserted.
                cmd.Parameters.AddWithValue("ORDER", CInt(values(1)))
                cmd.Parameters.AddWithValue("OP", values(2))
                cmd.Parameters.AddWithValue("IP", values(3))
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>The department's saved rows "type|order|op|ip", by order.</summary>
    Public Function Saved(ByVal dept As String) As List(Of String)
        Dim rows As New List(Of String)
        Using con As NpgsqlConnection = Connect()
            ' The four columns are joined in SQL, in the same "type|order|op|ip" form that Seed
            ' takes. This lets a test compare a department's saved rows with the rows it seeded.
            Dim cmd As New NpgsqlCommand("SELECT DVC_TYPE || '|' || DVN_ORDER || '|' || DVC_OPACTIVE || '|' || DVC_IPACTIVE" &
                                         " FROM DEPT_VITALS_MAPPING WHERE DP_CODE = @DP_CODE ORDER BY DVN_ORDER", con)
            ' The rows are sorted by DVN_ORDER, as stored in the table, not by their order of
            ' insertion.
            cmd.Parameters.AddWithValue("DP_CODE", dept)
            Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    rows.Add(reader.GetString(0))
                End While
            End Using
        End Using
        Return rows
    End Function
End Module
