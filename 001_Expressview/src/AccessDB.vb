''' <summary>
''' Wraps one OleDb connection to a password-protected Jet database file. A caller constructs it
''' once, runs SQL through GetDataTable, ExecuteCmd or Execute, and finally calls CloseDB. Each
''' method catches its own errors, shows them in a message box, and returns an empty table, 0 or
''' False instead of throwing.
''' </summary>
Public Class AccessDB
    Dim cn As OleDb.OleDbConnection

    Public Sub New(ByVal dataFile As String, ByVal sPWD As String)
        Dim sCn As String
        ' The data file path and password are inserted verbatim from the constructor arguments,
        ' and the connection is only created here, not opened.
        sCn = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dataFile & ";Jet OLEDB:Database Password=" & sPWD & ";"
        cn = New OleDb.OleDbConnection(sCn)
    End Sub

    'Retrieve data from the db.
    Public Function GetDataTable(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Dim objDa As New OleDb.OleDbDataAdapter(sql, cn)
        Try
            ' Fill opens the connection itself when it is closed and closes it again afterwards.
            objDa.Fill(dt)
            objDa = Nothing
            Return dt
        Catch ex As Exception
            MsgBox("Database error:" & ex.Message)
            ' On failure the same table comes back empty or partly filled, so callers cannot tell
            ' an error from a query with no rows.
            Return dt
        End Try
    End Function
    Public Function ExecuteCmd(ByVal SQL As String, ByVal parameters As OleDb.OleDbParameterCollection) As Integer
        Try

            ' The connection is opened only when needed and is left open after the call.
            If (cn.State <> ConnectionState.Open) Then
                cn.Open()
            End If
            Dim cmd As New OleDb.OleDbCommand(SQL, cn)
            If (Not parameters Is Nothing) Then
                cmd.Parameters.Clear()
                For Each p As OleDb.OleDbParameter In parameters
                    ' Only each parameter's name and value are copied into the new command, and
                    ' OleDb binds them by position, so their order must match the placeholders in
                    ' the SQL.
                    cmd.Parameters.AddWithValue(p.ParameterName, p.Value)
                Next
            End If
            ExecuteCmd = cmd.ExecuteNonQuery
        Catch ex As Exception
            MsgBox("SQL command error (" & SQL & ") " & vbNewLine & "error message:" & ex.Message, MsgBoxStyle.Critical)
            Return 0
        End Try


    End Function

    'Execute the input sql command.
    Public Function Execute(ByVal sql As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        ' The connection is opened before the Try and closed on both paths.
        cn.Open()
        Try
            cmd.CommandText = sql
            cmd.Connection = cn
            cmd.ExecuteNonQuery()
            cn.Close()
            Return True
        Catch ex As Exception
            MsgBox("Database error:" & ex.Message)
            cn.Close()
            Return False
        End Try
    End Function

    'Close the connection.
    Public Sub CloseDB()
        cn.Close()
        ' The connection is disposed after this call, so the object cannot run further commands.
        cn.Dispose()
    End Sub
End Class
