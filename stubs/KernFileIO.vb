' Stand-in for the host page editor's library KernFileIO: reads and writes a page file one line a
' call.

Namespace KernFileIO

    Public Class KernFileIO
        Private ReadOnly m_reader As System.IO.TextReader
        Private ReadOnly m_writer As System.IO.TextWriter

        Public Sub New(ByVal reader As System.IO.TextReader)
            m_reader = reader
        End Sub

        Public Sub New(ByVal writer As System.IO.TextWriter)
            m_writer = writer
        End Sub

        Public Sub WriteString(ByVal str As String)
            m_writer.WriteLine(str)
        End Sub

        ''' <summary>Reads the next line; past the end of the file it throws.</summary>
        Public Sub LoadStringW(ByRef str As String)
            str = m_reader.ReadLine()
            If str Is Nothing Then Throw New System.IO.EndOfStreamException()
        End Sub
    End Class

End Namespace
