''' <summary>
''' Finds rows of one shown table by its Part Number field or its decal field (names from Settings)
''' and saves an edited cell to the table through the table's primary key. A table without a key is
''' shown but not editable.
''' </summary>
Public Class FrmFindAndEdit
    Dim dtblRows As New DataTable("Rows")
    Dim sTable As String
    Dim sKeyField As String

    Private Sub FrmFindAndEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' The field names are set by the Settings window; unset, they take its defaults.
        If Len(sIndexFieldNmPartNumber) = 0 Then sIndexFieldNmPartNumber = GetPASetting("PartNumberField")
        If Len(sIndexFieldNmPartNumber) = 0 Then sIndexFieldNmPartNumber = "Part Number"
        If Len(sDecalField) = 0 Then sDecalField = GetPASetting("DecalField")
        If Len(sDecalField) = 0 Then sDecalField = "PKG_TYPE"
        RbParttype.Text = sIndexFieldNmPartNumber
        RbDecal.Text = sDecalField
        RbParttype.Checked = True
        ' Each entry's s1 is listed as a table name; LsbTables_SelectedIndexChanged matches the
        ' chosen name back to s1 to take the key field from s3 of the same entry.
        lsbTables.Items.Clear()
        If IsNZ3col(sTblsToShow) Then
            For i = 0 To UBound(sTblsToShow)
                lsbTables.Items.Add(sTblsToShow(i).s1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Selecting a name that is in the list raises SelectedIndexChanged, so the key is looked up
    ''' and the rows are loaded as if the user had clicked it.
    ''' </summary>
    Public Sub SetSelectedTable(ByVal sTbl As String)
        lsbTables.SelectedItem = sTbl
    End Sub

    Private Sub LsbTables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbTables.SelectedIndexChanged
        Dim i As Integer
        If lsbTables.SelectedItem Is Nothing Then Exit Sub
        sTable = lsbTables.SelectedItem.ToString
        ' Cleared first so that a table with no matching entry is treated as having no key; if
        ' several entries share the name, the last one's s3 wins.
        sKeyField = ""
        For i = 0 To UBound(sTblsToShow)
            If sTblsToShow(i).s1 = sTable Then sKeyField = sTblsToShow(i).s3
        Next
        ' "No Key" is the marker in s3 for a keyless table, so it must not be used as a column
        ' name in the UPDATE.
        If sKeyField = "No Key" Then sKeyField = ""
        Label1.Text = If(Len(sKeyField) > 0, "Primary Key: " & sKeyField, "No primary key: editing not possible.")
        FindRows()
    End Sub

    Private Sub BtnFind_Click(sender As Object, e As EventArgs) Handles BtnFind.Click
        FindRows()
    End Sub

    ''' <summary>
    ''' Rows whose Part Number (or decal) field holds the search text; all rows when it is empty.
    ''' </summary>
    Private Sub FindRows()
        Try
            ' Nothing is queried until a table has been chosen, so the Find button does nothing
            ' before that.
            If Len(sTable) = 0 Then Exit Sub
            Dim sField As String = If(RbParttype.Checked, sIndexFieldNmPartNumber, sDecalField)
            ' Coalesce turns a Null field into empty text so that such rows still match; with an
            ' empty search the pattern is "%%" and every row is returned, while "12" becomes
            ' "%12%" and matches "A123".
            Dim adapter As New SqliteDataAdapter("select * from [" & sTable & "] where coalesce([" & sField & "], '') like ?", "Data Source=" & strDBFilename)
            adapter.SelectCommand.Parameters.AddWithValue("@Find", "%" & TxbSearch.Text & "%")
            ' A fresh DataTable each time keeps the columns of a previously shown table out of the
            ' grid.
            dtblRows = New DataTable("Rows")
            adapter.Fill(dtblRows)
            With DgvRows
                .DataSource = dtblRows
                ' Without a key there is no way to address a row in the UPDATE, so the whole grid
                ' is locked; the key column itself is locked so its shown value still finds the
                ' stored row.
                .ReadOnly = Len(sKeyField) = 0
                If Len(sKeyField) > 0 Then .Columns(sKeyField).ReadOnly = True
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DgvRows_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DgvRows.CellEndEdit
        Try
            With DgvRows
                ' The edited cell is written by itself, found by the key value in the same grid
                ' row; a new connection is opened for each edit.
                Dim cmd As New SqliteCommand("update [" & sTable & "] set [" & .Columns(e.ColumnIndex).Name & "] = ? where [" & sKeyField & "] = ?",
                                             New SqliteConnection("Data Source=" & strDBFilename))
                cmd.Parameters.AddWithValue("@vNew", .Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                cmd.Parameters.AddWithValue("@ID", .Rows(e.RowIndex).Cells(sKeyField).Value)
                cmd.Connection.Open()
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DgvRows_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DgvRows.CellEnter
        ' While the box is checked, the projects follow the row of each cell entered.
        If ChkShowAffected.Checked Then ShowAffected(e.RowIndex)
    End Sub

    Private Sub ChkShowAffected_CheckedChanged(sender As Object, e As EventArgs) Handles ChkShowAffected.CheckedChanged
        ' Turning the box on shows the projects for the current row at once instead of waiting for
        ' the next cell change.
        If ChkShowAffected.Checked And DgvRows.CurrentCell IsNot Nothing Then ShowAffected(DgvRows.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' The projects that use the row's part number, or its decal when the decal is searched.
    ''' </summary>
    Private Sub ShowAffected(ByVal iRow As Integer)
        Try
            FrmShowprojects.bShowpartlist = True
            FrmShowprojects.Visible = True
            If RbParttype.Checked Then
                ' The row's value is read from the column named by the searched field, so the
                ' shown table must have that column, or the error is shown in a message box.
                FrmShowprojects.ShowprojectsWithpart(DgvRows.Rows(iRow).Cells(sIndexFieldNmPartNumber).Value.ToString)
            Else
                FrmShowprojects.ShowprojectsWithDecal(DgvRows.Rows(iRow).Cells(sDecalField).Value.ToString)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' After this form closes, the debug flag decides whether the app selection window or the
        ' main window is shown again.
        Me.Close()
        If bDebug Then
            FrmAppselect.Visible = True
        Else
            FrmMain.Visible = True
        End If
    End Sub
End Class
