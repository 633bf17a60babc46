' Stand-in for Windows Explorer (explorer.exe), which does not exist here: it prints the folder
' it was asked to open and lists its files.
Module Explorer
    Sub Main(ByVal args() As String)
        ' The folder is the last of the comma-separated switches, as in "/n,/e,folder".
        Dim sSwitches() As String = Split(Join(args, " "), ",")
        Dim sFolder As String = Trim(sSwitches(UBound(sSwitches)))
        Console.WriteLine("explorer: " & sFolder)
        For Each sFile As String In IO.Directory.GetFiles(sFolder)
            Console.WriteLine(IO.Path.GetFileName(sFile))
        Next
    End Sub
End Module
