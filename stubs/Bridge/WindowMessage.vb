' Stands in for Windows' PostMessage: native stand-ins call Post to deliver a window message to the form that owns the handle.
Public Module WindowMessage

    Private ReadOnly WndProcMethod As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)

    ''' <summary>
    ''' Queues (hWnd, msg, wParam, lParam) to the control owning hWnd; its WndProc runs on its UI thread.
    ''' </summary>
    Public Sub Post(ByVal hWnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
        Dim target As Control = Control.FromHandle(New IntPtr(hWnd))
        If target Is Nothing Then Return
        target.BeginInvoke(New MethodInvoker(Sub() WndProcMethod.Invoke(target, New Object() {Message.Create(New IntPtr(hWnd), msg, New IntPtr(wParam), New IntPtr(lParam))})))
    End Sub

End Module
