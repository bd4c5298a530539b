' Stand-in for the host program's kernel: it gives the page size, makes site files absolute,
' and keeps what it was told of size changes and floating boxes so that a caller can see it.
Namespace Host
    Public Class Kernel
        Public PageW, PageH As Integer
        Public SiteFolder As String = ""
        Public ReflectedNames As New List(Of String)
        Public FloatingBoxsPlaced As Integer

        Public Sub GetWH(ByRef w As Integer, ByRef h As Integer)
            w = PageW : h = PageH
        End Sub

        Public Sub ReflectSizeChange(name As String)
            ReflectedNames.Add(name)
        End Sub

        Public Sub PlaceFloatingBoxs()
            FloatingBoxsPlaced += 1
        End Sub

        Public Function FileToAbsolutePath(file As String) As String
            Return Path.GetFullPath(Path.Combine(SiteFolder, file))
        End Function
    End Class
End Namespace
