' Stands in for System.Data.OleDb.OleDbConnection (the Jet .mdb file): the file is a SQLite database, opened through Mono.Data.Sqlite.
Namespace OleDb
    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteConnection
        Private ReadOnly dataSource As String = ""

        Shared Sub New()
            ' Jet's Day() and Hour(), for every connection opened from here on.
            SqliteFunction.RegisterFunction(GetType(JetDay))
            SqliteFunction.RegisterFunction(GetType(JetHour))
        End Sub

        ' Of "Provider=...;Data Source=...;Jet OLEDB:Database Password=...;" only the Data Source counts.
        Public Sub New(ByVal connectionString As String)
            For Each part As String In connectionString.Split(";"c)
                Dim kv() As String = part.Split({"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then dataSource = kv(1).Trim()
            Next
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        ' Like Jet: a missing file fails, and opening an open connection throws.
        Public Sub Open()
            Inner.ConnectionString = "Data Source=" & MapPath(dataSource) & ";FailIfMissing=True"
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub

        ' A Windows path: \ becomes /, and a name that is not there as written is matched ignoring case.
        Private Shared Function MapPath(ByVal path As String) As String
            Dim found As String = If(path.StartsWith("\") OrElse path.StartsWith("/"), "/", "")
            For Each name As String In path.Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim dir As String = If(found = "", ".", found)
                Dim real As String = name
                If IO.Directory.Exists(dir) Then
                    For Each entry As String In IO.Directory.GetFileSystemEntries(dir)
                        Dim entryName As String = IO.Path.GetFileName(entry)
                        If entryName = name Then real = name : Exit For
                        If entryName.Equals(name, StringComparison.OrdinalIgnoreCase) Then real = entryName
                    Next
                End If
                found = IO.Path.Combine(found, real)
            Next
            Return found
        End Function
    End Class
End Namespace
