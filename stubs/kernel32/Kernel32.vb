' Stand-in for kernel32's Sleep, which the forms declared from the Windows DLL (absent here).
' Blocks the calling thread for the given milliseconds, as the Windows call did.
Module Kernel32
    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub
End Module
