Module FileStrings
    ' Runs an export into a new KernFileIO file and gives back every string it wrote.
    Function Exported(export As Action(Of KernFileIO.KernFileIO)) As List(Of String)
        Dim path = IO.Path.GetTempFileName()
        Dim fio As New KernFileIO.KernFileIO
        fio.OpenWrite(path)
        export(fio)
        fio.Close()
        Dim strings As New List(Of String)
        Dim piece As String = ""
        fio.OpenRead(path)
        Try
            While True
                fio.LoadStringW(piece)
                strings.Add(piece)
            End While
        Catch ex As EndOfStreamException
        End Try
        fio.Close()
        Return strings
    End Function
End Module
