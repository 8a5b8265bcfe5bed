' Stands in for System.Data.OleDb.OleDbCommand: the code's Jet SQL, turned into SQLite's, run on the connection's file.
Namespace OleDb
    Public Class OleDbCommand
        ' How a date is kept in the file, and how a #date# literal or a Date parameter is written.
        Friend Const DateFormat As String = "yyyy/MM/dd HH:mm:ss"

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ' The values go unnamed, in order, so SQLite binds them to the ? marks by position as Jet does.
        Friend Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(Translate(CommandText), Connection.Inner)
            For Each p As OleDbParameter In Parameters
                Dim value As Object = p.Value
                If TypeOf value Is Date Then value = CDate(value).ToString(DateFormat, CultureInfo.InvariantCulture)
                cmd.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return cmd
        End Function

        ' Jet to SQLite: "select top n ..." ends in "limit n", #date# becomes a 'yyyy/MM/dd HH:mm:ss' literal
        ' and & becomes ||; text in quotes stays as it is. Day() and Hour() are functions of the connection.
        Friend Shared Function Translate(ByVal sql As String) As String
            Dim limit As String = ""
            Dim top As Match = Regex.Match(sql, "^\s*select\s+top\s+(\d+)\s", RegexOptions.IgnoreCase)
            If top.Success Then
                sql = "select " & sql.Substring(top.Length)
                limit = " limit " & top.Groups(1).Value
            End If
            Dim out As New Text.StringBuilder
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                Dim close As Integer = -1
                If c = "'"c OrElse c = "#"c Then close = sql.IndexOf(c, i + 1)
                If close < 0 Then
                    out.Append(If(c = "&"c, "||", c.ToString()))
                    i += 1
                ElseIf c = "'"c Then
                    ' 'it''s' is read as 'it' then 's': the same text either way.
                    out.Append(sql, i, close - i + 1)
                    i = close + 1
                Else
                    Dim d As Date = Date.Parse(sql.Substring(i + 1, close - i - 1), CultureInfo.InvariantCulture)
                    out.Append("'").Append(d.ToString(DateFormat, CultureInfo.InvariantCulture)).Append("'")
                    i = close + 1
                End If
            Loop
            Return out.ToString() & limit
        End Function
    End Class

    ' Jet's Day(date) and Hour(date) on the stored date text.
    <SqliteFunction(Name:="Day", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetDay
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Date.Parse(CStr(args(0)), CultureInfo.InvariantCulture).Day
        End Function
    End Class

    <SqliteFunction(Name:="Hour", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetHour
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Date.Parse(CStr(args(0)), CultureInfo.InvariantCulture).Hour
        End Function
    End Class
End Namespace
