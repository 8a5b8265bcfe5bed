' Stands in for System.Data.OleDb.OleDbDataAdapter: fills a DataTable from the query; dates kept as text come back as Date.
Namespace OleDb
    Public Class OleDbDataAdapter
        Private ReadOnly selectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            selectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ' Like OLE DB's, it opens a closed connection and closes it again.
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim cn As OleDbConnection = selectCommand.Connection
            Dim wasClosed As Boolean = cn.State <> ConnectionState.Open
            Dim count As Integer = 0
            If wasClosed Then cn.Open()
            Try
                Using cmd As SqliteCommand = selectCommand.ToSqlite(), reader As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To reader.FieldCount - 1
                        ' Unlike OleDbDataAdapter, which fills columns a table already has by
                        ' matching their names, this stub adds every column again. Filling a table
                        ' that already holds a column of the same name therefore throws
                        ' DuplicateNameException.
                        dataTable.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                    Next
                    Do While reader.Read()
                        Dim row As DataRow = dataTable.NewRow()
                        For i As Integer = 0 To reader.FieldCount - 1
                            If reader.IsDBNull(i) Then
                                row(i) = DBNull.Value
                            ElseIf reader.GetFieldType(i) Is GetType(Date) Then
                                ' A DATETIME column holds "yyyy/MM/dd HH:mm:ss" text.
                                row(i) = Date.ParseExact(reader.GetString(i), OleDbCommand.DateFormat, CultureInfo.InvariantCulture)
                            Else
                                row(i) = reader.GetValue(i)
                            End If
                        Next
                        dataTable.Rows.Add(row)
                        count += 1
                    Loop
                End Using
                Return count
            Finally
                If wasClosed Then cn.Close()
            End Try
        End Function
    End Class
End Namespace
