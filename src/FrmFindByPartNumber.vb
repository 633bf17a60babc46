''' <summary>
''' A search form that looks up part numbers through the index table tblIndex and then shows the
''' matching parts of one chosen table. Load makes sure tblIndex exists and holds rows before any
''' search runs. BtnFind_Click fills ListBox1 with the names of tables whose indexed part numbers
''' match the search text. Picking one of those names runs the same match against that table and
''' shows the rows in DGParts through ShowInDgv1. Both queries read the shared match mode
''' iFilterpos, which Label2_Click cycles, and they share the lazily opened con2 and the reused
''' dtblTblCollection.
''' </summary>
Public Class FrmFindByPartNumber
    ''' <summary>
    ''' Row count of tblIndex: set on load or by IDXcountCheck, and passed to CollectIndexes.
    ''' </summary>
    Dim LngIndexcount As Long

    ''' <summary>
    ''' Display labels for the three match modes; each index matches a value of iFilterpos.
    ''' </summary>
    Dim Filter() As String
    ''' <summary>
    ''' 0 matches anywhere in the part number, 1 matches the start, 2 matches the end; the Select
    ''' Case blocks in BtnFind_Click and ListBox1_SelectedIndexChanged read it.
    ''' </summary>
    Dim iFilterpos As Integer
    ''' <summary>
    ''' Opened on first use in ShowInDgv1 and then left open for later queries.
    ''' </summary>
    Dim con2 As New SqliteConnection("Data Source=" & strDBFilename)
    ''' <summary>
    ''' Each query fills this one table; ShowInDgv1 clears it first so the grid shows only the
    ''' latest rows.
    ''' </summary>
    Dim dtblTblCollection As New DataTable("TblCollection")
    Dim dsetTblCollection As New DataSet


    ''' <summary>
    ''' True only while ShowInDgv1 rebinds DGParts.
    ''' </summary>
    Private bLoad As Boolean

    Private Sub FindByPartNumber_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A missing index table is created and then filled. A failed creation is only
            ' reported, and collection still runs afterwards.
            If Not TableExistsInDB(strDBFilename, "tblIndex") Then
                Me.Text = "Creating index table..."

                If Not CreateTblIndexes() Then
                    MsgBox("Failed to generate index table.")
                End If

                Me.Text = "Collecting indexes.."

                ProgressBar1.Visible = True
                ' The maximum is the last index of sTblsToShow, so five tables give a maximum of
                ' 4.
                ProgressBar1.Maximum = UBound(sTblsToShow)
                CollectIndexes(ProgressBar1, LngIndexcount)

                Me.Text = "Find by Part Number or Decal"
            Else
                ' An index table that exists but is empty is refilled here, with the progress bar
                ' left hidden.
                LngIndexcount = GetRecordCount("tblIndex")
                If LngIndexcount = 0 Then
                    CollectIndexes(ProgressBar1, LngIndexcount)
                End If
            End If

            ' Checking the button raises CheckedChanged when its state changes, which sets Label1
            ' through SetText.
            RBPartnumber.Checked = True
        
            ' The order of these patterns must match the Case numbers used by the query builders
            ' and by Label2_Click.
            ReDim Filter(2)
            Filter(0) = "*___*"
            Filter(1) = "___*"
            Filter(2) = "*___"
            Label2.Text = Filter(0)
            iFilterpos = 0

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BtnRebuild.Click
        CollectIndexes(ProgressBar1, LngIndexcount)
        IDXcountCheck()
    End Sub

    ''' <summary>
    ''' Counts the rows in tblIndex and sums the rows of every table in sTblsToShow, so the two
    ''' totals can be compared; tables of 10, 20 and 5 rows give 35.
    ''' </summary>
    Private Sub IDXcountCheck()
        Dim itbls As Integer
        Dim tcount As Long

        Try
            'tblIndex reccount
            LngIndexcount = GetRecordCount("tblIndex")

            'get and count filled tables
            If IsNZ3col(sTblsToShow) Then
                For itbls = 0 To UBound(sTblsToShow)
                    tcount += GetRecordCount(sTblsToShow(itbls).s1)
                Next itbls
            Else
                ' Without tables the method returns before any counts are shown.
                MsgBox("No tables in the current database?")
                Return
            End If

            MsgBox(LngIndexcount & " records found in the index table." & vbCrLf & tcount & " records found in Databook tables.")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnIDXcount_Click(sender As Object, e As EventArgs) Handles BtnIDXcount.Click
        IDXcountCheck()
    End Sub

    Private Sub TxbSearch_TextChanged(sender As Object, e As EventArgs) Handles TxbSearch.TextChanged

    End Sub

    Private Sub GrbShowby_Enter(sender As Object, e As EventArgs) Handles GrbShowby.Enter
        Try
            If RBPartnumber.Checked Then
                Label1.Text = "Type Part number"
            Else
                Label1.Text = "Type Decal name"
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnFind_Click(sender As Object, e As EventArgs) Handles BtnFind.Click
        Dim sToFind As String
        Dim rsParts As ADODB.Recordset
        Dim sQTables As String
        Dim itbls As Integer

        Try
            ' Doubling single quotes keeps the text inside the SQL string literal, so O'Ring
            ' becomes O''Ring.
            sToFind = TxbSearch.Text.Replace("'", "''")
            rsParts = New ADODB.Recordset
            sQTables = ""
            Dim sTbls() As String
            sTbls = Nothing
            ShowInDgv1("select  [Part Number] from tblIndex  where [Part Number] like 'ei o'")

            ' With the search text 123 and mode 1, the pattern is like '123%'. A mode outside 0 to
            ' 2 leaves the query empty.
            Select Case iFilterpos
                Case 0
                    sQTables = "select distinct Tablename from tblIndex where [Part Number] like '%" & sToFind & "%'"
                Case 1
                    sQTables = "select distinct Tablename from tblIndex where [Part Number] like '" & sToFind & "%'"
                Case 2
                    sQTables = "select distinct Tablename from tblIndex where [Part Number] like '%" & sToFind & "'"
            End Select

            With rsParts
                ' The static cursor lets RecordCount give the row count, so the array can be sized
                ' exactly; itbls starts at 0 and fills it in row order.
                .Open(sQTables, paDBconn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                If .RecordCount > 0 Then
                    .MoveLast()
                    ReDim sTbls(.RecordCount - 1)
                    .MoveFirst()
                    Do Until .EOF
                        sTbls(itbls) = .Fields(0).Value
                        .MoveNext()
                        itbls += 1
                    Loop
                End If
                .Close()
            End With

            ' With no matching rows, sTbls is still Nothing, and the list box is only cleared.
            ShowInListBoxOneCol(ListBox1, sTbls)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' lists the single col items in the listbox
    ''' </summary>
    Private Sub ShowInListBoxOneCol(ByRef lsb As ListBox, sList() As String)
        Try
            lsb.Items.Clear()
            ' IsNZ guards the loop, so an empty or Nothing list leaves the box empty.
            If IsNZ(sList) Then
                Dim itbls As Integer
                For itbls = 0 To UBound(sList)
                    lsb.Items.Add(sList(itbls))
                Next itbls
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ShowInDgv1(sQParts)
        ' The connection opens only the first time; after that the open connection is reused.
        If Not IsConnOpen(con2) Then
            con2.Open()
        End If
        dtblTblCollection.Clear()

        Dim dadptTblCollection As New SqliteDataAdapter(CStr(sQParts), con2)
        dadptTblCollection.Fill(dtblTblCollection)
        bLoad = True

        With DGParts
            .RefreshEdit()
            'reset to default
            .DataSource = Nothing

            'prep for showing
            .DefaultCellStyle.Format = "0.0##e+00"
            .DataSource = dtblTblCollection
            .Refresh()
            .ColumnHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.LightGray
        End With
        bLoad = False
    End Sub

    ''' <summary>
    ''' shows filter in Label2 and alternates filter with the click 
    ''' </summary>
    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        Try
            ' Each click moves the mode 0 to 1 to 2 and back to 0, and the label shows the pattern
            ' for the new mode.
            Select Case iFilterpos
                Case 0
                    iFilterpos = 1
                    Label2.Text = Filter(1)
                Case 1
                    iFilterpos = 2
                    Label2.Text = Filter(2)
                Case 2
                    iFilterpos = 0
                    Label2.Text = Filter(0)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub RBPartnumber_CheckedChanged(sender As Object, e As EventArgs) Handles RBPartnumber.CheckedChanged
        SetText()
    End Sub

    Private Sub SetText()
        Try
            If RBPartnumber.Checked Then
                Label1.Text = "Type Part number"
            Else
            Label1.Text = "Type Decal name"
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnShowProjects_Click(sender As Object, e As EventArgs) Handles BtnShowProjects.Click
        ' The flag is set before the form is shown and before the search runs. The raw search text
        ' is passed on with its quotes unchanged.
        FrmShowprojects.bShowpartlist = True
        FrmShowprojects.Visible = True
        If RBPartnumber.Checked Then
            FrmShowprojects.ShowprojectsWithpart(TxbSearch.Text)
        Else
            FrmShowprojects.ShowprojectsWithDecal(TxbSearch.Text)
        End If
    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
        Dim sTbl As String
        Dim sql As String
        Dim sQFilter As String

        ' Runs when the selection is lost, for example after the list is cleared, and exits early.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        sTbl = ListBox1.SelectedItem.ToString
            'Jet table names cannot contain a closing bracket, so such a name cannot be quoted as an identifier
            If sTbl.IndexOf("]"c) >= 0 Then Exit Sub
            sql = ""
            ' The same quote doubling and match mode as in BtnFind_Click, so the grid shows the
            ' rows that caused this table to be listed.
            sQFilter = TxbSearch.Text.Replace("'", "''")

            Select Case iFilterpos
                Case 0
                    sql = "select  [Part Number] from [" & sTbl & "]  where [Part Number] like '%" & sQFilter & "%'"
                Case 1
                    sql = "select [Part Number] from  [" & sTbl & "]   where [Part Number] like '" & sQFilter & "%'"
                Case 2
                    sql = "select [Part Number] from  [" & sTbl & "]   where [Part Number] like '%" & sQFilter & "'"
            End Select

            ShowInDgv1(sql)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
