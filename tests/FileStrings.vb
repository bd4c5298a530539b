Module FileStrings
    ' Runs a write into a new KernFileIO file and gives back the file opened for reading.
    Function Written(write As Action(Of KernFileIO.KernFileIO)) As KernFileIO.KernFileIO
        Dim path = IO.Path.GetTempFileName()
        Dim fio As New KernFileIO.KernFileIO
        fio.OpenWrite(path)
        write(fio)
        fio.Close()
        fio.OpenRead(path)
        Return fio
    End Function

    ' Every string that a write put into the file.
    Function Exported(write As Action(Of KernFileIO.KernFileIO)) As List(Of String)
        Dim fio = Written(write)
        Dim strings As New List(Of String)
        Dim piece As String = ""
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
