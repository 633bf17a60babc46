' Shows in a grid the distinct projects whose parts match a searched decal or part number. Each
' public search method records its term, fills a reused table through a shared SQLite connection
' with a parameterized query, binds that table to the grid and resizes the columns. When
' bShowpartlist is set, entering a cell reads the row's hidden project ID and opens the parts
' form, filtered by whichever term was remembered. Closing the form resets two controls on the
' find-and-edit form.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data

Public Class FrmShowprojects
    Dim dtblBomCollection As New DataTable("BomCollection")
    Dim con1 As New SqliteConnection("Data Source=" & strDBFilename)

    ''' <summary>
    ''' The Load handler resizes only when this is set, and both search methods set it after filling
    ''' the grid.
    ''' </summary>
    Public bData As Boolean
    Public bShowpartlist, bShowbyDecal, bShowbyPartNumber As Boolean
    Dim SdecalSearch, SPartnumberSearch As String


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bData Then
            ReSizeMe()
        End If
    End Sub

    Private Sub ReSizeMe()
        Try
            Dim i, iwdth, ncollen As Integer
            Dim iboffset As Integer = 100

            ' The minimums keep the grid's height and width positive after the fixed offsets are
            ' subtracted.
            If Me.Height < 100 Then Me.Height = 100
            If Me.Width < 200 Then Me.Width = 200

            With DgvProjectlist
                ncollen = .Columns.Count
                .Height = Me.Height - iboffset
                .Width = Me.Width - 40
                If ncollen > 0 Then
                    iwdth = Me.Width - 10 - 60
                    ' For example, a width of 500 with 6 columns gives iwdth = 430, and 430 / 5 =
                    ' 86, so each of the six columns gets 86. The Double result is rounded when
                    ' stored in the Integer.
                    Dim inteol As Integer = iwdth / (ncollen - 1)
                    For i = 0 To ncollen - 1
                        .Columns(i).Width = inteol

                    Next
                End If
            End With


        Catch ex As Exception
            MsgBox(ex.Message & " in sub 'Resize'.")
        End Try


    End Sub

    Public Sub ShowprojectsWithDecal(ByRef SDecal As String)
        Dim sQParts As String = "SELECT distinct tblProjects.LayoutFile, tblProjects.ProjectName, tblProjects.ProjectVersion, tblProjects.VariantName, tblParts.[Part Number], tblprojects.Idproj   From tblParts INNER Join tblProjects On tblParts.IDproj = tblProjects.IDproj  " &
            "Where (((tblParts.[Decal])=?))"
        ' CellEnter tests the decal term first. Clearing the part-number term makes this decal
        ' search the only filter passed on.
        SdecalSearch = SDecal
        SPartnumberSearch = ""
        ShowInDgvParts(sQParts, SDecal)
        bData = True
        Me.Text = "Projects with Decal: '" & SDecal & "'."
        ReSizeMe()

    End Sub

    Public Sub ShowprojectsWithpart(ByRef Spartnumber As String)
        Dim sQParts As String = "SELECT distinct tblProjects.LayoutFile, tblProjects.ProjectName, tblProjects.ProjectVersion, tblProjects.VariantName,  tblParts.[Part Number], tblprojects.Idproj  From tblParts INNER Join tblProjects On tblParts.IDproj = tblProjects.IDproj  " &
            "Where (((tblParts.[Part Number])=?))"
        SPartnumberSearch = Spartnumber
        SdecalSearch = ""
        ShowInDgvParts(sQParts, Spartnumber)
        bData = True
        Me.Text = "Projects with Part Number: '" & Spartnumber & "'."
        ReSizeMe()
    End Sub
    ''' <summary>
    ''' Runs a query with no parameter. The query must still return at least six columns, because
    ''' column 5 is hidden and later read as the ID.
    ''' </summary>
    Public Sub ShowInDgvParts(ByVal sQParts)
        ShowInDgvParts(sQParts, Nothing)
    End Sub

    Private Sub ShowInDgvParts(ByVal sQParts As String, ByVal sSearchValue As String)
        If IsConnOpen(con1) <> True Then
            con1.Open()
        End If
        ' Clearing keeps the table's columns but drops the old rows, so results from one search
        ' don't pile onto the next.
        dtblBomCollection.Clear()
        Dim dataReader As New SqliteDataAdapter(sQParts, con1)
        ' The "?" placeholder is bound to the search term, so the term never becomes part of the
        ' SQL text.
        If sSearchValue IsNot Nothing Then dataReader.SelectCommand.Parameters.AddWithValue("?", sSearchValue)
        dataReader.Fill(dtblBomCollection)
        con1.Close()
        With DgvProjectlist
            .RefreshEdit()
            ' Unbinding before rebinding makes the grid rebuild its columns from the refilled
            ' table.
            .DataSource = Nothing
            .DefaultCellStyle.Format = "0.0##e+00"
            .DataSource = dtblBomCollection
            ' In the search queries, index 5 is Idproj. It is hidden from view but still read by
            ' ReadIDFromRow.
            .Columns(5).Visible = False
            .Refresh()
            .ColumnHeadersVisible = True
            .ColumnHeadersDefaultCellStyle.BackColor = Color.LightGray
        End With
    End Sub

    Private Sub FrmShowprojects_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ReSizeMe()
    End Sub

    Private Sub FrmShowprojects_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        FrmFindAndEdit.ChkShowAffected.Checked = False
        FrmFindAndEdit.RbParttype.Checked = True
    End Sub

    Private Function ReadIDFromRow(ByRef rrow As DataGridViewRow) As Long
        Try
            ' If the read fails, the message is shown and the function returns its default of 0.
            ReadIDFromRow = rrow.Cells(5).Value
        Catch ex As Exception
            MsgBox(ex.Message & " in function 'ReadIDFromRow'.")
            Exit Function
        End Try
    End Function

    Private Sub DgvProjectlist_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DgvProjectlist.CellEnter
        Try
            If bShowpartlist Then
                Dim lngIDnum As Long = ReadIDFromRow(DgvProjectlist.Rows(e.RowIndex))
                FrmPartsLoad.bCallBy = True
                FrmPartsLoad.Visible = True
                ' Each search sets its own string and clears the other one.
                If Len(SdecalSearch) > 0 Then
                    FrmPartsLoad.ShowProjectparts(lngIDnum, "", SdecalSearch)

                ElseIf Len(SPartnumberSearch) > 0 Then
                    FrmPartsLoad.ShowProjectparts(lngIDnum, SPartnumberSearch, "")
                Else
                    FrmPartsLoad.ShowProjectDetails(lngIDnum)
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message & " in sub 'DgvParts_CellEnter'.")

        End Try
    End Sub

End Class
