' Stand-in for Windows Explorer (explorer.exe), which does not exist here: it prints the folder
' it was asked to open and lists its files.
Module Explorer
    Sub Main(ByVal args() As String)
        Dim sFolder As String = Trim(Split(Join(args, " "), ",")(UBound(Split(Join(args, " "), ","))))
        Console.WriteLine("explorer: " & sFolder)
        For Each sFile As String In IO.Directory.GetFiles(sFolder)
            Console.WriteLine(IO.Path.GetFileName(sFile))
        Next
    End Sub
End Module
