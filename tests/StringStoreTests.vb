Imports KernelManageObject

''' <summary>
''' Checks that values stored with the protected WriteString come back whole through ReadString, and
''' how they are cut into pieces on the way out.
''' </summary>
Public Class StringStoreTests
    ' A page element as the host loads it: its Save and Load store values through WriteString
    ' and ReadString.
    Private Class TextElement
        Inherits CLMManageObject
        Public Values As New List(Of String)

        Public Overrides Function Save(fio As KernFileIO.KernFileIO) As Boolean
            For Each value In Values
                WriteString(fio, value)
            Next
            Return True
        End Function

        Public Overrides Function Load(fio As KernFileIO.KernFileIO) As Boolean
            For i = 0 To Values.Count - 1
                Values(i) = ReadString(fio)
            Next
            Return True
        End Function
    End Class

    <Fact>
    Public Sub ValuesComeBackWhole()
        ' 1000 pieces of "line d", CrLf and "ab" are 10 characters each, 10000 in all. Together
        ' with the 4096, empty and short values, this covers line breaks, chunking and the one
        ' length sent plain.
        Dim long10000 = String.Concat(Enumerable.Range(0, 1000).Select(Function(i) "line " & (i Mod 10) & vbCrLf & "ab"))
        Dim exact4096 = New String("x"c, 4096)
        Dim saved As New TextElement
        saved.Values.AddRange({long10000, exact4096, "", "short"})
        Dim loaded As New TextElement
        ' Load reads as many values as the list holds, so the placeholders must match the four
        ' values saved.
        loaded.Values.AddRange({"?", "?", "?", "?"})
        Dim fio = Written(Sub(f) saved.Save(f))
        loaded.Load(fio)
        fio.Close()

        Assert.Equal(10000, long10000.Length)
        Assert.Equal(saved.Values, loaded.Values)
    End Sub

    <Fact>
    Public Sub OnlyExactly4096CharactersGoOutPlain()
        Dim element As New TextElement
        element.Values.AddRange({New String("a"c, 10000), New String("b"c, 4096), "", New String("c"c, 4097)})
        Dim lengths = Exported(Sub(fio) element.Save(fio)).Select(Function(piece) If(piece.StartsWith("#"), piece, piece.Length.ToString))

        ' A value of 10000 goes out as 4096, 4096 and 1808 between markers. Exactly 4096 goes out
        ' plain. An empty value is a bare pair of markers, and 4097 splits into 4096 and 1.
        Assert.Equal({"#begin#", "4096", "4096", "1808", "#end#", "4096", "#begin#", "#end#", "#begin#", "4096", "1", "#end#"}, lengths)
    End Sub
End Class
