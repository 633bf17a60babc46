' Holds global state and helpers for inspecting and editing the tables of a Jet/ACE database
' through ADO and ADOX, along with ini-file, path, dialog and report utilities. SetDBConn opens
' the one shared connection, paDBconn, that nearly all query, catalog and DDL helpers run on, so
' it must succeed before they are used. GetTablesCatalog then lists the user tables and refills
' sTblFieldsAll at matching indexes. SetTables stores that list and the user's pick in
' sTblsToShow, which CollectIndexes and CheckUnique walk. The checks return "table:field:value"
' strings that ShowReportInExcel splits into three spreadsheet columns. ReadFrIni reads ini data
' into section arrays, AddToINI and RemoveFrINI change it in memory, and SaveToIni writes it back.
Imports System.Drawing
Imports System.Data.OleDb
Imports ADODB
Imports ADOX
Imports Scripting

Module common
    Public sAppName As String = "DxDBTweaker"
    Public sAppVer As String = "2.13"
    Public sCaption As String
    Public bDebug As Boolean
    ''' <summary>
    ''' The single ADO connection that the query, catalog and DDL helpers below all run on. It
    ''' starts unopened, SetDBConn swaps in an opened one, and CloseDbconn closes it and sets it to
    ''' Nothing.
    ''' </summary>
    Public paDBconn As Connection = New Connection
    Public PaUsername As String
    Public UserLevel As Stc.VersionType
    Public bLic As Boolean
    Public bProjCallby As Boolean
    Public Connstring As String
    ''' <summary>
    ''' Besides naming the database file, this must be non-empty for SetDBConn to connect at all.
    ''' SetPrimaryKey opens its own connection to this path instead of using paDBconn.
    ''' </summary>
    Public strDBFilename As String ' Name of the standards db file
    ''' <summary>
    ''' The application-level ini file sits next to the executable; SaveToIni deletes it and
    ''' rewrites it from IniContents.
    ''' </summary>
    Public sIniFilename As String = Application.StartupPath & "\DxDBTweaker.ini"
    Public sIniFilenameDB As String ' backendDB's name.ini
    ''' <summary>
    ''' Each element is one ini section: sSection holds the name without brackets and sValues holds
    ''' the non-empty lines under it, as ReadFrIni builds them and SaveToIni writes them back.
    ''' </summary>
    Public IniContents() As Stc.Inifile
    ''' <summary>
    ''' Same layout as IniContents, but for the database's own ini file named by sIniFilenameDB;
    ''' SaveToIniDB and the second half of SaveToIni write it.
    ''' </summary>
    Public IniContentsDB() As Stc.Inifile
    ''' <summary>
    ''' GetTablesCatalog refills this in the same order as the list it returns, so element i here
    ''' describes the table in element i of sTblsCatalog. IsTable and Copytbl search it by table
    ''' name.
    ''' </summary>
    Public sTblFieldsAll() As Stc.TableFieldCollection ' Contains all or ignores TableFieldS, index must be linked to a tablename in the array
    Public sTblFieldsNotIgnored() As Stc.TableFieldCollection ' Contains all or ignores TableFieldS, index must be linked to a tablename in the array
    Public sTblFieldsIgnored() As Stc.TableFieldCollection ' Contains all or ignores TableFieldS, index must be linked to a tablename in the array
    Public sIgnoredTables() As String ' Tables to ignore
    ''' <summary>
    ''' The s1 of each element is a table name. CollectIndexes and CheckUnique walk this list, so it
    ''' must be set (see SetTables) before they run.
    ''' </summary>
    Public sTblsToShow() As Stc.S3CArr ' As picked by the Picktables.Show
    Public sTblsCatalog() As Stc.S3CArr
    Public StblList() As String
    Public bIntegratedFlow As Boolean
    Public bCheckLic As Boolean = True
    Public sIndexFieldNmPartNumber As String
    Public sDecalField As String
    Public UniqueColor As Color = Color.LightGoldenrodYellow
    Public UniqueGlobalColor As Color = Color.LightCyan
    Public Function Testi() As String
        Return "palautus"
    End Function

    ' Generic procedures
    Public Function DeleteThisFile(ByRef sFullpath As String)
        On Error GoTo L0
        My.Computer.FileSystem.DeleteFile(sFullpath)
L0:
    End Function
    ''' <summary>
    ''' The catalog must be read first because GetTablesCatalog also refills sTblFieldsAll. The
    ''' picker then gets the full list, and its result becomes the working set for the checks below.
    ''' </summary>
    Public Sub SetTables()
        sTblsCatalog = GetTablesCatalog()
        sTblsToShow = FrmMain.PickTablesToShow(sTblsCatalog, False)
    End Sub

    ''' <summary>
    ''' Reads through GetPASetting, so the UserName/AccessCode fallback applies here too. An empty
    ''' setting gives False, and text that CBool cannot convert (anything other than True/False or a
    ''' number) is caught and also gives False.
    ''' </summary>
    Public Function ReadSettingAsBoolean(ByVal sSetting As String) As Boolean
        Try
            Dim s As String

            ReadSettingAsBoolean = False

            s = GetPASetting(sSetting)

            If Len(s) > 0 Then
                ReadSettingAsBoolean = CBool(s)
            Else
                ReadSettingAsBoolean = False
            End If

        Catch ex As Exception
            ReadSettingAsBoolean = False
        End Try
    End Function
    ''' <summary>
    ''' DatabaseName is not read: the lookup always runs against paDBconn's catalog. A missing table
    ''' makes Tables.Item raise, which the Catch turns into False; a table that exists but reports
    ''' no columns is also False.
    ''' </summary>
    Public Function TableExistsInDB(ByVal DatabaseName As String, ByVal TableName As String) As Boolean
        Try
            Dim tbl As ADOX.Table = New ADOX.Table

            Dim cat As New ADOX.Catalog

            cat.ActiveConnection = paDBconn

            tbl = cat.Tables.Item(TableName)

            If tbl.Columns.Count > 0 Then
                TableExistsInDB = True
            Else
                TableExistsInDB = False
            End If

            tbl = Nothing
            cat = Nothing

        Catch ex As Exception
            TableExistsInDB = False
        End Try

    End Function
    ''' <summary>
    ''' Compares lower-cased names against sTblFieldsAll, so GetTablesCatalog must have run first.
    ''' If that array was never filled, UBound raises and the user sees the message before False is
    ''' returned. The loop keeps running after a match, which does not change the result.
    ''' </summary>
    Public Function IsTable(ByRef sTblNm As String) As Boolean
        Try
            IsTable = False

            For i = 0 To UBound(sTblFieldsAll)
                If LCase(sTblNm) = LCase(sTblFieldsAll(i).sTableName) Then
                    IsTable = True
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
            IsTable = False
        End Try
    End Function
    ''' <summary>
    ''' GetObject with an empty path only attaches to an instance already running under that ProgID
    ''' and never starts one, so False means none was found. A Papp that is already set is kept, and
    ''' True is returned without any check.
    ''' </summary>
    Public Function GetLayoutAsObj(ByRef Papp As Object) As Boolean
        Try
            If Papp Is Nothing Then
                Papp = GetObject(, "powerpcb.application")
            End If

            GetLayoutAsObj = True

        Catch ex As Exception
            GetLayoutAsObj = False
        End Try
    End Function
    ''' <summary>
    ''' Same attach-only logic as GetLayoutAsObj, but typed to the layout application's interop
    ''' class so callers get early-bound members.
    ''' </summary>
    Public Function GetLayoutAsApp(ByRef Papp As PowerPCB.Application) As Boolean
        Try
            If Papp Is Nothing Then
                Papp = GetObject(, "powerpcb.application")
            End If

            GetLayoutAsApp = True

        Catch ex As Exception
            GetLayoutAsApp = False
        End Try
    End Function
    ''' <summary>
    ''' Counts with an aggregate query, so no rows are loaded. A String argument resolves to this
    ''' overload; the untyped overload further down counts by opening every row. A missing table or
    ''' any other error returns 0, the same as an empty table.
    ''' </summary>
    Public Function GetRecordCount(ByRef sTblnm As String) As Long
        Try
            Dim rs As ADODB.Recordset = New Recordset

            With rs
                .Open("Select count(*) from [" & sTblnm & "]", paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

                GetRecordCount = rs.Fields(0).Value

                .Close()
                rs = Nothing
            End With
        Catch ex As Exception
            GetRecordCount = 0
        End Try

    End Function
    ''' <summary>
    ''' The recordset is opened on the whole table only to reach its Fields collection. Names are
    ''' compared with =, so case sensitivity follows the project's Option Compare setting. A missing
    ''' table raises on Open and gives False.
    ''' </summary>
    Public Function FieldExists(ByRef sTblNm As String, sFldNm As String) As Boolean
        Try
            Dim rs As ADODB.Recordset = New Recordset, fld As Field

            With rs
                .Open("select * from [" & sTblNm & "]", paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

                For Each fld In rs.Fields

                    If fld.Name = sFldNm Then
                        FieldExists = True
                        .Close()
                        ' The recordset is closed here because the Exit Function skips the Close
                        ' further down.
                        Exit Function
                    End If
                Next

                .Close()
                rs = Nothing
            End With
            FieldExists = False

        Catch ex As Exception
            FieldExists = False
        End Try

    End Function
    ''' <summary>
    ''' Ensures the project and part bookkeeping tables exist before they are used, creating
    ''' whichever is missing. Returns True whenever no exception escapes; the creators catch their
    ''' own errors, so a failed creation does not change the result.
    ''' </summary>
    Public Function CheckPartlisttables() As Boolean
        Try
            Dim s() As String = Nothing

            If Not TableExistsInDB(strDBFilename, "tblProjects") Then
                If Not CreateTblProjectList("tblProjects") Then
                    AppendToArray(s, "Could not create table tblProjects")
                End If
            End If

            If Not TableExistsInDB(strDBFilename, "tblParts") Then
                If Not CreateTblPartList("tblParts") Then
                    AppendToArray(s, "Could not create table tblParts")
                End If
            End If
            CheckPartlisttables = True
        Catch ex As Exception
            CheckPartlisttables = False
        End Try
    End Function

    ''' <summary>
    ''' Jet SQL DDL, where AUTOINCREMENT PRIMARY KEY makes IDproj a self-numbering key. If the table
    ''' already exists, Execute raises and False is returned.
    ''' </summary>
    Public Function CreateTblProjectList(ByRef sTblNm As String) As Boolean
        Try
            Dim sSQL As String

            sSQL = "CREATE TABLE [" & sTblNm & "]  (IDproj AUTOINCREMENT PRIMARY KEY, [LayoutFile] Text (100), [VariantName] Text (100), [ProjectName] Text (100), [ProjectVersion] text (40) )"

            paDBconn.Execute(sSQL)

            CreateTblProjectList = True

        Catch ex As Exception
            CreateTblProjectList = False
        End Try
    End Function
    ''' <summary>
    ''' tblIndex is the table that CollectIndexes empties and refills with one row per part number
    ''' and source table, so it must exist before that runs.
    ''' </summary>
    Public Function CreateTblIndexes() As Boolean
        Try
            Dim sSQL As String

            sSQL = "CREATE TABLE [tblIndex]  (IDX AUTOINCREMENT PRIMARY KEY, Tablename Text (50), [Part Number] text (50) )"

            paDBconn.Execute(sSQL)

            CreateTblIndexes = True

        Catch ex As Exception
            CreateTblIndexes = False
        End Try
    End Function
    ''' <summary>
    ''' IDproj is a plain long column meant to hold tblProjects.IDproj values. No foreign key is
    ''' declared, so the database does not enforce the link. Errors are shown to the user and return
    ''' False.
    ''' </summary>
    Public Function CreateTblPartList(ByRef sTblNm As String) As Boolean
        Try
            CreateTblPartList = False
            Dim sSQL As String

            sSQL = "CREATE TABLE [" & sTblNm & "]  (IDpart AUTOINCREMENT PRIMARY KEY, IDproj long, RefDes Text (10), [Part Number] Text (40), [Decal] text (40) )"

            paDBconn.Execute(sSQL)

            CreateTblPartList = True

        Catch ex As Exception
            MsgBox(ex.Message)
            CreateTblPartList = False
        End Try
    End Function
    ''' <summary>
    ''' Always leaves an empty table: an existing table of the same name is dropped first, so its
    ''' rows are lost. The columns match those built by CreateTable, with 255-character text fields.
    ''' </summary>
    Public Function CreateTableTmp(ByRef sTblNm As String) As Boolean
        Try
            Dim sSQL As String

            If TableExistsInDB(strDBFilename, sTblNm) Then
                paDBconn.Execute("drop table [" & sTblNm & "]")
            End If

            sSQL = "CREATE TABLE [" & sTblNm &
                "]  (IDtw AUTOINCREMENT PRIMARY KEY, SourceTableNm Text (255),FieldNm Text (255))"

            paDBconn.Execute(sSQL)

            CreateTableTmp = True

        Catch ex As Exception
            MsgBox(ex.Message)
            CreateTableTmp = False
        End Try
    End Function
    ''' <summary>
    ''' Builds the same three-column table as CreateTableTmp, but through ADOX. Unlike that function
    ''' it does not drop an existing table, so an existing name makes Append raise and False is
    ''' returned.
    ''' </summary>
    Public Function CreateTable(ByRef sTblNm As String, ByRef sSourceTableNm As String, sFieldNm As String) As Boolean
        Try
            CreateTable = False
            Dim db As ADOX.Catalog = New ADOX.Catalog,
                tbl As ADOX.Table = New ADOX.Table,
                Key As ADOX.Key = New ADOX.Key

            db.ActiveConnection = paDBconn

            With tbl
                .Name = sTblNm
                .ParentCatalog = db

                With .Columns
                    .Append("IDtw", ADOX.DataTypeEnum.adInteger)
                    .Append("SourceTableNm", ADOX.DataTypeEnum.adVarWChar, 250)
                    .Append("FieldNm", ADOX.DataTypeEnum.adVarWChar, 250)
                End With

                ' AutoIncrement is a provider property. It is set here on the detached table,
                ' before Tables.Append creates it, so that the database numbers IDtw.
                .Columns("IDtw").Properties("AutoIncrement").Value = True
                ' adColNullable lets rows leave these text fields empty.
                .Columns("SourceTableNm").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("FieldNm").Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            db.Tables.Append(tbl)
            Key = Nothing
            CreateTable = True

            db = Nothing
            tbl = Nothing
            ' The primary key is added afterwards in a separate step that opens its own
            ' connection. A failure there is shown by SetPrimaryKey but does not change this
            ' function's True result.
            SetPrimaryKey(sTblNm, "IDtw")
            CreateTable = True

        Catch ex As Exception
            CreateTable = False
        End Try

    End Function

    ' Copy tabledefinition
    Public Function Copytbl(sTblName As String, sTblNamenew As String) As Boolean
        ' Copies only the column layout, never the rows, using the definition GetTablesCatalog
        ' stored in sTblFieldsAll; the source name must match exactly, case included. Each column
        ' is re-created from its stored type name, and the primary key is applied last through
        ' SetPrimaryKey.
        Try
            Dim cat As ADOX.Catalog = New ADOX.Catalog,
                tbl As ADOX.Table = New ADOX.Table,
                Key As ADOX.Key = New ADOX.Key,
                TblFld As New Stc.TableFieldCollection,
                sPrimary As String,
                i As Integer

            For i = 0 To UBound(sTblFieldsAll)
                If sTblName = sTblFieldsAll(i).sTableName Then
                    TblFld = sTblFieldsAll(i)
                    Exit For
                End If
            Next

            cat.ActiveConnection = paDBconn
            sPrimary = ""

            With tbl
                .Name = sTblNamenew
                .ParentCatalog = cat

                With .Columns
                    For i = 0 To UBound(TblFld.sFields)
                        ' GetTablesCatalog marks the primary-key column with bID and the type text
                        ' "adKeyPrimary", which no Case below matches, so this branch re-creates
                        ' it as a plain integer column.
                        If TblFld.sFields(i).bID Then
                            sPrimary = TblFld.sFields(i).sFieldName
                            .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adInteger)
                        Else
                            ' Only the type names listed here are re-created. A column of any
                            ' other type, such as adBoolean or adCurrency, matches no Case and is
                            ' left out of the copy. A field typed "adPrimaryKey" only records its
                            ' name as the key and gets no column of its own.
                            Select Case TblFld.sFields(i).sType
                                Case "adPrimaryKey"
                                    sPrimary = TblFld.sFields(i).sFieldName
                                Case "adInteger"
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adInteger)
                                Case "adDouble"
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adDouble)
                                Case "adDate"
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adDate)
                                Case "adDateTime"
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adDBTime)
                                Case "adLongVarWChar"
                                    ' Text types pass iLen, the DefinedSize read by
                                    ' GetTablesCatalog, so a 50-character column is copied as 50
                                    ' characters.
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adLongVarWChar, TblFld.sFields(i).iLen)
                                Case "adVarWChar"
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adVarWChar, TblFld.sFields(i).iLen)
                                Case "adVarChar"
                                    .Append(TblFld.sFields(i).sFieldName, ADOX.DataTypeEnum.adVarChar, TblFld.sFields(i).iLen)
                            End Select
                        End If
                    Next
                End With

            End With

            cat.Tables.Append(tbl)
            Key = Nothing
            Copytbl = True

            cat = Nothing
            tbl = Nothing

            ' sPrimary stays empty when no column was flagged, and then the copy gets no primary
            ' key.
            If Len(sPrimary) > 0 Then
                SetPrimaryKey(sTblNamenew, sPrimary)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Copytbl = False
        End Try
    End Function

    ' Colllects all indices to tblIndex
    Public Function CollectIndexes(ByRef Progressbar1 As ProgressBar, ByRef LngIndexcount As Long) As Boolean
        ' Rebuilds tblIndex from scratch: every row is deleted, then each shown table that has a
        ' [Part Number] field adds its non-empty part numbers together with its own name.
        ' LngIndexcount receives the new row total. tblIndex must already exist and sTblsToShow
        ' must be set.
        Try
            Dim sSQL As String, sTblNm As String, StblnoFld() As String = Nothing
            Dim i As Integer

            CollectIndexes = False

            Progressbar1.Visible = True
            ' The bar runs from 0 to the last index of sTblsToShow. With 5 tables, Maximum is 4
            ' and Value moves through 0 to 4 as each table is processed.
            Progressbar1.Maximum = UBound(sTblsToShow)

            paDBconn.Execute("delete from tblIndex")

            If isZtests.IsNZ3col(sTblsToShow) Then
                For i = 0 To UBound(sTblsToShow)
                    sTblNm = sTblsToShow(i).s1

                    If FieldExists(sTblNm, "Part Number") Then
                        ' Single quotes in the table name are doubled so the name stays inside the
                        ' SQL string literal; a table named A'B is written as 'A''B'. LEN([Part
                        ' Number]) > 0 drops both Null and empty part numbers.
                        sSQL = "INSERT INTO tblIndex ([Part Number], Tablename) " &
                            "SELECT [Part Number], '" & Replace(sTblNm, "'", "''") & "' " &
                            " FROM [" & sTblNm & "] where LEN([Part Number]) > 0 ;"

                        Progressbar1.Value = i

                        paDBconn.Execute(sSQL)
                    Else
                        ' Tables without the field are gathered and reported together in one
                        ' message after the loop, instead of stopping the run.
                        AppendToArray(StblnoFld, sTblNm)
                    End If

                Next

            Else

                MsgBox("No tables in the current database?")
                Exit Function

            End If

            CollectIndexes = True
            ' Uses the count(*) overload because the argument is a String.
            LngIndexcount = GetRecordCount("tblIndex")

            Progressbar1.Value = 0
            Progressbar1.Visible = False

            If isZtests.IsNZ(StblnoFld) Then
                MsgBox("Part Number field missing from following tables:" & vbCrLf & Join(StblnoFld, " "))
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            CollectIndexes = False
        End Try
    End Function
    ''' <summary>
    ''' Adds a primary-key index named after the field. It works through a separate Jet 4.0
    ''' connection to strDBFilename, opened and closed here, instead of paDBconn. Errors, such as a
    ''' table that already has a primary key or duplicate values in the field, are shown and return
    ''' False.
    ''' </summary>
    Public Function SetPrimaryKey(ByRef sTblNm As String, ByRef sFieldNm As String) As Boolean
        Try
            Dim cat As Catalog, tbl As Table, Key = New ADOX.Key, connx As Connection = New Connection

            connx.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBFilename)


            cat = New Catalog
            cat.ActiveConnection = connx

            tbl = cat.Tables(sTblNm)

            Key.Name = sFieldNm

            Key.Type = ADOX.KeyTypeEnum.adKeyPrimary
            Key.Columns.Append(sFieldNm, ADOX.DataTypeEnum.adVarWChar, 0)

            tbl.Keys.Append(Key, KeyTypeEnum.adKeyPrimary)

            tbl = Nothing
            Key = Nothing
            cat = Nothing
            connx.Close()
            connx = Nothing

            SetPrimaryKey = True

        Catch ex As Exception
            MsgBox(ex.Message)
            SetPrimaryKey = False
        End Try
    End Function
    ''' <summary>
    ''' Only the Open state returns True and Closed returns False explicitly. Every other state, or
    ''' a Nothing connection whose State access raises, leaves the default False.
    ''' </summary>
    Public Function IsConnOpen(ByRef con As SqliteConnection) As Boolean
        On Error GoTo L0

        If con.State = ConnectionState.Closed Then
            Return False
        ElseIf con.State = ConnectionState.Open Then
            IsConnOpen = True
        End If
L0:
    End Function
    ''' <summary>
    ''' Each section's name is written exactly as stored, with no brackets added (SaveToIni adds
    ''' them), and its values follow one per line. The file is deleted first and then created with
    ''' overwrite on, so earlier content never survives.
    ''' </summary>
    Public Function WriteIniToFile(ByRef sFilename As String, ByRef sArr() As Stc.Inifile) As Boolean
        Dim Fso As New Scripting.FileSystemObject, txtFile As TextStream

        DeleteThisFile(sFilename)
        txtFile = Fso.CreateTextFile(sFilename, True)

        For Each Iniline As Stc.Inifile In sArr
            txtFile.WriteLine(Iniline.sSection)
            For Each sLine As String In Iniline.sValues
                txtFile.WriteLine(sLine)
            Next
        Next

        txtFile.Close()

        Fso = Nothing
        WriteIniToFile = True

        If Err.Number <> 0 Then
            MsgBox("Error " & Err.Number & " " & Err.Description & " in function 'WriteIniToFile'.")
        End If
    End Function
    ''' <summary>
    ''' Shows the picker modally. The chosen entry comes back only on OK, and any other close gives
    ''' "". The Using block disposes the form even when Exit Function leaves from inside it.
    ''' </summary>
    Public Function SelectFromPicklist(sPicklist() As String, ByRef sTitle As String) As String
        Try
            SelectFromPicklist = ""
            Dim DTPL As DataTable = Nothing

            Using Frm = New FrmSelectFromList
                Frm.sPicklist = sPicklist
                Frm.sTitle = sTitle
                If Frm.ShowDialog() = DialogResult.OK Then
                    SelectFromPicklist = Frm.sCand
                    Exit Function
                End If
            End Using
        Catch ex As Exception
            SelectFromPicklist = ""
        End Try
    End Function
    ''' <summary>
    ''' Creates or overwrites the file and writes the array's entries one per line, in order. Any
    ''' error is shown with the function name and returns False.
    ''' </summary>
    Public Function WriteArrayToFile(ByRef sFilename As String, ByRef sArr() As String, lngLast As Long) As Boolean
        Try
            Dim Fso As New Scripting.FileSystemObject, txtFile As TextStream, lngPtr As Long

            If lngPtr = 0 Then
                lngPtr = UBound(sArr)
            End If

            txtFile = Fso.CreateTextFile(sFilename, True)

            For Each Line As String In sArr
                txtFile.WriteLine(Line)
                lngPtr += 1
                If lngPtr = lngLast Then Exit For
            Next

            txtFile.Close()
            WriteArrayToFile = True
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'WriteArrayToFile'.")
            WriteArrayToFile = False
        End Try
    End Function
    ''' <summary>
    ''' Splits on single spaces and returns the first piece that holds any digit, or "" when none
    ''' does. For "CAP 10uF 25V" the pieces are CAP, 10uF and 25V, and 10uF is returned.
    ''' </summary>
    Public Function SplitAndGetFirstWordWithANumber(strIn As String) As String
        Try
            SplitAndGetFirstWordWithANumber = ""
            Dim strArr() As String, i As Integer
            Dim strCand As String = ""

            strArr = Split(strIn, " ")

            If isZtests.IsNZ(strArr) Then
                For i = 0 To UBound(strArr)
                    If IfNumberInString(strArr(i)) Then
                        strCand = strArr(i)
                        Exit For
                    End If
                Next
            Else
                strCand = ""
            End If

            SplitAndGetFirstWordWithANumber = strCand

        Catch ex As Exception
            MsgBox(ex.Message)
            SplitAndGetFirstWordWithANumber = ""
        End Try
    End Function
    ''' <summary>
    ''' Tests one character at a time with IsNumeric, so any digit anywhere is enough: "R1" gives
    ''' True, while "CAP" and "" give False.
    ''' </summary>
    Public Function IfNumberInString(strIn As String) As Boolean
        Try
            IfNumberInString = False

            Dim l As Integer = Len(strIn), i As Integer

            For i = 1 To l
                If IsNumeric(Mid(strIn, i, 1)) Then
                    IfNumberInString = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            IfNumberInString = False
        End Try
    End Function

    ' Resturns the oem decimal separator
    Public Function DecimalSeparator() As String
        ' One half is formatted with the current culture as "0.5" or "0,5", and the second
        ' character is that culture's decimal separator.
        Dim s As String
        s = Mid(CStr(1 / 2), 2, 1)
        DecimalSeparator = s
    End Function

    ' Finds regular values from f
    ' r = Ohm = ohm
    'k = 1000
    'K = 1000
    'M = Mohm
    'm = milli, electrolytic capacitance
    'u = microfarad
    'n = nano
    'p = pico
    Public Function FindValue(ByRef sana As String, ByRef Item As String) As Double
        ' Turns a component value such as "4k7", "10uF" or "1.5M" into a number, or into -999999
        ' when it cannot. The first word containing a digit is taken and written back into the
        ' caller's sana, because the parameter is ByRef. A plain number is converted directly;
        ' otherwise unit suffixes are normalised and one letter is read as a multiplier from the
        ' table built below. Both tables have 21 slots because KirjainkerroinLuvuksi scans indexes
        ' 0 to 20, and 18 of them are filled here.
        Dim strTable(20) As String ' miksei tehty Collectionilla, niin niille ei tarvitse määrittää paikkaa.
        Dim dblFaktori(20) As Double, lngLast As Long, strDesim As String
        Dim lngDsPlace As Long, lngCharPlace As Long, lngExpPlace As Long, lngLen As Long
        Dim strChar As String, strMantissa As String, strBase As String, sana2 As String
        Dim strAppu As String = ""
        Dim dbl1 As Double, dblBase As Double, dblKerroin As Double
        Dim blError As Boolean

        ' Ennak.testi:palauttaa 0 = ei heti y.1) palauttaa 1 = heti y.1) varoittaa
        ' jos numeric
        If Replace(Replace(sana, " ", ""), vbTab, "") = "" Then
            ' Input made only of spaces and tabs is an error at once and returns -999999.
            blError = True
            GoTo L0
        End If
        sana = SplitAndGetFirstWordWithANumber(sana)
        ' A word that already parses as a number in the current culture, such as "100" or "4.7",
        ' skips all unit handling and goes straight to CDbl.
        If IsNumeric(sana) Then GoTo L1

        strDesim = DecimalSeparator()
        '
        ' TRANSLATION SECTION. The BVF only allows one char to be read as an exponent

        ' r -> Ohm
        strTable(lngLast) = "r"
        ' Each entry pairs a letter with its multiplier and advances lngLast. The letters that
        ' name a unit rather than a scale (r, R, f, F, h, H) have factor 1, so they leave the
        ' value unchanged.
        dblFaktori(lngLast) = 1.0#
        lngLast = lngLast + 1
        '
        ' R -> Ohm
        strTable(lngLast) = "R"
        dblFaktori(lngLast) = 1.0#
        lngLast = lngLast + 1
        '
        ' f -> Farad
        strTable(lngLast) = "f"
        dblFaktori(lngLast) = 1#
        lngLast = lngLast + 1
        '
        ' F -> Farad
        strTable(lngLast) = "F"
        dblFaktori(lngLast) = 1#
        lngLast = lngLast + 1
        '
        ' h -> Hz
        strTable(lngLast) = "h"
        dblFaktori(lngLast) = 1#
        lngLast = lngLast + 1
        '
        ' H -> Hz
        strTable(lngLast) = "H"
        dblFaktori(lngLast) = 1#
        lngLast = lngLast + 1
        '
        ' k -> 1000
        strTable(lngLast) = "k"
        dblFaktori(lngLast) = 1000.0#
        lngLast = lngLast + 1
        '
        ' K -> 1000
        strTable(lngLast) = "K"
        dblFaktori(lngLast) = 1000.0#
        lngLast = lngLast + 1
        '
        ' M -> Mohm
        strTable(lngLast) = "M"
        ' Upper-case M is mega here, while the normalisation below turns "MF", "MH" and "MR" into
        ' lower-case m, milli, before lookup.
        dblFaktori(lngLast) = 1000000.0#
        lngLast = lngLast + 1
        '
        ' m -> milli (1/1000) (suodatin), saattoivat varmasti olla pikofaradeja mutta milleissä.
        strTable(lngLast) = "m"
        dblFaktori(lngLast) = 1 / 1000#
        lngLast = lngLast + 1
        '
        ' u -> micro; 1/1 000 000
        strTable(lngLast) = "u"
        dblFaktori(lngLast) = 1 / 1000000#
        lngLast = lngLast + 1
        '
        ' U -> micro; 1/1 000 000
        strTable(lngLast) = "U"
        dblFaktori(lngLast) = 1 / 1000000.0#
        lngLast = lngLast + 1
        '
        ' n -> nano; 1/1 000 000 000
        strTable(lngLast) = "n"
        dblFaktori(lngLast) = 1 / 1000000000#
        lngLast = lngLast + 1
        '
        ' N -> nano; 1/1 000 000 000
        strTable(lngLast) = "N"
        dblFaktori(lngLast) = 1 / 1000000000#
        lngLast = lngLast + 1
        '
        ' p -> pico; 1/1 000 000 000 000
        strTable(lngLast) = "p"
        dblFaktori(lngLast) = 1 / 1000000000000#
        lngLast = lngLast + 1
        '
        ' P -> pico; 1/1 000 000 000 000
        strTable(lngLast) = "P"
        dblFaktori(lngLast) = 1 / 1000000000000#
        lngLast = lngLast + 1
        '
        ' G -> 1,000,000,000
        strTable(lngLast) = "G"
        dblFaktori(lngLast) = 1000000000.0#
        lngLast = lngLast + 1
        '
        ' T -> 1,000,000,000,000
        strTable(lngLast) = "T"
        dblFaktori(lngLast) = 1000000000000.0#
        lngLast = lngLast + 1
        '
        blError = False

        ' NORMALISE('         ', ALTSEP ) BEGIN
        ' special cases: microfarad (u = micro), microhenry, nanofarad, microohm  3/6/91
        sana2 = Replace(sana, ",", strDesim)
        ' Both comma and dot become the current culture's separator, so "4,7k" and "4.7k" read the
        ' same on any machine.
        sana2 = Replace(sana2, ".", strDesim)
        sana2 = Replace(sana2, " ", vbNullString)
        sana2 = Replace(sana2, "   ", vbNullString)
        ' A prefix-plus-unit pair collapses to the prefix letter, and any bare unit letter left
        ' over becomes the decimal separator. So "10uF" becomes "10u", and "4F7" becomes "4.7" on
        ' a dot-separator machine. The pairs must be replaced before the bare "F", or "uF" would
        ' turn into "u" plus a separator.
        sana2 = Replace(sana2, "MF", "m")
        sana2 = Replace(sana2, "mF", "m")
        sana2 = Replace(sana2, "UF", "u")
        sana2 = Replace(sana2, "uF", "u")
        sana2 = Replace(sana2, "NF", "n")
        sana2 = Replace(sana2, "nF", "n")
        sana2 = Replace(sana2, "PF", "p")
        sana2 = Replace(sana2, "pF", "p")
        sana2 = Replace(sana2, "F", strDesim)

        ' Same collapse for henry suffixes, so "100uH" becomes "100u".
        sana2 = Replace(sana2, "MH", "m")
        sana2 = Replace(sana2, "mH", "m")
        sana2 = Replace(sana2, "UH", "u")
        sana2 = Replace(sana2, "uH", "u")
        sana2 = Replace(sana2, "NH", "n")
        sana2 = Replace(sana2, "nH", "n")
        sana2 = Replace(sana2, "PH", "p")
        sana2 = Replace(sana2, "pH", "p")
        sana2 = Replace(sana2, "H", strDesim)

        ' Same collapse for ohm suffixes. "4R7" ends up as "4.7", which the separator-only case
        ' below reads as 4.7.
        sana2 = Replace(sana2, "MR", "m")
        sana2 = Replace(sana2, "mR", "m")
        sana2 = Replace(sana2, "UR", "u")
        sana2 = Replace(sana2, "uR", "u")
        sana2 = Replace(sana2, "NR", "n")
        sana2 = Replace(sana2, "nR", "n")
        sana2 = Replace(sana2, "PR", "p")
        sana2 = Replace(sana2, "pR", "p")
        sana2 = Replace(sana2, "R", strDesim)
        ' Test no error string from normalize string
        lngLen = Len(sana2)
        ' A normalised word with no digit at all is an error. This catches words that contained
        ' only unit letters.
        blError = True
        For lngCharPlace = 1 To lngLen
            If (IsNumeric(Mid(sana2, lngCharPlace, 1))) Then
                blError = False
                Exit For
            End If
        Next lngCharPlace
        If (blError = True) Then
            GoTo L0
        End If

        ' initialize loop variables
        lngCharPlace = 0
        lngDsPlace = 0
        lngExpPlace = 0 'stl size_type
        ' One pass records the position of the separator and of the last non-digit letter. That
        ' letter's factor becomes the multiplier, so when there are two letters the later one
        ' wins.
        For lngCharPlace = 1 To lngLen
            strAppu = Mid(sana2, lngCharPlace, 1)
            If (strAppu = strDesim) Then
                lngDsPlace = lngCharPlace
            Else
                If Not (IsNumeric(strAppu)) Then
                    lngExpPlace = lngCharPlace
                    strChar = strAppu
                    dblKerroin = KirjainkerroinLuvuksi(strAppu, strTable, dblFaktori)
                    ' A letter that is not in the table has no factor, and the value is an error.
                    If dblKerroin = 0 Then blError = True
                End If

            End If
        Next lngCharPlace

        ' Three shapes are handled. Separator only: "4.7" is converted as it stands. Letter only:
        ' the letter stands in for the separator, so "4k7" becomes 4.7 × 1000 = 4700 and "10u"
        ' becomes 10 × 0.000001 = 0.00001. Both: the last character is taken to be the letter and
        ' dropped, so "1.5M" gives 1.5 × 1000000.
        If (lngDsPlace > 0 And lngExpPlace = 0) Then
            ' base value has decimal separator, no exponent character
            If (IsNumeric(sana2)) Then
                dbl1 = sana2
            Else
                blError = True
                GoTo L0
            End If
        ElseIf (lngDsPlace = 0 And lngExpPlace > 0) Then
            ' base value doesn't have decimal separator,
            ' there's an exponent character
            strMantissa = Replace(sana2, strChar, strDesim)
            ' strTable needs just decimal separator
            If (IsNumeric(strMantissa)) Then
                strBase = CDbl(strMantissa)
                dbl1 = CDbl(strBase) * dblKerroin
            Else
                blError = True
            End If
        ElseIf (lngDsPlace > 0 And lngExpPlace > 0) Then
            ' Assumes the multiplier letter is the final character, so "4.7k" gives the base
            ' "4.7".
            strBase = Left(sana2, lngLen - 1)
            If (IsNumeric(strBase)) Then
                dblBase = CDbl(strBase)
                dbl1 = dblBase * dblKerroin
            Else
                blError = True
            End If
        Else
            ' sana has no explicit decimal separator
            ' sana has either no exponent or exponent with no separator
            ' okay.
        End If
' Every error path lands here. A set blError overrides any computed value with -999999, so callers
' test for that number rather than for 0, which is what the case with neither separator nor letter
' leaves in dbl1.
L0:
        FindValue = dbl1

        If blError Then
            FindValue = -999999
        End If

        Exit Function
L1:
        ' Reached only from the early numeric test. CDbl uses the current culture, the same one
        ' IsNumeric checked against.
        FindValue = CDbl(sana)
    End Function ' FindValueNumber

    ' Takes the base on KIR and converts it to numeric value on LUKU
    Public Function KirjainkerroinLuvuksi(ByVal strkerroin As String, ByRef strTable() As String, dblValueTable() As Double) As Double
        ' Scans indexes 0 to 20, so both tables need at least 21 elements. Unfilled slots are
        ' Nothing and never match a letter. A letter not found gives 0.
        Dim i As Long

        i = 0
        Do
            If strTable(i) = strkerroin Then
                KirjainkerroinLuvuksi = dblValueTable(i)
                Exit Do
            End If
            ' The result is reset to 0 on each miss, so it keeps a matched value only because Exit
            ' Do leaves right after the assignment.
            KirjainkerroinLuvuksi = 0
            i = i + 1
        Loop Until i > 20
    End Function

    ' INITIALIZE and update inifile(s) struct and sIniFilename 
    Public Sub SaveToIniDB()
        ' Rebuilds the database ini file from IniContentsDB: each section becomes a "[name]" line
        ' followed by its values. The lines are collected in a fixed buffer and handed to
        ' WriteArrayToFile with the line count. The old file is deleted first, so an empty
        ' IniContentsDB leaves no file at all.
        Dim i, j, iPtr As Integer
        ' Holds at most 501 lines. A longer ini runs past the end, and the empty Catch then
        ' returns quietly, with the old file already deleted.
        Dim sArrayIni(500) As String

        Try
            DeleteThisFile(sIniFilenameDB)

            If isZtests.IsNZIni(IniContentsDB) Then
                For i = 0 To IniContentsDB.Length - 1

                    sArrayIni(iPtr) = "[" & IniContentsDB(i).sSection & "]"
                    iPtr += 1


                    If isZtests.IsNZ(IniContentsDB(i).sValues) Then

                        For j = 0 To UBound(IniContentsDB(i).sValues)
                            sArrayIni(iPtr) = IniContentsDB(i).sValues(j)
                            iPtr += 1
                        Next
                    End If
                Next
                WriteArrayToFile(sIniFilenameDB, sArrayIni, iPtr)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes both ini files the same way as SaveToIniDB: the application file from IniContents,
    ''' then the database file from IniContentsDB, each deleted first. The database file is only
    ''' rewritten when its buffer received at least one line.
    ''' </summary>
    Public Sub SaveToIni()
        Dim i, j, iPtr As Integer
        Dim sArrayIni(500) As String
        Dim sArrayIniDB(500) As String

        Try
            DeleteThisFile(sIniFilename)

            If isZtests.IsNZIni(IniContents) Then
                For i = 0 To IniContents.Length - 1
                    sArrayIni(iPtr) = "[" & IniContents(i).sSection & "]"
                    iPtr += 1
                    If isZtests.IsNZ(IniContents(i).sValues) Then
                        For j = 0 To UBound(IniContents(i).sValues)
                            sArrayIni(iPtr) = IniContents(i).sValues(j)
                            iPtr += 1
                        Next
                    End If
                Next

                WriteArrayToFile(sIniFilename, sArrayIni, iPtr)

            End If

            ' The pointer and inner index restart so the database file's lines begin at slot 0 of
            ' their own buffer.
            j = 0
            iPtr = 0
            DeleteThisFile(sIniFilenameDB)

            If isZtests.IsNZIni(IniContentsDB) Then
                For i = 0 To IniContentsDB.Length - 1
                    sArrayIniDB(iPtr) = "[" & IniContentsDB(i).sSection & "]"
                    iPtr += 1
                    If isZtests.IsNZ(IniContentsDB(i).sValues) Then
                        For j = 0 To UBound(IniContentsDB(i).sValues)
                            sArrayIniDB(iPtr) = IniContentsDB(i).sValues(j)
                            iPtr += 1
                        Next
                    End If

                Next
            End If

            If iPtr > 0 Then
                WriteArrayToFile(sIniFilenameDB, sArrayIniDB, iPtr)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Linear search for the section, returning that section's own value array rather than a copy,
    ''' so changes the caller makes reach the ini data. Because And evaluates both sides, a missing
    ''' section indexes past the end, raises, and returns Nothing; an empty Inid also returns
    ''' Nothing.
    ''' </summary>
    Public Function PickValuesBySectionFrInidata(ByRef Inid() As Stc.Inifile, ByRef sSection As String) As String()
        Try
            Dim i As Integer
            PickValuesBySectionFrInidata = Nothing

            If isZtests.IsNZIni(Inid) Then
                While Inid(i).sSection <> sSection And i < Inid.Length
                    i += 1
                End While

                PickValuesBySectionFrInidata = Inid(i).sValues
            End If

        Catch ex As Exception
            PickValuesBySectionFrInidata = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same search, fixed to the "IgnoredTables" section of IniContents. If that section is absent,
    ''' the loop runs past the end and the Catch returns Nothing.
    ''' </summary>
    Public Function PickIgnoredTablesFrIni() As String()
        Dim s() As String = Nothing
        Try
            Dim i As Integer
            PickIgnoredTablesFrIni = s
            If isZtests.IsNZIni(IniContents) Then
                While IniContents(i).sSection <> "IgnoredTables"
                    i += 1
                End While
                PickIgnoredTablesFrIni = IniContents(i).sValues
            End If

        Catch ex As Exception
            PickIgnoredTablesFrIni = s
        End Try
    End Function

    ' Reads or writes the ignore text file
    Public Function ReadFileToArray(sFilenm As String, ByRef sArr() As String) As Boolean
        ' Loads the non-empty lines of a text file into sArr and returns True. A missing file
        ' returns False and leaves sArr untouched. So does a file with more than 501 non-empty
        ' lines, which overflows the buffer. An existing but empty file gives a zero-length array.
        Dim i As Integer

        Try
            Dim objFS, ffile
            ReadFileToArray = False
            If Not FileOrFolderExists(sFilenm) Then
                Exit Function
            End If

            objFS = CreateObject("Scripting.FileSystemObject")
            ' Mode 1 is the FileSystemObject's ForReading.
            ffile = objFS.OpenTextFile(sFilenm, 1)
            Dim sLines(500) As String
            Do While ffile.AtEndOfStream = False
                sLines(i) = ffile.ReadLine
                ' An empty line is read into the current slot and then overwritten by the next
                ' line, because the index only moves on after a non-empty one.
                If Len(sLines(i)) > 0 Then
                    i = i + 1
                End If
            Loop
            ffile.close
            objFS = Nothing

            sArr = sLines
            ' Trims the 501-slot buffer to the lines actually read; with 3 lines, i is 3 and the
            ' array keeps indexes 0 to 2.
            ReDim Preserve sArr(i - 1)
            ReadFileToArray = True

        Catch ex As Exception
            ReadFileToArray = False
            Exit Function
        End Try
    End Function

    ' INITIALIZE and update inidata and struct
    Public Function ReadFrIni(ByRef sIniFnmToRead As String, ByRef IniData() As Stc.Inifile) As Boolean
        ' Parses an ini file into IniData, replacing whatever it held. A line starting with "["
        ' opens a section, with all brackets removed from its name, and each later non-empty line
        ' is appended to the latest section. Lines before the first section are dropped. For
        ' example, "[IgnoredTables]" followed by "tblOld" gives one section IgnoredTables with the
        ' values {"tblOld"}. Returns True when the file had at least one non-empty line.
        Dim objFS, ffile
        Dim sSectionsArr(500) As String, lngSectionPtr As Integer, lngCandPtr As Integer

        Try
            ReadFrIni = False
            If Not FileOrFolderExists(sIniFnmToRead) Then
                Exit Function
            End If

            objFS = CreateObject("Scripting.FileSystemObject")
            ffile = objFS.OpenTextFile(sIniFnmToRead, 1)

            IniData = Nothing

            Do While ffile.AtEndOfStream = False
                sSectionsArr(lngSectionPtr) = ffile.ReadLine
                ' As in ReadFileToArray, empty lines are overwritten and never stored, and more
                ' than 501 stored lines overflow into the Catch.
                If Len(sSectionsArr(lngSectionPtr)) > 0 Then lngSectionPtr = lngSectionPtr + 1
            Loop

            ffile.close
            objFS = Nothing

            ' The loop runs one slot past the last stored line. That slot is empty and matches
            ' neither branch.
            For i As Integer = 0 To lngSectionPtr
                If Left(sSectionsArr(i), 1) = "[" Then
                    ReDim Preserve IniData(lngCandPtr)
                    IniData(lngCandPtr).sSection = Replace(Replace(sSectionsArr(i), "[", ""), "]", "")
                    lngCandPtr += 1
                ElseIf lngCandPtr > 0 And Len(sSectionsArr(i)) > 0 Then
                    AppendToArray(IniData(lngCandPtr - 1).sValues, sSectionsArr(i))
                End If

            Next

            If lngSectionPtr > 0 Then
                ReadFrIni = True
            End If

        Catch ex As Exception
            ReadFrIni = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Removes every value equal to sRemove from the first section named sSection, by rebuilding
    ''' its array from the entries that differ. If every value matches, sValues becomes Nothing.
    ''' iValCnt is reduced by one whenever the section has values, however many entries matched.
    ''' </summary>
    Public Sub RemoveFrINI(ByRef IniC() As Stc.Inifile, ByRef sRemove As String, ByRef sSection As String)
        Try
            Dim i, j As Integer, sRemoveArr() As String = Nothing

            If isZtests.IsNZIni(IniC) Then
                For i = 0 To UBound(IniC)
                    If IniC(i).sSection = sSection Then
                        If isZtests.IsNZ(IniC(i).sValues) Then
                            For j = 0 To UBound(IniC(i).sValues)
                                If sRemove <> IniC(i).sValues(j) Then
                                    AppendToArray(sRemoveArr, IniC(i).sValues(j))
                                Else
                                    Continue For
                                End If

                            Next

                            IniC(i).iValCnt = IniC(i).iValCnt - 1
                            IniC(i).sValues = sRemoveArr

                        End If
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the value array of the first section with exactly that name, shared with IniC rather
    ''' than copied. Returns Nothing when the section is missing or IniC is empty.
    ''' </summary>
    Public Function PickSectionFromINI(ByRef IniC() As Stc.Inifile, ByRef sSection As String) As String()
        Try
            Dim i As Integer

            Dim sArr() As String = Nothing

            sArr = Nothing
            If isZtests.IsNZIni(IniC) = True Then
                Dim blFound As Boolean
                For i = 0 To UBound(IniC)
                    If sSection = IniC(i).sSection Then
                        blFound = True
                        sArr = IniC(i).sValues
                        Exit For
                    End If
                Next
            End If

            PickSectionFromINI = sArr

        Catch ex As Exception
            PickSectionFromINI = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds sAdd to a section, creating the array, or a new section at the end, when needed, and
    ''' skips values already present. iValCnt is then set from the array length, so the two agree
    ''' after this call: adding "tblA" twice leaves one entry and a count of 1.
    ''' </summary>
    Public Sub AddToINI(ByRef IniC() As Stc.Inifile, ByRef sAdd As String, ByRef sSection As String)
        Try
            Dim i As Integer

            If isZtests.IsNZIni(IniC) = False Then
                ReDim IniC(0)
                IniC(0).sSection = sSection
                i = 0
            Else
                Dim blFound As Boolean

                For i = 0 To IniC.Length - 1

                    If IniC(i).sSection = sSection Then
                        blFound = True
                        Exit For
                    End If
                Next

                If blFound = False Then
                    i = IniC.Length
                    ' ReDim Preserve to the old Length adds exactly one slot, which holds the new
                    ' section at index i.
                    ReDim Preserve IniC(IniC.Length)
                    IniC(i).sSection = sSection
                End If

            End If

            AppendToArrayIfNew(IniC(i).sValues, sAdd)
            IniC(i).iValCnt = IniC(i).sValues.Length

        Catch ex As Exception
        End Try
    End Sub

    ' Reads or writes data to Program Access' settings
    Public Sub SavePASetting(strKey As String, strVal As String)
        ' SaveSetting stores the value in the per-user VB program settings area of the registry,
        ' under application "DS" and section "dbmanager"; GetPASetting reads from the same place.
        SaveSetting("DS", "dbmanager", strKey, strVal)
    End Sub

    Public Function GetPASetting(strKey As String) As String
        Try

            If strKey = "UserName" Or strKey = "AccessCode" Then  ' Read from Bvfuser if exists to be able to anchor Bvfuser as a separate package
                Dim s As String = GetSetting("DS", "dbmanager", strKey, "")
                ' An empty string in "dbmanager" counts as missing, so the "DSUtils" value is used
                ' instead.
                If Len(s) = 0 Then
                    GetPASetting = GetSetting("DS", "DSUtils", strKey, "")
                Else
                    GetPASetting = s
                End If
            Else
                ' All other keys come only from "dbmanager", and a missing value reads as "".
                GetPASetting = GetSetting("DS", "dbmanager", strKey, "")
            End If
        Catch ex As Exception
            GetPASetting = ""
        End Try
    End Function
    ''' <summary>
    ''' Same conversion as ReadSettingAsBoolean, but reads "dbmanager" directly, so the
    ''' UserName/AccessCode fallback does not apply.
    ''' </summary>
    Public Function GetPASettingAsBool(strKey As String) As Boolean
        Try
            Dim s As String

            s = GetSetting("DS", "dbmanager", strKey, "")

            If Len(s) > 0 Then
                GetPASettingAsBool = CBool(s)
            Else
                GetPASettingAsBool = False
            End If

        Catch ex As Exception
            GetPASettingAsBool = False
        End Try
    End Function
    ''' <summary>
    ''' A Null field value cannot be converted to String, so it raises and comes back as "", the
    ''' same as empty text.
    ''' </summary>
    Public Function ReadAdoFieldAsString(ByRef fld As ADODB.Field) As String
        Try
            ReadAdoFieldAsString = fld.Value
        Catch ex As Exception
            ReadAdoFieldAsString = ""
        End Try
    End Function
    ''' <summary>
    ''' Appends each entry in order through AppendToArray and keeps duplicates. An empty or Nothing
    ''' sArrayAdd leaves the target unchanged.
    ''' </summary>
    Public Sub AppendArrayToArray(ByRef sArrayTarget() As String, ByVal sArrayAdd() As String)
        Try
            If isZtests.IsNZ(sArrayAdd) Then
                For i = 0 To UBound(sArrayAdd)
                    AppendToArray(sArrayTarget, sArrayAdd(i))
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ' Appends a variable to an array of variables
    Public Sub AppendToArray(ByRef sArr() As String, ByRef sNew As String)
        Try
            ' When isZtests.IsNZ reports no elements, a new one-element array is made. Otherwise
            ' ReDim Preserve grows the array by one and copies all of it on each call, so building
            ' n entries this way takes time in proportion to n squared.
            If isZtests.IsNZ(sArr) = False Then ' If sArr Is Nothing Then
                ReDim sArr(0)
                sArr(0) = sNew
            Else
                Dim intLast As Integer = UBound(sArr) + 1
                ReDim Preserve sArr(intLast)
                sArr(intLast) = sNew
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds TblFld only when no entry has the same sFieldName, so the array holds at most one entry
    ''' per field name. A later entry with a name already present is dropped, not merged.
    ''' </summary>
    Public Sub AppendToTableFieldArr(ByRef TblFld As Stc.TableField, ByRef TblFlds() As Stc.TableField)
        Try
            Dim i As Integer, blCand As Boolean

            If isZtests.IsNZTableField(TblFlds) = False Then ' If sArr Is Nothing Then
                ReDim TblFlds(0)
                TblFlds(0) = TblFld
            Else
                For i = 0 To UBound(TblFlds)
                    If TblFld.sFieldName = TblFlds(i).sFieldName Then
                        blCand = True
                        Exit For
                    End If
                Next
                If Not blCand Then
                    i = UBound(TblFlds) + 1
                    ReDim Preserve TblFlds(i)
                    TblFlds(i) = TblFld
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The same add-if-absent rule for Long values: adding 5 to {3, 5} leaves the array unchanged,
    ''' while adding 7 gives {3, 5, 7}.
    ''' </summary>
    Public Sub AppendToArrayLongIfNew(ByRef sArr() As Long, ByRef lngNew As Long)
        Try
            Dim i As Integer, blCand As Boolean

            If isZtests.IsNZlong(sArr) = False Then ' If sArr Is Nothing Then
                ReDim sArr(0)
                sArr(0) = lngNew
            Else
                For i = 0 To UBound(sArr)
                    If lngNew = sArr(i) Then
                        blCand = True
                        Exit For
                    End If
                Next
                If Not blCand Then
                    i = UBound(sArr) + 1
                    ReDim Preserve sArr(i)
                    sArr(i) = lngNew
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' String version of the same rule. The comparison uses =, so whether "A" and "a" count as
    ''' equal follows Option Compare. AddToINI relies on this to keep ini values unique.
    ''' </summary>
    Public Sub AppendToArrayIfNew(ByRef sArr() As String, ByRef sNew As String)
        Try
            Dim i As Integer, blCand As Boolean

            If isZtests.IsNZ(sArr) = False Then ' If sArr Is Nothing Then
                ReDim sArr(0)
                sArr(0) = sNew
            Else
                For i = 0 To UBound(sArr)
                    If sNew = sArr(i) Then
                        blCand = True
                        Exit For
                    End If
                Next
                If Not blCand Then
                    i = UBound(sArr) + 1
                    ReDim Preserve sArr(i)
                    sArr(i) = sNew
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' Just appends a fieldtable structure to an array of fieldtable
    Public Sub AppendToFieldTable(ByRef sArr() As Stc.FieldTableCollection, ByRef sNew As Stc.FieldTableCollection)
        ' A plain append with no duplicate check and no error trap, so any exception here reaches
        ' the caller.
        If isZtests.IsNZFieldTable(sArr) = False Then ' If sArr Is Nothing Then
            ReDim sArr(0)
            sArr(0) = sNew
        Else
            Dim intLast As Integer = UBound(sArr) + 1
            ReDim Preserve sArr(intLast)
            sArr(intLast) = sNew
        End If
    End Sub

    ' PA Database management services -------------------
    Public Function IsDBconn() As Boolean
        ' Only tests whether a connection string was ever set, not whether the connection is open.
        ' A Nothing paDBconn, as CloseDbconn leaves it, raises and falls to the label, returning
        ' the default False.
        On Error GoTo L0

        If paDBconn.ConnectionString = vbNullString Then
            Return False
        Else
            Return True
        End If

        Exit Function
L0:

    End Function
    Private Function IsNotSysTable(sCand As String) As Boolean
        Try
            IsNotSysTable = False

            ' The lower-casing makes the first test match "MSysObjects" or "msysACEs" in any case.
            ' The second test compares the first four characters with "~TMP" as written. Neither
            ' pattern contains wildcards, so Like acts as an equality test on those characters.
            If Not LCase(Left(sCand, 4)) Like "msys" Then
                If Not Left(sCand, 4) Like "~TMP" Then IsNotSysTable = True
            End If

        Catch ex As Exception
            IsNotSysTable = False
        End Try

    End Function
    ''' <summary>
    ''' Lists the columns of one table with their ADOX type name from DataTypeEnum.ToString, such as
    ''' "adInteger" or "adVarWChar". Lengths are kept only for the three text types. There is no
    ''' error trap, so a missing table raises to the caller.
    ''' </summary>
    Public Function GetFieldNames(ByRef sTblNm As String, ByRef sIDFldNm As String) As Stc.TableField()

        Dim db As ADOX.Catalog = New ADOX.Catalog,
            coll As ADOX.Columns,
            col As New ADOX.Column,
            iColcnt As Integer,
            Index As ADOX.Index = New ADOX.Index,
            TblF() As Stc.TableField

        db.ActiveConnection = paDBconn

        With db
            coll = .Tables(sTblNm).Columns
            ' One slot per column, filled in the catalog's column order through iColcnt.
            ReDim TblF(coll.Count - 1)

            For Each col In coll
                TblF(iColcnt).sTableNm = sTblNm
                TblF(iColcnt).sFieldName = col.Name

                TblF(iColcnt).sType = col.Type.ToString()

                Select Case TblF(iColcnt).sType
                    Case "adPrimaryKey"
                        TblF(iColcnt).bID = True
                        TblF(iColcnt).sType = "adPrimaryKey"
                    Case "adInteger"
                        TblF(iColcnt).sType = "adInteger"
                    Case "adDouble"
                        TblF(iColcnt).sType = "adDouble"
                    Case "adDate"
                        TblF(iColcnt).sType = "adDate"
                    Case "adDateTime"
                        TblF(iColcnt).sType = "adDateTime"
                    Case "adVarWChar"
                        TblF(iColcnt).iLen = col.DefinedSize
                    Case "adWChar"
                        TblF(iColcnt).iLen = col.DefinedSize
                    Case "adLongVarWChar"
                        TblF(iColcnt).iLen = col.DefinedSize
                End Select

                iColcnt += 1
            Next

            GetFieldNames = TblF
        End With

    End Function
    ''' <summary>
    ''' Reached for arguments not typed as String. It opens every row with a static cursor, whose
    ''' RecordCount is then exact. Errors give 0.
    ''' </summary>
    Public Function GetRecordCount(sCand) As Long
        Dim rs As Recordset = New Recordset

        Try
            GetRecordCount = 0L
            With rs
                .Open("select * from [" & sCand & "]", paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
                GetRecordCount = rs.RecordCount
                .Close()
                rs = Nothing
            End With
        Catch ex As Exception
            GetRecordCount = 0L
        End Try
    End Function
    ''' <summary>
    ''' Renames the column through the ADOX catalog on paDBconn. A missing table or column raises
    ''' and gives False.
    ''' </summary>
    Public Function ChangeFieldname(ByRef sTableNm As String, ByRef sCurrent As String, ByRef sNewname As String) As Boolean
        Dim cat As ADOX.Catalog = New ADOX.Catalog

        Try
            With cat
                .ActiveConnection = paDBconn
                .Tables(sTableNm).Columns(sCurrent).Name = sNewname
            End With

            ChangeFieldname = True

        Catch ex As Exception
            ChangeFieldname = False
        End Try
    End Function
    Public Function RemoveField(ByRef sTableNm As String, ByRef sFieldNm As String) As Boolean
        Dim db As ADOX.Catalog = New ADOX.Catalog, col As ADOX.Column = New ADOX.Column

        Try
            ' Drops the column with ALTER TABLE on paDBconn. The names are bracketed so they may
            ' contain spaces, and any provider error returns False.
            paDBconn.Execute("alter table [" & sTableNm & "] drop column [" & sFieldNm & "]")
            RemoveField = True

        Catch ex As Exception
            RemoveField = False
        End Try

    End Function
    ''' <summary>
    ''' Returns one entry per user table, with s1 as the name, s2 as the record count and s3 as the
    ''' primary-key column, and refills sTblFieldsAll with each table's columns at the same index.
    ''' System tables, ~TMP tables and the bookkeeping tables tblParts, tblProjects and tblIndex are
    ''' skipped. Both arrays start sized to all catalog tables and are trimmed to the number kept.
    ''' </summary>
    Public Function GetTablesCatalog() As Stc.S3CArr()
        Dim connx As ADODB.Connection = New Connection, db As Catalog = New Catalog, tblAll As Table, s3Tbls() As Stc.S3CArr,
            idx As Integer, sTblNm As String, colField As Column, sIDfield As String,
            Index As ADOX.Index = New ADOX.Index, col2 As Column = New Column

        Try
            db.ActiveConnection = paDBconn

            With db
                If .Tables.Count > 0 Then
                    ReDim s3Tbls(.Tables.Count - 1)
                    ReDim sTblFieldsAll(.Tables.Count - 1)

                    ' All tables but not system/temp tables or tblparts as pj specific that contains specific components
                    For Each tblAll In .Tables
                        sTblNm = tblAll.Name
                        If sTblNm <> "tblParts" And sTblNm <> "tblProjects" And sTblNm <> "tblIndex" Then
                            If IsNotSysTable(sTblNm) Then
                                sIDfield = ""
                                s3Tbls(idx).s1 = sTblNm
                                ' GetRecordCount is called with a String here, so the count(*)
                                ' overload runs.
                                s3Tbls(idx).s2 = GetRecordCount(sTblNm)
                                sTblFieldsAll(idx).sTableName = sTblNm

                                If tblAll.Indexes.Count > 0 Then
                                    ' Only the first column of a primary-key index is recorded, so
                                    ' for a key spanning two columns only the first is marked as
                                    ' the ID field.
                                    For Each Index In tblAll.Indexes
                                        With Index
                                            If .PrimaryKey = True Then
                                                For Each col2 In .Columns
                                                    s3Tbls(idx).s3 = col2.Name
                                                    sTblFieldsAll(idx).sIDFieldName = col2.Name
                                                    sIDfield = col2.Name
                                                    Exit For
                                                Next
                                            End If
                                        End With
                                    Next
                                End If
                                ReDim sTblFieldsAll(idx).sFields(tblAll.Columns.Count - 1)
                                Dim u As Integer = 0
                                For Each colField In tblAll.Columns
                                    sTblFieldsAll(idx).sFields(u).sFieldName = colField.Name
                                    If colField.Name = sIDfield Then ' this field is an index field
                                        ' This marker pairs with bID; Copytbl treats such a column
                                        ' as the key and re-creates it as an integer.
                                        sTblFieldsAll(idx).sFields(u).sType = "adKeyPrimary"
                                        sTblFieldsAll(idx).sFields(u).bID = True
                                    Else
                                        sTblFieldsAll(idx).sFields(u).sType = colField.Type.ToString()
                                    End If
                                    sTblFieldsAll(idx).sFields(u).iLen = colField.DefinedSize
                                    sTblFieldsAll(idx).sFields(u).sTableNm = sTblNm
                                    u = u + 1
                                Next

                                idx = idx + 1
                            End If
                        End If
                    Next
                End If
                ' With no user tables, idx is 0, so both arrays become zero-length rather than
                ' Nothing.
                ReDim Preserve s3Tbls(idx - 1)
                ReDim Preserve sTblFieldsAll(idx - 1)
                db = Nothing
                GetTablesCatalog = s3Tbls
            End With
        Catch ex As Exception
            ' A failure returns Nothing, while sTblFieldsAll may already hold a partly filled
            ' array.
            GetTablesCatalog = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Closes the shared connection and clears it. After this, IsDBconn reports False, and the
    ''' helpers that use paDBconn fail into their own error paths.
    ''' </summary>
    Private Sub CloseDbconn()
        Try
            paDBconn.Close()
            paDBconn = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens sDBname with the ACE 12.0 OLE DB provider, which reads both .mdb and .accdb files.
    ''' strDBFilename must be set even though sDBname is the file that gets opened.
    ''' </summary>
    Public Function SetDBConn(sDBname As String) As Boolean
        Try
            Dim _connString As String, cnn As Connection

            SetDBConn = False

            If Len(strDBFilename) = 0 Then
                MessageBox.Show("No backend database defined?" & vbCrLf & "DBmanager will close now.")
                Exit Function
            End If

            _connString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sDBname & "; persist Security info=false"

            cnn = New Connection

            With cnn
                .ConnectionString = _connString
                .Open()
            End With

            ' paDBconn is replaced only after Open succeeds, so a failed attempt leaves the
            ' previous connection in place. An open previous connection is closed first.
            If paDBconn IsNot Nothing AndAlso Len(paDBconn.ConnectionString) > 0 Then paDBconn.Close()
            paDBconn = cnn
            cnn = Nothing
            SetDBConn = True

        Catch ex As Exception
            SetDBConn = False
            MessageBox.Show("Error in connecting to db '" & sDBname & "', error number " & Err.Number & ", " & Err.Description & vbCrLf & "Most likely you don't have Microsoft Data Connectivity Components installed." & vbCrLf & "Search for '2007 Office System Driver: Data Connectivity Components'.")

        End Try
    End Function
    Public Function ChangeDateToUsFormatForSql(dte As Date) As String
        ' Builds a #...# date literal for Jet/ACE SQL, which reads such literals as
        ' month/day/year. Format replaces "/" with the culture's date separator, so any dots it
        ' produces are turned back into slashes.
        ChangeDateToUsFormatForSql = "#" & (Replace(Format(dte, "MM/dd/yyyy"), ".", "/")) & "#"
    End Function
    ''' <summary>
    ''' Fills a details-view list from S3CArr rows, using s1 for one column, s1 and s2 for two, and
    ''' s1 to s3 for three. An iWidths(0) of 0 means equal columns sharing 91% of the control width;
    ''' otherwise each iWidths entry is a percentage of that width. An empty llist clears the items
    ''' and hides the list.
    ''' </summary>
    Public Sub ShowInListView(ByRef lst As ListView, ByRef llist() As Stc.S3CArr, sTitles() As String, iCols As Integer, iWidths() As Integer)

        Try
            Dim items As ListViewItem = Nothing, i As Integer, iWidth As Integer, iWitdth1 As Integer
            Dim col As System.Windows.Forms.ColumnHeader
            lst.Items.Clear()
            If isZtests.IsNZ3col(llist) Then

                With lst
                    .View = View.Details
                    iWitdth1 = .Width

                    Select Case iCols
                        Case 1
                            If iWidths(0) = 0 Then
                                ' For example, a 400-pixel list with one column gets 364 pixels
                                ' when iWidths(0) is 0, or 200 pixels when iWidths(0) is 50.
                                iWidth = iWitdth1 * 0.91
                            Else
                                iWidth = iWitdth1 / 100 * iWidths(0)
                            End If

                            If .Columns.Count > 1 Then
                                .Columns.Clear()
                            ElseIf .Columns.Count = 1 Then
                                .Columns(0).Name = sTitles(0)
                                .Columns(0).Width = iWidth
                            End If
                            If .Columns.Count = 0 Then
                                .Columns.Add(sTitles(0), iWidth)
                            End If
                        Case 2
                            If iWidths(0) = 0 Then
                                ' Two equal columns each get half of 91% of the width, which on a
                                ' 400-pixel list is 182 pixels.
                                iWidth = .Width / 2 * 0.91
                            End If
                            If .Columns.Count = 0 Then
                                If iWidths(0) = 0 Then
                                    .Columns.Add(sTitles(0), iWidth)
                                    .Columns.Add(sTitles(1), iWidth)
                                Else
                                    ' Percentage widths: with iWidths of {30, 70} on a 400-pixel
                                    ' list, the columns become 120 and 280 pixels.
                                    .Columns.Add(sTitles(0), CInt(iWitdth1 / 100 * iWidths(0)))
                                    .Columns.Add(sTitles(1), CInt(iWitdth1 / 100 * iWidths(1)))
                                End If
                            ElseIf .Columns.Count = 1 Then
                                .Columns.Add(sTitles(1), iWidth)
                            End If

                            If .Columns.Count > 2 Then
                                Dim x As Integer = .Columns.Count
                                For Each col In .Columns
                                    .Columns.RemoveAt(.Columns.Count - 1)
                                    x = x - 1
                                    If x = 2 Then Exit For
                                Next
                            ElseIf .Columns.Count = 2 Then
                                .Columns(0).Name = sTitles(0)
                                .Columns(1).Name = sTitles(1)
                            End If

                            If iWidths(0) = 0 Then
                                .Columns(0).Width = iWidth
                                .Columns(1).Width = iWidth
                            Else
                                .Columns(0).Width = iWitdth1 / 100 * iWidths(0)
                                .Columns(1).Width = iWitdth1 / 100 * iWidths(1)
                            End If

                        Case 3
                            ' Three columns each take a third of 91% of the width when no
                            ' percentages are given.
                            iWidth = .Width / 3 * 0.91
                            If .Columns.Count = 0 Then
                                If iWidths(0) = 0 Then
                                    .Columns.Add(sTitles(0), iWidth)
                                    .Columns.Add(sTitles(1), iWidth)
                                Else
                                    .Columns.Add(sTitles(0), CInt(iWitdth1 / 100 * iWidths(0)))
                                    .Columns.Add(sTitles(1), CInt(iWitdth1 / 100 * iWidths(1)))
                                End If
                            ElseIf .Columns.Count = 1 Then
                                .Columns.Add(sTitles(1), iWidth)
                            End If
                            If .Columns.Count = 2 Then
                                If iWidths(0) = 0 Then
                                    .Columns.Add(sTitles(2), iWidth)
                                Else
                                    .Columns.Add(sTitles(2), CInt(iWitdth1 / 100 * iWidths(2)))
                                End If
                            End If

                            If .Columns.Count > 3 Then
                                Dim x As Integer = .Columns.Count
                                For Each col In .Columns
                                    .Columns.Remove(col)
                                    x = x - 1
                                    If x = 3 Then Exit For
                                Next

                                .Columns(0).Name = sTitles(0)
                                .Columns(1).Name = sTitles(1)

                            ElseIf .Columns.Count = 3 Then
                                .Columns(0).Name = sTitles(0)
                                .Columns(1).Name = sTitles(1)
                                .Columns(2).Name = sTitles(2)
                            End If

                            If iWidths(0) = 0 Then
                                .Columns(0).Width = iWidth
                                .Columns(1).Width = iWidth
                                .Columns(2).Width = iWidth
                            Else
                                .Columns(0).Width = iWitdth1 / 100 * iWidths(0)
                                .Columns(1).Width = iWitdth1 / 100 * iWidths(1)
                                .Columns(2).Width = iWitdth1 / 100 * iWidths(2)
                            End If

                    End Select
                    ' Header clicks are turned off, so the column headers do not respond to
                    ' clicks.
                    .HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable

                    Dim asA() As String = Nothing

                    ' Each row is built fresh with exactly iCols cells; for an iCols of 2, the row
                    ' shows s1 and s2 and ignores s3.
                    For i = 0 To UBound(llist)
                        Select Case iCols
                            Case 1
                                ReDim asA(0)
                                asA(0) = llist(i).s1
                            Case 2
                                ReDim asA(1)
                                asA(0) = llist(i).s1
                                asA(1) = llist(i).s2
                            Case 3
                                ReDim asA(2)
                                asA(0) = llist(i).s1
                                asA(1) = llist(i).s2
                                asA(2) = llist(i).s3
                        End Select
                        items = New ListViewItem(asA)
                        .Items.Add(items)
                    Next
                    ' Only whole-row, single selection is allowed, so callers read one selected
                    ' row.
                    .MultiSelect = False
                    .FullRowSelect = True
                    .Visible = True
                    .Refresh()
                End With
            Else
                lst.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & " in function 'ShowInListView'.")
        End Try
    End Sub

    ' File handling services -------------------
    Public Function BrowseFilex(ByRef sDesc As String, sInitPath As String, sExt As String) As String
        ' Opens a file picker filtered to .mdb, .accdb or all files and returns the chosen path.
        ' On Cancel the result is never assigned, so it is Nothing; errors are reported by message
        ' and also return Nothing.
        On Error GoTo L0

        Dim dlgFile As OpenFileDialog = New OpenFileDialog,
            result As DialogResult, strFPname As String

        dlgFile.Title = sDesc
        dlgFile.InitialDirectory = sInitPath
        dlgFile.Filter = "Access files (*.mdb)|*.mdb| (*.accdb)|*.accdb| All files (*.*)|*.*"

        result = dlgFile.ShowDialog
        If result = DialogResult.OK Then

            strFPname = dlgFile.FileName

            BrowseFilex = strFPname
        End If

L0:
        If Err.Number <> 0 Then
            MsgBox("Error " & Err.Number & " " & Err.Description & " in function 'BrowseFile'.")
        End If
    End Function

    Public Function GetPathFromFilename(ByRef strWholeFilePath As String) As String
        ' Extracts path from sFullpath

        Dim i As Long
        Dim strPathSplit As String

        ' Returns the folder part with its trailing separator, so "C:\db\parts.mdb" gives
        ' "C:\db\". Backslash is used when the path contains any, otherwise slash, so a path with
        ' mixed separators is searched only for backslash.
        If InStr(strWholeFilePath, "\") Then
            strPathSplit = "\"
        Else
            strPathSplit = "/"
        End If

        i = Len(strWholeFilePath)

        While Mid(strWholeFilePath, i, 1) <> strPathSplit And i > 1
            i = i - 1
        End While

        GetPathFromFilename = Left(strWholeFilePath, i)

    End Function
    Public Function FileOrFolderExists(strF As String) As Boolean
        ' if user selects cancel, properties would give error, so we have to trap it 
        Dim r As Boolean

        ' Returns True for an existing folder or file. Any error from the checks, such as an
        ' invalid path, jumps to fail and leaves the default False.
        On Error GoTo fail
        ' Checks if parameter is file, directory or nonexisting and returns the information
        ' as boolean.

        If My.Computer.FileSystem.DirectoryExists(strF) Then
            FileOrFolderExists = True
            Exit Function
        End If

        If My.Computer.FileSystem.FileExists(strF) Then
            FileOrFolderExists = True
        End If
fail:
    End Function
    Public Function PickPathFrFilename(ByRef sFullpath As String) As String
        ' Takes path from sFullPath
        Try
            ' Accepts either separator and keeps it in the result: "dir/sub/a.txt" gives
            ' "dir/sub/", and a name with no separator gives "".
            Dim strAppu As String = "", sPath As String = ""
            Dim i As Integer

            PickPathFrFilename = ""
            If Len(sFullpath) > 0 Then
                i = Len(sFullpath)

                While i > 0 AndAlso Not (Mid(sFullpath, i, 1) = "\" Or Mid(sFullpath, i, 1) = "/")
                    i = i - 1
                End While

                PickPathFrFilename = Left(sFullpath, i)
            End If
        Catch ex As Exception
            MsgBox("error?")
            PickPathFrFilename = ""
        End Try
    End Function
    Public Function StripExtensionFrFilename(ByRef sFnmWithExt As String) As String
        Try

            ' Cuts at the last dot, so "parts.v2.mdb" gives "parts.v2". An empty name gives "".
            If Len(sFnmWithExt) > 0 Then
                Dim i As Integer

                i = Len(sFnmWithExt)

                While Not Mid(sFnmWithExt, i, 1) = "." And i > 0
                    i = i - 1
                End While
                StripExtensionFrFilename = Left(sFnmWithExt, i - 1)
            Else
                StripExtensionFrFilename = ""
            End If

        Catch ex As Exception
            StripExtensionFrFilename = ""
        End Try
    End Function
    Public Function PickFileNameFrPath(ByRef sPath As String) As String
        ' Takes filename from sPath excluding the path
        Dim sArr() As String

        Try

            PickFileNameFrPath = ""

            If Len(sPath) > 0 Then
                ' Slashes are turned into backslashes first so that one Split serves both path
                ' styles.
                sArr = Split(Replace(sPath, "/", "\"), "\")
                ' Returns the part after the last backslash or slash; a name without one comes back whole.
                Return sArr(UBound(sArr))
            End If

        Catch ex As Exception
            PickFileNameFrPath = ""
        End Try
    End Function
    Public Function PickPrimaryFieldNumber(ByRef sQparts As String, ByRef sIDPrimaryKey As String, ByRef IDpointer As Integer) As Boolean
        ' Picks the value based on fieldnumber provided
        Dim blFound As Boolean

        Try
            Dim rs As Recordset = New Recordset, i As Integer
            Dim fld As Field

            ' Opens sQparts, which may be any SELECT, and puts the zero-based position of the
            ' field named sIDPrimaryKey into IDpointer. For a query returning ID, Name and Value
            ' with the key Name, IDpointer becomes 1. When no field matches, it returns False and
            ' leaves IDpointer alone.
            PickPrimaryFieldNumber = blFound

            With rs
                .Open(sQparts, paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

                i = 0
                For Each fld In rs.Fields
                    If fld.Name = sIDPrimaryKey Then
                        IDpointer = i
                        PickPrimaryFieldNumber = True
                        Exit Function
                    End If
                    i = i + 1
                Next

                .Close()
                rs = Nothing
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
            PickPrimaryFieldNumber = False
        End Try
    End Function
    Public Function BrowseSavefileSave(ByRef sDesc As String, sInitPath As String, sDefaultfile As String, sDefaultExt As String) As String

        ' Browse file to save to
        Try

            ' Shows a save dialog that asks before overwriting and filters on sDefaultExt,
            ' returning the chosen path, or "" on Cancel. DefaultExt adds the extension when the
            ' user types a name without one.
            Dim dlgComman As System.Windows.Forms.SaveFileDialog,
                result As DialogResult
            dlgComman = New SaveFileDialog
            dlgComman.OverwritePrompt = True
            dlgComman.FileName = sDefaultfile
            dlgComman.DefaultExt = sDefaultExt
            dlgComman.Filter = "Text files (*." & sDefaultExt & ")|*." & sDefaultExt & "|All files (*.*)|*.*"
            dlgComman.InitialDirectory = sInitPath
            result = dlgComman.ShowDialog

            If result = DialogResult.OK Then
                BrowseSavefileSave = dlgComman.FileName
                Exit Function
            End If

            BrowseSavefileSave = ""

        Catch ex As Exception
            MsgBox("error?")
            BrowseSavefileSave = ""
        End Try
    End Function

    ' Returns filename and path
    Public Function BrowseFile(ByRef sDesc As String, sInitPath As String, sDefaultfile As String, sDefaultExt As String) As String
        On Error GoTo L0

        ' An open-file dialog with no filter, starting at sInitPath with sDefaultfile trimmed as
        ' the suggested name. Cancel returns Nothing.
        Dim dlgFile As OpenFileDialog = New OpenFileDialog,
            result As DialogResult, strFPname As String

        dlgFile.Title = sDesc
        dlgFile.InitialDirectory = sInitPath
        dlgFile.FileName = Trim(sDefaultfile)
        dlgFile.DefaultExt = sDefaultExt

        result = dlgFile.ShowDialog

        If result = DialogResult.OK Then

            strFPname = dlgFile.FileName

            BrowseFile = strFPname
        End If

L0:
        If Err.Number <> 0 Then
            MsgBox("Error " & Err.Number & " " & Err.Description & " in function 'BrowseFile'.")
        End If
    End Function

    ' Layout handling --------------------------------------------------------------------------------------------------
    Public Function CheckEmpty(ByRef sAttrsToCheck() As String, ByRef sTableNm As String) As Integer
        ' Checks empty values in  Tables
        Dim i As Integer, RS As Recordset

        ' Totals the rows where a field is Null or an empty string, over the listed fields that
        ' exist in the table. Counts add up per field, so a row empty in two checked fields counts
        ' twice: 3 rows missing the first field and 2 missing the second give 5. One recordset
        ' object is reopened for each field.
        Try
            RS = New Recordset
            For i = 0 To UBound(sAttrsToCheck)
                ' A field the table does not hold is left out for that table.
                If Not FieldExists(sTableNm, sAttrsToCheck(i)) Then Continue For
                ' multiple criteria
                RS.Open("Select * from [" & sTableNm & "] where [" & sAttrsToCheck(i) & "]  IS NULL OR [" & sAttrsToCheck(i) & "]  = '';",
                        paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

                CheckEmpty = CheckEmpty + RS.RecordCount

                RS.Close()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
            CheckEmpty = 0
        End Try
    End Function

    ' Catch the non-unique values from table
    Public Function CheckUnique(ByRef sAttrsToCheck() As String) As String()
        ' Checks, separately inside each table of sTblsToShow, whether any listed field holds a
        ' value more than once; CheckUniqueGlobal covers values repeated across different tables.
        ' If tblRes has R1 twice in Part Number, the result holds "tblRes:Part Number:R1". Returns
        ' Nothing when no duplicates are found or an error occurs.
        Try

            Dim i As Integer, j As Integer, blse As Boolean
            Dim rset As Recordset = New Recordset, sAux As String, sCand As String

            Dim sA() As String = Nothing

            For j = 0 To UBound(sAttrsToCheck)
                For i = 0 To UBound(sTblsToShow)
                    If Not FieldExists(sTblsToShow(i).s1, sAttrsToCheck(j)) Then Continue For
                    ' One grouped query per field and shown table that holds it. Count on a field
                    ' skips Nulls, so Null values are never reported as duplicates.
                    sAux = "SELECT First([" & sTblsToShow(i).s1 & "].[" & sAttrsToCheck(j) & "]) AS [" & sAttrsToCheck(j) &
                    "],  Count([" & sTblsToShow(i).s1 & "].[" & sAttrsToCheck(j) & "]) As NumberOfDups" &
                    "  From  [" & sTblsToShow(i).s1 & "]  Group By [" & sAttrsToCheck(j) & "]  HAVING(((Count([" & sAttrsToCheck(j) & "] )) > 1))"

                    ' The same recordset object is reopened for each query, which works because it
                    ' is closed after each read.
                    rset.Open(sAux, paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)

                    Do Until rset.EOF
                        ' Each duplicated value of each table and field gives one report line.
                        ' Entries have the form "table:field:value".
                        sCand = sTblsToShow(i).s1 & ":" & sAttrsToCheck(j) & ":" & rset.Fields(sAttrsToCheck(j)).Value
                        AppendToArray(sA, sCand)
                        blse = True
                        rset.MoveNext()
                    Loop

                    rset.Close()
                Next
            Next

            CheckUnique = sA

        Catch ex As Exception
            MsgBox(ex.Message)
            CheckUnique = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the filled "~TMPtw_" table of a Global unique field: each value that stands more than
    ''' once in it gives one "table:field:value" entry for each table that holds it.
    ''' </summary>
    Public Function CheckUniqueGlobal(ByRef sTmpTableNm As String, ByRef sFieldNm As String) As String()
        Try
            Dim rset As Recordset = New Recordset, sA() As String = Nothing

            ' The temp table stores the table name in SourceTableNm and the field value in
            ' FieldNm. The inner query finds values stored more than once, and DISTINCT then keeps
            ' one row per table and value. Rows (A, X), (A, X), (B, X), (A, Y) give "A:field:X"
            ' and "B:field:X", while Y, stored once, is left out.
            rset.Open("SELECT DISTINCT SourceTableNm, FieldNm FROM [" & sTmpTableNm & "] WHERE FieldNm IN " &
                      "(SELECT FieldNm FROM [" & sTmpTableNm & "] GROUP BY FieldNm HAVING Count(FieldNm) > 1) ORDER BY FieldNm, SourceTableNm",
                      paDBconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly)
            Do Until rset.EOF
                ' Entries follow the same "table:field:value" form as CheckUnique, so both feed
                ' ShowReportInExcel.
                AppendToArray(sA, rset.Fields(0).Value & ":" & sFieldNm & ":" & rset.Fields(1).Value)
                rset.MoveNext()
            Loop
            rset.Close()

            CheckUniqueGlobal = sA
        Catch ex As Exception
            MsgBox(ex.Message)
            CheckUniqueGlobal = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Writes a report into a new workbook: headers go in row 1 and entry i goes in row i + 2,
    ''' split on colons into table, field and value. Each entry needs at least two colons; a shorter
    ''' one raises after the earlier rows are written, and the result is False. A Nothing report
    ''' also returns False.
    ''' </summary>
    Public Function ShowReportInExcel(ByRef sReport() As String) As Boolean
        Try
            Dim wb As Object, ws As Object, sA() As String
            Dim Excel As Object = Nothing

            If Not CreateExcelAppIfNotFound(Excel) Then
                MsgBox("Failed to find or create an excel session.")
                Exit Function
            End If

            wb = Excel.workbooks.add

            ' A new workbook's first sheet takes the report.
            ws = wb.Worksheets(1)
            ws.Name = "Report"

            With ws
                .Columns("A").ColumnWidth = 30
                .columns("B").columnwidth = 30
                .columns("C").columnwidth = 60


                .Cells(1, 1) = "Table name"
                .Cells(1, 2) = "Field name"
                .Cells(1, 3) = "Value"

                For i = 0 To UBound(sReport)
                    sA = Split(sReport(i), ":")
                    .Cells(i + 2, 1) = sA(0)
                    .Cells(i + 2, 2) = sA(1)
                    .Cells(i + 2, 3) = sA(2)

                Next

            End With

            ShowReportInExcel = True

        Catch ex As Exception
            ShowReportInExcel = False
        End Try


    End Function
    Public Function GetExcelAppObj(ByRef obj As Object) As Boolean
        Try
            ' Attaches only to a spreadsheet instance that is already running, and returns False
            ' when none is found.
            obj = GetObject(, "Excel.application")
            GetExcelAppObj = True
        Catch ex As Exception
            GetExcelAppObj = False
        End Try
    End Function
    Public Function CreateExcelAppIfNotFound(ByRef Exc As Object) As Boolean
        Try
            ' Reuses a running spreadsheet instance or starts a new one, and makes it visible
            ' either way so the report can be seen.
            If Not GetExcelAppObj(Exc) Then
                Exc = CreateObject("Excel.Application")
            End If
            Exc.visible = True
            CreateExcelAppIfNotFound = True
        Catch ex As Exception
            CreateExcelAppIfNotFound = False
        End Try

    End Function

End Module
