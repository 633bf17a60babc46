''' <summary>
''' Lists the projects stored in a SQLite table in a grid, and lets the user rename fields, unload
''' (delete) selected or all projects with their parts, and close back to another form. Load opens
''' the database and calls ShowProjects, which refills the shared DataTable bound to the grid; every
''' delete and edit goes through con1 and then calls ShowProjects again. The hidden fourth column
''' (IDproj) is the key read by the delete, edit and part-view handlers. The bLoad flag blocks edit
''' and cell-enter handlers while the form is being filled.
''' </summary>
Public Class FrmProjects
    Private con1 As SqliteConnection
    Private dtblProjectCollection As New DataTable("ProjectCollection")
    ''' <summary>
    ''' Holds the Long key value from tblProjects.IDproj.
    ''' </summary>
    Private IDproject As Long
    Public bLoad As Boolean
    Private selRowFrm As DataGridViewRow

    Private Sub FrmProjects_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Raised first so that CellEnter and CellEndEdit, which fire while the grid is being
        ' bound, do nothing.
        bLoad = True
        ' With no database chosen yet, the stored "DefaultDB" setting is used.
        If Len(strDBFilename) = 0 Then strDBFilename = GetPASetting("DefaultDB")
        con1 = New SqliteConnection("Data Source=" & strDBFilename)
        ' The connection object is built before this check, so later handlers always have a con1,
        ' even when the file is missing and no data is shown.
        If FileOrFolderExists(strDBFilename) Then
            If Not SetDBConn(strDBFilename) Then
                MsgBox("Could not establish a connection to '" & strDBFilename & "'. Please use Browse to select another database.")
                Exit Sub
            Else
                ShowProjects()
            End If
        Else
            MsgBox("failed to connect to db")
        End If
        ResizeMe()
        bLoad = False
    End Sub

    ''' <summary>
    ''' Keeps the form at least 400 by 200, shares the grid width evenly over the three visible
    ''' columns, and lines up the buttons and check box at the right edge. For example, a form 800
    ''' wide gives a grid 590 wide and three columns of Int((590 - 53) / 3) = 179 each.
    ''' </summary>
    Private Sub ResizeMe()
        If Me.Height < 200 Then Me.Height = 200
        If Me.Width < 400 Then Me.Width = 400
        Dim lf As Integer = Me.Width - (BtnUnload.Width + 30)
        With DGVprojects
            Dim colCount As Integer = .Columns.Count
            ' Before ShowProjects has bound the data, the grid has no columns, so only its height
            ' is set.
            If colCount > 2 Then
                .Width = Me.Width - 210
                .RowHeadersWidth = 30
                Dim width1, width2, width3 As Integer
                width1 = Int((.Width - 53) / 3)
                width2 = width1
                width3 = width1
                .Columns(0).Width = width1
                .Columns(1).Width = width2
                .Columns(2).Width = width3
            End If
            .Height = Me.Height - 100
        End With
        BtnUnload.Left = lf
        BtnUnloadAll.Left = lf
        BtnClose.Left = lf
        BtnLoad.Left = lf
        ChkShowparts.Left = lf
    End Sub

    ''' <summary>
    ''' Reloads all rows of tblProjects into the shared DataTable and rebinds the grid, so any
    ''' change made by other handlers shows up. The DataTable is cleared first, because Fill would
    ''' otherwise add the rows a second time.
    ''' </summary>
    Public Sub ShowProjects()
        Try
            Dim sql As String = "SELECT   tblProjects.ProjectName, tblProjects.ProjectVersion, tblProjects.LayoutFile, tblProjects.IDproj from tblProjects"
            If Not IsConnOpen(con1) Then con1.Open()
            dtblProjectCollection.Clear()
            With New SqliteDataAdapter(sql, con1)
                .Fill(dtblProjectCollection)
            End With
            With DGVprojects
                .RefreshEdit()
                ' Setting DataSource to Nothing first makes the grid rebuild its columns from the
                ' refilled table.
                .DataSource = Nothing
                .DefaultCellStyle.Format = "0.0##e+00" 'use Format as you want.
                .DataSource = dtblProjectCollection
                .Refresh()
                ' Column 3 is IDproj. It stays in the grid, hidden, because the unload, edit and
                ' part-view code reads the key from Cells(3).
                .Columns(3).Visible = False
                .ColumnHeadersVisible = True
                .ColumnHeadersDefaultCellStyle.BackColor = Color.LightGray
                con1.Close()
            End With
        Catch ex As Exception
            MsgBox(ex.Message & " in sub 'ShowProjects'.")
        End Try
    End Sub

    ''' <summary>
    ''' Parts are deleted before projects, and no WHERE clause is used, so both tables end up empty.
    ''' The grid is then reloaded to show this.
    ''' </summary>
    Private Sub BtnUnloadAll_Click(sender As Object, e As EventArgs) Handles BtnUnloadAll.Click
        Try
            Dim sqlstring As String = "delete from tblParts"
            If Not IsConnOpen(con1) Then con1.Open()
            Dim cmd As New SqliteCommand(sqlstring, con1)
            cmd.ExecuteNonQuery() 'delete parts of all projects
            sqlstring = "delete from tblProjects"
            cmd.CommandText = sqlstring
            cmd.ExecuteNonQuery() 'del all projects
            ShowProjects()
        Catch ex As Exception
            MsgBox(ex.Message & " during unload all projects.")
        End Try
    End Sub

    Private Sub BtnUnload_Click(sender As Object, e As EventArgs) Handles BtnUnload.Click 'unload (delete) selected projects + alle parts
        Try
            Dim i As Integer
            If DGVprojects.SelectedRows.Count = 0 Then
                MsgBox("No rows selected")
                Exit Sub
            End If
            ' All IDs are read from the selection before anything is deleted. ShowProjects, run at
            ' the end, rebinds the grid and clears the selection.
            Dim idsarray(0 To DGVprojects.SelectedRows.Count - 1) As Long
            With DGVprojects
                For Each rrow As DataGridViewRow In .SelectedRows
                    idsarray(i) = rrow.Cells(3).Value
                    i += 1
                Next rrow
            End With
            If Not IsConnOpen(con1) Then con1.Open()
            Dim cmd As New SqliteCommand, x As Integer
            cmd.Connection = con1
            For x = 0 To UBound(idsarray)
                ' Only one parameter is added per project, and it is used by both statements,
                ' because only CommandText changes between them. The parts rows go first, then the
                ' project row.
                cmd.Parameters.Clear()
                cmd.CommandText = "delete from tblParts where IDproj=?"
                cmd.Parameters.AddWithValue("@IDproj", idsarray(x))
                cmd.ExecuteNonQuery()
                cmd.CommandText = "delete from tblProjects where IDProj=?"
                cmd.ExecuteNonQuery()
            Next x
            ShowProjects()
        Catch ex As Exception
            MsgBox(ex.Message & " when unloading selected projects.")
        End Try
    End Sub

    ''' <summary>
    ''' When "show parts" is checked, entering a cell opens the parts form for the first project ID
    ''' found in the selected cells. Details and parts are shown only for that one project, even
    ''' when several rows are selected.
    ''' </summary>
    Private Sub DGVprojects_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGVprojects.CellEnter
        Try
            If Not bLoad Then
                If ChkShowparts.Checked Then
                    Dim idsarray() As Long = GetCollectedIDsByCellSelection()
                    ' Stops here when no cells are selected and the ID array is still Nothing.
                    If IsNZlong(idsarray) Then
                        FrmPartsLoad.bCallBy = True
                        FrmPartsLoad.Visible = True
                        FrmPartsLoad.ShowProjectDetails(idsarray(0))
                        FrmPartsLoad.ShowProjectparts(idsarray(0), "", "")
                        FrmPartsLoad.Label2.Text = "Showing part list from project selected in 'Loaded projects'"
                    End If
                End If
            End If
            bLoad = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FrmProjects_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ResizeMe()
    End Sub

    ''' <summary>
    ''' Closes this form and shows FrmAppselect when bDebug is set, otherwise FrmMain.
    ''' </summary>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
        If bDebug Then
            FrmAppselect.Visible = True
        Else
            FrmMain.Visible = True
        End If
    End Sub

    Private Sub BtnLoad_Click(sender As Object, e As EventArgs) Handles BtnLoad.Click
        Me.Close()
        FrmPartsLoad.Visible = True
    End Sub

    Private Sub DGVprojects_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVprojects.CellContentClick
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Walks every selected cell, so several cells in one row all lead to that row's hidden ID, and
    ''' collects the IDs through AppendToArrayLongIfNew. When no cell is selected the result is
    ''' Nothing, and when an error occurs it is also Nothing.
    ''' </summary>
    Private Function GetCollectedIDsByCellSelection() As Long()
        Try
            Dim idsarray() As Long = Nothing
            With DGVprojects
                Dim i As Integer, cellrow As Integer
                For i = 0 To .SelectedCells.Count - 1
                    cellrow = .SelectedCells(i).RowIndex
                    With .Rows(cellrow).Cells(3)
                        Dim aVal As Long = .Value
                        AppendToArrayLongIfNew(idsarray, aVal)
                        .Value = aVal
                    End With
                Next i
            End With
            Return idsarray
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes an edited cell straight back to tblProjects. The grid column name, taken from the
    ''' query's field names, is placed in brackets as the column to set. The new value and IDproj
    ''' are then bound in that order to the two "?" placeholders.
    ''' </summary>
    Private Sub DGVprojects_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGVprojects.CellEndEdit
        Try
            If Not bLoad Then
                With DGVprojects
                    Dim IDproj As Long = .Rows(e.RowIndex).Cells(3).Value
                    Dim sqlstring As String
                    Dim colname As String = .Columns(e.ColumnIndex).Name
                    Dim vNew As String = If(IsDBNull(.CurrentCell.Value), "", .CurrentCell.Value)
                    If Not IsConnOpen(con1) Then con1.Open()
                    sqlstring = "update tblProjects set [" & colname & "] = ? where IDproj = ?"
                    Dim cmd As New SqliteCommand(sqlstring, con1)
                    ' A cleared cell is stored as an empty string. A failed update is shown in
                    ' a message.
                    cmd.Parameters.AddWithValue("@vNew", If(vNew, ""))
                    cmd.Parameters.AddWithValue("@IDproj", IDproj)
                    cmd.ExecuteNonQuery()
                End With
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
