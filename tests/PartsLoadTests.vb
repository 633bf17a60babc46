''' <summary>
''' Load Parts from Layout, with the PADS Layout stand-in playing the running PADS.
''' </summary>
Public Class PartsLoadTests
    Inherits DatabookTest

    Private frm As FrmPartsLoad

    ''' <summary>
    ''' Each test starts on a fresh databook. Quitting any PowerPCB.Application that is already
    ''' running means Load can find only the instance a test creates, and
    ''' WithoutPadsRunningLoadRefuses finds none. GetObject throws when nothing is running, and the
    ''' empty Catch lets the constructor go on.
    ''' </summary>
    Public Sub New()
        MakeDatabook()
        Try
            CType(GetObject(, "PowerPCB.Application"), PowerPCB.Application).Quit()
        Catch ex As Exception
        End Try
        ' The same form instance is shown for every test, so the buttons clicked below act on a
        ' visible window.
        frm = Forms.FrmPartsLoad
        frm.Visible = True
    End Sub

    ''' <summary>
    ''' Layout BRD33 with three parts; its option Alt1 leaves out R2 and puts C-22N in place of C1.
    ''' </summary>
    Private Function RunPads() As PowerPCB.Application
        ' The layout path is absolute, but the test at 44 expects only the file name "brd_33.pcb"
        ' in the filename box. The .prj written beside it gives RootBlock BRD33, the project name
        ' the tests expect.
        Dim pads As New PowerPCB.Application(IO.Path.Combine(Environment.CurrentDirectory, "brd_33.pcb"))
        IO.File.WriteAllLines("brd_33.prj", {"KEY Version 1", "KEY RootBlock ""BRD33"""})
        With pads.ActiveDocument
            .AddComponent("R1", "R-10K", "R0603")
            .AddComponent("R2", "R-1K", "R0402")
            .AddComponent("C1", "C-10N", "C0603")
            ' The base option changes nothing. Alt1 marks R2 not installed and C1 substituted by
            ' C-22N, which the first test expects to see stored as that variant's own rows.
            .AddAssemblyOption("BaseOption:BRD33")
            With .AddAssemblyOption("Alt1:BRD33").Components
                .Item("R2").Installed = False
                .Item("C1").Substituted = True
                .Item("C1").PartType = "C-22N"
            End With
        End With
        ' The application stays open, and each caller must Quit it so the next test's constructor
        ' starts clean.
        Return pads
    End Function

    <Fact>
    Public Sub LoadWritesTheBasePartsAndEachVariantsPartsUnderItsOwnRow()
        Dim pads = RunPads()
        ' Refresh fills the filename and project name boxes from the open layout before Load is
        ' clicked.
        frm.BtnRefresh.PerformClick()
        Assert.Equal("brd_33.pcb|BRD33", frm.TxbFilename.Text & "|" & frm.TxbProjectname.Text)
        frm.BtnLoad.PerformClick()
        ' Quitting before the asserts means a failing assert does not leave the application
        ' running.
        pads.Quit()
        Assert.Equal({"Project parts loading completed."}, Said)
        ' The base option becomes IDproj 1 with an empty VariantName, and Alt1 becomes IDproj 2.
        Assert.Equal("1|BRD33||brd_33.pcb;2|BRD33|Alt1|brd_33.pcb", Query("SELECT IDproj, ProjectName, VariantName, LayoutFile FROM tblProjects"))
        ' Alt1 stores only its changes. R2 is stored with empty part number and decal because it
        ' is left out. C1 is stored with C-22N and no decal. R1 is unchanged, so it gets no row
        ' under 2.
        Assert.Equal("1|R1|R-10K|R0603;1|R2|R-1K|R0402;1|C1|C-10N|C0603;2|R2||;2|C1|C-22N|", Query("SELECT IDproj, RefDes, [Part Number], Decal FROM tblParts"))
        ' Only rows whose first cell is not empty are counted, so a blank grid row is ignored; the
        ' three counted rows are the base parts.
        Assert.Equal(3, frm.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(r) Convert.ToString(r.Cells(0).Value) <> ""))
    End Sub

    <Fact>
    Public Sub LoadingAgainAsksToOverwrite()
        Dim pads = RunPads()
        frm.TxbProjectver.Text = "A"
        ' The first Load writes IDproj 1 and 2 with version "A", without Refresh being clicked.
        frm.BtnLoad.PerformClick()
        Said.Clear()
        ' Two answers are queued: OK for the warning box and No for the overwrite question.
        ' Answering No must stop the reload.
        Dialogs.Answer("OK", "No")
        frm.BtnLoad.PerformClick()
        Assert.Equal({"Warning, project with the same name and version exists. Reloading will overwrite data.", "Project exists. Overwrite?"}, Said)
        Dialogs.Answer("OK", "Yes")
        frm.BtnLoad.PerformClick()
        pads.Quit()
        Assert.Equal("Project parts loading completed.", Said.Last())
        ' Answering Yes replaces rows 1 and 2 with new rows 3 and 4, so old IDs are not reused.
        Assert.Equal("3|BRD33|A|;4|BRD33|A|Alt1", Query("SELECT IDproj, ProjectName, ProjectVersion, VariantName FROM tblProjects"))
    End Sub

    <Fact>
    Public Sub AVariantThatChangesNothingGetsItsRowAndNoParts()
        Dim pads = RunPads()
        ' Alt2 is added with no component changes, so after the base option (1) and Alt1 (2) it
        ' gets IDproj 3.
        pads.ActiveDocument.AddAssemblyOption("Alt2:BRD33")
        frm.BtnLoad.PerformClick()
        pads.Quit()
        Assert.Equal("Project parts loading completed.", Said.Last())
        Assert.Equal("Alt2|0", Query("SELECT VariantName, (SELECT count(*) FROM tblParts WHERE tblParts.IDproj = tblProjects.IDproj) FROM tblProjects WHERE IDproj = 3"))
    End Sub

    <Fact>
    Public Sub WithoutPadsRunningLoadRefuses()
        ' No application is running, because the constructor quit any that was.
        frm.BtnLoad.PerformClick()
        Assert.Equal({"Could not connect to PADS Layout?"}, Said)
    End Sub

    <Fact>
    Public Sub EraseDropsTheTablesAndCloseReturnsToTheMainWindow()
        ' Button1 drops both tables, so the sqlite_master lookup returns no rows and Query gives
        ' "".
        frm.Button1.PerformClick()
        Assert.Equal("", Query("SELECT name FROM sqlite_master WHERE name IN ('tblParts', 'tblProjects')"))
        frm.BtnClose.PerformClick()
        Assert.True(Forms.FrmMain.Visible)
        Forms.FrmPartsLoad.Visible = True
        ' The Tweak Database menu item also returns to the main window, the same as Close.
        Forms.FrmPartsLoad.TweakDatabaseToolStripMenuItem.PerformClick()
        Assert.True(Forms.FrmMain.Visible)
    End Sub
End Class
