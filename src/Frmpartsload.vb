''' <summary>
''' Reads the components of the design open in the PowerPCB layout application and stores them in
''' the parts database: one tblProjects row per project and assembly variant, and tblParts rows
''' keyed by that row's IDproj. Load picks and connects the database and creates any missing tables.
''' RefreshLayoutconn fills the job and project fields from the open design and from a .prj file
''' beside it. BtnLoad_Click then replaces an existing project, writes the base-design parts and
''' writes each variant's not-installed or substituted parts, and ShowProjectparts shows the result
''' in the grid. Writes go through ADO commands on common.paDBconn, while the grid is filled through
''' its own SQLite connection.
''' </summary>
Public Class FrmPartsLoad

    ''' <summary>
    ''' Layout application handle, set by RefreshLayoutconn and BtnLoad_Click and then read by the
    ''' other methods of the form.
    ''' </summary>
    Dim Ppcb As PowerPCB.Application = Nothing
    Dim sLayoutJob As String = Nothing
    Dim sLayoutJobFullpath As String = Nothing
    Dim tblAdapterBC As New SqliteDataAdapter()
    ''' <summary>
    ''' Built when the form is created, so it uses the database file name as it stands at that
    ''' moment, before Load may switch common.strDBFilename.
    ''' </summary>
    Dim con1 As SqliteConnection = New SqliteConnection("Data Source=" + common.strDBFilename)

    Public bCallBy As Boolean

    Private Sub FrmPartsLoad_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TxbFilename.Text = ""
        Label2.Text = ""
        Label5.Visible = False
        Label6.Text = ""

        ' When ForgetDB is set, the database file is neither chosen nor connected here, and only
        ' the table checks below run.
        If common.ReadSettingAsBoolean("ForgetDB") = False Then
            'Check if there was a parameter
            Dim args = Environment.GetCommandLineArgs()
            ' args(0) is the program path, so a database path given on the command line is
            ' args(1); it is used only if it exists on disk.
            If UBound(args) > 0 Then
                Dim tmpDB = args(1)
                If common.FileOrFolderExists(tmpDB) Then
                    common.strDBFilename = tmpDB
                End If
            Else
                'No parameter, fall back on default
                common.strDBFilename = common.GetPASetting("DefaultDB")
            End If

            ' A missing database file skips the connection attempt without any message.
            If common.FileOrFolderExists(common.strDBFilename) Then
                If Not common.SetDBConn(common.strDBFilename) Then
                    MsgBox("Could Not establish a connection To '" & common.strDBFilename & "'. Please use Browse to select another database.")
                    Exit Sub
                End If
            End If
        End If

        ' Both tables are created on first use. A failure to create tblParts disables loading,
        ' while a failure to create tblProjects only shows a message.
        If Not common.TableExistsInDB(common.strDBFilename, "tblParts") Then
            Dim sTable As String = "tblParts"
            If Not common.CreateTblPartList(sTable) Then
                MsgBox("Could not create table for Parts.")
                BtnLoad.Enabled = False
                Exit Sub
            End If
        End If

        If Not common.TableExistsInDB(common.strDBFilename, "tblProjects") Then
            Dim sTable As String = "tblProjects"
            If Not common.CreateTblProjectList(sTable) Then
                MsgBox("could not create table for projects")
            End If
        End If
    End Sub

    Private Sub BtnLoad_Click(sender As Object, e As EventArgs) Handles BtnLoad.Click
        Try
            Dim AVars() As Stc.AssemblyVariant = Nothing
            Dim LngID As Long
            Dim LngID2 As Long
            Dim sJobname As String
            Dim sProjectname As String
            Dim sRev As String
            Dim tmpPart As PowerPCB.Component
            Dim LngParts As Integer

            ProgressBar1.Visible = False

            'check for layout connection
            If Not common.GetLayoutAsApp(Ppcb) Then
                MsgBox("Could not connect to PADS Layout?")
                Exit Sub
            End If
            ' Refreshes the job, path and project fields from the open design, so the values read
            ' just below match the current layout.
            RefreshLayoutconn()

            If Not common.CheckPartlisttables Then Exit Sub

            sJobname = TxbFilename.Text
            sProjectname = TxbProjectname.Text
            sRev = TxbProjectver.Text

            LngParts = Ppcb.ActiveDocument.Components.Count

            ' Holds one entry per component, indexed 0 to LngParts-1, in the order the Components
            ' collection returns them.
            Dim partsarray(LngParts - 1) As Stc.LayoutPart

            Dim bMultipleVars As Boolean

            Dim NrOfVariants As Integer
            Dim ctr As Integer
            Dim VarCtr As Integer
            Dim VarPartCtr As Integer
            Dim Stmp As String

            NrOfVariants = 0
            ctr = 0
            Dim AssVars() As Stc.AssemblyVariant = Nothing

            'Check first if project exists
            Dim Srevision As String = ""
            ' An existing project row is deleted before it is re-added. With a version given, the
            ' delete matches on name and version; without one, it matches rows with an empty
            ' version.
            If ProjectExists(sProjectname, sRev, sJobname, Srevision, LngID) Then
                If MsgBox("Project exists. Overwrite?", vbYesNo, "Exists?") = MsgBoxResult.No Then Exit Sub
                Srevision = ""
                DeleteProject(sProjectname, sRev, sJobname, Srevision, LngID)
            End If

            ' The base design is stored with an empty variant name. LngID receives its IDproj,
            ' which every base part row below uses.
            Srevision = ""
            If Not CheckAndAddproject(sProjectname, sRev, sJobname, Srevision, LngID) Then
                Exit Sub
            End If

            ProgressBar1.Maximum = LngParts
            ProgressBar1.Visible = True

            Label6.Text = "Reading " & LngParts & " parts From Layout..."

            'Check if there are multiple assemblyvariants in layout
            'Start by saving parts from 'Basedesign'
            NrOfVariants = Ppcb.ActiveDocument.AssemblyOptions.Count

            ' With only one assembly option, the design has no variants and only base parts are
            ' written.
            If NrOfVariants > 1 Then
                bMultipleVars = True
                ' One slot for every option except the base one. For example, 3 options give
                ' AssVars(0) and AssVars(1).
                ReDim AssVars(NrOfVariants - 2)

                For ctr = 0 To NrOfVariants - 1
                    Stmp = Ppcb.ActiveDocument.AssemblyOptions(ctr + 1).Name
                    ' Option names carry a suffix after a colon; only the text before the first
                    ' colon is kept, so "Proto:1" becomes "Proto". A name without a colon yields
                    ' "" and is skipped by the test below.
                    Stmp = PickVarnameFrFullname(Stmp)
                    If Stmp <> "BaseOption" And Len(Stmp) > 0 Then
                        AssVars(VarCtr).SVariantName = Stmp
                        ' IVarID keeps the option's position, which CollectLayoutVariants passes
                        ' straight to AssemblyOptions.Item.
                        AssVars(VarCtr).IVarID = ctr + 1
                        VarCtr = VarCtr + 1
                    End If
                Next
            End If

            ctr = 0
            ' While the parts are copied, CollectLayoutVariants appends each part's differences to
            ' the matching AssVars entry, so the variant lists are complete when this loop ends.
            For Each tmpPart In Ppcb.ActiveDocument.Components
                partsarray(ctr).sRefDes = tmpPart.Name
                partsarray(ctr).sPtypeNm = tmpPart.PartType
                partsarray(ctr).sDecalNm = tmpPart.Decal
                If tmpPart.Parent.AssemblyOptions.Count > 1 Then
                    'only check multiple var's if nr of var's >1
                    If Not CollectLayoutVariants(tmpPart, AssVars) Then Exit Sub
                End If
                ProgressBar1.Value = ctr
                ctr = ctr + 1
            Next

            ' NrOfVariants is reused here as the last filled index of partsarray. For example, 120
            ' components give 119, and the insert loop runs from 0 to 119.
            NrOfVariants = ctr - 1

            If ctr = 0 Then
                MsgBox("No parts")
                Exit Sub
            End If

            Label6.Text = "Saving " & LngParts & " parts to database..."

            ProgressBar1.Value = 0
            Dim Sql As String

            For VarCtr = 0 To NrOfVariants
                ' IDproj is concatenated as a number, while the text values go in as ? parameters
                ' in the order RefDes, part type, decal.
                Sql = "insert into tblParts (IDproj,RefDes,[Part Number],Decal) Values (" & LngID & " , ? , ? , ?)"
                NewAdoCmd(Sql, partsarray(VarCtr).sRefDes, partsarray(VarCtr).sPtypeNm, partsarray(VarCtr).sDecalNm).Execute()
                ProgressBar1.Value = VarCtr
            Next
            ProgressBar1.Value = 0

            'Now save all parts from Variants
            If bMultipleVars Then

                ProgressBar1.Maximum = UBound(AssVars) + 1
                For VarCtr = 0 To UBound(AssVars)
                    ProgressBar1.Value = VarCtr

                    ' An empty variant name is never passed here, so each variant row is kept
                    ' apart from the base row by AddProject's VariantName match.
                    If Not CheckAndAddproject(sProjectname, sRev, sJobname, AssVars(VarCtr).SVariantName, LngID2) Then
                        Exit Sub
                    End If
                    ' A variant that leaves out or substitutes nothing has its row and no parts.
                    If Not isZtests.IsNZAssemblyVariantPart(AssVars(VarCtr).VariantParts) Then Continue For
                    For NrOfVariants = 0 To UBound(AssVars(VarCtr).VariantParts)
                        If Len(AssVars(VarCtr).VariantParts(NrOfVariants).sSubstitute) > 0 Then
                            Sql = "insert into tblParts (IDproj,RefDes,[Part Number]) Values (" & LngID2 & " , ? , ?)"
                        Else
                            Sql = "insert into tblParts (IDproj,RefDes,[Part Number]) Values (" & LngID2 & " , ? , ?)"
                        End If
                        NewAdoCmd(Sql, AssVars(VarCtr).VariantParts(NrOfVariants).sRefDes, AssVars(VarCtr).VariantParts(NrOfVariants).sSubstitute).Execute()
                        VarPartCtr = VarPartCtr + 1
                    Next
                Next

            End If


            ProgressBar1.Visible = False
            ' VarPartCtr counts variant rows over all variants, so the message reports their
            ' total.
            If VarPartCtr > 0 Then
                Label6.Text = LngParts & " parts saved, " & VarPartCtr & " variantparts saved to database."
            Else
                Label6.Text = LngParts & " parts saved to database."
            End If

            ' Empty part-number and decal filters show every part of the base project.
            ShowProjectparts(LngID, "", "")
            MsgBox("Project parts loading completed.")


        Catch Ex As Exception
            MsgBox(Ex.Message & " in sub 'BtnLoad_Click'.")
        End Try
    End Sub

    ''' <summary>
    ''' Builds an ADO command on common.paDBconn with one adVarWChar input parameter per value,
    ''' appended in order to fill the ? placeholders. A null value becomes an empty string, and the
    ''' size is kept at least 1 so an empty string still gets a positive length.
    ''' </summary>
    Private Function NewAdoCmd(ByVal sSql As String, ByVal ParamArray sValues() As String) As ADODB.Command
        'builds a command on the database connection, with the values as text parameters
        Dim Cmd As New ADODB.Command
        Dim sVal As String
        Cmd.ActiveConnection = common.paDBconn
        Cmd.CommandText = sSql
        For Each sVal In sValues
            Dim sTmp As String = If(sVal, "")
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sTmp)), sTmp))
        Next
        Return Cmd
    End Function

    ''' <summary>
    ''' Fills the three text boxes from the tblProjects row with the given IDproj. With no matching
    ''' row, reading the fields raises an error, which is shown in a message box.
    ''' </summary>
    Sub ShowProjectDetails(ByRef LngID As Long)
        Try
            Dim SQl_ As String
            SQl_ = "select * from tblProjects where IDproj = " & LngID
            Dim ACmd As New SqliteCommand
            Dim ADRs As ADODB.Recordset

            If Not common.IsConnOpen(con1) Then con1.Open()  'open DB conn

            ADRs = New ADODB.Recordset
            ACmd.Connection = con1
            With ADRs
                ' The read goes through the ADO connection common.paDBconn with a static,
                ' read-only cursor; con1 is only opened and closed around it.
                .Open(SQl_, common.paDBconn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)

                TxbFilename.Text = common.ReadAdoFieldAsString(.Fields("Layoutfile"))
                TxbProjectname.Text = common.ReadAdoFieldAsString(.Fields("ProjectName"))
                TxbProjectver.Text = common.ReadAdoFieldAsString(.Fields("ProjectVersion"))

                .Close()
            End With
            ADRs = Nothing
            con1.Close()
        Catch ex As Exception
            MsgBox(ex.Message & " in sub 'ShowProjectDetails'.")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every tblProjects row that matches name and version, or name and empty version when
    ''' no version is given. Variant rows of that project are deleted too, since the variant name is
    ''' not part of the match. Returns False after a message on error.
    ''' </summary>
    Private Function DeleteProject(ByRef Sproject As String, ByRef Sprojectver As String, ByRef Sjobname As String, ByRef SVariantName As String, ByRef LngID As Long) As Boolean
        Try
            Dim SQl_ As String
            Dim sParams() As String
            If Len(Sprojectver) > 0 Then
                SQl_ = "delete from tblProjects where ProjectName like ? and ProjectVersion like ?"
                sParams = {Sproject, Sprojectver}
            Else
                SQl_ = "delete * FROM tblProjects WHERE (((tblProjects.[ProjectVersion])='') AND ((tblProjects.ProjectName)=?));"
                sParams = {Sproject}
            End If
            NewAdoCmd(SQl_, sParams).Execute()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'DeleteProject'.")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reports whether a project row exists for the name and version, using the same matching rules
    ''' as DeleteProject. On a match, LngID is set to the first row's IDproj. The static cursor
    ''' makes RecordCount a real count.
    ''' </summary>
    Private Function ProjectExists(ByRef Sproject As String, ByRef Sprojectver As String, ByRef Sjobname As String, ByRef SVariantName As String, ByRef LngID As Long) As Boolean
        Try
            Dim adoRS As New ADODB.Recordset
            Dim Sql As String
            Dim sParams() As String

            If Len(Sprojectver) > 0 Then
                Sql = "select * from tblProjects where ProjectName like ? and ProjectVersion like ?"
                sParams = {Sproject, Sprojectver}
            Else
                Sql = "SELECT * FROM tblProjects WHERE (((tblProjects.[ProjectVersion])='') AND ((tblProjects.ProjectName)=?));"
                sParams = {Sproject}
            End If
            With adoRS
                .Open(NewAdoCmd(Sql, sParams), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                If .RecordCount > 0 Then
                    ProjectExists = True
                    LngID = .Fields("IDproj").Value
                Else
                    ProjectExists = False
                End If
                .Close()
            End With
            adoRS = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'ProjectExists'.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one entry to the variant's VariantParts array, creating it on first use. Var is
    ''' ByRef and the grown array is assigned back at the end, so the caller's array element is
    ''' updated. The substitute is stored only for an installed part, so a not-installed entry keeps
    ''' an empty sSubstitute.
    ''' </summary>
    Private Function AddToAssemblyVariantParts(ByRef Var As Stc.AssemblyVariant, ByRef sRefdes As String, ByRef bNotInstalled As Boolean, ByRef SSubstitute As String) As Boolean
        Try
            Dim x() As Stc.AssemblyVariantPart = Var.VariantParts
            If Not isZtests.IsNZAssemblyVariantPart(x) Then
                ReDim x(0)
            Else
                ReDim Preserve x(UBound(x) + 1)
            End If
            Dim indx As Integer = UBound(x)
            x(indx).bNotInstalled = bNotInstalled
            x(indx).sRefDes = sRefdes
            If Not bNotInstalled Then
                x(indx).sSubstitute = SSubstitute
            End If

            Var.VariantParts = x
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & " Function 'AddToAssemblyVariantParts'.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each variant in Vars, looks up the same reference designator in that assembly option's
    ''' component list. The part is recorded only when the variant leaves it out or substitutes it;
    ''' for example, R5 not installed in one variant adds R5 with bNotInstalled True to that variant
    ''' only.
    ''' </summary>
    Private Function CollectLayoutVariants(ByRef Part As PowerPCB.Component, ByRef Vars() As Stc.AssemblyVariant) As Boolean
        Try
            Dim Lyr As Integer
            Dim oObjs As PowerPCB.objects
            Dim TmpCmp As PowerPCB.Component
            For Lyr = 0 To UBound(Vars)
                ' IVarID is the 1-based option position saved in BtnLoad_Click, which matches the
                ' collection's Item index.
                oObjs = Part.Parent.AssemblyOptions.Item(Vars(Lyr).IVarID).Components
                TmpCmp = oObjs.Item(Part.Name)
                If Not TmpCmp.Installed Or TmpCmp.Substituted Then
                    AddToAssemblyVariantParts(Vars(Lyr), TmpCmp.Name, Not TmpCmp.Installed, TmpCmp.PartType.ToString)
                End If
            Next

            oObjs = Nothing
            TmpCmp = Nothing

            Return True
        Catch ex As Exception
            CollectLayoutVariants = False
            MsgBox(ex.Message & " Function 'CollectLayoutVariants'.")
        End Try
    End Function

    ''' <summary>
    ''' Returns the text before the first colon. With no colon, InStr gives 0 and Left(..., -1)
    ''' throws, so the message box is shown and "" is returned.
    ''' </summary>
    Private Function PickVarnameFrFullname(sNm As String) As String
        Try
            PickVarnameFrFullname = ""
            PickVarnameFrFullname = Strings.Left(sNm, InStr(sNm, ":") - 1)
        Catch ex As Exception
            MsgBox(ex.Message & " Function 'PickVarnameFrFullname'.")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Shows the parts of one project in the grid. A non-empty part number filters on it, otherwise
    ''' a non-empty decal does; both use LIKE, so wildcards in the value apply. Label6 ends up
    ''' showing the row count.
    ''' </summary>
    Sub ShowProjectparts(ByRef LngID As Long, sPnum As String, sDec As String)
        Try
            Dim dtMetrics As New DataTable("parts")
            Dim ds As New DataSet
            Dim SQl As String
            Dim adapter As SqliteDataAdapter

            ' This local connection hides the con1 field; the data adapter opens and closes it
            ' during Fill.
            Dim con1 As SqliteConnection = New SqliteConnection("Data Source=" + common.strDBFilename)

            If Len(sPnum) > 0 Then
                SQl = "select RefDes, [Part Number], Decal from tblParts where IDproj=" & LngID & " AND [Part number] like ?"
                Me.Text = "Parts using Part Number '" & sPnum & "'"
            ElseIf Len(sDec) > 0 Then
                Me.Text = "Parts using decal '" & sDec & "'"
                SQl = "select RefDes, [Part Number], Decal from tblParts where IDproj=" & LngID & " AND [Decal] like ?"
            Else
                Me.Text = "Parts"
                SQl = "select RefDes, [Part Number], Decal from tblParts where IDproj=" & LngID
            End If
            adapter = New SqliteDataAdapter(SQl, con1)
            If Len(sPnum) > 0 Then
                adapter.SelectCommand.Parameters.AddWithValue("@Pnum", sPnum)
            ElseIf Len(sDec) > 0 Then
                adapter.SelectCommand.Parameters.AddWithValue("@Dec", sDec)
            End If

            dtMetrics.Clear()
            adapter.Fill(dtMetrics)

            With DataGridView1
                'With bogus .RefreshEdit,  showprojtables doesnt refresh correctly otherwise when switching from custdata
                .RefreshEdit()
                .DataSource = Nothing
                'show reals as exponent
                .DefaultCellStyle.Format = "0.0##e+00"

                .DataSource = dtMetrics
                .Refresh()
                .ColumnHeadersVisible = True
                .ColumnHeadersDefaultCellStyle.BackColor = Color.LightGray
            End With

            Label5.Visible = True
            Label6.Text = dtMetrics.Rows.Count
            Label6.Visible = True

            con1 = Nothing

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once AddProject has found or created the row, with LngID set to its IDproj;
    ''' otherwise a message is shown and the result is False. The existence flag from AddProject is
    ''' not passed back.
    ''' </summary>
    Private Function CheckAndAddproject(Sproject As String, Sprojectver As String, Sjobname As String, ByRef SvariantNm As String, ByRef LngID As Long) As Boolean
        'adds project if it doesn't exist already
        'returns new or existing projectID number
        Dim Bexists As Boolean
        Try
            CheckAndAddproject = False
            If Not AddProject(Sproject, Sprojectver, Sjobname, SvariantNm, LngID, Bexists) Then
                MsgBox("Failed to add project...")
                Exit Function
            End If
            CheckAndAddproject = True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the bare file names (without a path) of the .prj files in the folder. Returns
    ''' Nothing when there are none or when the folder cannot be listed.
    ''' </summary>
    Private Function GetlistingOfProjfiles(ByRef sProjPath As String) As String()
        Try

            Dim saFileNames As String() = Nothing
            GetlistingOfProjfiles = Nothing

            Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(sProjPath)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.prj")
            Dim fi As IO.FileInfo


            For Each fi In aryFi
                Dim S As String = fi.Name
                common.AppendToArray(saFileNames, S)
            Next

            Return saFileNames
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Takes the project name from the one .prj file in the design's folder, scanning from the last
    ''' line upward for a line starting with "KEY RootBlock". For example, KEY RootBlock "MAIN"
    ''' gives MAIN. With no file the result is False; with several files no text is read, the scan
    ''' raises an error, and the result is also False.
    ''' </summary>
    Private Function ReadProjFile(ByRef Ppcb As PowerPCB.Application) As Boolean
        Try
            ReadProjFile = False
            Dim tJobnm As String = Ppcb.ActiveDocument.FullName
            Dim tPath As String = common.GetPathFromFilename(tJobnm)
            Dim FilesArr() As String = GetlistingOfProjfiles(tPath)
            Dim saTextarr() As String = Nothing
            Dim ctr As Integer
            Dim Sproject As String = ""
            If isZtests.IsNZ(FilesArr) Then
                Dim StmpF As String
                If UBound(FilesArr) = 0 Then
                    StmpF = tPath & FilesArr(0)
                    If Not common.ReadFileToArray(StmpF, saTextarr) Then
                        MsgBox("Could not read project file?")
                        Exit Function
                    End If
                End If
                For ctr = UBound(saTextarr) To 0 Step -1
                    If Strings.Left(saTextarr(ctr), 13) = "KEY RootBlock" Then
                        Sproject = Replace(saTextarr(ctr), "KEY RootBlock ", "")
                        Sproject = Replace(Sproject, Chr(34), "")
                        Exit For
                    End If
                Next

                TxbProjectname.Text = Sproject
                Return True
            End If

        Catch ex As Exception
            ReadProjFile = False
        End Try
    End Function

    ''' <summary>
    ''' Called by the Refresh button and at the start of each load. If no .prj file gives a name,
    ''' the project name falls back to the job file name without its extension.
    ''' </summary>
    Private Sub RefreshLayoutconn()
        If Not common.GetLayoutAsObj(Ppcb) Then
            TxbFilename.Text = "No Layout connection?"
        Else
            Dim LngID As Long

            bCallBy = False

            sLayoutJob = Ppcb.ActiveDocument.Name
            sLayoutJobFullpath = Ppcb.ActiveDocument.FullName

            If Not ReadProjFile(Ppcb) Then
                TxbProjectname.Text = common.StripExtensionFrFilename(sLayoutJob)
            End If

            TxbFilename.Text = sLayoutJob
            Label2.Text = sLayoutJobFullpath

            Label5.Visible = True

            Dim Srevision As String = ""

            ' Uses whatever version is currently typed in. A match only warns and shows the
            ' layout's part count; the data is replaced when Load is pressed.
            If ProjectExists(TxbProjectname.Text, TxbProjectver.Text, sLayoutJob, Srevision, LngID) Then
                Label6.Text = Ppcb.ActiveDocument.Components.Count
                MsgBox("Warning, project with the same name and version exists. Reloading will overwrite data.")
            Else
                'clear Dgrid
                DataGridView1.DataSource = Nothing
            End If

        End If
    End Sub

    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        RefreshLayoutconn()
    End Sub

    ''' <summary>
    ''' Finds the tblProjects row for name, version and variant name, or name and variant name when
    ''' the version is empty, and creates it if there is none. LngID returns that row's IDproj in
    ''' both cases. Bexists is only ever set to True, so callers must start it at False. Errors
    ''' return False without a message.
    ''' </summary>
    Private Function AddProject(ByRef Sproject As String, ByRef Sprojectver As String, ByRef Sjobname As String, ByRef SvariantNm As String, ByRef LngID As Long, ByRef Bexists As Boolean) As Boolean
        Dim adoRS As New ADODB.Recordset
        Dim Sql As String
        Dim sParams() As String
        Dim iRecCount As Integer

        Try
            ' Each assembly variant has a row of its own; the base design's variant name is empty.
            If Len(Sprojectver) > 0 Then
                Sql = "select * from tblProjects where ProjectName like ? and ProjectVersion like ? and VariantName like ? "
                sParams = {Sproject, Sprojectver, SvariantNm}
            Else
                Sql = "select * from tblProjects where ProjectName like ? and VariantName like ? "
                sParams = {Sproject, SvariantNm}
            End If

            With adoRS
                ' An optimistic lock is used so that AddNew and Update can write through this
                ' recordset.
                .Open(NewAdoCmd(Sql, sParams), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

                iRecCount = .RecordCount
                If iRecCount = 0 Then
                    .AddNew()
                    LngID = .Fields("IDproj").Value
                    .Fields("ProjectName").Value = Sproject
                    .Fields("ProjectVersion").Value = Sprojectver
                    .Fields("Layoutfile").Value = Sjobname 'e.g 'BRD_33.pcb' (file name)
                    .Fields("Variantname").Value = SvariantNm
                    .Update()
                    AddProject = True
                Else
                    LngID = .Fields("IDproj").Value
                    Bexists = True
                    AddProject = True
                End If
            End With
            adoRS = Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With an empty version, this matches the name alone, in any version and any variant.
    ''' </summary>
    Private Function FindProject(ByRef Sproject As String, ByRef Sprojectver As String) As Boolean
        Try
            Dim adoRS As New ADODB.Recordset
            Dim Sql As String
            Dim sParams() As String

            FindProject = False

            If Len(Sprojectver) > 0 Then
                Sql = "select * from tblProjects where ProjectName like ? and ProjectVersion like ? "
                sParams = {Sproject, Sprojectver}
            Else
                Sql = "select * from tblProjects where ProjectName like ? "
                sParams = {Sproject}
            End If

            adoRS.Open(NewAdoCmd(Sql, sParams), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If adoRS.RecordCount > 0 Then
                FindProject = True
            End If
            adoRS.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops both parts tables with all their data; Load recreates them the next time the form is
    ''' loaded.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If common.TableExistsInDB(common.strDBFilename, "tblparts") Then
                common.paDBconn.Execute("drop table [tblparts] ")
            End If

            If common.TableExistsInDB(common.strDBFilename, "tblProjects") Then
                common.paDBconn.Execute("drop table [tblProjects] ")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub TweakDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TweakDatabaseToolStripMenuItem.Click
        Try
            FrmMain.Visible = True
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmPartsLoad_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Which form reappears after closing depends on common.bDebug.
    ''' </summary>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()

        If common.bDebug Then
            FrmAppselect.Visible = True
        Else
            FrmMain.Visible = True
        End If
    End Sub

End Class
