' Stand-in for the host program's file class KernFileIO.KernFileIO, which can't be had here.
' Each string is written length-prefixed, so any string, line breaks and an empty one included,
' reads back whole and in order; reading past the last one throws.
Namespace KernFileIO
    Public Class KernFileIO
        Private m_writer As BinaryWriter
        Private m_reader As BinaryReader

        Public Sub OpenWrite(fileName As String)
            m_writer = New BinaryWriter(File.Create(fileName))
        End Sub

        Public Sub OpenRead(fileName As String)
            m_reader = New BinaryReader(File.OpenRead(fileName))
        End Sub

        Public Sub Close()
            If m_writer IsNot Nothing Then m_writer.Close()
            If m_reader IsNot Nothing Then m_reader.Close()
            m_writer = Nothing
            m_reader = Nothing
        End Sub

        Public Sub WriteString(value As String)
            m_writer.Write(value)
        End Sub

        Public Sub LoadStringW(ByRef value As String)
            value = m_reader.ReadString()
        End Sub
    End Class
End Namespace
