' Stands in for Windows' cmd.exe, which frmLogin starts as "cmd.exe /c schtasks ..." to set the task scheduler: it does nothing and exits 0.
Module cmd

    Sub Main()
    End Sub

End Module
