' This form adds one new column to database tables by running ALTER TABLE statements on the shared
' connection in common.paDBconn. The user types a name and picks a type from the list that is
' filled at load. The add button rejects names already among the common attributes. It then builds
' one statement per table through SetSql, either for every shown table or only for the tables
' picked in lsbTables, as chosen by bSelectedTables. A Primary Key choice skips tables that
' already store a key, and it renames the column through FindNameForPrimaryKey when the name is
' taken. After every statement succeeds, the main form's data is read again.
Imports ADODB

Public Class frmAddNewField
    ''' <summary>
    ''' When True, the add button alters only the tables picked in lsbTables; otherwise it walks
    ''' every shown table. BtnClose_Click sets it back to False.
    ''' </summary>
    Public bSelectedTables As Boolean
    Dim sFieldTypes() As String

    Private Sub BtnAddCommon_Click(sender As Object, e As EventArgs) Handles btnAddCommon.Click
        Try
            Dim sNewField As String = txbNewField.Text
            Dim sType As String = lsbType.SelectedItem
            Dim sSql, sNewFld As String
            Dim i As Integer
            Dim sDiscardedTable As String = ""


            ' Names are compared without regard to case, so "Name" clashes with "NAME". A clash
            ' stops the handler before any table is changed.
            If isZtests.IsNZFieldTable(FrmMain.sCommonAttrs) Then
                For i = 0 To UBound(FrmMain.sCommonAttrs)
                    If LCase(FrmMain.sCommonAttrs(i).sFieldName) = LCase(sNewField) Then
                        MsgBox("Field '" & sNewField & "' exists in common attributes. Please try another name.")
                        Exit Sub
                    End If
                Next i
            End If

            If Not bSelectedTables Then
                ' Every shown table without the field gets the column. Only a Primary Key column leaves
                ' out the tables whose stored key is set (not empty or "No Key").
                For i = 0 To UBound(common.sTblsToShow)
                    Dim sTblNm As String = common.sTblsToShow(i).s1
                    ' The answer comes from the key name stored in sTblsToShow for this table, not
                    ' from reading the database.
                    Dim hasPk As Boolean = IsPrimaryKeyInTable(sTblNm)

                    'if has no PromKey add only this one only in spesific table, or has PK but is the same as the common column name
                    If hasPk = False Or sType <> "Primary Key" Then
                        If FrmMain.IsFieldInTable(sTblNm, sNewField, sDiscardedTable) = False Then 'the new field not exists in table
                            sNewFld = sNewField
                        ElseIf sType = "Primary Key" Then 'the new field exists in table
                            ' The numbered name is checked only against the common and
                            ' table-specific attribute lists held by FrmMain.
                            sNewFld = FindNameForPrimaryKey()  'sets a new name for the primary key adding a number at the end of the "ID" column name
                        Else 'the table holds the field already and keeps it
                            Continue For
                        End If
                        sSql = SetSql(sTblNm, sNewFld, sType) 'set SQL to add new common attribute to every table
                        ' Each statement runs on its own, so an exception ends the loop and leaves
                        ' earlier tables already altered. Control then goes to the Catch, so
                        ' ReadData and the completion message are skipped.
                        common.paDBconn.Execute(sSql)  'execute 

                    End If
                Next i
            Else  'not for all tables, but spesific tables
                With lsbTables
                    ' On this path the name is used as typed for each picked table, with no key or
                    ' existing-field check.
                    If .SelectedItems.Count > 0 Then
                        For i = 0 To .SelectedItems.Count - 1
                            sSql = SetSql(.SelectedItems(i).ToString, sNewField, sType)
                            common.paDBconn.Execute(sSql)  'execute 
                        Next
                    End If
                End With
            End If

            FrmMain.ReadData()
            MsgBox("Field '" & sNewField & "' addition completed.")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the Jet SQL statement for one column. Any "]" is removed from both names so that they
    ''' stay inside the bracket quoting; for example, table "a]b" becomes [ab]. Both an unknown type
    ''' and an exception give an empty string.
    ''' </summary>
    Private Function SetSql(ByRef sTblNm As String, ByRef sCand As String, ByRef sCandType As String) As String
        Try
            Dim sTbl As String = Replace(sTblNm, "]", "")
            Dim sCol As String = Replace(sCand, "]", "")
            Select Case sCandType
                Case "Primary Key"
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " COUNTER PRIMARY KEY"
                Case "Integer"
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " INTEGER"
                Case "Double"
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " DOUBLE"
                Case "LongVarWChar"
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " MEMO"
                Case "VarChar"
                    ' The length comes from txbCharCount when its text is numeric, so "50" gives
                    ' VARCHAR(50) and "abc" gives VARCHAR(255).
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " VARCHAR(" & If(IsNumeric(txbCharCount.Text), CInt(txbCharCount.Text), 255) & ")"
                Case "Date"
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " DATE"
                Case "DateTime"
                    SetSql = "ALTER TABLE [" & sTbl & "] ADD COLUMN [" & sCol & "]" & " DATETIME"
                Case Else
                    SetSql = ""
            End Select
        Catch ex As Exception
            SetSql = ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the result for the first entry whose s1 equals the table name, using the key stored
    ''' in s3. The result is True only when s3 is non-empty and does not match "No Key". A table
    ''' that is not found, or an exception, gives False.
    ''' </summary>
    Private Function IsPrimaryKeyInTable(ByRef sTblNm As String) As Boolean
        Try
            IsPrimaryKeyInTable = False
            Dim i As Integer
            Dim sPrmKey As String

            For i = 0 To UBound(common.sTblsToShow)
                If sTblNm = common.sTblsToShow(i).s1 Then
                    sPrmKey = common.sTblsToShow(i).s3
                    If Len(sPrmKey) > 0 And Not sPrmKey Like "No Key" Then
                        IsPrimaryKeyInTable = True
                        Exit Function
                    Else
                        IsPrimaryKeyInTable = False
                        Exit Function
                    End If
                End If
            Next i

        Catch ex As Exception
            MsgBox(ex.Message)
            IsPrimaryKeyInTable = False
        End Try
    End Function
    Private Sub FrmAddNewField_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' The order of these items matters: SetSelectedType picks them by index 0 to 6, so a new
        ' type must keep both in step.
        With lsbType
            .Items.Add("Primary Key")
            .Items.Add("Integer")
            .Items.Add("Double")
            .Items.Add("LongVarWChar")
            .Items.Add("VarChar")
            .Items.Add("Date")
            .Items.Add("DateTime")
        End With

        Label3.Text = ""
        Label4.Text = ""
        txbCharCount.Visible = False

        ' The table list shows the same s1 names that the all-tables path walks, so selected items
        ' can be passed straight to SetSql.
        If isZtests.IsNZ3col(common.sTblsToShow) Then
            With lsbTables
                .Items.Clear()
                For i = 0 To UBound(common.sTblsToShow)
                    .Items.Add(common.sTblsToShow(i).s1)
                Next i
            End With
        End If
    End Sub
    ''' <summary>
    ''' Maps an existing field's ADO type name to a list position. An ID field of type adInteger
    ''' becomes Primary Key at index 0. Type names not listed here leave the current selection as it
    ''' is.
    ''' </summary>
    Public Sub SetSelectedType(ByRef Fld As Stc.FieldTableCollection)
        Try
            'Primary key Yes and adInteger
            If Fld.bID And Fld.sFieldType = "adInteger" Then
                lsbType.SelectedIndex = 0
                Exit Sub
            End If

            Select Case Fld.sFieldType
                Case "adInteger"
                    lsbType.SelectedIndex = 1
                Case "adDouble"
                    lsbType.SelectedIndex = 2
                Case "adLongVarWChar"
                    lsbType.SelectedIndex = 3
                Case "adVarWChar"
                    lsbType.SelectedIndex = 4
                Case "adDate"
                    lsbType.SelectedIndex = 5
                Case "adDateTime"
                    lsbType.SelectedIndex = 6
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The add button is enabled only when both a type and a name are present. Each pick hides the
    ''' length box first, and only VarChar shows it again.
    ''' </summary>
    Private Sub LsbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbType.SelectedIndexChanged
        Dim sAdd As String = lsbType.SelectedItem
        Dim sInp As String = txbNewField.Text

        If Len(sAdd) > 0 And Len(sInp) > 0 Then
            btnAddCommon.Enabled = True
            txbCharCount.Visible = False

            Select Case sAdd
                Case "Primary Key"
                    Label3.Text = "Primary key, autonumber field"
                Case "Integer"
                    Label3.Text = "Integer number"
                Case "Double"
                    Label3.Text = "Floating point number"
                Case "LongVarWChar"
                    Label3.Text = "Memo type field for long text"
                Case "VarChar"
                    Label3.Text = "Text field, up to 255 characters"
                    Label4.Text = "field length:"
                    ' Picking VarChar again resets any length typed earlier back to 255.
                    txbCharCount.Text = 255
                    txbCharCount.Visible = True
                Case "Date"
                    Label3.Text = "Date field (without time)"
                Case "DateTime"
                    Label3.Text = "Date and time field"
            End Select
        Else
            btnAddCommon.Enabled = False
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Sets the mode back to all tables before the form closes.
        bSelectedTables = False
        Me.Close()
    End Sub

    Private Sub FrmAddNewField_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ResizeMe()
    End Sub
    ''' <summary>
    ''' Keeps the form at least 350 by 400 and makes both lists follow its height. For example, a
    ''' form 600 high gives lists 450 high, and at the minimum height the lists are 250 high.
    ''' </summary>
    Private Sub ResizeMe()
        Const BOTTOM_GAP = 150
        Const MIN_HEIGHT = 400
        Const MIN_WIDTH = 350

        If Me.Height < MIN_HEIGHT Then Me.Height = MIN_HEIGHT
        If Me.Width < MIN_WIDTH Then Me.Width = MIN_WIDTH

        lsbTables.Height = Me.Height - BOTTOM_GAP + 0
        lsbType.Height = Me.Height - BOTTOM_GAP + 0

    End Sub

    ''' <summary>
    ''' Pressing Enter runs the same case-insensitive name check as the add button. It can enable
    ''' the button when a type is already picked, but it never disables it.
    ''' </summary>
    Private Sub TxbNewField_KeyDown(sender As Object, e As KeyEventArgs) Handles txbNewField.KeyDown
        If e.KeyValue = Keys.Enter Then
            Dim sFldNm As String = txbNewField.Text

            If Len(sFldNm) > 0 Then

                If isZtests.IsNZFieldTable(FrmMain.sCommonAttrs) Then
                    For i = 0 To UBound(FrmMain.sCommonAttrs)
                        If LCase(FrmMain.sCommonAttrs(i).sFieldName) = LCase(sFldNm) Then
                            MsgBox("Field '" & sFldNm & "' exists in common attributes. Please try another name.")
                            Exit Sub
                        End If
                    Next i
                End If

                Dim stype As String = lsbType.SelectedItem
                If Len(stype) > 0 Then btnAddCommon.Enabled = True
            End If
        End If
    End Sub

    Private Sub TxbNewField_TextChanged(sender As Object, e As EventArgs) Handles txbNewField.TextChanged

    End Sub

    ''' <summary>
    ''' Tries "ID", then "ID" plus a counter, until a name is found in neither attribute list. For
    ''' example, with "ID" only in the common list and "id1" only in the specific list, the first
    ''' pass raises the counter to 1, the second to 2, and "ID2" is returned. A name found in both
    ''' lists raises the counter twice in one pass, so "ID1" would be skipped.
    ''' </summary>
    Private Function FindNameForPrimaryKey() As String
        Try
            Dim bFieldExists As Boolean
            Dim sPrkey As String = ""
            Dim sPrkeyDef As String = "ID"
            Dim bFoundName As Boolean = False
            Dim iCountIdFields As Integer
            Dim i As Integer

            Do While Not bFoundName
                ' iCountIdFields starts at the Integer default of 0, so the first candidate is
                ' plain "ID".
                If iCountIdFields > 0 Then
                    sPrkey = sPrkeyDef & iCountIdFields
                Else
                    sPrkey = sPrkeyDef
                End If

                ' The flag is reset on every pass so that only a candidate free in both lists ends
                ' the loop.
                bFieldExists = False

                If isZtests.IsNZFieldTable(FrmMain.sCommonAttrs) Then
                    For i = 0 To UBound(FrmMain.sCommonAttrs)
                        If LCase(FrmMain.sCommonAttrs(i).sFieldName) = LCase(sPrkey) Then
                            bFieldExists = True
                            iCountIdFields = iCountIdFields + 1
                            Exit For
                        End If
                    Next i
                End If

                If isZtests.IsNZFieldTable(FrmMain.sAttrsTableSpesific) Then
                    For i = 0 To UBound(FrmMain.sAttrsTableSpesific)
                        If LCase(FrmMain.sAttrsTableSpesific(i).sFieldName) = LCase(sPrkey) Then
                            bFieldExists = True
                            iCountIdFields = iCountIdFields + 1
                            Exit For
                        End If
                    Next i
                End If

                If Not bFieldExists Then
                    bFoundName = True
                End If
            Loop

            FindNameForPrimaryKey = sPrkey
        Catch ex As Exception
            MsgBox(ex.Message)
            FindNameForPrimaryKey = ""
        End Try

    End Function

    Private Sub LsbType_Click(sender As Object, e As EventArgs) Handles lsbType.Click
        Try
            Dim sFldNm As String = txbNewField.Text
            Dim stype As String = lsbType.SelectedItem

            ' Choosing Primary Key replaces the typed name with the first non-empty ID field name
            ' found in sTblFieldsAll. When there is none, a generated name from
            ' FindNameForPrimaryKey is used instead.
            If stype = "Primary Key" Then
                Dim b As Boolean = False

                For i = 0 To UBound(common.sTblFieldsAll)
                    If Len(common.sTblFieldsAll(i).sIDFieldName) > 0 Then
                        sFldNm = common.sTblFieldsAll(i).sIDFieldName
                        b = True
                        Exit For
                    End If
                Next i

                If Not b Then
                    sFldNm = FindNameForPrimaryKey()
                End If
                txbNewField.Text = sFldNm

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub LsbType_SelectedValueChanged(sender As Object, e As EventArgs) Handles lsbType.SelectedValueChanged
    End Sub
End Class
