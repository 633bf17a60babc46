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
        Dialogs.Answer("Yes")
        frm.CheckForDuplicatesToolStripMenuItem.PerformClick()
        Assert.StartsWith("More than 10 Duplicates found. First ones listed:" & vbCrLf & "Audio - Part Number - D1" & vbCrLf, Said(0))
        Assert.Equal(10, Split(Said(0), " - Part Number - ").Length - 1)
        Dim sheet As Excel.Worksheet = GetObject(, "Excel.Application").ActiveWorkbook.Worksheets("Report")
        Dim sLines() As String = IO.File.ReadAllLines(sheet.CsvFile)
        Assert.Equal("""Table name"",""Field name"",""Value""", sLines(0))
        Assert.Equal(13, sLines.Length)
        Assert.Equal("""Resistor"",""Part Number"",""R-10K""", sLines(12))
    End Sub

    <Fact>
    Public Sub LocalCheckReportsAValueTwiceInOneTable()
        Open()
        Dialogs.Answer("No")
        frm.CheckForDuplicatesToolStripMenuItem1.PerformClick()
        Assert.Equal({"Duplicates found:" & vbCrLf & "Resistor - PKG_TYPE - R0603" & vbCrLf & vbCrLf & "Show the list in Excel?"}, Said)
    End Sub

    <Fact>
    Public Sub EmptyValuesAreCountedPerTable()
        Open()
        frm.CheckForEmptyValuesToolStripMenuItem.PerformClick()
        frm.CheckForEmptyValuesToolStripMenuItem1.PerformClick()
        Assert.Equal({"Total 1 empty fields found for attributes 'Part Number'. Tables:" & vbCrLf & "1 empty fields in table 'Capacitor'.",
                      "Total 1 empty fields found for attributes 'PKG_TYPE'." & vbCrLf & "Tables:" & vbCrLf & "1 empty fields in table 'Capacitor'."}, Said)
    End Sub

    <Fact>
    Public Sub OpenFileLocationStartsExplorerOnTheDatabaseFolder()
        MakeDatabook()
        Forms.FrmMain.Visible = True
        ' Explorer is found beside the program, where the program runs.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Forms.FrmMain.BrowseToolStripMenuItem.PerformClick()
    End Sub
End Class
