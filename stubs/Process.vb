' Stand-in for System.Diagnostics.Process.Start(url) off Windows. Mono's shell execute on this machine finds the
' desktop's URL launcher, xdg-open, but never starts it, so a link of Form1 would end in "Cannot find the specified
' file". Compiled into the program off Windows, this Process takes the framework's place for the program's links
' and hands the address to xdg-open itself.
Namespace Global.System.Diagnostics

    Public Class Process
        Public Shared Sub Start(ByVal url As String)
            Shell("xdg-open """ & url & """")
        End Sub
    End Class

End Namespace
