' Wraps one OleDb connection to a password-protected Jet database file. The constructor builds the
' connection, and every method shares it: GetDataTable returns query results, while ExecuteCmd and
' Execute run statements that return no rows. CloseDB releases the connection and should come
' last. Errors are mostly shown in message boxes instead of being thrown.
Imports System.Data.OleDb

Public Class AccessDB


    Private cn As System.Data.OleDb.OleDbConnection
    Public Sub New(ByVal dataFile As String, ByVal sPWD As String)
        MyBase.New()
        ' Only builds the connection string; nothing is opened until a method runs.
        Dim strConnString As String = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dataFile & ";Jet OLEDB:Database Password=" & sPWD & ";"
        cn = New OleDbConnection(strConnString)
    End Sub
    Public Function GetDataTable(ByVal sql As String) As DataTable
        Dim ds As System.Data.DataTable = New System.Data.DataTable()

        Dim da As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(sql, cn)
        Try
            ' Fill opens the connection itself when it is closed, and restores that state
            ' afterwards.
            da.Fill(ds)
            da = Nothing
            Return ds
        Catch ex As Exception
            MsgBox("Database error:" & ex.Message)
            ' On failure, returns whatever rows were filled so far, possibly none.
            Return ds
        End Try
    End Function

    Public Function ExecuteCmd(ByVal SQL As String, ByVal parameters As OleDbParameterCollection) As Integer
        Try
            'Open the connection
            If cn.State <> ConnectionState.Open Then cn.Open()
            Dim command As New OleDbCommand(SQL, cn)
            If parameters Is Nothing = False Then
                command.Parameters.Clear()
                ' Add parameters at runtime.
                For Each paras As OleDbParameter In parameters
                    ' OleDb binds parameters by position, so the collection order must match the
                    ' placeholder order in SQL.
                    command.Parameters.AddWithValue(paras.ParameterName, paras.Value)
                Next
            End If
            ' Execute the query.
            Dim affectedRows As Integer = command.ExecuteNonQuery()

            Return affectedRows
        Catch ex As Exception
            MsgBox("SQL command error (" & SQL & ") " & vbCrLf & "error message:" & ex.Message, MsgBoxStyle.Critical)
            ' Zero here is indistinguishable from a statement that affected no rows.
            Return 0
        End Try
    End Function

    Public Function Execute(ByVal sql As String) As Boolean

        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()

        ' Open sits outside the Try, so a failure to open reaches the caller instead of a message
        ' box.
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
    ''' <summary>
    ''' Disposes the connection, so this instance cannot be used again.
    ''' </summary>
    Public Sub CloseDB()
        cn.Close()
        cn.Dispose()
    End Sub
End Class
