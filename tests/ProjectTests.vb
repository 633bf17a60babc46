''' <summary>
''' The loaded projects: the Projects window, the projects that use a part, Find by Part Number.
''' </summary>
Public Class ProjectTests
    Inherits DatabookTest

    ''' <summary>
    ''' ProjectsSql seeds BRD33 version A (IDproj 1, with R1 R-10K R0603 and C1 C-10N C0603) and
    ''' BRD40 version B (IDproj 2, with R1 R-1K R0402). SetDBConn opens that database for the forms.
    ''' </summary>
    Public Sub New()
        MakeDatabook(ProjectsSql)
        SetDBConn(sDb)
    End Sub


    <Fact>
    Public Sub ProjectsWindowListsEditsAndShowsPartsOfAProject()
        ' The open database is used, not the one saved by Browse.
        SavePASetting("DefaultDB", IO.Path.Combine(Environment.CurrentDirectory, "other.mdb"))
        Dim frm As FrmProjects = Forms.FrmProjects
        frm.Visible = True
        Assert.Equal({"BRD33|A|BRD33.pcb", "BRD40|B|BRD40.pcb"}, Cells(frm.DGVprojects))
        ' strDBFilename still names the seeded database, although DefaultDB now points to
        ' other.mdb.
        Assert.Equal(sDb, strDBFilename)
        ' Ending the edit of the version cell writes straight to tblProjects, with no save button.
        With frm.DGVprojects
            .CurrentCell = .Rows(0).Cells(1)
            .BeginEdit(True)
            .EditingControl.Text = "A2"
            .EndEdit()
        End With
        Assert.Equal("A2", Query("SELECT ProjectVersion FROM tblProjects WHERE IDproj = 1"))
        ' With Show parts checked, moving the current cell to BRD40's row opens the parts loading
        ' window on that project's parts.
        frm.ChkShowparts.Checked = True
        frm.DGVprojects.CurrentCell = frm.DGVprojects.Rows(1).Cells(0)
        Assert.True(Forms.FrmPartsLoad.Visible)
        Assert.Equal("BRD40", Forms.FrmPartsLoad.TxbProjectname.Text)
        Assert.Equal({"R1|R-1K|R0402"}, Cells(Forms.FrmPartsLoad.DataGridView1))
    End Sub

    <Fact>
    Public Sub UnloadSelectedThenUnloadAll()
        Dim frm As FrmProjects = Forms.FrmProjects
        frm.Visible = True
        ' The selection is cleared first, so Unload acts on row 0 alone.
        frm.DGVprojects.ClearSelection()
        frm.DGVprojects.Rows(0).Selected = True
        frm.BtnUnload.PerformClick()
        Assert.Equal("BRD40", Query("SELECT ProjectName FROM tblProjects"))
        ' Only BRD40's parts remain, so one distinct IDproj is left.
        Assert.Equal("2", Query("SELECT DISTINCT IDproj FROM tblParts"))
        Assert.Equal({"BRD40|B|BRD40.pcb"}, Cells(frm.DGVprojects))
        frm.BtnUnloadAll.PerformClick()
        ' Both counts are joined with "|", so one string shows that Unload All empties both
        ' tables.
        Assert.Equal("0|0", Query("SELECT (SELECT count(*) FROM tblProjects) || '|' || (SELECT count(*) FROM tblParts)"))
    End Sub

    <Fact>
    Public Sub LoadOpensPartsLoadingAndCloseReturnsToTheMainWindow()
        Forms.FrmProjects.Visible = True
        Forms.FrmProjects.BtnLoad.PerformClick()
        Assert.True(Forms.FrmPartsLoad.Visible)
        Forms.FrmProjects.Visible = True
        Forms.FrmProjects.BtnClose.PerformClick()
        Assert.True(Forms.FrmMain.Visible)
    End Sub

    <Fact>
    Public Sub ProjectsUsingAPartListThemAndEnteringARowShowsItsParts()
        Dim frm As FrmShowprojects = Forms.FrmShowprojects
        ' bShowpartlist makes entering a row of the project list show that project's parts in the
        ' parts loading window.
        frm.bShowpartlist = True
        frm.Visible = True
        frm.ShowprojectsWithpart("R-10K")
        ' Columns are layout file, project, version, variant, and the searched value.
        Assert.Equal({"BRD33.pcb|BRD33|A||R-10K"}, Cells(frm.DgvProjectlist))
        frm.DgvProjectlist.CurrentCell = frm.DgvProjectlist.Rows(0).Cells(1)
        Assert.Equal({"R1|R-10K|R0603"}, Cells(Forms.FrmPartsLoad.DataGridView1))
        ' Each later search fills the open window and shows the entered row's parts by its own value.
        frm.ShowprojectsWithDecal("C0603")
        ' The decal search C0603 matches only BRD33. The parts shown are filtered by that decal,
        ' so only C1 appears.
        Assert.Equal(1, frm.DgvProjectlist.Rows.Count)
        Assert.Equal({"C1|C-10N|C0603"}, Cells(Forms.FrmPartsLoad.DataGridView1))
        frm.ShowprojectsWithpart("R-1K")
        Assert.Equal({"BRD40.pcb|BRD40|B||R-1K"}, Cells(frm.DgvProjectlist))
        Assert.Equal(1, frm.DgvProjectlist.Rows.Count)
        ' The parts window title names the latest search.
        Assert.Equal("Parts using Part Number 'R-1K'", Forms.FrmPartsLoad.Text)
        ' No message box is raised along the way.
        Assert.Empty(Said)
    End Sub

    <Fact>
    Public Sub FindByPartNumberIndexesTheTablesAndFindsWithEachPattern()
        ' SetTables seeds the databook tables, and opening the form shows four index rows before
        ' any rebuild.
        SetTables()
        Dim frm As FrmFindByPartNumber = Forms.FrmFindByPartNumber
        frm.Visible = True
        Assert.Equal("4", Query("SELECT count(*) FROM tblIndex"))
        frm.BtnRebuild.PerformClick()
        Assert.Equal("4 records found in the index table." & vbCrLf & "4 records found in Databook tables.", Said.Last())
        frm.TxbSearch.Text = "10"
        ' "10" matches R-10K and C-10N, so both tables are listed. Picking Resistor then shows
        ' only R-10K.
        frm.BtnFind.PerformClick()
        Assert.Equal({"Capacitor", "Resistor"}, frm.ListBox1.Items.Cast(Of String).OrderBy(Function(s) s))
        frm.ListBox1.SelectedItem = "Resistor"
        Assert.Equal({"R-10K"}, Cells(frm.DGParts))
        ' Each click on Label2 changes the match pattern the search uses. After the second click
        ' its text is "*___", and "10N" then matches only the capacitor.
        Click(frm.Label2)
        frm.TxbSearch.Text = "R-1"
        frm.BtnFind.PerformClick()
        Assert.Equal({"Resistor"}, frm.ListBox1.Items.Cast(Of String))
        Click(frm.Label2)
        Assert.Equal("*___", frm.Label2.Text)
        frm.TxbSearch.Text = "10N"
        frm.BtnFind.PerformClick()
        Assert.Equal({"Capacitor"}, frm.ListBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub FindByPartNumberShowsTheProjectsUsingThePartOrDecal()
        SetTables()
        Dim frm As FrmFindByPartNumber = Forms.FrmFindByPartNumber
        frm.Visible = True
        frm.TxbSearch.Text = "C-10N"
        frm.BtnShowProjects.PerformClick()
        Assert.Equal({"BRD33.pcb|BRD33|A||C-10N"}, Cells(Forms.FrmShowprojects.DgvProjectlist))
        ' The Decal option makes the same button search by decal, so R0402 finds BRD40's R-1K.
        frm.RBDecal.Checked = True
        frm.TxbSearch.Text = "R0402"
        frm.BtnShowProjects.PerformClick()
        Assert.Equal({"BRD40.pcb|BRD40|B||R-1K"}, Cells(Forms.FrmShowprojects.DgvProjectlist))
    End Sub
End Class
