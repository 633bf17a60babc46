''' <summary>
''' The main window's table jobs, run through its own menus on a Databook made for each test.
''' </summary>
Public Class MainWindowTests
    Inherits DatabookTest

    ''' <summary>
    ''' The main window of the running test, set by Open or by tests that show it themselves.
    ''' </summary>
    Private frm As FrmMain

    ''' <summary>
    ''' Builds the Databook with the extra SQL and shows the main window, which reads the database
    ''' that MakeDatabook saved as default.
    ''' </summary>
    Private Sub Open(Optional ByVal sMoreSql As String = "")
        MakeDatabook(sMoreSql)
        frm = Forms.FrmMain
        frm.Visible = True
    End Sub

    <Fact>
    Public Sub ReadsTablesCommonAndTableSpecificFieldsOfTheSavedDatabase()
        ' tblParts holds both common fields but is not listed among the tables, and the three
        ' listed tables give the counts of their rows.
        Open("CREATE TABLE tblParts (IDpart INTEGER PRIMARY KEY, [Part Number] TEXT (40), PKG_TYPE TEXT (40));")
        Assert.Equal(sDb, frm.txbDB.Text)
        Assert.Equal({"Audio|1", "Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
        Assert.Equal({"Part Number", "PKG_TYPE"}, Texts(frm.lstCommon))
        ' Table-specific fields are the ones missing from at least one table: Impedance from
        ' Audio, ID, Voltage and Value.
        Assert.Equal({"Impedance", "ID", "Voltage", "Value"}, Texts(frm.lstTableSpesificAttributes))
        Assert.Equal("Primary keys exist. Content editing available.", frm.Label7.Text)
        ' With types shown, each table gains a key column (Audio "No Key") and each field its ADO
        ' type name; unchecking restores the plain lists.
        frm.chkIncludeType.Checked = True
        Assert.Equal({"Audio|1|No Key", "Capacitor|1|ID", "Resistor|2|ID"}, Texts(frm.lstTables))
        Assert.Equal({"Impedance|adInteger", "ID|KeyID:  adKeyPrimary", "Voltage|adInteger", "Value|adDouble"}, Texts(frm.lstTableSpesificAttributes))
        Pick(frm.lstTables, "Audio")
        Assert.Equal("Primary Key: No Primary key", frm.Label6.Text)
        frm.chkIncludeType.Checked = False
        Assert.Equal({"Audio|1", "Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
        Assert.Equal({"Part Number", "PKG_TYPE"}, Texts(frm.lstCommon))
        Assert.Equal({"Impedance", "ID", "Voltage", "Value"}, Texts(frm.lstTableSpesificAttributes))
        ' A re-read with types off gives two columns, and checking the box afterwards adds the
        ' KeyID column to the read list.
        frm.btnRead.PerformClick()
        Assert.Equal({"Table name", "Comps"}, frm.lstTables.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
        frm.chkIncludeType.Checked = True
        Assert.Equal({"Table name", "Comps", "KeyID"}, frm.lstTables.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
        Assert.Empty(Said)
    End Sub

    <Fact>
    Public Sub OpensTheDatabaseNamedAsArgument()
        MakeDatabook()
        ' The runner's first argument, "Tests.dll", is a relative name, so it is found in the
        ' test's own folder and opened instead of the saved default.
        IO.File.Move(sDb, "Tests.dll")
        frm = Forms.FrmMain
        frm.Visible = True
        Assert.Equal("Tests.dll", frm.txbDB.Text)
        Assert.Equal(3, frm.lstTables.Items.Count)
    End Sub

    <Fact>
    Public Sub BrowseOpensTheDatabaseWithItsOwnRulesAndSavesItAsDefault()
        MakeDatabook()
        Dim sOther As String = IO.Path.Combine(Environment.CurrentDirectory, "other.mdb")
        IO.File.Copy(sDb, sOther)
        ' The .twini file beside a database holds its rules: Audio ignored and PKG_TYPE unique, so
        ' only two tables show at first.
        IO.File.WriteAllLines(IO.Path.ChangeExtension(sDb, ".twini"), {"[IgnoredTables]", "Audio", "[Unique]", "PKG_TYPE"})
        frm = Forms.FrmMain
        frm.Visible = True
        Assert.Equal(2, frm.lstTables.Items.Count)
        ' The "=" answer types the path into the file dialog's name box and then clicks its accept
        ' button.
        Dialogs.Answer("=" & sOther)
        frm.btnBrowseDB.PerformClick()
        Assert.Equal(sOther, GetPASetting("DefaultDB"))
        ' other.mdb has no .twini, so all three tables show, none is ignored and no common field
        ' is coloured.
        Assert.Equal(3, frm.lstTables.Items.Count)
        Assert.Equal(0, frm.lsbIgnoredTables.Items.Count)
        Assert.All(frm.lstCommon.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal(frm.lstCommon.BackColor, i.BackColor))
        Dialogs.Answer("=" & sDb)
        frm.btnBrowseDB.PerformClick()
        Assert.Equal({"Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
        Assert.Equal({"Audio"}, frm.lsbIgnoredTables.Items.Cast(Of String))
        ' Browsing back to the first database brings its rules back: Audio ignored again and a
        ' common field coloured as unique.
        Assert.Equal(UniqueColor, frm.lstCommon.Items(2).BackColor)
        ' A path typed in the box is opened with its own rules too, but not saved as default.
        frm.txbDB.Text = sOther
        frm.btnRead.PerformClick()
        Assert.Equal(0, frm.lsbIgnoredTables.Items.Count)
        Pick(frm.lstTables, "Capacitor")
        ' Ignoring Capacitor on other.mdb writes other's own .twini and leaves the first file and
        ' the saved default untouched.
        frm.AddToIgnoredTablesToolStripMenuItem.PerformClick()
        Assert.Equal({"Audio|1", "Resistor|2"}, Texts(frm.lstTables))
        ' Blank lines are left out of the comparison.
        Assert.Equal({"[IgnoredTables]", "Capacitor"}, IO.File.ReadAllLines(IO.Path.ChangeExtension(sOther, ".twini")).Where(Function(s) s <> ""))
        Assert.Equal({"[IgnoredTables]", "Audio", "[Unique]", "PKG_TYPE"}, IO.File.ReadAllLines(IO.Path.ChangeExtension(sDb, ".twini")))
        Assert.Equal(sDb, GetPASetting("DefaultDB"))
    End Sub

    <Fact>
    Public Sub SelectingATableShowsItsKeyAndFieldsAndAFieldSelectsItsTables()
        Open()
        ' Selecting a table shows its key and selects its own table-specific fields, here ID and
        ' Value.
        Pick(frm.lstTables, "Resistor")
        Assert.Equal("Primary Key: ID", frm.Label6.Text)
        Assert.Equal({"ID", "Value"}, frm.lstTableSpesificAttributes.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' Selecting a field selects every table that holds it.
        Pick(frm.lstTableSpesificAttributes, "ID")
        Assert.Equal({"Capacitor", "Resistor"}, frm.lstTables.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub RenameChangesTheFieldInItsTablesButNotForLetterCaseAlone()
        ' Audio also gets Value, so the rename has to change two tables.
        Open("ALTER TABLE Audio ADD COLUMN Value DOUBLE;")
        Pick(frm.lstTableSpesificAttributes, "Value")
        ' "value" differs from "Value" only in letter case and is refused with the message checked
        ' below.
        Dialogs.Answer("=value")
        frm.RenameToolStripMenuItem.PerformClick()
        Assert.Contains("Please note that field names are Not case sensitive. Try another field name.", Said)
        Dialogs.Answer("=Resistance")
        frm.RenameToolStripMenuItem.PerformClick()
        ' The renamed column keeps its place in both tables.
        Assert.Equal("ID|Part Number|PKG_TYPE|Resistance", Query("SELECT group_concat(name, '|') FROM pragma_table_info('Resistor')"))
        Assert.Equal("Part Number|PKG_TYPE|Impedance|Resistance", Query("SELECT group_concat(name, '|') FROM pragma_table_info('Audio')"))
        Assert.Contains("Resistance", Texts(frm.lstTableSpesificAttributes))
    End Sub

    <Fact>
    Public Sub RemoveDropsTheFieldAndItsDataAfterYes()
        Open()
        Pick(frm.lstTableSpesificAttributes, "Voltage")
        ' No leaves the column and its data; only Yes drops Voltage from Capacitor.
        Dialogs.Answer("No")
        frm.RemoveToolStripMenuItem.PerformClick()
        Assert.Equal("50", Query("SELECT Voltage FROM Capacitor"))
        Dialogs.Answer("Yes")
        frm.RemoveToolStripMenuItem.PerformClick()
        Assert.Equal("ID|Part Number|PKG_TYPE", Query("SELECT group_concat(name, '|') FROM pragma_table_info('Capacitor')"))
    End Sub

    <Fact>
    Public Sub AddNewCommonFieldGoesToEveryShownTableThatLacksIt()
        ' Diode shares no field with the other tables and holds the new field already.
        Open("CREATE TABLE Diode (ID INTEGER PRIMARY KEY, Supplier TEXT (20));")
        ' Diode shares no field with the other tables, so no field is common yet.
        Assert.Equal(0, frm.lstCommon.Items.Count)
        frm.AddNewFieldToolStripMenuItem.PerformClick()
        With Forms.frmAddNewField
            .lsbType.SelectedItem = "VarChar"
            .txbNewField.Text = "Supplier"
            ' Enter is raised through the protected OnKeyDown, as a key press the test cannot
            ' send, and Add common must be enabled after it.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(.txbNewField, {New KeyEventArgs(Keys.Enter)})
            Assert.True(.btnAddCommon.Enabled)
            .btnAddCommon.PerformClick()
        End With
        Assert.Contains("Field 'Supplier' addition completed.", Said)
        Assert.Equal({"Supplier"}, Texts(frm.lstCommon))
        ' VarChar is created as VARCHAR(255); Diode, which holds Supplier already, keeps its two
        ' columns.
        Assert.Equal("VARCHAR(255)", Query("SELECT type FROM pragma_table_info('Audio') WHERE name = 'Supplier'"))
        Assert.Equal("ID|Supplier", Query("SELECT group_concat(name, '|') FROM pragma_table_info('Diode')"))
    End Sub

    <Fact>
    Public Sub AddNewCommonPrimaryKeyGoesOnlyToTablesWithoutKeyUnderAFreeName()
        ' A second Audio row shows that the new key numbers existing rows, 1 and 2.
        Open("INSERT INTO Audio VALUES ('A-MIC', 'MIC3', 0);")
        frm.chkIncludeType.Checked = True
        frm.AddNewFieldToolStripMenuItem.PerformClick()
        With Forms.frmAddNewField
            .txbNewField.Text = "Impedance"
            ' Audio already has an Impedance field, and the test expects the key under ID1
            ' instead; Resistor, which has a key, gets neither name.
            .lsbType.SelectedItem = "Primary Key"
            .btnAddCommon.PerformClick()
        End With
        Assert.Equal("1;2", Query("SELECT ID1 FROM Audio ORDER BY ID1"))
        Assert.Equal("", Query("SELECT name FROM pragma_table_info('Resistor') WHERE name IN ('ID1', 'Impedance')"))
    End Sub

    <Fact>
    Public Sub OpenAddFieldDialogAddsTheFieldWithItsTypeToThePickedTables()
        Open()
        Pick(frm.lstTableSpesificAttributes, "Voltage")
        ' Open add dialog fills in the picked field's name and type; only Audio is picked, so
        ' Resistor stays without Voltage.
        frm.OpenAddDialogToolStripMenuItem.PerformClick()
        With Forms.frmAddNewField
            Assert.Equal("Voltage", .txbNewField.Text)
            Assert.Equal("Integer", .lsbType.SelectedItem)
            .lsbTables.SelectedItem = "Audio"
            .btnAddCommon.PerformClick()
        End With
        Assert.Equal("INTEGER", Query("SELECT type FROM pragma_table_info('Audio') WHERE name = 'Voltage'"))
        Assert.Equal("", Query("SELECT type FROM pragma_table_info('Resistor') WHERE name = 'Voltage'"))
    End Sub

    <Fact>
    Public Sub AddToAllTablesIfMissingMakesTheFieldCommon()
        Open()
        Pick(frm.lstTableSpesificAttributes, "Value")
        ' Value is added with its type DOUBLE to Audio and Capacitor, which lacked it, and so
        ' becomes common.
        frm.UpdateToAllTablesToolStripMenuItem.PerformClick()
        Assert.Equal("DOUBLE;DOUBLE;DOUBLE", Query("SELECT type FROM pragma_table_info('Audio') WHERE name = 'Value' UNION ALL SELECT type FROM pragma_table_info('Capacitor') WHERE name = 'Value' UNION ALL SELECT type FROM pragma_table_info('Resistor') WHERE name = 'Value'"))
        Assert.Equal({"Part Number", "PKG_TYPE", "Value"}, Texts(frm.lstCommon))
    End Sub

    <Fact>
    Public Sub DeleteFieldRemovesTheCommonFieldFromAllTablesAfterYes()
        Open()
        Pick(frm.lstCommon, "PKG_TYPE")
        Dialogs.Answer("Yes")
        ' After Yes, PKG_TYPE is dropped from every table, and only Part Number stays common.
        frm.DeleteFieldandDataToolStripMenuItem.PerformClick()
        Assert.Equal({"Part Number"}, Texts(frm.lstCommon))
        Assert.Equal("", Query("SELECT name FROM pragma_table_info('Audio') WHERE name = 'PKG_TYPE'"))
    End Sub

    <Fact>
    Public Sub SetAsPrimaryKeyKeysTheTablesWithoutKey()
        Open()
        frm.chkIncludeType.Checked = True
        Pick(frm.lstCommon, "Part Number")
        Dialogs.Answer("Yes")
        ' Only Audio, the table without a key, is keyed by Part Number, and it keeps its data;
        ' Resistor keeps ID.
        frm.SetAsPrimaryKeyToolStripMenuItem.PerformClick()
        Assert.Equal("Part Number", Query("SELECT name FROM pragma_table_info('Audio') WHERE pk = 1"))
        Assert.Equal("A-SPK", Query("SELECT [Part Number] FROM Audio"))
        Assert.Equal("ID", Query("SELECT name FROM pragma_table_info('Resistor') WHERE pk = 1"))
    End Sub

    <Fact>
    Public Sub AddPrimaryKeyToSelectedTableAddsAnAutonumberColumn()
        Open("INSERT INTO Audio VALUES ('A-MIC', 'MIC3', 0);")
        frm.chkIncludeType.Checked = True
        Pick(frm.lstTables, "Audio")
        ' The context menu's Opening event is raised through the protected OnOpening, as a
        ' right-click would, so the menu can offer Add primary key for a table without one.
        GetType(ToolStripDropDown).GetMethod("OnOpening", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.CmsForTableListWithIDaddition, {New ComponentModel.CancelEventArgs()})
        Assert.True(frm.AddPrimaryKeyToolStripMenuItem.Available)
        Dialogs.Answer("=IDaudio")
        frm.AddPrimaryKeyToolStripMenuItem.PerformClick()
        ' The new autonumber column numbers the existing rows in their order, 1 and 2.
        Assert.Equal("A-SPK|1;A-MIC|2", Query("SELECT [Part Number], IDaudio FROM Audio"))
        Assert.Equal("IDaudio", Query("SELECT name FROM pragma_table_info('Audio') WHERE pk = 1"))
    End Sub

    <Fact>
    Public Sub AddPrimaryKeyToAllTablesWithoutListsTheRefusals()
        ' Inductor holds Code as text, so making a key of it there is refused with a message,
        ' while Audio gets Code as its key.
        Open("CREATE TABLE Inductor ([Part Number] TEXT (40), PKG_TYPE TEXT (40), Code TEXT (10));")
        frm.chkIncludeType.Checked = True
        Dialogs.Answer("=Code")
        frm.AddPrimaryKeyToAllTablesWoToolStripMenuItem.PerformClick()
        Assert.Equal("Code", Query("SELECT name FROM pragma_table_info('Audio') WHERE pk = 1"))
        Assert.Contains("Inductor: Field 'Code' already exists in table but it is wrong type. Please use another Field name.", Said)
        ' Resistor, which has a key, is left without Code.
        Assert.Equal("", Query("SELECT name FROM pragma_table_info('Resistor') WHERE name = 'Code'"))
    End Sub

    <Fact>
    Public Sub CopyAsNewTableCopiesTheDefinitionAndRefusesAnExistingName()
        Open()
        Pick(frm.lstTables, "Resistor")
        Dialogs.Answer("=Capacitor")
        ' An existing table name is refused with a message.
        frm.CopyAsNewTableToolStripMenuItem.PerformClick()
        Assert.Contains("Table 'Capacitor' exists. Please try again with another name.", Said)
        Pick(frm.lstTables, "Resistor")
        Dialogs.Answer("=Resistor2")
        frm.CopyAsNewTableToolStripMenuItem.PerformClick()
        ' The copy has no rows but the same columns, declared types and primary key, and it is
        ' listed with count 0.
        Assert.Equal("0", Query("SELECT count(*) FROM Resistor2"))
        Assert.Equal("ID|Part Number|PKG_TYPE|Value", Query("SELECT group_concat(name, '|') FROM pragma_table_info('Resistor2')"))
        Assert.Equal("TEXT (40)", Query("SELECT type FROM pragma_table_info('Resistor2') WHERE name = 'PKG_TYPE'"))
        Assert.Equal("ID", Query("SELECT name FROM pragma_table_info('Resistor2') WHERE pk = 1"))
        Assert.Contains("Resistor2|0", Texts(frm.lstTables))
    End Sub

    <Fact>
    Public Sub RemoveTableDropsItAfterYes()
        Open()
        Pick(frm.lstTables, "Audio")
        Dialogs.Answer("Yes")
        ' After Yes the table leaves both the database and the list.
        frm.RemoveTableToolStripMenuItem.PerformClick()
        Assert.Equal("", Query("SELECT name FROM sqlite_master WHERE name = 'Audio'"))
        Assert.Equal({"Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
    End Sub

    <Fact>
    Public Sub CloseDatabaseEmptiesTheWindowAndLeavesItsRules()
        Open()
        Pick(frm.lstCommon, "PKG_TYPE")
        ' The local unique rule set on PKG_TYPE outlives Close database and is written to the
        ' .twini file when the window closes.
        frm.SetAsLocalUniqueFieldToolStripMenuItem.PerformClick()
        frm.CloseDatabaseToolStripMenuItem.PerformClick()
        Assert.Equal("", frm.txbDB.Text)
        Assert.Equal(0, frm.lstTables.Items.Count + frm.lstCommon.Items.Count + frm.lstTableSpesificAttributes.Items.Count)
        ' A database typed in after closing is read, into lists that have no columns left.
        frm.chkIncludeType.Checked = True
        Assert.Equal(0, frm.lstTables.Items.Count)
        frm.txbDB.Text = sDb
        frm.btnRead.PerformClick()
        Assert.Equal({"Audio|1|No Key", "Capacitor|1|ID", "Resistor|2|ID"}, Texts(frm.lstTables))
        Assert.Equal({"Table name", "Comps", "KeyID"}, frm.lstTables.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
        Pick(frm.lstTables, "Audio")
        frm.AddToIgnoredTablesToolStripMenuItem.PerformClick()
        Assert.Empty(Said)
        frm.Close()
        ' Closing the window writes the Unique rule and the ignored table, blank lines left out of
        ' the comparison.
        Assert.Equal({"[Unique]", "PKG_TYPE", "[IgnoredTables]", "Audio"}, IO.File.ReadAllLines(IO.Path.ChangeExtension(sDb, ".twini")).Where(Function(s) s <> ""))
        ' With Forget previous db set, a new start opens no database; a typed path is then read.
        SavePASetting("ForgetDB", "True")
        strDBFilename = Nothing
        sIniFilenameDB = Nothing
        paDBconn = New ADODB.Connection
        frm = Forms.FrmMain
        frm.Visible = True
        Assert.Equal("", frm.txbDB.Text)
        frm.txbDB.Text = sDb
        frm.btnRead.PerformClick()
        Assert.Equal({"Capacitor|1", "Resistor|2"}, Texts(frm.lstTables))
        Assert.Equal({"Audio"}, frm.lsbIgnoredTables.Items.Cast(Of String))
        Assert.Empty(Said)
    End Sub
End Class
