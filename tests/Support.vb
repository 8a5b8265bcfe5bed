<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: message boxes answered and kept, the message loop pumped, and the
''' folder the programs run from.
''' </summary>
Friend Module Support

    ''' <summary>The output folder: the programs, theme\, media\ and the stand-ins are here.</summary>
    Public ReadOnly OutDir As String = Application.StartupPath

    ''' <summary>Texts of the message boxes shown since the last Clear; each box is closed with OK, a Yes/No question with Yes.</summary>
    Public ReadOnly Shown As New List(Of String)

    Private WithEvents Answer As New Timer With {.Interval = 50, .Enabled = True}

    ''' <summary>An exception a window's handler lets through is kept in Shown too: Mono would show it in a dialog that nothing answers.</summary>
    Sub New()
        AddHandler Application.ThreadException, Sub(sender, e) Shown.Add(e.Exception.ToString())
    End Sub

    Private Sub Answer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answer.Tick
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.GetType().Name = "MessageBoxForm" Then
                Shown.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.DialogResult = If(f.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f) = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>Runs the message loop until done is true or the time is up; returns done.</summary>
    Public Function Pump(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

End Module
