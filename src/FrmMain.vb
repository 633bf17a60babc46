''' <summary>
''' Lets the user inspect and reshape the tables of an .mdb database opened through ADO. It also
''' keeps per-database rules (ignored tables, Unique and UniqueGlobal field names) in a .twini file
''' beside the database. ReadData is the central refresh: it clears the cached arrays, takes the
''' catalog from GetTablesCatalog and drops the ignored tables. It then builds sAttrsVsTables and
''' splits it into fields that every non-ignored table has with the same name and type, and
''' table-specific ones. State is shared through variables such as sTblFieldsAll, sTblsToShow,
''' sIgnoredTables, IniContentsDB and paDBconn. Renames, removals, copies and ignore-list changes
''' end in ReadData, and the flags bSelectingTables and bSelectingProperties keep the two linked
''' list views from re-triggering each other.
''' </summary>
Public Class FrmMain
    ''' <summary>
    ''' Fields that FindFromAll finds by name and type in every non-ignored table. Entry i is drawn
    ''' as row i of lstCommon, so the menu handlers that index it with lstCommon.SelectedIndices
    ''' depend on that order staying unchanged.
    ''' </summary>
    Public sCommonAttrs() As FieldTableCollection ' these are common attrs
    ''' <summary>
    ''' Fields of sAttrsVsTables that are missing from at least one non-ignored table. Entry i is
    ''' row i of lstTableSpesificAttributes, which Rename, Remove, the unique-rule items and
    ''' HighlightProperties all rely on when they turn a row index into an entry.
    ''' </summary>
    Public sAttrsTableSpesific() As FieldTableCollection ' table spesific attrs

    ''' <summary>
    ''' One entry per distinct pair of field name and type over the non-ignored tables, each holding
    ''' in sTableNames the tables that contain it. It is built by AddToFieldTableCollectionIfNew and
    ''' read by the split and the selection handlers.
    ''' </summary>
    Public sAttrsVsTables() As FieldTableCollection ' these are all attrs
    Public sTablesVsAttrsToDisplay() As TableFieldCollection ' these are all tables with attrs
    ''' <summary>
    ''' Number of filled entries in sAttrsVsTables. AddToFieldTableCollectionIfNew grows the array
    ''' to this index, so it must be reset to 0 whenever the array is set to Nothing, as ReadData
    ''' does.
    ''' </summary>
    Public iAttrsVsTables As Integer = 0 ' count of attributes made from sAttrsVsTables
    Dim bModifList As Boolean 'if true we are modifying table list
    ''' <summary>
    ''' Set by LstTableSpesificAttributes_SelectedIndexChanged while it selects the tables holding a
    ''' field. LstTables_SelectedIndexChanged_1 does nothing while it is True, so the table handler
    ''' does not re-highlight fields in the middle of that selection.
    ''' </summary>
    Dim bSelectingTables As Boolean ' this is only flag indicating that selecting is going on
    ''' <summary>
    ''' The reverse guard: True while LstTables_SelectedIndexChanged_1 highlights a table's fields,
    ''' so the field list's handler ignores the selection events that HighlightProperties raises.
    ''' </summary>
    Dim bSelectingProperties As Boolean
    ''' <summary>
    ''' Set by PickTablesToShow when, with types included, a shown table has an empty s3 that gets
    ''' the filler "No Key". ChkIncludeType_CheckedChanged resets it before asking again.
    ''' </summary>
    Dim bNoPrimaryKey As Boolean
    Dim sTblsToShowLocal() As S3CArr
    ''' <summary>
    ''' Column width values passed to ShowInListView for the two-column and three-column layouts of
    ''' the lists.
    ''' </summary>
    Dim iWidths2col() As Integer = {48, 48}
    Dim iWidths3col() As Integer = {38, 20, 38}
    ''' <summary>
    ''' Startup: unless the ForgetDB setting is True, picks the database, connects, loads its
    ''' ignored tables from the .twini rules file and runs ReadData. Afterwards Label7 tells whether
    ''' any shown table row carries an s3 value. With ForgetDB True nothing is opened, and the user
    ''' has to Browse or type a path and press Read.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = sAppName & " " & sAppVer & ":   Table view.  " & sCaption
        lblSelectedTbl.Text = ""
        Label7.Text = ""
        Label6.Text = ""
        Dim i As Integer
        Dim b1 As Boolean
        If ReadSettingAsBoolean("ForgetDB") = False Then
            ' GetCommandLineArgs puts the program path at index 0, so a database passed on the
            ' command line is at index 1. If that argument names no existing file or folder,
            ' strDBFilename keeps its previous value and DefaultDB is not read.
            Dim Arguments() As String = Environment.GetCommandLineArgs
            If IsNZ(Arguments) Then
                If UBound(Arguments) > 0 Then
                    Dim s1 As String = Arguments(1)
                    If FileOrFolderExists(s1) Then
                        strDBFilename = s1
                        txbDB.Text = strDBFilename
                    End If
                Else
                    strDBFilename = GetPASetting("DefaultDB")
                End If
            Else
                strDBFilename = GetPASetting("DefaultDB")
            End If

            ' Whichever path was chosen is checked again here, and only an existing one is opened.
            ' Otherwise the general ini is read into IniContents and Read stays disabled until
            ' Browse finds a file.
            If FileOrFolderExists(strDBFilename) Then
                Label1.Text = "Current DB"
                txbDB.Text = strDBFilename
                btnRead.Enabled = True
                ' A failed connection returns at once, so in that case the tooltips and the key
                ' label below are not set.
                If SetDBConn(strDBFilename) = False Then
                    MsgBox("Could not establish a connection to '" & strDBFilename & "'. Please use Browse to select another database.")
                    Exit Sub
                End If
                ' The rules file name is built from the database path with
                ' StripExtensionFrFilename plus .twini. ReadData later treats a non-empty
                ' sIniFilenameDB as the sign that the rules for strDBFilename are loaded.
                sIniFilenameDB = StripExtensionFrFilename(strDBFilename) & ".twini"
                If ReadFrIni(sIniFilenameDB, IniContentsDB) Then

                    ' Scans every section for IgnoredTables. If more than one non-empty such
                    ' section exists, the last one found is the list kept in sIgnoredTables.
                    For i = 0 To UBound(IniContentsDB)
                        If IniContentsDB(i).sSection = IniSections.IgnoredTables.ToString Then
                            If IsNZ(IniContentsDB(i).sValues) Then
                                sIgnoredTables = IniContentsDB(i).sValues
                            End If
                        End If
                    Next
                    ShowInIgnoredTables(sIgnoredTables)
                End If
                ReadData()
                ResizeMe()
            Else
                ReadFrIni(sIniFilename, IniContents)
                btnRead.Enabled = False
                Label1.Text = "The previous file not found. Please browse to select an existing file."
                Label7.Text = ""
            End If
        End If
        Label6.Text = ""
        SetTooltips()
        ' b1 turns True at the first row of sTblsToShow whose s3 has text, and the loop stops
        ' there. An empty or missing sTblsToShow leaves b1 False and gives the no-key message.
        If IsNZ3col(sTblsToShow) Then
            For i = 0 To UBound(sTblsToShow)
                If Len(sTblsToShow(i).s3) > 0 Then
                    b1 = True
                    Exit For
                End If
            Next
        End If
        If b1 = False Then
            Label7.Text = "No primary key found in any of the tables. Editing field values not possible."
        Else
            Label7.Text = "Primary keys exist. Content editing available."
        End If
    End Sub
    ''' <summary>
    ''' Proposes the name offered in the primary-key input boxes: the first entry of
    ''' sAttrsTableSpesific flagged bID, or "ID" when none is flagged or the array is empty. An
    ''' exception yields an empty string, which leaves the input box without a proposal.
    ''' </summary>
    Private Function PickPrimaryKeyCand(ByRef sAttrsTable() As FieldTableCollection) As String
        Try
            Dim sCand As String = ""
            PickPrimaryKeyCand = sCand
            If IsNZFieldTable(sAttrsTableSpesific) Then
                Dim i As Integer
                For i = 0 To UBound(sAttrsTableSpesific)
                    If sAttrsTableSpesific(i).bID = True Then
                        sCand = sAttrsTableSpesific(i).sFieldName
                        PickPrimaryKeyCand = sCand
                        Exit For
                    End If
                Next
            End If
            If Len(sCand) = 0 Then PickPrimaryKeyCand = "ID"
        Catch ex As Exception
            PickPrimaryKeyCand = ""
        End Try
    End Function
    ''' <summary>
    ''' Appends one table's field array as a new entry of stblColl, naming the entry after the
    ''' sTableNm of the first candidate field. An empty stblColl is created with one entry, and an
    ''' empty candidate array changes nothing.
    ''' </summary>
    Private Sub AddToTableFieldCollection(ByRef sTblFieldCands() As TableField, ByRef stblColl() As TableFieldCollection)
        Dim i As Integer
        Dim j As Integer
        Dim iCnd As Integer
        Try
            If IsNZTableFieldCollection(stblColl) = False And IsNZTableField(sTblFieldCands) Then
                ReDim stblColl(0)
                stblColl(0).sTableName = sTblFieldCands(0).sTableNm
                stblColl(0).sFields = sTblFieldCands 'fieldtableCandidate
            Else
                If IsNZTableField(sTblFieldCands) Then
                    i = UBound(stblColl) + 1
                    j = UBound(sTblFieldCands) + 1
                    ReDim Preserve stblColl(i)
                    stblColl(i).sFields = sTblFieldCands
                    stblColl(i).sTableName = sTblFieldCands(iCnd).sTableNm
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'AddToTableFieldCollection'.")
        End Try
    End Sub
    ''' <summary>
    ''' Merges one field into sAttrsVsTables, keyed on the exact pair of sFieldName and sType. A new
    ''' pair gets its own entry carrying the field's bID, bUnique and bUniqueGlobal, while a known
    ''' pair only gains the table name if it is not listed yet. Example: A has Len as Double, B has
    ''' Len as Text and C has Len as Double; the result is Len/Double with {A, C} and Len/Text with
    ''' {B}. Fields of ignored tables are skipped.
    ''' </summary>
    Private Sub AddToFieldTableCollectionIfNew(ByRef sTable As TableField)
        Dim i As Integer
        Dim k As Integer
        Dim bFound As Boolean
        Try
            Dim j As Integer
            If IsInArray(sTable.sTableNm, sIgnoredTables, True) = True Then
                Exit Sub
            End If
            If IsNZFieldTable(sAttrsVsTables) Then
                For i = 0 To UBound(sAttrsVsTables)
                    ' On a match the loop exits with i on the matching entry, which the Else
                    ' branch below reuses.
                    If sTable.sFieldName = sAttrsVsTables(i).sFieldName And sTable.sType = sAttrsVsTables(i).sFieldType Then
                        bFound = True
                        Exit For
                    End If
                Next

                If bFound = False Then
                    ' iAttrsVsTables equals the current entry count, so this adds one slot at the
                    ' end; the counter and the array length have to stay in step.
                    ReDim Preserve sAttrsVsTables(iAttrsVsTables)
                    sAttrsVsTables(iAttrsVsTables).sFieldName = sTable.sFieldName
                    sAttrsVsTables(iAttrsVsTables).sFieldType = sTable.sType
                    ' Flags are copied from the first table where the pair is seen; later tables
                    ' with the same pair do not change them.
                    sAttrsVsTables(iAttrsVsTables).bID = sTable.bID

                    sAttrsVsTables(iAttrsVsTables).bUnique = sTable.bUnique
                    sAttrsVsTables(iAttrsVsTables).bUniqueGlobal = sTable.bUniqueGlobal

                    ReDim sAttrsVsTables(iAttrsVsTables).sTableNames(0)
                    sAttrsVsTables(iAttrsVsTables).sTableNames(0) = sTable.sTableNm
                    iAttrsVsTables = iAttrsVsTables + 1
                Else
                    bFound = False
                    ' Checks the entry's table list so that each table is recorded only once for a
                    ' pair.
                    For k = 0 To UBound(sAttrsVsTables(i).sTableNames)
                        If sTable.sTableNm = sAttrsVsTables(i).sTableNames(k) Then
                            bFound = True
                            Exit For
                        End If
                    Next

                    If bFound = False Then
                        j = UBound(sAttrsVsTables(i).sTableNames) + 1
                        ReDim Preserve sAttrsVsTables(i).sTableNames(j)
                        sAttrsVsTables(i).sTableNames(j) = sTable.sTableNm
                    End If
                End If
            Else
                ' First field of a read: creates the array with one entry and sets the counter to
                ' 1.
                ReDim sAttrsVsTables(0)
                sAttrsVsTables(0).sFieldName = sTable.sFieldName
                sAttrsVsTables(0).sFieldType = sTable.sType
                sAttrsVsTables(0).bID = sTable.bID
                sAttrsVsTables(0).bUnique = sTable.bUnique
                sAttrsVsTables(0).bUniqueGlobal = sTable.bUniqueGlobal
                ReDim sAttrsVsTables(0).sTableNames(0)
                sAttrsVsTables(0).sTableNames(0) = sTable.sTableNm
                iAttrsVsTables = 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Marks bUnique and bUniqueGlobal on every field of sTblFieldsAll whose name is listed in the
    ''' Unique or UniqueGlobal section. It then passes each field, in table order, to
    ''' AddToFieldTableCollectionIfNew. The flags are set before each add, so a new sAttrsVsTables
    ''' entry copies them. Entries appear in order of first appearance, which becomes the order of
    ''' the lists drawn later.
    ''' </summary>
    Private Sub CollectAttrsVsTable()
        Dim i As Integer
        Dim j As Integer
        Dim sUniqueArr() As String
        Dim sUniqueGlobalArr() As String
        Dim iCnt As Long
        Try
            sUniqueArr = PickValuesBySectionFrInidata(IniContentsDB, "Unique")
            sUniqueGlobalArr = PickValuesBySectionFrInidata(IniContentsDB, "UniqueGlobal")

            ' With no tables loaded nothing is collected, and sAttrsVsTables stays Nothing with
            ' iAttrsVsTables at 0.
            If IsNZTableFieldCollection(sTblFieldsAll) Then
                For i = 0 To UBound(sTblFieldsAll)
                    For j = 0 To UBound(sTblFieldsAll(i).sFields)
                        If IsInArray(sTblFieldsAll(i).sFields(j).sFieldName, sUniqueArr) Then sTblFieldsAll(i).sFields(j).bUnique = True
                        If IsInArray(sTblFieldsAll(i).sFields(j).sFieldName, sUniqueGlobalArr) Then sTblFieldsAll(i).sFields(j).bUniqueGlobal = True
                        iCnt = iCnt + 1
                        AddToFieldTableCollectionIfNew(sTblFieldsAll(i).sFields(j))
                    Next
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " in sub 'CollectAttrsVsTable'.")
        End Try
    End Sub
    ''' <summary>
    ''' Rereads only when the text box names an existing path; ReadData then decides whether to
    ''' reconnect.
    ''' </summary>
    Private Sub BtnRead_Click(sender As Object, e As EventArgs) Handles btnRead.Click
        If Len(txbDB.Text) > 0 Then
            If FileOrFolderExists(txbDB.Text) Then
                ReadData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every cached list and the three list views for the database named in txbDB. The
    ''' steps run in a fixed order: connect and load rules if needed, clear, take the catalog, apply
    ''' unique flags, filter ignored tables, collect fields, split, then draw and colour.
    ''' </summary>
    Public Sub ReadData()
        Dim sSelectedDB As String = txbDB.Text
        Dim sTbls() As S3CArr = Nothing
        Dim bIncludeType As Boolean = chkIncludeType.Checked
        ' Reconnects when the open connection does not name the selected file, or when the
        ' selected file differs from strDBFilename or none is open after Close Database; such a
        ' file becomes strDBFilename with its own rules, as with Browse. A failed connect leaves
        ' the current lists untouched. SetDBConn needs strDBFilename, so with none defined yet,
        ' as after a start with ForgetDB, the selected file is taken first.
        If Len(strDBFilename) = 0 Then strDBFilename = sSelectedDB
        If InStr(paDBconn.ConnectionString, sSelectedDB) = 0 Then
            If Not SetDBConn(sSelectedDB) Then Exit Sub
        End If
        If sSelectedDB <> strDBFilename Or Len(sIniFilenameDB) = 0 Then
            If Not SetDBConn(sSelectedDB) Then Exit Sub
            strDBFilename = sSelectedDB
            ReadIniDB()
        End If
        ' All derived arrays are dropped and the counter is reset before rebuilding.
        ' AddToFieldTableCollectionIfNew extends whatever is already there, so without this the
        ' previous read would mix into the new lists.
        sAttrsTableSpesific = Nothing
        sAttrsVsTables = Nothing
        sCommonAttrs = Nothing
        sTblFieldsAll = Nothing
        sTblFieldsNotIgnored = Nothing
        sTblFieldsIgnored = Nothing

        iAttrsVsTables = 0
        lstTables.Items.Clear()
        lstTableSpesificAttributes.Items.Clear()
        lstCommon.Items.Clear()
        ' An empty path stops after clearing, leaving empty lists.
        If Len(sSelectedDB) = 0 Then Exit Sub
        Prg1.Visible = True
        sTblsCatalog = GetTablesCatalog()
        SetUniquebooleans()
        If IsNZ3col(sTblsCatalog) Then
            Prg1.Maximum = UBound(sTblsCatalog) + 1
            ' S3CArr rows are structures, so the rows PickTablesToShow returns are copies. The "No
            ' Key" filler it writes therefore never reaches sTblsCatalog, and
            ' ChkIncludeType_CheckedChanged can rebuild sTblsToShow from the untouched catalog.
            sTbls = PickTablesToShow(sTblsCatalog, bIncludeType)
            sTblsToShow = sTbls
            ' Runs before the field collection. It sets bIgnore on each table and fills
            ' sTblFieldsNotIgnored and sTblFieldsIgnored from sTblFieldsAll.
            PickNotIgnored(sIgnoredTables)
            If chkIncludeType.Checked = False Then
                Dim sShowHeader() As String = {"Table name", "Comps"}
                Label6.Text = ""
                ShowInListView(lstTables, sTblsToShow, sShowHeader, 2, iWidths2col)
            Else
                Dim sShowHeader() As String = {"Table name", "Comps", "KeyID"}
                Label6.Text = ""
                ShowInListView(lstTables, sTblsToShow, sShowHeader, 3, iWidths3col)
            End If

            Prg1.Maximum = UBound(sTblsToShow) + 1

            ' CollectAttrsVsTable has to run before the split, which walks sAttrsVsTables up to
            ' iAttrsVsTables.
            CollectAttrsVsTable()
            SplitToCommonAndTableSpesific()
            If IsNZFieldTable(sCommonAttrs) Then
                ShowInListViewFrAttrsTableData(sCommonAttrs, lstCommon, bIncludeType)
                ' Colouring comes after drawing because SetColorbyUniq addresses rows by index,
                ' which only matches once the list holds the array in the same order.
                SetColorbyUniq(lstCommon, sCommonAttrs)
            End If

            If IsNZFieldTable(sAttrsTableSpesific) Then
                ShowInListViewFrAttrsTableData(sAttrsTableSpesific, lstTableSpesificAttributes, bIncludeType)
                SetColorbyUniq(lstTableSpesificAttributes, sAttrsTableSpesific)
            End If
        End If
        Prg1.Visible = False
    End Sub
    ''' <summary>
    ''' Paints row i of lst from entry i of Attrs. bUnique wins over bUniqueGlobal when both are
    ''' set, and rows with neither keep whatever colour they had. Rows past the end of the list are
    ''' ignored inside ChangeListviewRowColor.
    ''' </summary>
    Private Sub SetColorbyUniq(ByRef lst As ListView, ByRef Attrs() As FieldTableCollection)
        Try
            Dim i As Integer
            For i = 0 To UBound(Attrs)
                If Attrs(i).bUnique = True Then
                    ChangeListviewRowColor(lst, i, UniqueColor)
                ElseIf Attrs(i).bUniqueGlobal = True Then
                    ChangeListviewRowColor(lst, i, UniqueGlobalColor)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sets bUniqueGlobal and bUnique on the fields of sTblFieldsAll whose names appear in the
    ''' matching sections of IniContentsDB. Each Exit For leaves only the field loop of one table,
    ''' so every table is still checked and gets at most its first matching field flagged. If
    ''' sTblFieldsAll is empty while such a section has values, UBound raises and the error is shown
    ''' in a message box.
    ''' </summary>
    Private Sub SetUniquebooleans()
        Try
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim m As Integer
            If IsNZIni(IniContentsDB) Then
                For i = 0 To UBound(IniContentsDB)
                    If IniContentsDB(i).sSection = "UniqueGlobal" Then
                        If IsNZ(IniContentsDB(i).sValues) Then
                            ' Example: UniqueGlobal holds PartNo and three tables each have a
                            ' PartNo field; all three fields are flagged.
                            For j = 0 To IniContentsDB(i).sValues.Length - 1
                                For m = 0 To UBound(sTblFieldsAll)
                                    For k = 0 To UBound(sTblFieldsAll(m).sFields)
                                        If sTblFieldsAll(m).sFields(k).sFieldName = IniContentsDB(i).sValues(j) Then
                                            sTblFieldsAll(m).sFields(k).bUniqueGlobal = True
                                            Exit For
                                        End If
                                    Next
                                Next
                            Next
                        End If
                    End If
                    If IniContentsDB(i).sSection = "Unique" Then
                        If IsNZ(IniContentsDB(i).sValues) Then
                            For j = 0 To UBound(IniContentsDB(i).sValues)
                                For m = 0 To UBound(sTblFieldsAll)
                                    For k = 0 To UBound(sTblFieldsAll(m).sFields)
                                        If sTblFieldsAll(m).sFields(k).sFieldName = IniContentsDB(i).sValues(j) Then
                                            sTblFieldsAll(m).sFields(k).bUnique = True
                                            Exit For
                                        End If
                                    Next
                                Next
                            Next
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills lst from sAttrsTable with one row per entry: the field name, and the field type. The
    ''' type gets a "KeyID:  " prefix when bID is set, so a key field of type X reads "KeyID:  X".
    ''' With types off only the first column is requested. Callers check the array with
    ''' IsNZFieldTable first, since UBound on an empty array raises here.
    ''' </summary>
    Private Sub ShowInListViewFrAttrsTableData(ByRef sAttrsTable() As FieldTableCollection,
                                                       ByRef lst As ListView,
                                                       ByRef bIncludetype As Boolean)
        Dim sArr() As S3CArr
        Dim i As Integer
        ReDim sArr(UBound(sAttrsTable))
        For i = 0 To UBound(sAttrsTable)
            sArr(i).s1 = sAttrsTable(i).sFieldName
            If sAttrsTable(i).bID Then
                sArr(i).s2 = "KeyID:  " & sAttrsTable(i).sFieldType
            Else
                sArr(i).s2 = sAttrsTable(i).sFieldType
            End If
        Next
        Dim sShowHeader() As String = {"Field name", "Field type"}

        If bIncludetype Then
            ShowInListView(lst, sArr, sShowHeader, 2, iWidths2col)
        Else
            Dim iShowfields(0) As Integer
            ShowInListView(lst, sArr, sShowHeader, 1, iShowfields)
        End If
    End Sub
    ''' <summary>
    ''' Returns the catalog rows whose s1 is not in sIgnoredTables, packed to the front and trimmed.
    ''' With bIncludetype, an empty s3 becomes "No Key" and bNoPrimaryKey is set. Example: 5 rows
    ''' with 2 ignored give iAdded = 3 and a 3-entry result. When every row is ignored, iAdded is 0
    ''' and ReDim Preserve to -1 leaves an empty array. Any exception returns Nothing.
    ''' </summary>
    Public Function PickTablesToShow(ByVal sTbls() As S3CArr,
                                   ByVal bIncludetype As Boolean) As S3CArr()
        Try
            Dim i As Integer
            Dim sRes() As S3CArr
            Dim iAdded As Integer
            Dim iRows As Integer = UBound(sTbls)
            ReDim sRes(UBound(sTbls))

            For i = 0 To UBound(sRes)
                If IsInArray(sTbls(i).s1, sIgnoredTables) = False Then
                    sRes(iAdded) = sTbls(i)
                    If bIncludetype Then
                        If Len(sRes(iAdded).s3) = 0 Then
                            bNoPrimaryKey = True
                            sRes(iAdded).s2 = sTbls(i).s2
                            sRes(iAdded).s3 = "No Key"
                        End If
                    End If
                    iAdded = iAdded + 1
                End If
            Next
            ' Trims only when rows were dropped; when none were, the array already has iRows + 1
            ' entries.
            If iAdded - 1 < iRows Then
                ReDim Preserve sRes(iAdded - 1)
            End If
            PickTablesToShow = sRes
        Catch ex As Exception
            PickTablesToShow = Nothing
        End Try
    End Function
    ''' <summary>
    ''' True only when every non-ignored table that has a name and fields contains a field named
    ''' sCand. Names are compared case-insensitively, and with bIncludeType the type must also equal
    ''' sCandType exactly. The scan stops at the first table lacking the field: if Qty exists in A
    ''' and B but not in C, the result is False at C. With no qualifying table bFound stays False,
    ''' so the answer is False.
    ''' </summary>
    Private Function FindFromAll(ByRef sCand As String, ByRef sCandType As String, ByRef bIncludeType As Boolean) As Boolean
        Dim bFound As Boolean
        Dim i As Integer
        Dim j As Integer
        Try
            If IsNZTableFieldCollection(sTblFieldsAll) = False Then Return False
            For i = 0 To UBound(sTblFieldsAll)
                If IsInArray(sTblFieldsAll(i).sTableName, sIgnoredTables, True) = False Then
                    If Len(sTblFieldsAll(i).sTableName) > 0 And IsNZTableField(sTblFieldsAll(i).sFields) Then
                        bFound = False
                        For j = 0 To UBound(sTblFieldsAll(i).sFields)
                            If LCase(sCand) = LCase(sTblFieldsAll(i).sFields(j).sFieldName) Then
                                If bIncludeType Then
                                    If sCandType = sTblFieldsAll(i).sFields(j).sType Then
                                        bFound = True
                                        Exit For
                                    End If
                                Else
                                    bFound = True
                                    Exit For
                                End If
                            End If
                        Next
                        If bFound = False Then
                            Exit For
                        End If
                    End If
                End If
            Next
            Return bFound
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'FindFromAll'.")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Splits sTblFieldsAll into sTblFieldsNotIgnored and sTblFieldsIgnored by membership in
    ''' sIgnoredTables, and sets bIgnore on each table. The not-ignored array is trimmed to its
    ''' count, or set to Nothing when every table is ignored. The ignored array is sized to the
    ''' number of ignored names, so names missing from the catalog leave empty entries at its end.
    ''' </summary>
    Private Sub PickNotIgnored(ByRef sIgnoredTables() As String)
        Dim i As Integer
        Dim iNot As Integer
        Dim iIgn As Integer
        Try
            If IsNZ(sIgnoredTables) Then
                ReDim sTblFieldsIgnored(UBound(sIgnoredTables))
                ReDim sTblFieldsNotIgnored(UBound(sTblFieldsAll))
                For i = 0 To UBound(sTblFieldsAll)
                    If IsInArray(sTblFieldsAll(i).sTableName, sIgnoredTables, True) = False Then
                        sTblFieldsNotIgnored(iNot) = sTblFieldsAll(i)
                        sTblFieldsAll(i).bIgnore = False
                        iNot = iNot + 1

                    Else
                        sTblFieldsAll(i).bIgnore = True
                        sTblFieldsIgnored(iIgn) = sTblFieldsAll(i)
                        iIgn = iIgn + 1
                    End If
                Next

                If iNot > 0 Then
                    ReDim Preserve sTblFieldsNotIgnored(iNot - 1)
                Else
                    sTblFieldsNotIgnored = Nothing
                End If

            Else
                ' Without ignored tables both names refer to the same array, so changes made
                ' through one show through the other.
                sTblFieldsNotIgnored = sTblFieldsAll
            End If
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'PickNotIgnored'.")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when sCand equals the sTableName of an entry in sTblFieldsIgnored. When that
    ''' array is Nothing, reading Length raises and the Catch returns False.
    ''' </summary>
    Private Function IsIgnoredTbl(ByRef sCand As String) As Boolean
        Try
            Dim i As Integer
            IsIgnoredTbl = False
            If sTblFieldsIgnored.Length > 0 Then
                For i = 0 To UBound(sTblFieldsIgnored)
                    If sCand = sTblFieldsIgnored(i).sTableName Then Return True
                Next
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces StblNms, through ByRef, with a copy one shorter that lacks index j: {A, B, C} with
    ''' j = 1 becomes {A, C}, and a single-element array becomes an empty one. An index outside the
    ''' array overflows the copy and ends in the error message, leaving StblNms unchanged.
    ''' </summary>
    Private Sub RemoveMemberFromArray(ByRef StblNms() As String, j As Integer)
        Dim i As Integer
        Dim iRem As Integer
        Try
            Dim sStblNmsCpy(UBound(StblNms) - 1) As String
            For i = 0 To UBound(StblNms)
                If i <> j Then
                    sStblNmsCpy(iRem) = StblNms(i)
                    iRem = iRem + 1
                End If
            Next
            StblNms = sStblNmsCpy
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'RemoveMemberFromArray'.")
        End Try
    End Sub
    ''' <summary>
    ''' Takes every table name that is in sIgnoredTables out of the sTableNames of each
    ''' sAttrsVsTables entry, one RemoveMemberFromArray call per hit. Errors are swallowed, so the
    ''' split that follows always goes ahead.
    ''' </summary>
    Private Sub StripIgnored()
        Try
            Dim i As Integer
            Dim j As Integer
            For i = 0 To UBound(sAttrsVsTables)
                For j = 0 To UBound(sAttrsVsTables(i).sTableNames)
                    If IsInArray(sAttrsVsTables(i).sTableNames(j), sIgnoredTables, True) Then
                        RemoveMemberFromArray(sAttrsVsTables(i).sTableNames, j)
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Function SplitToCommonAndTableSpesific()
        '-------------------------------------------
        ' common attrs if they are present in ALL (sTblFieldsAll) db tables 
        ' tablesspesific, if not present in one or more of the (sTblFieldsAll) tables 
        '-------------------------------------------
        Try
            Dim i As Integer
            Dim sRemCnd As String
            Dim sRemType As String
            Dim bFound As Boolean
            ' The common test always demands the same type. Example: Len is Double in every table
            ' but one, where it is Text. Len/Double becomes table-specific because FindFromAll
            ' fails at the Text table, and Len/Text is table-specific too.
            Dim bIncludeType As Boolean = True

            StripIgnored()

            ' Entries are handed to AppendToFieldTable in sAttrsVsTables order, which the list
            ' views and their row-index handlers follow.
            For i = 0 To iAttrsVsTables - 1
                sRemCnd = sAttrsVsTables(i).sFieldName
                sRemType = sAttrsVsTables(i).sFieldType
                bFound = False
                If IsNZTableFieldCollection(sTblFieldsAll) Then
                    If FindFromAll(sRemCnd, sRemType, bIncludeType) = True Then
                        AppendToFieldTable(sCommonAttrs, sAttrsVsTables(i))
                    Else
                        AppendToFieldTable(sAttrsTableSpesific, sAttrsVsTables(i))
                    End If
                End If
            Next
            SplitToCommonAndTableSpesific = True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Attaches hover hints to the lists and labels. Delays are in milliseconds: a hint appears
    ''' after 1 s, hides after 3 s and reappears after 0.5 s when moving between controls.
    ''' ShowAlways shows hints even when the form is not active.
    ''' </summary>
    Private Sub SetTooltips()
        Dim MyToolTip As New ToolTip()
        MyToolTip.AutoPopDelay = 3000
        MyToolTip.InitialDelay = 1000
        MyToolTip.ReshowDelay = 500
        MyToolTip.ShowAlways = True
        MyToolTip.SetToolTip(lstTables, "Use RMB to show pop-up menu")
        MyToolTip.SetToolTip(Label4, "Use RMB to show pop-up menu")
        MyToolTip.SetToolTip(lsbIgnoredTables, "Use RMB to show pop-up menu")
        MyToolTip.SetToolTip(Label3, "Use RMB to show pop-up menu")
        MyToolTip.SetToolTip(lstTableSpesificAttributes, "Click one to show associated tables in left")
        MyToolTip.SetToolTip(Label2, "Use RMB to show pop-up menu")
        MyToolTip.SetToolTip(btnBrowseDB, "Select Databook database")
    End Sub
    ''' <summary>
    ''' Lets the user pick an .mdb file, starting in the folder of the DefaultDB setting or, without
    ''' one, at the running assembly's location. A file that exists becomes the new DefaultDB and
    ''' strDBFilename. The connection and rules are set up before ReadData, so ReadData finds
    ''' sIniFilenameDB filled and the names equal, and does not load them a second time. Cancelling
    ''' leaves everything as it was.
    ''' </summary>
    Private Sub BtnBrowseDB_Click(sender As Object, e As EventArgs) Handles btnBrowseDB.Click
        Dim sDefault As String
        Dim sCandidate As String
        Dim sTitle As String = "Select Databook file"
        sCandidate = GetPASetting("DefaultDB")
        If Len(sCandidate) > 0 Then
            sDefault = GetPathFromFilename(sCandidate)
        Else
            sDefault = System.Reflection.Assembly.GetExecutingAssembly.Location
        End If
        sCandidate = BrowseFilex(sTitle, sDefault, "mdb")
        If FileOrFolderExists(sCandidate) Then
            SavePASetting("DefaultDB", sCandidate)

            strDBFilename = sCandidate
            txbDB.Text = sCandidate
            btnRead.Enabled = True
            Label1.Text = "Current DB"
            btnRead.Enabled = True
            SetDBConn(strDBFilename)
            ReadIniDB()
            ReadData()
        End If
    End Sub
    ''' <summary>
    ''' Reads the rules file of strDBFilename and shows its ignored tables.
    ''' </summary>
    Private Sub ReadIniDB()
        sIniFilenameDB = StripExtensionFrFilename(strDBFilename) & ".twini"
        ' Cleared first so that rules of a database read earlier do not remain in IniContentsDB.
        IniContentsDB = Nothing
        ReadFrIni(sIniFilenameDB, IniContentsDB)
        sIgnoredTables = PickValuesBySectionFrInidata(IniContentsDB, IniSections.IgnoredTables.ToString)
        ShowInIgnoredTables(sIgnoredTables)
    End Sub
    Private Sub FrmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub
    ''' <summary>
    ''' Keeps the form at least 745 by 400 and stretches the lists to its height. Example for a form
    ''' 600 high: both field lists get 400, and lsbIgnoredTables moves to top 450 with Label5 at
    ''' 430. lstTables gets 380 minus the height of lsbIgnoredTables.
    ''' </summary>
    Private Sub ResizeMe()
        Dim iBtm As Integer = 200
        Dim iMinHeight As Integer = 400
        Dim iMinWidth As Integer = 745

        If Me.Height < iMinHeight Then Me.Height = iMinHeight
        If Me.Width < iMinWidth Then Me.Width = iMinWidth
        lstTableSpesificAttributes.Height = Me.Height - iBtm
        lstTables.Height = Me.Height - 220 - lsbIgnoredTables.Height
        lstCommon.Height = Me.Height - iBtm
        lsbIgnoredTables.Top = Me.Height - 150
        Label5.Top = lsbIgnoredTables.Top - 20
    End Sub
    Private Sub LsbTableSpesificAttributes_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim sRecd As String = e.ToString
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        bModifList = True
        btnEditTable.Enabled = False
        lstTables.SelectedItems.Clear()
        For i = 0 To UBound(sAttrsVsTables)
            If sRecd = sAttrsVsTables(i).sFieldName Then
                For j = 0 To UBound(sAttrsVsTables(i).sTableNames)
                    For k = 0 To lstTables.Items.Count - 1
                        If lstTables.Items(k).ToString = sAttrsVsTables(i).sTableNames(j) Then
                            lstTables.Items(k).Selected = True
                            Exit For
                        End If
                    Next
                Next
            End If
        Next
        bModifList = False
    End Sub
    Private Sub LstTables_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim j As Integer
        Dim sStblItem As String
        Dim iScnt As Integer
        Dim bIncludeType As Boolean
        sStblItem = lstTables.SelectedItems.Item(0).SubItems(0).Text
        bIncludeType = chkIncludeType.Checked
        If bModifList = False Then btnEditTable.Enabled = True
        If bSelectingTables = False Then
            lsbIgnoredTables.ClearSelected()
            If Len(sStblItem) > 0 Then
                Dim sShowFlds() As S3CArr
                For i = 0 To UBound(sTblFieldsAll)
                    If sTblFieldsAll(i).sTableName = sStblItem Then
                        ReDim sShowFlds(UBound(sTblFieldsAll(i).sFields))
                        For j = 0 To UBound(sTblFieldsAll(i).sFields)
                            If IsInArrayTblFields(sTblFieldsAll(i).sFields(j).sFieldName, sAttrsTableSpesific) = True Then
                                sShowFlds(iScnt).s1 = sTblFieldsAll(i).sFields(j).sFieldName
                                sShowFlds(iScnt).s2 = sTblFieldsAll(i).sFields(j).sType
                                iScnt = iScnt + 1
                            End If
                        Next
                        ReDim Preserve sShowFlds(iScnt - 1)
                        Dim sShowHeader() As String = {"Field name", "Field type"}
                        ShowInListView(lstTableSpesificAttributes, sShowFlds, sShowHeader, 2, iWidths2col)
                        Label3.Text = "Table spesific fields for '" & sStblItem & "'"
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Linear search of sTblFields by sFieldName using the = operator; an empty array makes UBound
    ''' raise and the Catch returns False.
    ''' </summary>
    Private Function IsInArrayTblFields(ByRef sCand As String, ByRef sTblFields() As FieldTableCollection) As Boolean
        Dim i As Integer
        Try
            IsInArrayTblFields = False
            For i = 0 To UBound(sTblFields)
                If sCand = sTblFields(i).sFieldName Then
                    Return True
                End If
            Next
            If i > UBound(sTblFields) Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub LstTables_MouseUp(sender As Object, e As MouseEventArgs)
        Dim MyLocation As Point

        If Len(lstTables.SelectedItems(0)) > 0 Then
            If e.Button = MouseButtons.Right Then
                MyLocation.X = e.Location.X
                MyLocation.Y = e.Location.Y + lstTables.Top

                CmsForTablesList.Show(Me, MyLocation)
            End If
        End If
        lsbIgnoredTables.ClearSelected()
    End Sub
    ''' <summary>
    ''' A right click on a selected ignored table opens CmsForIgnoredTablesList at the click point.
    ''' Adding the list's Top to Y turns the list coordinate into a form coordinate. Len of Nothing
    ''' is 0, so with no selection no menu opens. The table list selection is cleared afterwards so
    ''' only one of the two lists holds a selection.
    ''' </summary>
    Private Sub LsbIgnoredTables_MouseUp(sender As Object, e As MouseEventArgs) Handles lsbIgnoredTables.MouseUp
        Dim MyLocation As Point
        If Len(lsbIgnoredTables.SelectedItem) > 0 Then
            If e.Button = MouseButtons.Right Then
                MyLocation.X = e.Location.X
                MyLocation.Y = e.Location.Y + lsbIgnoredTables.Top

                CmsForIgnoredTablesList.Show(Me, MyLocation)
            End If
        End If
        lstTables.SelectedItems.Clear()
    End Sub
    ''' <summary>
    ''' Drops the first sTblsToShow row whose s1 equals sCand by copying the others into tmpArr,
    ''' which keeps the original length and so ends with one empty row. When no row matches, tmpArr
    ''' is still Nothing and so is sTblsToShow. AddToIgnoredTables calls ReadData next, which builds
    ''' sTblsToShow again.
    ''' </summary>
    Private Sub RemoveFromsTblsToShow(ByRef sCand As String)
        Dim i As Integer
        Dim j As Integer
        Dim jj As Integer
        Try
            Dim tmpArr() As S3CArr = Nothing
            For i = 0 To UBound(sTblsToShow)
                If sTblsToShow(i).s1 = sCand Then
                    ReDim tmpArr(UBound(sTblsToShow))
                    For j = 0 To UBound(sTblsToShow)
                        If j <> i Then
                            tmpArr(jj) = sTblsToShow(j)
                            jj = jj + 1
                        End If
                    Next
                    Exit For
                End If
            Next
            sTblsToShow = tmpArr
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds the selected table to sIgnoredTables and to the IgnoredTables section, writes the rules
    ''' file, then lets ReadData rebuild every list without that table. ReadData and the
    ''' ignored-list redraw run even when no table is selected.
    ''' </summary>
    Private Sub AddToIgnoredTables()
        Dim sCand As String
        If lstTables.SelectedItems.Count > 0 Then sCand = lstTables.SelectedItems.Item(0).SubItems(0).Text
        If Len(sCand) > 0 Then
            AppendToArray(sIgnoredTables, sCand)
            AddToINI(IniContentsDB, sCand, IniSections.IgnoredTables.ToString)

            SaveToIniDB()
            RemoveFromsTblsToShow(sCand)
        End If
        ReadData()
        ShowInIgnoredTables(sIgnoredTables)
    End Sub
    Private Sub AddToIgnoredTablesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToIgnoredTablesToolStripMenuItem.Click
        AddToIgnoredTables()
    End Sub
    ''' <summary>
    ''' Redraws lsbIgnoredTables from the array; an empty array leaves the list empty.
    ''' </summary>
    Private Sub ShowInIgnoredTables(ByRef sIgnoredTables() As String)
        Dim i As Integer
        With lsbIgnoredTables
            .Items.Clear()
            If IsNZ(sIgnoredTables) Then
                For i = 0 To UBound(sIgnoredTables)
                    .Items.Add(sIgnoredTables(i))
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' For each selected ignored table, rebuilds sIgnoredTables without it, then writes the result
    ''' into the IgnoredTables section, saves and rereads. Removing B from {A, B, C} gives {A, C}
    ''' with k = 2. When only one name is left, the array becomes Nothing whichever name was
    ''' selected.
    ''' </summary>
    Private Sub RemoveFromListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveFromListToolStripMenuItem.Click
        Dim sItem As String
        Dim sArr() As String
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer

        For j = 0 To lsbIgnoredTables.SelectedItems.Count - 1
            sItem = lsbIgnoredTables.SelectedItems(j).ToString

            If IsNZ(sIgnoredTables) Then
                If UBound(sIgnoredTables) = 0 Then
                    sIgnoredTables = Nothing
                ElseIf Len(sItem) > 0 Then

                    ' The copy is one shorter than the source, so each pass expects exactly one
                    ' matching name.
                    ReDim sArr(UBound(sIgnoredTables) - 1)
                    k = 0
                    For i = 0 To UBound(sIgnoredTables)
                        If sIgnoredTables(i) <> sItem Then
                            sArr(k) = sIgnoredTables(i)
                            k = k + 1
                        End If
                    Next
                    sIgnoredTables = sArr
                End If
            End If
        Next
        If IsNZIni(IniContentsDB) Then
            For i = 0 To UBound(IniContentsDB)
                If IniContentsDB(i).sSection = IniSections.IgnoredTables.ToString Then
                    IniContentsDB(i).sValues = sIgnoredTables
                    ' k is the count kept by the last rebuild and is stored as the section's value
                    ' count.
                    IniContentsDB(i).iValCnt = k
                    Exit For
                End If
            Next
        End If
        SaveToIniDB()
        ReadData()
        ShowInIgnoredTables(sIgnoredTables)
    End Sub
    ''' <summary>
    ''' When exactly one table-specific field is selected, selects in lstTables every table that
    ''' contains it. Nothing runs while bSelectingProperties is set, so highlighting done by the
    ''' table handler does not bounce back here. Only the first sAttrsVsTables entry with that name
    ''' is used, so for a name with two types, the tables of the first type are selected.
    ''' </summary>
    Private Sub LstTableSpesificAttributes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTableSpesificAttributes.SelectedIndexChanged
        Dim sItem As String
        Dim sArr() As String = Nothing
        Label6.Text = ""
        If bSelectingProperties = False Then
            ' Keeps LstTables_SelectedIndexChanged_1 from reacting to each row this handler
            ' selects; the flag is cleared again at the end.
            bSelectingTables = True
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            With lstTables
                .SelectedItems.Clear()
                .MultiSelect = True
                .HideSelection = True
            End With

            If lstTableSpesificAttributes.SelectedItems.Count = 1 Then
                sItem = lstTableSpesificAttributes.SelectedItems.Item(0).SubItems(0).Text
                For i = 0 To UBound(sAttrsVsTables)
                    If sItem = sAttrsVsTables(i).sFieldName Then
                        sArr = sAttrsVsTables(i).sTableNames
                        Exit For
                    End If
                Next
                If IsNZ(sArr) Then

                    For j = 0 To UBound(sArr)
                        ' Row k of lstTables is taken to be row k of sTblsToShow, which holds
                        ' while the list is drawn straight from that array.
                        For k = 0 To UBound(sTblsToShow)
                            If sTblsToShow(k).s1 = sArr(j) Then
                                lstTables.Items(k).Selected = True
                                Exit For
                            End If
                        Next
                    Next
                    ' HideSelection is turned off only when matches were applied, so the selected
                    ' tables stay highlighted while focus is on the field list.
                    lstTables.HideSelection = False
                End If
            End If
        End If
        bSelectingTables = False
    End Sub
    Private Sub SetSelected(ByRef lsb As ListBox, ByRef sStr As String)
        Dim i As Integer
        For i = 0 To lsb.Items.Count - 1
            If lsb.Items(i) = sStr Then
                lsb.SetSelected(i, True)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears the table selection and redraws the table-specific list from the whole of
    ''' sAttrsTableSpesific, undoing the per-table view.
    ''' </summary>
    Private Sub UnselectlstTables()
        Dim bIncludeType As Boolean

        lstTables.SelectedItems.Clear()
        bIncludeType = chkIncludeType.Checked
        If IsNZFieldTable(sAttrsTableSpesific) Then
            ShowInListViewFrAttrsTableData(sAttrsTableSpesific, lstTableSpesificAttributes, bIncludeType)
        End If
    End Sub
    Private Sub UnselectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnselectToolStripMenuItem.Click
        UnselectlstTables()
    End Sub

    ''' <summary>
    ''' Redraws the field lists and the table list with or without type columns. sTblsToShow is
    ''' rebuilt from the untouched sTblsCatalog, so "No Key" fillers appear only while types are
    ''' included. bNoPrimaryKey is reset first so it reflects just this pass. The same three-entry
    ''' header serves both layouts; with types off only two columns are requested.
    ''' </summary>
    Private Sub ChkIncludeType_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeType.CheckedChanged
        Dim sTbls() As S3CArr
        Dim bIncludeType As Boolean = chkIncludeType.Checked
        If IsNZFieldTable(sCommonAttrs) Then
            ShowInListViewFrAttrsTableData(sCommonAttrs, lstCommon, bIncludeType)
            SetColorbyUniq(lstCommon, sCommonAttrs)
        End If
        If IsNZFieldTable(sAttrsTableSpesific) Then
            ShowInListViewFrAttrsTableData(sAttrsTableSpesific, lstTableSpesificAttributes, bIncludeType)
            SetColorbyUniq(lstTableSpesificAttributes, sAttrsTableSpesific)
        End If

        If IsNZ3col(sTblsCatalog) Then
            bNoPrimaryKey = False
            sTbls = PickTablesToShow(sTblsCatalog, bIncludeType)
            sTblsToShow = sTbls
            Dim sShowHeader() As String = {"Table name", "Comps", "KeyID"}
            Label6.Text = ""
            If bIncludeType Then
                ShowInListView(lstTables, sTbls, sShowHeader, 3, iWidths3col)
            Else
                ShowInListView(lstTables, sTbls, sShowHeader, 2, iWidths2col)
            End If
            If bNoPrimaryKey Then
                ShowMessage()
            End If
        End If
    End Sub
    Private Sub ShowMessage()
        Dim i As Integer
        Dim iCnt As Integer
        Dim sCand() As String
        ReDim sCand(UBound(sTblsToShow))
        For i = 0 To UBound(sTblsToShow)
            If Len(sTblsToShow(i).s3) = 0 Then
                sCand(iCnt) = sTblsToShow(i).s1
                iCnt = iCnt + 1
            End If
        Next
        ReDim Preserve sCand(iCnt - 1)
    End Sub
    Private Sub BtnEditTable_Click(sender As Object, e As EventArgs) Handles btnEditTable.Click
        OpenFindAndEdit()
    End Sub
    ''' <summary>
    ''' Writes the rules back on close and drops the shared connection reference.
    ''' </summary>
    Private Sub FrmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        SaveToIniDB()
        paDBconn = Nothing
    End Sub
    Private Sub SaveTemplateFile()
        Dim resArr() As String
        Dim i As Integer
        Dim j As Integer
        Dim sTmp As String
        Dim sPath As String
        Dim sDefExt As String
        Try
            If IsNZFieldTable(sAttrsTableSpesific) = True Then
                ' Sized for all entries, the specific ones and the header line, which leaves one
                ' slot more than gets written. The last-index argument below limits the output.
                ReDim resArr(iAttrsVsTables + UBound(sAttrsTableSpesific) + 1)
            Else
                ' With no specific fields the file still gets iAttrsVsTables lines; only a read
                ' with no fields at all stops with the message.
                If iAttrsVsTables > 0 Then
                    ReDim resArr(iAttrsVsTables + 1)
                Else
                    MsgBox("Nothing To save.")
                    Exit Sub
                End If
            End If

            For i = 0 To iAttrsVsTables - 1
                resArr(i) = sAttrsVsTables(i).sFieldName & ";" & sAttrsVsTables(i).sFieldType & ";" & sAttrsVsTables(i).sFieldType
            Next
            If IsNZFieldTable(sAttrsTableSpesific) Then
                resArr(i) = "[tablespesific]"
                i = i + 1
                For j = 0 To UBound(sAttrsTableSpesific)
                    resArr(i) = sAttrsTableSpesific(j).sFieldName & ";" & sAttrsTableSpesific(j).sFieldType & ";" & sAttrsTableSpesific(j).sFieldType
                    i = i + 1
                Next
            End If
            sPath = PickPathFrFilename(strDBFilename)
            sTmp = "Tweaker_" & StripExtensionFrFilename(PickFileNameFrPath(strDBFilename))
            sDefExt = "tpl"

            Dim sFname As String = BrowseSavefileSave("Save To Template file", sPath, sTmp, sDefExt)
            WriteArrayToFile(sFname, resArr, i - 1)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SavePropertyListAsTemplateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SavePropertyListAsTemplateToolStripMenuItem.Click
        SaveTemplateFile()
    End Sub
    ''' <summary>
    ''' Switches to FrmFindAndEdit without choosing a table, hiding this form.
    ''' </summary>
    Private Sub FindAndEditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindAndEditToolStripMenuItem.Click
        FrmFindAndEdit.Visible = True
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' True when the selected table's row in sTblsToShow has an s3 other than empty or "No Key".
    ''' With no selection, Item(0) raises and the Catch returns False.
    ''' </summary>
    Private Function IsbIDfound() As Boolean
        Dim i As Integer
        Dim sTmp As String
        Try
            IsbIDfound = False
            sTmp = lstTables.SelectedItems.Item(0).SubItems(0).Text
            For i = 0 To UBound(sTblsToShow)
                If sTblsToShow(i).s1 = sTmp Then
                    If Len(sTblsToShow(i).s3) > 0 And sTblsToShow(i).s3 <> "No Key" Then Return True
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the s3 of the row whose s1 equals sCand when it holds text other than "No Key". Such
    ''' a row without a key gives "No Primary key", and no matching row or an error gives an empty
    ''' string. Example: a row with s3 "ID" gives "ID"; a row with "No Key" gives "No Primary key".
    ''' </summary>
    Private Function PickIDfldNameFrTblsToShow(sCand As String) As String
        Dim i As Integer
        Try
            PickIDfldNameFrTblsToShow = ""
            For i = 0 To UBound(sTblsToShow)
                If sTblsToShow(i).s1 = sCand Then
                    If Len(sTblsToShow(i).s3) > 0 And sTblsToShow(i).s3 <> "No Key" Then
                        Return sTblsToShow(i).s3
                    End If
                    Return "No Primary key"
                End If
            Next
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' When the user picks a table, shows its name, enables editing and highlights the table's
    ''' table-specific fields in the other list; Label6 shows the key from
    ''' PickIDfldNameFrTblsToShow. The work is skipped while the field list handler is selecting
    ''' tables. SelectedIndexChanged also fires when the selection empties; then Item(0) raises and
    ''' the Catch resets bSelectingProperties, which must not stay True or the field list handler
    ''' would stop responding.
    ''' </summary>
    Private Sub LstTables_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles lstTables.SelectedIndexChanged
        Try
            If bSelectingTables = False Then
                bSelectingProperties = True
                lsbIgnoredTables.SelectedItems.Clear()
                Dim sCand As String
                With lstTableSpesificAttributes
                    ' Clearing the field list here raises its SelectedIndexChanged, which sees
                    ' bSelectingProperties and does nothing.
                    .SelectedItems.Clear()
                    .MultiSelect = True
                    .HideSelection = False
                End With
                sCand = lstTables.SelectedItems.Item(0).SubItems(0).Text
                lblSelectedTbl.Text = sCand
                btnEditTable.Enabled = True
                If Len(sCand) > 0 Then
                    HighlightProperties(sCand)
                End If
                Label6.Text = "Primary Key: " & PickIDfldNameFrTblsToShow(sCand)
                bSelectingProperties = False
            End If
        Catch ex As Exception
            bSelectingProperties = False
        End Try

    End Sub
    Private Sub LsbIgnoredTables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbIgnoredTables.SelectedIndexChanged
    End Sub
    Private Sub ShowIgnoredTableAttributes(ByRef sCand As String)
        Dim sTblAttrsArr() As S3CArr = Nothing
        Dim sHdr() As String = Nothing
        Dim i As Integer
        Dim j As Integer
        Try
            For i = 0 To UBound(sTblFieldsIgnored)
                If sTblFieldsIgnored(i).sTableName = sCand Then
                    ReDim sTblAttrsArr(UBound(sTblFieldsIgnored(i).sFields))
                    For j = 0 To UBound(sTblFieldsIgnored(i).sFields)
                        sTblAttrsArr(j).s1 = sTblFieldsIgnored(i).sFields(j).sFieldName
                        sTblAttrsArr(j).s2 = sTblFieldsIgnored(i).sFields(j).sFieldName
                        sTblAttrsArr(j).s3 = sTblFieldsIgnored(i).sFields(j).sFieldName
                    Next
                    ReDim sHdr(1)
                    sHdr(1) = sCand & " fields"
                End If
            Next
            ShowInListView(lstTableSpesificAttributes, sTblAttrsArr, sHdr, 2, iWidths2col)
        Catch ex As Exception
            MsgBox(ex.Message & " in sub 'ShowIgnoredTableAttributes'.")
        End Try
    End Sub
    ''' <summary>
    ''' Selects row i of lstTableSpesificAttributes for each sAttrsTableSpesific entry whose
    ''' sTableNames contains sCand, relying on row i showing entry i. Exit For leaves only the inner
    ''' loop after the first hit. There is no error handling here, so an empty sAttrsTableSpesific
    ''' raises into the caller's Catch.
    ''' </summary>
    Private Sub HighlightProperties(ByRef sCand As String)
        Dim i As Integer
        Dim j As Integer
        If Len(sCand) > 0 Then
            For i = 0 To UBound(sAttrsTableSpesific)
                For j = 0 To UBound(sAttrsTableSpesific(i).sTableNames)
                    If sAttrsTableSpesific(i).sTableNames(j) = sCand Then
                        lstTableSpesificAttributes.Items(i).Selected = True
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub ContextMenuStrip3_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CmsForTableSpesificAttributes.Opening

    End Sub

    Private Sub RenameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameToolStripMenuItem.Click
        '   1. get selected name from list
        '   2. get selected index from list
        '   3. get table names associated with selected name
        '   4. show those names
        '   5. get new name
        '   6. give new name for all tables in command
        Try

            ' The affected tables come from sAttrsTableSpesific at the selected row index, so the
            ' row order must match the array.
            Dim sOldName As String = lstTableSpesificAttributes.SelectedItems(0).Text
            Dim sel As Integer = lstTableSpesificAttributes.SelectedIndices(0)
            Dim sOldNameTbls() As String = sAttrsTableSpesific(sel).sTableNames
            Dim i As Integer
            Dim sMsg As String = "Name change will affect following tables: " & vbCrLf &
                Join(sOldNameTbls, ", ")
            Dim sNewName As String = InputBox(sMsg, "Enter New property(field) name", sOldName)

            ' Renaming to the same name, or to one that differs only in letter case, is refused
            ' because the comparison ignores case. An empty answer, which is what Cancel returns
            ' from InputBox, does nothing.
            If LCase(sNewName) = LCase(sOldName) Then
                MsgBox("Please note that field names are Not case sensitive. Try another field name.")
                Exit Sub
            End If

            If Len(sNewName) > 0 Then
                For i = 0 To UBound(sOldNameTbls)
                    ' Each table is renamed on its own. After a failure the user chooses to go on
                    ' or stop; stopping skips ReadData, so the lists keep showing the earlier
                    ' names until the next read.
                    If Not ChangeFieldname(sOldNameTbls(i), sOldName, sNewName) Then
                        If MsgBox("Renaming field '" & sOldName & "' in table '" & sOldNameTbls(i) & "' failed. Click 'Yes' to continue or 'No' to interrupt.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If
                Next
                ReadData()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Deletes the selected table-specific field, with its data, from every table listed for it
    ''' after a confirmation. As in Rename, the table list is taken from sAttrsTableSpesific by row
    ''' index. A failed removal asks whether to continue, and an exception ends the action silently.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        ' same as rename but delete

        Try
            Dim sOldName As String = lstTableSpesificAttributes.SelectedItems(0).Text
            Dim sel As Integer = lstTableSpesificAttributes.SelectedIndices(0)
            Dim sOldNameTbls() As String = sAttrsTableSpesific(sel).sTableNames
            Dim i As Integer
            Dim sMsg As String

            sMsg = "About to remove property '" & sOldName & "'. This will affect following tables:" & vbCrLf &
                    Join(sOldNameTbls, ", ") & vbCrLf &
                    vbCrLf &
                    "NOTE: Data will be lost."
            If MsgBox(sMsg, vbYesNo, "Removing data permanently...") = MsgBoxResult.No Then
                Exit Sub
            End If
            For i = 0 To UBound(sOldNameTbls)
                If Not RemoveField(sOldNameTbls(i), sOldName) Then
                    If MsgBox("Removing field '" & sOldName & "' in table '" & sOldNameTbls(i) & "' failed. Click 'Yes' to continue or 'No' to interrupt.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If
            Next
            ReadData()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Passes the selected table's name to FrmFindAndEdit and hides this form, even when the name
    ''' is empty. With no selection, SelectedItems(0) raises, the message is shown and this form
    ''' stays visible.
    ''' </summary>
    Private Sub OpenFindAndEdit()
        Try
            Dim sCand As String = lstTables.SelectedItems(0).Text
            If Len(sCand) > 0 Then
                FrmFindAndEdit.Visible = True
                FrmFindAndEdit.SetSelectedTable(sCand)
            End If
            Me.Hide()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub FindAndEditToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles FindAndEditToolStripMenuItem1.Click
        OpenFindAndEdit()
    End Sub
    Private Sub FindAndEditToolStripMenuItem1_DragOver(sender As Object, e As DragEventArgs) Handles FindAndEditToolStripMenuItem1.DragOver

    End Sub
    Private Function AddPrimaryKeyAutoIncr(ByRef sTblNm As String, ByRef sFldNm As String) As Boolean
        Try
            Dim oDBConn As ADODB.Connection = New ADODB.Connection
            Dim ocat As ADOX.Catalog = New ADOX.Catalog
            Dim ocatTable As ADOX.Table = New ADOX.Table
            Dim ocatColumn As ADOX.Column = New ADOX.Column
            Dim oCatKey As ADOX.Key

            oDBConn.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBFilename & ";")
            ocat.ActiveConnection = oDBConn

            ocatTable.Name = sTblNm
            ocat.Tables.Append(ocatTable)

            With ocatColumn
                .ParentCatalog = ocat
                .Name = sFldNm
                .Type = ADOX.DataTypeEnum.adInteger
                .Properties("AutoIncrement").Value = True
                .Properties("Seed").Value = 1L
                .Properties("Increment").Value = 1L
            End With

            ocatTable.Columns.Append(ocatColumn, ADOX.DataTypeEnum.adVarWChar)
            oCatKey = New ADOX.Key
            oCatKey.Name = "PRIMARY"
            oCatKey.Type = ADOX.KeyTypeEnum.adKeyPrimary
            oCatKey.Columns.Append(sFldNm, ADOX.DataTypeEnum.adVarWChar)
            ocatTable.Keys.Append(oCatKey, ADOX.KeyTypeEnum.adKeyPrimary)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses the selected common field as the key for every shown table with an empty or "No Key" s3. The name
    ''' is stored in s3 so the list knows the table now has a key.
    ''' </summary>
    Private Sub SetAsPrimaryKeyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetAsPrimaryKeyToolStripMenuItem.Click
        Dim sCand As String
        Dim i As Integer
        sCand = lstCommon.SelectedItems.Item(0).SubItems(0).Text
        If Len(sCand) > 0 Then
            ' Refuses when any entry of that name has the sFieldType "adKeyPrimary", checked by
            ' plain text comparison over all of sAttrsVsTables.
            For i = 0 To UBound(sAttrsVsTables)
                If sCand = sAttrsVsTables(i).sFieldName Then
                    If sAttrsVsTables(i).sFieldType = "adKeyPrimary" Then
                        MsgBox("The selected key is already a primary key in one or more tables. Please set table by table.")
                        Exit Sub
                    End If
                End If
            Next

            If MsgBox("Set '" & sCand & "' as Primary Key?", vbYesNo, "Primary key selection") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        For i = 0 To UBound(sTblsToShow)
            If Len(sTblsToShow(i).s3) = 0 Or sTblsToShow(i).s3 = "No Key" Then
                SetPrimaryKey(sTblsToShow(i).s1, sCand)
                ' s3 is changed in memory only; the next ReadData rebuilds sTblsToShow from the
                ' catalog.
                sTblsToShow(i).s3 = sCand
            End If
        Next
    End Sub

    Private Sub AddToIgnoredTablesToolStripMenuItem_AddID_Click(sender As Object, e As EventArgs) Handles AddToIgnoredTablesToolStripMenuItem_AddID.Click
        AddToIgnoredTables()
    End Sub

    Private Sub UnselectToolStripMenuItem_AddID_Click(sender As Object, e As EventArgs) Handles UnselectToolStripMenuItem_AddID.Click
        UnselectlstTables()
    End Sub

    Private Sub FindAndEditToolStripMenuItem1_AddID_Click(sender As Object, e As EventArgs) Handles FindAndEditToolStripMenuItem1_AddID.Click
        OpenFindAndEdit()
    End Sub
    ''' <summary>
    ''' Looks up sFldNm case-insensitively among the columns of sTblNm by opening a static read-only
    ''' recordset on the whole table and reading its Fields. On a match, sMsg says either that the
    ''' field is an integer but not yet a key (ADO type name adInteger) or that its type is wrong,
    ''' and True is returned either way. No match, or an error after its message box, returns False.
    ''' </summary>
    Public Function IsFieldInTable(ByRef sTblNm As String, ByRef sFldNm As String, ByRef sMsg As String) As Boolean
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim i As Integer
        Dim sTypeName As String
        Try
            IsFieldInTable = False
            With rs
                .Open("select * from [" & sTblNm & "]", paDBconn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                If .Fields.Count > 0 Then
                    For i = 0 To .Fields.Count - 1
                        If LCase(.Fields(i).Name) = LCase(sFldNm) Then
                            sTypeName = .Fields(i).Type.ToString
                            If sTypeName = "adInteger" Then
                                sMsg = sTblNm & ": Field exists and is right type but not primary key"
                            Else
                                sMsg = sTblNm & ": Field '" & sFldNm & "' already exists in table but it is wrong type. Please use another Field name."
                            End If
                            .Close()
                            Return True
                        End If
                    Next
                End If
                .Close()
            End With
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Adds an auto-numbered primary key column sFldNm to sTblNm. Names containing ']' are refused
    ''' because both names are placed inside [ ] in the statement, and an existing column of that
    ''' name is refused with IsFieldInTable's message. Messages go into sMsgs so a caller can show
    ''' them together. For table Parts and field ID the statement is ALTER TABLE [Parts] ADD COLUMN
    ''' [ID] COUNTER PRIMARY KEY.
    ''' </summary>
    Private Function AddPrimaryField(ByRef sTblNm As String, ByRef sFldNm As String, ByRef sMsgs() As String) As Boolean
        Try
            AddPrimaryField = False
            Dim sQuery As String
            Dim sCand As String = ""
            If InStr(sTblNm, "]") > 0 Or InStr(sFldNm, "]") > 0 Then
                AppendToArray(sMsgs, "Table and field names may not contain ']'.")
                Exit Function
            End If
            If IsFieldInTable(sTblNm, sFldNm, sCand) = True Then
                AppendToArray(sMsgs, sCand)
                Exit Function
            End If
            sQuery = "ALTER TABLE [" & sTblNm & "] ADD COLUMN [" & sFldNm & "] COUNTER PRIMARY KEY"
            paDBconn.Execute(sQuery)
            Return True
        Catch ex As Exception
            ' An execution error shows its own message box and adds nothing to sMsgs.
            MsgBox(ex.Message & " in function 'AddPrimaryField'.")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Asks for a key field name, proposed by PickPrimaryKeyCand, and adds it to the selected table
    ''' through AddPrimaryField. Refusals collected in sMsgs are shown in one box.
    ''' </summary>
    Private Sub AddPrimaryKeyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddPrimaryKeyToolStripMenuItem.Click
        Dim sCurTable As String
        Dim sCandidate As String
        Dim sTit As String
        Dim sFldName As String
        Dim sMsgs() As String = Nothing
        sCurTable = lstTables.SelectedItems.Item(0).SubItems(0).Text
        sCandidate = PickPrimaryKeyCand(sAttrsTableSpesific)
        sTit = "Type the name Of the Primary Key field," & vbCrLf &
                        "'" & sCandidate & "' looks suitable." & vbCrLf &
                        "Click 'Ok' to add Key to current table: '" & sCurTable & "'" & vbCrLf &
                        " Or 'Cancel'."
        If Len(sCurTable) > 0 Then
            sFldName = InputBox(sTit, "Enter Primary key field name", sCandidate, 1)
            If Len(sFldName) > 0 Then
                If AddPrimaryField(sCurTable, sFldName, sMsgs) = False Then
                    MsgBox(Join(sMsgs, vbCrLf))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same prompt as the single-table action, but the key field goes to every shown table whose
    ''' row lacks a key value.
    ''' </summary>
    Private Sub AddPrimaryKeyToAllTablesWoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddPrimaryKeyToAllTablesWoToolStripMenuItem.Click
        Dim i As Integer
        Dim sTit As String
        Dim sCandidate As String
        Dim sFldName As String
        Dim sMsgs() As String = Nothing
        sCandidate = PickPrimaryKeyCand(sAttrsTableSpesific)
        sTit = "Type the name of the Primary Key field," & vbCrLf &
                        "'" & sCandidate & "' looks suitable." & vbCrLf &
                        "Click 'Ok' to apply to all tables without Primary key" & vbCrLf &
                        "or 'Cancel'."
        sFldName = InputBox(sTit, "Enter Primary key field name", sCandidate, 1)

        If Len(sFldName) > 0 Then
            ' Only tables whose s3 is empty or "No Key" get a key. Every refusal is collected and shown in one
            ' message at the end.
            For i = 0 To UBound(sTblsToShow)
                If Len(sTblsToShow(i).s3) = 0 Or sTblsToShow(i).s3 = "No Key" Then
                    AddPrimaryField(sTblsToShow(i).s1, sFldName, sMsgs)
                End If
            Next
            If IsNZ(sMsgs) Then
                MsgBox(Join(sMsgs, vbCrLf))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides the first two items of the table menu when the selected table already has a key, and
    ''' shows them otherwise. The menu's item order therefore decides which entries are toggled.
    ''' </summary>
    Private Sub CmsForTableListWithIDaddition_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CmsForTableListWithIDaddition.Opening
        With CmsForTableListWithIDaddition
            If IsbIDfound() = True Then
                .Items(0).Visible = False
                .Items(1).Visible = False
            Else
                .Items(0).Visible = True
                .Items(1).Visible = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens frmAddNewField in its all-tables mode, with bSelectedTables False and its table list
    ''' and Label5 hidden.
    ''' </summary>
    Private Sub AddNewFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewFieldToolStripMenuItem.Click
        With frmAddNewField
            .Text = "Add common field to all tables"
            .Visible = True
            .bSelectedTables = False
            .lsbTables.Visible = False
            .Label5.Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Removes the selected common field from every table in sTblsToShow after confirmation, so
    ''' ignored tables keep it; ReadData then redraws from the database.
    ''' </summary>
    Private Sub DeleteFieldandDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFieldandDataToolStripMenuItem.Click
        Try
            Dim i As Integer
            Dim sSelectedFld As String = lstCommon.SelectedItems(0).Text
            If Len(sSelectedFld) > 0 Then
                If MsgBox("Remove field '" & sSelectedFld & "' and data from all tables?", vbYesNo, "Delete property?") = MsgBoxResult.No Then Exit Sub
                For i = 0 To UBound(sTblsToShow)
                    RemoveField(sTblsToShow(i).s1, sSelectedFld)
                Next
                ReadData()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmAddNewField in selected-tables mode, listing every shown table in sTblsToShow
    ''' order. The dialog is prefilled with the selected field's name and, through SetSelectedType,
    ''' with the sAttrsTableSpesific entry taken by row index.
    ''' </summary>
    Private Sub OpenAddDialogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenAddDialogToolStripMenuItem.Click
        Dim sSellist As String = lstTableSpesificAttributes.SelectedItems.Item(0).Text
        Dim sSelType As String
        Dim sel As FieldTableCollection = sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0))
        Dim i As Integer
        If Len(sSellist) > 0 Then
            With frmAddNewField.lsbTables
                .Items.Clear()
                For i = 0 To UBound(sTblsToShow)
                    .Items.Add(sTblsToShow(i).s1)
                Next
                .Visible = True
            End With
            For i = 0 To UBound(sAttrsTableSpesific)
                If sSellist = sAttrsTableSpesific(i).sFieldName Then
                    sSelType = sAttrsTableSpesific(i).sFieldType
                    Exit For
                End If
            Next
            With frmAddNewField
                .Label1.Text = "Field name for selected tables"
                .txbNewField.Text = sSellist
                .Label5.Visible = True
                .Visible = True
                .bSelectedTables = True
                .SetSelectedType(sel)
            End With
        End If
    End Sub
    ''' <summary>
    ''' The Add field dialog, filled as Open Add field dialog fills it, adds the field with its type
    ''' to every shown table that lacks it.
    ''' </summary>
    Private Sub UpdateToAllTablesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToAllTablesToolStripMenuItem.Click
        Dim sel As FieldTableCollection = sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0))
        Dim i As Integer
        OpenAddDialogToolStripMenuItem_Click(sender, e)
        With frmAddNewField.lsbTables
            For i = 0 To .Items.Count - 1
                ' Selects every listed table that does not yet hold the field: with tables A, B
                ' and C shown and the field only in A, B and C are selected.
                .SetSelected(i, Not IsInArray(.Items(i), sel.sTableNames))
            Next
        End With
        ' PerformClick runs the dialog's add button as if it were pressed, using the table
        ' selection made above.
        frmAddNewField.btnAddCommon.PerformClick()
    End Sub
    ''' <summary>
    ''' Marks the selected common field as UniqueGlobal. The in-memory flag is set, the name moves
    ''' from the Unique section to the UniqueGlobal section, the rules file is saved and the row
    ''' takes UniqueGlobalColor. The sel copy is taken only for its name.
    ''' </summary>
    Private Sub SetAsUniqueGlobalFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetAsUniqueGlobalFieldToolStripMenuItem.Click
        Dim sSellist As String = lstCommon.SelectedItems.Item(0).Text
        Dim sel As FieldTableCollection = sCommonAttrs(lstCommon.SelectedIndices(0))
        sCommonAttrs(lstCommon.SelectedIndices(0)).bUniqueGlobal = True
        RemoveFrINI(IniContentsDB, sSellist, IniSectionDB.Unique.ToString)
        AddToINI(IniContentsDB, sel.sFieldName, IniSectionDB.UniqueGlobal.ToString)
        SaveToIniDB()
        ChangeListviewRowColor(lstCommon, lstCommon.SelectedIndices(0), UniqueGlobalColor)
    End Sub
    ''' <summary>
    ''' Mirror of the UniqueGlobal action: the name moves from UniqueGlobal to Unique and the row
    ''' takes UniqueColor.
    ''' </summary>
    Private Sub SetAsLocalUniqueFieldToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetAsLocalUniqueFieldToolStripMenuItem.Click
        Dim sSellist As String = lstCommon.SelectedItems.Item(0).Text
        Dim sel As FieldTableCollection = sCommonAttrs(lstCommon.SelectedIndices(0))
        sCommonAttrs(lstCommon.SelectedIndices(0)).bUnique = True
        RemoveFrINI(IniContentsDB, sSellist, IniSectionDB.UniqueGlobal.ToString)
        AddToINI(IniContentsDB, sel.sFieldName, IniSectionDB.Unique.ToString)
        SaveToIniDB()
        ChangeListviewRowColor(lstCommon, lstCommon.SelectedIndices(0), UniqueColor)
    End Sub
    ''' <summary>
    ''' Sets the back colour of one row. An index outside the list raises inside the inner Try and
    ''' is ignored, so callers may pass any row index.
    ''' </summary>
    Private Sub ChangeListviewRowColor(ByRef Lst As ListView, ByRef iRow As Integer, ByRef Bkgcolor As Color)
        Try
            Dim i As Integer = 0
            Try

                With Lst
                    .Items(iRow).BackColor = Bkgcolor
                End With

            Catch ex2 As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens Explorer on the database's folder: /n asks for a new window and /e for the folder-tree
    ''' view, and the path is quoted so spaces survive.
    ''' </summary>
    Private Sub BrowseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseToolStripMenuItem.Click
        Dim strPath As String
        If Len(txbDB.Text) > 0 Then
            strPath = GetPathFromFilename(txbDB.Text)
            Process.Start("explorer.exe", String.Format("/n,/e,""{0}""", strPath))
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected table under a name the user types, with the current name proposed. An
    ''' empty answer cancels, and a name that IsTable reports as existing is refused before Copytbl
    ''' runs; ReadData then shows the new table.
    ''' </summary>
    Private Sub CopyAsNewTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyAsNewTableToolStripMenuItem.Click
        Dim sCand As String
        Dim sSuppy As String
        sCand = lstTables.SelectedItems.Item(0).SubItems(0).Text()

        If Len(sCand) > 0 Then
            sSuppy = InputBox("Please type the name of the New table", "New table", sCand)
            If Len(sSuppy) = 0 Then Exit Sub
            If IsTable(sSuppy) = True Then
                MsgBox("Table '" & sSuppy & "' exists. Please try again with another name.", , "Duplicate name?")
                Exit Sub
            End If
            Copytbl(sCand, sSuppy)
            ReadData()
        End If
    End Sub

    Private Sub CopyAsNewemptyTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyAsNewemptyTableToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' Drops the selected table after confirmation, with the name placed inside [ ] in DROP TABLE.
    ''' ReadData runs even when the user answers No, and any error, including having no selection,
    ''' is shown in a message box.
    ''' </summary>
    Private Sub RemoveTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveTableToolStripMenuItem.Click
        Dim sCand As String
        Try
            sCand = lstTables.SelectedItems.Item(0).SubItems(0).Text()
            If Len(sCand) > 0 Then
                If MsgBox("Deleting table '" & sCand & "' with possible data. Are you sure?", vbYesNo) = MsgBoxResult.Yes Then
                    paDBconn.Execute("DROP TABLE [" & sCand & "]")
                End If
            End If
            ReadData()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Marks the selected table-specific field as Unique in memory and in the Unique section, saves
    ''' and colours the row. Any UniqueGlobal entry for the name is left in place.
    ''' </summary>
    Private Sub SetAsLocalUniqueFieldToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SetAsLocalUniqueFieldToolStripMenuItem1.Click
        Dim sSellist As String = lstTableSpesificAttributes.SelectedItems.Item(0).Text
        Dim sel As FieldTableCollection = sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0))
        sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0)).bUnique = True
        AddToINI(IniContentsDB, sel.sFieldName, "Unique")
        SaveToIniDB()
        ChangeListviewRowColor(lstTableSpesificAttributes, lstTableSpesificAttributes.SelectedIndices(0), UniqueColor)
    End Sub
    ''' <summary>
    ''' Clears both unique flags of the selected table-specific field and removes its name from both
    ''' sections. It then restores the list's background colour on the row and saves.
    ''' </summary>
    Private Sub RemoveUniqueRuleToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RemoveUniqueRuleToolStripMenuItem1.Click
        Try
            Dim sCurrentlst As String = lstTableSpesificAttributes.SelectedItems.Item(0).Text
            Dim sel As FieldTableCollection = sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0))
            sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0)).bUnique = False
            sAttrsTableSpesific(lstTableSpesificAttributes.SelectedIndices(0)).bUniqueGlobal = False
            RemoveFrINI(IniContentsDB, sel.sFieldName, "Unique")
            RemoveFrINI(IniContentsDB, sel.sFieldName, "UniqueGlobal")
            ChangeListviewRowColor(lstTableSpesificAttributes, lstTableSpesificAttributes.SelectedIndices(0), lstTableSpesificAttributes.BackColor)
            SaveToIniDB()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CheckUniqueRulesToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim i As Integer
            Dim sSel() As String
            Dim j As Integer
            Dim bDupFound As Boolean
            Dim rs As ADODB.Recordset = New ADODB.Recordset
            If IsNZIni(IniContentsDB) Then
                sSel = PickValuesBySectionFrInidata(IniContentsDB, "Unique")
                If IsNZ(sSel) Then
                    For j = 0 To UBound(sSel)
                        For i = 0 To UBound(sTblsToShow)
                            Dim sSQL As String = "SELECT First([" & sTblsToShow(i).s1 & "].[" & sSel(j) & "]) AS [" & sSel(j) & "], " &
                                                " Count([" & sTblsToShow(i).s1 & "].[" & sSel(j) & "]) As NumberOfDups " &
                                                " From  [" & sTblsToShow(i).s1 & "] " &
                                                " Group By [" & sSel(j) & "] " &
                                                " HAVING(((Count([" & sSel(j) & "] )) > 1))"

                            Dim res As Integer
                            With rs
                                .Open(sSQL, paDBconn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                                res = .RecordCount
                                If res > 0 Then
                                    MsgBox(sTblsToShow(i).s1 & ": dups found")
                                    bDupFound = True
                                End If
                                .Close()
                            End With
                        Next

                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        FrmSettingsChecks.Visible = True
    End Sub

    Private Sub LicensingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicensingToolStripMenuItem.Click
        FrmLicensing.bView = True
        FrmLicensing.Visible = True
    End Sub

    ''' <summary>
    ''' Same as the table-specific version, applied to the selected common field.
    ''' </summary>
    Private Sub RemoveUniqueRuleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveUniqueRuleToolStripMenuItem.Click
        Try
            Dim sCurrentlst As String = lstCommon.SelectedItems.Item(0).Text
            Dim sel As FieldTableCollection = sCommonAttrs(lstCommon.SelectedIndices(0))
            sCommonAttrs(lstCommon.SelectedIndices(0)).bUnique = False
            sCommonAttrs(lstCommon.SelectedIndices(0)).bUniqueGlobal = False
            RemoveFrINI(IniContentsDB, sel.sFieldName, "Unique")
            RemoveFrINI(IniContentsDB, sel.sFieldName, "UniqueGlobal")
            ChangeListviewRowColor(lstCommon, lstCommon.SelectedIndices(0), lstCommon.BackColor)
            SaveToIniDB()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        FrmSelectFromList.Visible = True
    End Sub

    Private Sub BtnBrowseDB_MouseLeave(sender As Object, e As EventArgs) Handles btnBrowseDB.MouseLeave

    End Sub

    ''' <summary>
    ''' End stops the program at once without running further code, so FrmMain_Closed and its
    ''' SaveToIniDB do not run on this path; rule changes are saved when they are made.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        paDBconn = Nothing
        End
    End Sub

    ''' <summary>
    ''' Detaches from the database. The text box and sIniFilenameDB are emptied and paDBconn is
    ''' replaced with an unopened connection, so the next ReadData connects and loads rules again.
    ''' The cached arrays and both ini contents are dropped. ListView.Clear removes columns as well
    ''' as items, so headers come back only when ShowInListView redraws.
    ''' </summary>
    Private Sub CloseDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseDatabaseToolStripMenuItem.Click
        txbDB.Text = ""
        sIniFilenameDB = ""
        ' Close is called only when a connection string is set; a connection never given one is
        ' left alone.
        If Len(paDBconn.ConnectionString) > 0 Then paDBconn.Close()
        paDBconn = New ADODB.Connection
        sTblsToShowLocal = Nothing
        sTblsCatalog = Nothing
        sAttrsTableSpesific = Nothing
        sAttrsVsTables = Nothing
        sCommonAttrs = Nothing
        IniContents = Nothing
        IniContentsDB = Nothing
        sTblFieldsAll = Nothing
        sTblFieldsNotIgnored = Nothing
        sTblFieldsIgnored = Nothing
        lstTables.Clear()
        lstCommon.Clear()
        lstTableSpesificAttributes.Clear()
    End Sub
    Private Sub ProjectPartsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        FrmPartsLoad.Visible = True
    End Sub

    Private Sub LoadPartsFromLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadPartsFromLayoutToolStripMenuItem.Click
        FrmPartsLoad.Visible = True
    End Sub

    ''' <summary>
    ''' Switches to FrmProjects, hiding this form.
    ''' </summary>
    Private Sub ProjectsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProjectsToolStripMenuItem.Click
        Me.Visible = False
        FrmProjects.Visible = True
    End Sub
End Class
