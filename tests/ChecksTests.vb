''' <summary>
''' The checks of the Settings window against the database's unique rules, the Excel report, and
''' Open file location.
''' </summary>
Public Class ChecksTests
    Inherits DatabookTest

    Private frm As FrmSettingsChecks

    ''' <summary>
    ''' Part Number is Global unique, PKG_TYPE Local unique: R-10K stands in Audio and Resistor,
    ''' R0603 twice in Resistor, and Capacitor has one empty value of each.
    ''' </summary>
    Private Sub Open(Optional ByVal sMoreSql As String = "")
        MakeDatabook("INSERT INTO Audio VALUES ('R-10K', 'SPK8', 4); INSERT INTO Resistor VALUES (3, 'R-47K', 'R0603', 47000);" &
                     "INSERT INTO Capacitor VALUES (2, NULL, '', 16);" & sMoreSql)
        SetDBConn(sDb)
        SetTables()
        AddToINI(IniContentsDB, "Part Number", "UniqueGlobal")
        AddToINI(IniContentsDB, "PKG_TYPE", "Unique")
        frm = Forms.FrmSettingsChecks
        frm.Visible = True
    End Sub

    ''' <summary>
    ''' Answers Yes to "Show the list in Excel?" with a newly started Excel, and reads the report
    ''' from the file whose path Excel last prints.
    ''' </summary>
    Private Function ReportInExcel(ByVal mnuCheck As ToolStripMenuItem) As String()
        Dim oExcel As New Excel.Application
        Dim oPrinted As New IO.StringWriter
        Dim oOut As IO.TextWriter = Console.Out
        Console.SetOut(oPrinted)
        Dialogs.Answer("Yes")
        mnuCheck.PerformClick()
        Console.SetOut(oOut)
        Return IO.File.ReadAllLines(Split(oPrinted.ToString().Trim(), " in ").Last())
    End Function

    <Fact>
    Public Sub GlobalCheckReportsAValueThatStandsInTwoTables()
        Open()
        Dialogs.Answer("No")
        frm.CheckForDuplicatesToolStripMenuItem.PerformClick()
        Assert.Equal({"Duplicates found:" & vbCrLf & "Audio - Part Number - R-10K" & vbCrLf & "Resistor - Part Number - R-10K" & vbCrLf & vbCrLf & "Show the list in Excel?"}, Said)
    End Sub

    <Fact>
    Public Sub MoreThanTenDuplicatesListTheFirstTenAndExcelGetsThemAll()
        Open("INSERT INTO Audio ([Part Number]) VALUES ('D1'), ('D2'), ('D3'), ('D4'), ('D5'); INSERT INTO Capacitor ([Part Number]) VALUES ('D1'), ('D2'), ('D3'), ('D4'), ('D5');")
        Dim sLines() As String = ReportInExcel(frm.CheckForDuplicatesToolStripMenuItem)
        Assert.StartsWith("More than 10 Duplicates found. First ones listed:" & vbCrLf & "Audio - Part Number - D1" & vbCrLf, Said(0))
        Assert.Equal(10, Split(Said(0), " - Part Number - ").Length - 1)
        Assert.Equal("""Table name"",""Field name"",""Value""", sLines(0))
        Assert.Equal(13, sLines.Length)
        Assert.Equal("""Resistor"",""Part Number"",""R-10K""", sLines(12))
    End Sub

    <Fact>
    Public Sub LocalCheckReportsEachValueTwiceInOneTableAndSkipsTablesWithoutTheField()
        Open("INSERT INTO Resistor VALUES (4, 'R-2K', 'R0402', 2000);")
        ' Value is held by Resistor alone.
        AddToINI(IniContentsDB, "Value", "Unique")
        Dim sLines() As String = ReportInExcel(frm.CheckForDuplicatesToolStripMenuItem1)
        Assert.Equal({"Duplicates found:" & vbCrLf & "Resistor - PKG_TYPE - R0402" & vbCrLf & "Resistor - PKG_TYPE - R0603" & vbCrLf & vbCrLf & "Show the list in Excel?"}, Said)
        Assert.Equal({"""Resistor"",""PKG_TYPE"",""R0402""", """Resistor"",""PKG_TYPE"",""R0603"""}, sLines.Skip(1))
    End Sub

    <Fact>
    Public Sub EmptyValuesAreCountedPerTable()
        Open()
        AddToINI(IniContentsDB, "Value", "Unique")
        frm.CheckForEmptyValuesToolStripMenuItem.PerformClick()
        frm.CheckForEmptyValuesToolStripMenuItem1.PerformClick()
        Assert.Equal({"Total 1 empty fields found for attributes 'Part Number'. Tables:" & vbCrLf & "1 empty fields in table 'Capacitor'.",
                      "Total 1 empty fields found for attributes 'PKG_TYPE, Value'." & vbCrLf & "Tables:" & vbCrLf & "1 empty fields in table 'Capacitor'."}, Said)
    End Sub

    Private Declare Function dup Lib "libc" (ByVal iFd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal iFd As Integer, ByVal iToFd As Integer) As Integer

    <Fact>
    Public Sub OpenFileLocationStartsExplorerOnTheDatabaseFolder()
        MakeDatabook()
        Forms.FrmMain.Visible = True
        Dim sFolder As String = Environment.CurrentDirectory & "/"
        Dim sPrinted As String = IO.Path.Combine(sFolder, "explorer.txt")
        ' Explorer is found beside the program, where the program runs; it prints to a file of the
        ' test's own, given to it as its standard output.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Using fs As New IO.FileStream(sPrinted, IO.FileMode.Create)
            Dim iOut As Integer = dup(1)
            dup2(fs.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
            Forms.FrmMain.BrowseToolStripMenuItem.PerformClick()
            dup2(iOut, 1)
        End Using
        Dim sLines() As String = {}
        For i As Integer = 1 To 100
            Threading.Thread.Sleep(100)
            sLines = IO.File.ReadAllLines(sPrinted)
            If sLines.Contains("databook.mdb") Then Exit For
        Next
        Assert.Equal("explorer: " & sFolder, sLines(0))
        Assert.Contains("databook.mdb", sLines)
    End Sub
End Class
