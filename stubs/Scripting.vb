' Replacement for the Scripting.FileSystemObject COM library of Windows, which does not exist
' here: text files created, written and read line by line.
Namespace Scripting

    Public Class FileSystemObject
        Public Function CreateTextFile(ByVal sFileName As String, Optional ByVal bOverwrite As Boolean = True) As TextStream
            Return New TextStream With {.oWriter = New IO.StreamWriter(sFileName, False)}
        End Function

        ''' <summary>
        ''' Opened for reading, the only mode (1) the program asks for.
        ''' </summary>
        Public Function OpenTextFile(ByVal sFileName As String, Optional ByVal iMode As Integer = 1) As TextStream
            Return New TextStream With {.oReader = New IO.StreamReader(sFileName)}
        End Function
    End Class

    Public Class TextStream
        Friend oWriter As IO.StreamWriter
        Friend oReader As IO.StreamReader

        Public Sub WriteLine(Optional ByVal sLine As String = "")
            oWriter.Write(sLine & vbCrLf)
        End Sub

        Public Function ReadLine() As String
            Return oReader.ReadLine()
        End Function

        Public ReadOnly Property AtEndOfStream As Boolean
            Get
                Return oReader.Peek() < 0
            End Get
        End Property

        Public Sub Close()
            If oWriter IsNot Nothing Then oWriter.Close()
            If oReader IsNot Nothing Then oReader.Close()
        End Sub
    End Class

End Namespace
