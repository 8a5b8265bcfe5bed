' Deletes the oldest recording files listed in the diskinfo table of a password-protected Access
' database, and removes their rows. AccessDB wraps one OleDb connection: GetDataTable reads rows,
' and ExecuteCmd runs parameterized commands. Form1 takes one of two paths. If a positive count is
' given as the first command-line argument, it cleans up at load and ends the process. Otherwise
' it shows the form and takes the count from txtRows when Button1 is clicked. Both paths select
' the N rows with the earliest DatetimeBegin, delete each listed file if it exists, then delete
' that row by rid.
Imports System.Environment
Imports System.IO


Public Class AccessDB

    ''' <summary>
    ''' The connection shared by every method. ExecuteCmd leaves it open, Execute opens and closes
    ''' it, and CloseDB disposes it, so the instance cannot be used after CloseDB.
    ''' </summary>
    Private cn As OleDb.OleDbConnection

    Sub New(ByVal dataFile As String, ByVal sPWD As String)
        Dim strCnString As String = _
                    "Provider = Microsoft.Jet.OLEDB.4.0;" & _
                    "Data Source = " & dataFile & _
                    ";Jet OLEDB:Database Password=" & sPWD & ";"

        cn = New OleDb.OleDbConnection(strCnString)

    End Sub

    ''' <summary>
    ''' Fill opens and closes the connection itself if it is closed. On any error the table is
    ''' returned as filled so far, so a failure yields an empty or partial table rather than an
    ''' exception.
    ''' </summary>
    Public Function GetDataTable(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Dim da As New OleDb.OleDbDataAdapter(sql, cn)

        Try
            da.Fill(dt)
            da = Nothing
            Return dt
        Catch ex As Exception
            Return dt
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows affected, or 0 if anything throws. OleDb binds ? placeholders by
    ''' position, so parameters must be given in placeholder order.
    ''' </summary>
    Public Function ExecuteCmd(ByVal SQL As String, _
          ByVal parameters As OleDb.OleDbParameterCollection) As Integer

        Dim cmd As OleDb.OleDbCommand
        Dim myParam As OleDb.OleDbParameter

        Try
            If cn.State <> ConnectionState.Open Then cn.Open()
            cmd = New OleDb.OleDbCommand(SQL, cn)

            If Not parameters Is Nothing Then
                cmd.Parameters.Clear()
                ' Name and value are copied into fresh parameters because an OleDbParameter cannot
                ' belong to two collections at once.
                For Each myParam In parameters
                    cmd.Parameters.AddWithValue(myParam.ParameterName, myParam.Value)
                Next
            End If

            Return cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Opens the connection outside the Try, so it throws to the caller if ExecuteCmd already left
    ''' the connection open.
    ''' </summary>
    Public Function Execute(ByVal sql As String) As Boolean
        Dim cmd As New OleDb.OleDbCommand
        cn.Open()
        Try
            cmd.CommandText = sql
            cmd.Connection = cn
            cmd.ExecuteNonQuery()
            cn.Close()
            Return True
        Catch ex As Exception
            cn.Close()
            Return False

        End Try


    End Function


    Public Sub CloseDB()
        cn.Close()
        cn.Dispose()

    End Sub

End Class

Public Class Form1
    Private DBPath As String
    Private numKill As Integer


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cn As New AccessDB(DBPath & "\Expressview.mdb", "YOUR_DB_PASSWORD")
        Dim rs As DataTable
        Dim strSourceFile As String
        Dim sql As String
        Dim i As Integer
        Dim removeSql As String
        Dim rowCount As Integer
        Dim removeCmd As OleDb.OleDbCommand

        Try
            ' Non-numeric text leaves rowCount at 0.
            Integer.TryParse(txtRows.Text, rowCount)
            ' For example, "5" selects the five oldest rows by DatetimeBegin.
            sql = "select top " & rowCount & " * from diskinfo order by DatetimeBegin asc"
            rs = cn.GetDataTable(sql)
            For i = 0 To rs.Rows.Count - 1
                strSourceFile = rs.Rows(i)("filename")

                ' The row is deleted later even if the file is missing or its deletion failed,
                ' because the row removal sits outside this If.
                If My.Computer.FileSystem.FileExists(strSourceFile) Then
                    Try
                        IO.File.Delete(strSourceFile)
                        ' Lets the form repaint between deletions during a long loop.
                        Application.DoEvents()
                        Threading.Thread.Sleep(1)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                End If

                removeSql = "delete from diskinfo where rid=?"
                removeCmd = New OleDb.OleDbCommand
                removeCmd.Parameters.AddWithValue("rid", rs.Rows(i)("rid"))
                cn.ExecuteCmd(removeSql, removeCmd.Parameters)
            Next i

            ' Reached only if the loop finishes, but the completion message below shows either
            ' way.
            cn.CloseDB()

        Catch ex As Exception

        End Try
        MsgBox("錄影資料刪除完畢!")
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A non-numeric first argument throws in CInt and falls back to 0, which selects the
        ' interactive path.
        With My.Application.CommandLineArgs

            If .Count > 0 Then
                Try
                    numKill = CInt(.Item(0))
                Catch ex As Exception
                    numKill = 0
                End Try
            Else
                numKill = 0
            End If

        End With
        DBPath = GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\ExpressViewLite"

        If numKill > 0 Then
            Dim cn As New AccessDB(DBPath & "\Expressview.mdb", "YOUR_DB_PASSWORD")
            Dim rs As DataTable
            Dim strSourceFile As String
            Dim sql As String
            Dim i As Integer
            Dim removeSql As String
            Dim rid As Object
            Dim removeCmd As OleDb.OleDbCommand

            Try
                ' Same cleanup as Button1, but file errors are silent. The End after the loop
                ' terminates the process before the form appears.
                sql = "select top " & numKill & " * from diskinfo order by DatetimeBegin asc"
                rs = cn.GetDataTable(sql)
                For i = 0 To rs.Rows.Count - 1
                    strSourceFile = rs.Rows(i)("filename")
                    rid = rs.Rows(i)("rid")

                    If My.Computer.FileSystem.FileExists(strSourceFile) Then
                        Try
                            IO.File.Delete(strSourceFile)
                        Catch ex As Exception
                        End Try
                    End If

                    removeSql = "delete from diskinfo where rid=?"
                    removeCmd = New OleDb.OleDbCommand
                    removeCmd.Parameters.AddWithValue("rid", rid)
                    cn.ExecuteCmd(removeSql, removeCmd.Parameters)


                Next i

            Catch ex As Exception
            End Try
            End
        Else
            ' Reached only when no positive count was passed.
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

End Class
