''' <summary>
''' Ignored tables and unique rules kept in the database's .twini, the template file and the
''' Settings window.
''' </summary>
Public Class SettingsFileTests
    Inherits DatabookTest

    ''' <summary>
    ''' The main window under test is fetched again after each Restart.
    ''' </summary>
    Private frm As FrmMain

    Public Sub New()
        MakeDatabook()
        frm = Forms.FrmMain
        frm.Visible = True
    End Sub

    ''' <summary>
    ''' Closes the program's windows and opens the main window again on the same database.
    ''' </summary>
    Private Sub Restart()
        ' The cached ini contents and ignored tables are cleared, so the new main window must read
        ' them back from the .twini file rather than from memory.
        Dispose()
        IniContentsDB = Nothing
        sIgnoredTables = Nothing
        frm = Forms.FrmMain
        frm.Visible = True
    End Sub

    Private Function Twini() As String
        ' Lines are joined with "/", so one string shows the section order. For example,
        ' "[IgnoredTables]" followed by "Audio" becomes "[IgnoredTables]/Audio".
        Return IO.File.ReadAllText(IO.Path.ChangeExtension(sDb, ".twini")).Trim().Replace(vbCrLf, "/")
    End Function

    ''' <summary>
    ''' Audio ignored, Part Number Global unique, PKG_TYPE Local unique.
    ''' </summary>
    Private Sub SetRules()
        ' One rule of each kind is set through the menus, as the rule tests and the Settings test
        ' expect.
        Pick(frm.lstTables, "Audio")
        frm.AddToIgnoredTablesToolStripMenuItem.PerformClick()
        Pick(frm.lstCommon, "Part Number")
        frm.SetAsUniqueGlobalFieldToolStripMenuItem.PerformClick()
        Pick(frm.lstCommon, "PKG_TYPE")
        frm.SetAsLocalUniqueFieldToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub IgnoredTablesAreKeptInTheTwiniAndStillIgnoredAfterARestart()
        ' With nothing selected, Add to ignored tables does nothing, and all three tables stay
        ' listed.
        frm.lstTables.SelectedItems.Clear()
        frm.AddToIgnoredTablesToolStripMenuItem.PerformClick()
        Assert.Equal(3, frm.lstTables.Items.Count)
        Pick(frm.lstTables, "Audio")
        frm.AddToIgnoredTablesToolStripMenuItem.PerformClick()
        Assert.Equal({"Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
        Assert.Equal({"Audio"}, frm.lsbIgnoredTables.Items.Cast(Of String))
        ' With Audio ignored, the common field list is built from the two remaining tables.
        Assert.Equal({"ID", "Part Number", "PKG_TYPE"}, Texts(frm.lstCommon))
        Assert.Equal("[IgnoredTables]/Audio", Twini())
        Restart()
        Assert.Equal({"Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
        Assert.Equal({"Audio"}, frm.lsbIgnoredTables.Items.Cast(Of String))
        frm.lsbIgnoredTables.SetSelected(0, True)
        frm.RemoveFromListToolStripMenuItem.PerformClick()
        Assert.Equal(3, frm.lstTables.Items.Count)
        ' Removing the last ignored table leaves the section header in the file.
        Assert.Equal("[IgnoredTables]", Twini())
    End Sub

    <Fact>
    Public Sub UniqueRulesColourTheirRowsAndAreKeptBesideTheIgnoredTables()
        SetRules()
        Pick(frm.lstTableSpesificAttributes, "Voltage")
        frm.SetAsLocalUniqueFieldToolStripMenuItem1.PerformClick()
        ' Sections are written in order: ignored tables, then global unique, then local unique,
        ' where PKG_TYPE and Voltage share one list.
        Assert.Equal("[IgnoredTables]/Audio/[UniqueGlobal]/Part Number/[Unique]/PKG_TYPE/Voltage", Twini())
        Restart()
        ' After a restart the colours come from the file: ID keeps the list colour, Part Number
        ' gets the global colour and PKG_TYPE the local colour.
        Assert.Equal({frm.lstCommon.BackColor, UniqueGlobalColor, UniqueColor}, frm.lstCommon.Items.Cast(Of ListViewItem).Select(Function(i) i.BackColor))
        Assert.Equal({UniqueColor, frm.lstCommon.BackColor}, frm.lstTableSpesificAttributes.Items.Cast(Of ListViewItem).Select(Function(i) i.BackColor))
        ' A rule read back from the file moves and goes alone.
        Pick(frm.lstCommon, "PKG_TYPE")
        frm.SetAsUniqueGlobalFieldToolStripMenuItem.PerformClick()
        ' Moving PKG_TYPE to global takes it out of [Unique] only, and Voltage stays where it was.
        Assert.Equal("[IgnoredTables]/Audio/[UniqueGlobal]/Part Number/PKG_TYPE/[Unique]/Voltage", Twini())
        Pick(frm.lstTableSpesificAttributes, "Voltage")
        frm.RemoveUniqueRuleToolStripMenuItem1.PerformClick()
        Pick(frm.lstCommon, "Part Number")
        frm.RemoveUniqueRuleToolStripMenuItem.PerformClick()
        ' Removing rules keeps the empty [Unique] header, and Part Number returns to the plain
        ' list colour.
        Assert.Equal("[IgnoredTables]/Audio/[UniqueGlobal]/PKG_TYPE/[Unique]", Twini())
        Assert.Equal(frm.lstCommon.BackColor, frm.lstCommon.Items(1).BackColor)
    End Sub

    <Fact>
    Public Sub ARuleAndAKeyOnTheFirstFieldReadKeepTheirMarks()
        Pick(frm.lstTables, "Audio")
        frm.AddToIgnoredTablesToolStripMenuItem.PerformClick()
        Pick(frm.lstCommon, "ID")
        frm.SetAsLocalUniqueFieldToolStripMenuItem.PerformClick()
        ' Reading with types shown rewrites the item text to include the key. The local unique
        ' colour on ID must survive that rewrite.
        frm.btnRead.PerformClick()
        frm.chkIncludeType.Checked = True
        Assert.Equal("ID|KeyID:  adKeyPrimary", Texts(frm.lstCommon)(0))
        Assert.Equal(UniqueColor, frm.lstCommon.Items(0).BackColor)
    End Sub

    <Fact>
    Public Sub SaveTemplateWritesEachFieldThenTheTableSpecificOnes()
        ' The proposed name, in the database's folder, is taken as it is.
        Dim sTpl As String = IO.Path.Combine(Environment.CurrentDirectory, "Tweaker_databook.tpl")
        ' The working directory is moved, so the template is found only if it is saved under the
        ' proposed name in the database's folder.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory("elsewhere").FullName
        Dialogs.Answer("Save")
        frm.SavePropertyListAsTemplateToolStripMenuItem.PerformClick()
        ' Every field is written first. The table-specific fields follow "[tablespesific]", so
        ' Impedance, ID, Voltage and Value appear twice.
        Assert.Equal({"Part Number;adVarWChar;adVarWChar", "PKG_TYPE;adVarWChar;adVarWChar", "Impedance;adInteger;adInteger",
                      "ID;adKeyPrimary;adKeyPrimary", "Voltage;adInteger;adInteger", "Value;adDouble;adDouble", "[tablespesific]",
                      "Impedance;adInteger;adInteger", "ID;adKeyPrimary;adKeyPrimary", "Voltage;adInteger;adInteger", "Value;adDouble;adDouble"},
                     IO.File.ReadAllLines(sTpl).Where(Function(s) s <> ""))
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAtOnceAndShownAgainWithTheDatabaseRules()
        SetRules()
        frm.SettingsToolStripMenuItem.PerformClick()
        With Forms.FrmSettingsChecks
            Assert.Equal({"Audio"}, Texts(.lstIgnoredtbls))
            Assert.Equal({"Part Number"}, Texts(.lstUniqueGlobal))
            Assert.Equal({"PKG_TYPE"}, Texts(.lstUnique))
            ' Each change is stored as soon as it is made, which the assert checks before Close is
            ' clicked.
            .ChkDebugmode.Checked = True
            .chkForgetPrevious.Checked = True
            .RBIntegr.Checked = True
            .txbPartNumberfield.Text = "PN"
            .TxbDecalField.Text = "Footprint"
            Assert.Equal({"True", "True", "True", "PN", "Footprint"}, {GetPASetting("DebugMode"), GetPASetting("ForgetDB"), GetPASetting("IntegratedFlow"), GetPASetting("PartNumberField"), GetPASetting("DecalField")})
            .btnClose.PerformClick()
        End With
        ' Reopening the form reads the stored settings back into its controls.
        With Forms.FrmSettingsChecks
            .Visible = True
            Assert.True(.ChkDebugmode.Checked And .chkForgetPrevious.Checked And .RBIntegr.Checked)
            Assert.Equal("PN|Footprint", .txbPartNumberfield.Text & "|" & .TxbDecalField.Text)
        End With
    End Sub
End Class
