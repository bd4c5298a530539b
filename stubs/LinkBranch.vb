' Stand-in for the host program's link branch, handed back by the wrapper's GetBranch.
Namespace Host
    Public Class LinkBranch
        Public LinkTo As String = ""
        Public BrowserWindowName As String = ""
    End Class
End Namespace
