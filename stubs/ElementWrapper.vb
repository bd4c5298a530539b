' Stand-in for the host program's element wrapper, which the host assigns to
' CLMManageObject.m_privateobjectwrp. Only the members that CLMManageObject calls.
Namespace Host
    Public Class ElementWrapper
        Public padding, padding_left, padding_top, padding_right, padding_bottom As Integer
        Public margin, margin_left, margin_top, margin_right, margin_bottom As Integer
        Public IsFullWidth, x, y, w, h, prev_w, prev_h, floating As Integer
        Public autoheight As Boolean
        Public objectname As String = ""
        Public IsRoot, IsVirtual, SupportsFrame, SupportsApparition, SupportsAlternate, IsBlockedX, IsBlockedY As Boolean
        Public Kernel As Object
        Public Branches As New List(Of Object)

        Public Sub GetElementSize(ByRef x As Integer, ByRef y As Integer, ByRef w As Integer, ByRef h As Integer)
            x = Me.x : y = Me.y : w = Me.w : h = Me.h
        End Sub

        Public Sub SetXYWH(x As Integer, y As Integer, w As Integer, h As Integer, redraw As Boolean)
            Me.x = x : Me.y = y : Me.w = w : Me.h = h
        End Sub

        Public Sub GetBranch(index As Integer, ByRef branch As Object)
            branch = If(index < Branches.Count, Branches(index), Nothing)
        End Sub

        Public Sub getKernel(ByRef kernel As Object)
            kernel = Me.Kernel
        End Sub
    End Class
End Namespace
