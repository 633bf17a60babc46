''' <summary>
''' Find and Edit from its three starts, and the debug launcher's buttons.
''' </summary>
Public Class FindAndEditTests
    Inherits DatabookTest

    ''' <summary>
    ''' The Find and Edit window as the table menu opens it; set only by the tests that start it
    ''' that way.
    ''' </summary>
    Private frm As FrmFindAndEdit

    ''' <summary>
    ''' Every test runs on the Databook plus the two loaded projects, with the main window shown,
    ''' because each start of Find and Edit is a menu or button of that window.
    ''' </summary>
    Public Sub New()
        MakeDatabook(ProjectsSql)
        Forms.FrmMain.Visible = True
    End Sub


    <Fact>
    Public Sub TableMenuOpensFindAndEditThatFindsEditsAndShowsAffectedProjects()
        Pick(Forms.FrmMain.lstTables, "Resistor")
        Forms.FrmMain.FindAndEditToolStripMenuItem1_AddID.PerformClick()
        frm = Forms.FrmFindAndEdit
        ' Opening Find and Edit hides the main window, and its Close button shows it again.
        Assert.False(Forms.FrmMain.Visible)
        Assert.Equal("Resistor", frm.lsbTables.SelectedItem)
        frm.TxbSearch.Text = "10K"
        frm.BtnFind.PerformClick()
        ' Cells joins the visible cells of each row; only row 1 answers "10K".
        Assert.Equal({"1|R-10K|R0603|10000"}, Cells(frm.DgvRows))
        ' With the decal option the same box searches the PKG_TYPE column, so "R0402" finds row 2
        ' alone.
        frm.RbDecal.Checked = True
        frm.TxbSearch.Text = "R0402"
        frm.BtnFind.PerformClick()
        Assert.Equal({"2|R-1K|R0402|1000"}, Cells(frm.DgvRows))
        ' The key column is read-only, so rows can only be edited by their other cells.
        Assert.True(frm.DgvRows.Rows(0).Cells(0).ReadOnly)
        ' The value goes through the grid's own editing control, as a typed one would, and EndEdit
        ' writes it straight to the database: only row 2 changes, from 1000 to 1200.
        With frm.DgvRows
            .CurrentCell = .Rows(0).Cells(3)
            .BeginEdit(True)
            .EditingControl.Text = "1200"
            .EndEdit()
        End With
        Assert.Equal("1|10000;2|1200", Query("SELECT ID, Value FROM Resistor"))
        frm.RbParttype.Checked = True
        frm.TxbSearch.Text = "R-10K"
        frm.BtnFind.PerformClick()
        ' With a Part Number cell current, checking Show affected lists the projects that use that
        ' part: R-10K is used by BRD33.
        frm.DgvRows.CurrentCell = frm.DgvRows.Rows(0).Cells(1)
        frm.ChkShowAffected.Checked = True
        Assert.Equal("BRD33", Forms.FrmShowprojects.DgvProjectlist.Rows(0).Cells(1).Value)
        frm.TxbSearch.Text = "R-1"
        frm.BtnFind.PerformClick()
        ' "R-1" finds R-10K and R-1K, and moving to the second row refreshes the list to the one
        ' project of R-1K.
        frm.DgvRows.CurrentCell = frm.DgvRows.Rows(1).Cells(1)
        Assert.Equal({"BRD40.pcb|BRD40|B||R-1K"}, Cells(Forms.FrmShowprojects.DgvProjectlist))
        Assert.Equal(1, Forms.FrmShowprojects.DgvProjectlist.Rows.Count)
        ' No message box appears anywhere in this run.
        Assert.Empty(Said)
        frm.BtnClose.PerformClick()
        Assert.True(Forms.FrmMain.Visible)
    End Sub

    <Fact>
    Public Sub ToolsMenuAndEditTableButtonOpenFindAndEdit()
        Forms.FrmMain.FindAndEditToolStripMenuItem.PerformClick()
        Assert.True(Forms.FrmFindAndEdit.Visible)
        Assert.False(Forms.FrmMain.Visible)
        Forms.FrmFindAndEdit.BtnClose.PerformClick()
        Pick(Forms.FrmMain.lstTables, "Capacitor")
        Forms.FrmMain.btnEditTable.PerformClick()
        Assert.Equal("Capacitor", Forms.FrmFindAndEdit.lsbTables.SelectedItem)
        Assert.False(Forms.FrmMain.Visible)
    End Sub

    <Fact>
    Public Sub ATableWithoutKeyIsNotEditableAndASearchMayFindNothing()
        ' Audio has no primary key, so rows cannot be told apart for writing.
        Pick(Forms.FrmMain.lstTables, "Audio")
        Forms.FrmMain.FindAndEditToolStripMenuItem1_AddID.PerformClick()
        frm = Forms.FrmFindAndEdit
        Assert.True(frm.DgvRows.ReadOnly)
        Assert.Equal("No primary key: editing not possible.", frm.Label1.Text)
        frm.TxbSearch.Text = "XYZ"
        frm.BtnFind.PerformClick()
        Assert.Empty(Cells(frm.DgvRows))
        ' An empty search lists every row, those with an empty Part Number too.
        Query("INSERT INTO Audio VALUES (NULL, 'MIC3', 0)")
        frm.TxbSearch.Text = ""
        frm.BtnFind.PerformClick()
        ' The row with a NULL Part Number shows an empty first cell and is kept by Cells, which
        ' drops only rows whose cells are all empty.
        Assert.Equal({"A-SPK|SPK20|8", "|MIC3|0"}, Cells(frm.DgvRows))
    End Sub

    <Fact>
    Public Sub EachDebugLauncherButtonOpensItsWindow()
        ' The main window is closed first, so that its visibility afterwards shows it was opened
        ' by the launcher's button.
        Forms.FrmMain.Close()
        ' The launcher is shown again before each click, so every button is clicked on a visible
        ' launcher, whatever the click before did to it.
        Dim launcher As Func(Of FrmAppselect) = Function()
                                                    Forms.FrmAppselect.Visible = True
                                                    Return Forms.FrmAppselect
                                                End Function
        launcher().BtnTweaker.PerformClick()
        Assert.True(Forms.FrmMain.Visible)
        launcher().BtnPartsLoad.PerformClick()
        Assert.True(Forms.FrmPartsLoad.Visible)
        launcher().Button1.PerformClick()
        Assert.True(Forms.FrmFindByPartNumber.Visible)
        ' The message box is answered with OK by the Dialogs timer, and its text is kept in Said.
        Assert.Contains("Part Number field missing from following tables:" & vbCrLf & "IC_PQ Inductor Oscillator", Said)
        launcher().Button2.PerformClick()
        Assert.True(Forms.FrmProjects.Visible)
        launcher().BtnFindAndEdit.PerformClick()
        Assert.True(Forms.FrmFindAndEdit.Visible)
        Assert.Equal(3, Forms.FrmFindAndEdit.lsbTables.Items.Count)
    End Sub
End Class
