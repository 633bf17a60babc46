''' <summary>
''' Settings form that loads stored options into its controls, writes each option back as soon as
''' its control changes, and fills three list views from sections of the INI data held in
''' IniContentsDB. The same form runs data checks over every table in sTblsToShow: duplicate
''' searches for the fields listed under "Unique" (through CheckUnique) and "UniqueGlobal" (through
''' temporary tables and CheckUniqueGlobal), and counts of empty values through CheckEmpty.
''' Duplicate results are shared strings with at least three ":"-separated parts, shown in a message
''' box and optionally passed to ShowReportInExcel. The load handler must run before the change
''' handlers matter, because it is where the shared flags and field names get their first values.
''' </summary>
Public Class FrmSettingsChecks
    ''' <summary>
    ''' Filled on load from the "UniqueGlobal" section for display only; the check handlers read the
    ''' section again with PickSectionFromINI instead of using this array.
    ''' </summary>
    Dim sUniqueGlobal() As String
    ''' <summary>
    ''' Filled on load from the "Unique" section; the check handlers declare a local sUnique that
    ''' hides this field inside them.
    ''' </summary>
    Dim sUnique() As String

    Private Sub FrmSettingsChecks_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Dim i As Integer
            Dim lstVwItm As ListViewItem
            ' One-element array used as the text of each new ListViewItem, so each list row has a
            ' single column.
            Dim sTmp(0) As String
            ' Setting Checked here raises the CheckedChanged handlers below, which write the same
            ' value straight back through SavePASetting.
            ChkDebugmode.Checked = GetPASettingAsBool("DebugMode")
            chkForgetPrevious.Checked = GetPASettingAsBool("ForgetDB")
            ' The shared flag is set before the radio buttons, and the radio handler that fires
            ' when a button becomes checked sets it to the same value again.
            bIntegratedFlow = GetPASettingAsBool("IntegratedFlow")

            If bIntegratedFlow Then

                RBIntegr.Checked = True

            Else

                RBnetlist.Checked = True

            End If

            sIndexFieldNmPartNumber = GetPASetting("PartNumberField")

            ' An empty stored value falls back to "Part Number"; assigning it to the text box then
            ' raises TextChanged, which saves the default, so the next load finds a stored value.
            If Len(sIndexFieldNmPartNumber) = 0 Then

                sIndexFieldNmPartNumber = "Part Number"

            End If

            txbPartNumberfield.Text = sIndexFieldNmPartNumber

            sDecalField = GetPASetting("DecalField")

            ' Same fallback as the part number field, with "PKG_TYPE" as the default; the
            ' TextChanged handler persists it.
            If Len(sDecalField) = 0 Then

                sDecalField = "PKG_TYPE"

            End If

            TxbDecalField.Text = sDecalField
            sDecalField = TxbDecalField.Text

            Dim sTmpAr() As String
            sTmpAr = PickValuesBySectionFrInidata(IniContentsDB, "IgnoredTables")

            ' Each list is cleared only when its section returns values, so with an empty section
            ' the list keeps whatever it held. Blank entries in the section are skipped.
            If IsNZ(sTmpAr) Then

                With lstIgnoredtbls
                    .Clear()

                    For i = 0 To UBound(sTmpAr)

                        If Len(sTmpAr(i)) > 0 Then

                            sTmp(0) = sTmpAr(i)
                            lstVwItm = New ListViewItem(sTmp)
                            .Items.Add(lstVwItm)

                        End If

                    Next

                End With

            End If

            sUniqueGlobal = PickValuesBySectionFrInidata(IniContentsDB, "UniqueGlobal")

            If IsNZ(sUniqueGlobal) Then

                With lstUniqueGlobal
                    .Clear()

                    For i = 0 To UBound(sUniqueGlobal)

                        If Len(sUniqueGlobal(i)) > 0 Then

                            sTmp(0) = sUniqueGlobal(i)
                            lstVwItm = New ListViewItem(sTmp)
                            .Items.Add(lstVwItm)

                        End If

                    Next

                End With

            End If

            sUnique = PickValuesBySectionFrInidata(IniContentsDB, "Unique")

            If IsNZ(sUnique) Then

                With lstUnique
                    .Clear()

                    For i = 0 To UBound(sUnique)

                        If Len(sUnique(i)) > 0 Then

                            sTmp(0) = sUnique(i)
                            lstVwItm = New ListViewItem(sTmp)
                            .Items.Add(lstVwItm)

                        End If

                    Next

                End With

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the local duplicate check: CheckUnique receives the "Unique" field names and returns
    ''' result lines, which are joined one per line. When the section is empty, no message is shown
    ''' at all.
    ''' </summary>
    Private Sub BtnCheckLocal_Click(sender As Object, e As EventArgs) Handles btnCheckLocal.Click

        Try

            Dim oRs As New ADODB.Recordset
            Dim sAttrAr() As String
            Dim sUniqueLocally() As String

            sAttrAr = PickSectionFromINI(IniContentsDB, "Unique")

            If IsNZ(sAttrAr) Then

                sUniqueLocally = CheckUnique(sAttrAr)

                If IsNZ(sUniqueLocally) Then

                    MsgBox(Join(sUniqueLocally, vbNewLine))

                Else

                    MsgBox("Check completed. No duplicates found.")

                End If

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Global duplicate check: for each "UniqueGlobal" field, builds one temporary table holding
    ''' that field's value and its source table name from every table in sTblsToShow, so
    ''' CheckUniqueGlobal can find values repeated across tables, not just within one.
    ''' </summary>
    Private Sub BtnCheckUniqueGlobal_Click(sender As Object, e As EventArgs) Handles btnCheckUniqueGlobal.Click

        Try

            Dim i As Integer
            Dim j As Integer
            Dim sTblNm As String
            Dim sTmpTableNm As String
            Dim sUnq() As String
            Dim sDupl() As String
            Dim sUnique(0) As String
            Dim sAppliesTo() As String

            ' Starting from Nothing lets IsNZ below tell "no duplicates at all" apart from a
            ' filled list; in that case this button shows nothing.
            sDupl = Nothing
            sAppliesTo = PickSectionFromINI(IniContentsDB, "UniqueGlobal")

            If IsNZ(sAppliesTo) Then

                For j = 0 To UBound(sAppliesTo)
                    sTmpTableNm = "~TMPtw_" & sAppliesTo(j)
                    ' If a temporary table cannot be created, CreateTableTmp shows the error and
                    ' the whole check stops; duplicates gathered for earlier fields are not shown.
                    If Not CreateTableTmp(sTmpTableNm) Then Exit Sub

                    For i = 0 To UBound(sTblsToShow)
                        sTblNm = sTblsToShow(i).s1
                        ' Example: field "PN" and table "Res" give INSERT INTO [~TMPtw_PN]
                        ' (FieldNm, SourceTableNm) Select [PN], 'Res' as SourceTableNm From [Res].
                        ' A "]" in a name is doubled to stay inside the brackets, and a "'" in the
                        ' table name is doubled to stay inside the string literal.
                        paDBconn.Execute(
                                        "INSERT INTO [" & Replace(sTmpTableNm, "]", "]]") & "] (FieldNm, SourceTableNm) " &
                                        " Select  [" & Replace(sAppliesTo(j), "]", "]]") & "], '" & Replace(sTblsToShow(i).s1, "'", "''") & "' as SourceTableNm From [" & Replace(sTblsToShow(i).s1, "]", "]]") & "]")

                    Next

                    sUnique(0) = sAppliesTo(j)
                    ' Results for each field are added to one combined list, so a single report
                    ' covers all global fields.
                    sUnq = CheckUniqueGlobal(sTmpTableNm, sAppliesTo(j))
                    If IsNZ(sUnq) Then AppendArrayToArray(sDupl, sUnq)

                Next

            End If

            If IsNZ(sDupl) Then

                ' Above ten results only the first ten go into the message; the full list is
                ' available only through Excel.
                If sDupl.Length > 10 Then

                    ' Object array because Join accepts Object(); bound 9 gives the ten slots
                    ' filled below.
                    Dim sDuplToShow(9) As Object
                    Dim sDuplParts() As String

                    For i = 0 To 9

                        ' Each result must split into at least three parts on ":"; fewer parts
                        ' raise an index error that the Catch reports. For example, "A:B:C" is
                        ' shown as "A - B - C".
                        sDuplParts = Split(sDupl(i), ":")
                        sDuplToShow(i) = sDuplParts(0) & " - " & sDuplParts(1) & " - " & sDuplParts(2)

                    Next

                    If MsgBox("More than 10 Duplicates found. First ones listed:" & vbNewLine & Join(sDuplToShow, vbNewLine) & vbNewLine & "Show the list in Excel?",
                              vbYesNo) = MsgBoxResult.Yes Then

                        ShowReportInExcel(sDupl)

                    End If


                Else

                    ' Sized one slot larger than sDupl, so the last slot is left unset.
                    Dim sDuplToShow(UBound(sDupl) + 1) As Object
                    Dim sDuplParts() As String

                    For i = 0 To UBound(sDupl)

                        sDuplParts = Split(sDupl(i), ":")
                        sDuplToShow(i) = sDuplParts(0) & " - " & sDuplParts(1) & " - " & sDuplParts(2)

                    Next

                    If MsgBox("Duplicates found:" & vbNewLine & Join(sDuplToShow, vbNewLine) & vbNewLine & "Show the list in Excel?",
                              vbYesNo) = MsgBoxResult.Yes Then

                        ShowReportInExcel(sDupl)

                    End If

                End If

            End If

        Catch ex As Exception

            MsgBox("Checking Globals... " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Same global duplicate check as BtnCheckUniqueGlobal_Click, started from the context menu;
    ''' unlike the button, it also confirms when no duplicates are found.
    ''' </summary>
    Private Sub CheckForDuplicatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForDuplicatesToolStripMenuItem.Click

        Try

            Dim i As Integer
            Dim j As Integer
            Dim sTblNm As String
            Dim sTmpTableNm As String
            Dim sUnq() As String
            Dim sDupl() As String
            Dim sUnique(0) As String
            Dim sAppliesTo() As String

            sDupl = Nothing
            sAppliesTo = PickSectionFromINI(IniContentsDB, "UniqueGlobal")

            If IsNZ(sAppliesTo) Then

                For j = 0 To UBound(sAppliesTo)

                    sTmpTableNm = "~TMPtw_" & sAppliesTo(j)
                    If Not CreateTableTmp(sTmpTableNm) Then Exit Sub

                    For i = 0 To UBound(sTblsToShow)
                        sTblNm = sTblsToShow(i).s1

                        paDBconn.Execute(
                            "INSERT INTO [" & Replace(sTmpTableNm, "]", "]]") & "] (FieldNm, SourceTableNm) " &
                            " Select  [" & Replace(sAppliesTo(j), "]", "]]") & "], '" & Replace(sTblsToShow(i).s1, "'", "''") & "' as SourceTableNm From [" & Replace(sTblsToShow(i).s1, "]", "]]") & "]")

                    Next

                    sUnique(0) = sAppliesTo(j)
                    sUnq = CheckUniqueGlobal(sTmpTableNm, sAppliesTo(j))
                    If IsNZ(sUnq) Then AppendArrayToArray(sDupl, sUnq)

                Next

            End If

            If IsNZ(sDupl) Then

                If sDupl.Length > 10 Then

                    Dim sDuplToShow(9) As Object
                    Dim sDuplParts() As String

                    For i = 0 To 9

                        sDuplParts = Split(sDupl(i), ":")
                        sDuplToShow(i) = sDuplParts(0) & " - " & sDuplParts(1) & " - " & sDuplParts(2)

                    Next

                    If MsgBox("More than 10 Duplicates found. First ones listed:" & vbNewLine & Join(sDuplToShow, vbNewLine) & vbNewLine & "Show the list in Excel?",
                              vbYesNo) = MsgBoxResult.Yes Then

                        ShowReportInExcel(sDupl)

                    End If


                Else

                    Dim sDuplToShow(UBound(sDupl) + 1) As Object
                    Dim sDuplParts() As String

                    For i = 0 To UBound(sDupl)

                        sDuplParts = Split(sDupl(i), ":")
                        sDuplToShow(i) = sDuplParts(0) & " - " & sDuplParts(1) & " - " & sDuplParts(2)

                    Next

                    If MsgBox("Duplicates found:" & vbNewLine & Join(sDuplToShow, vbNewLine) & vbNewLine & "Show the list in Excel?",
                              vbYesNo) = MsgBoxResult.Yes Then

                        ShowReportInExcel(sDupl)

                    End If

                End If

            Else

                MsgBox("No duplicates found.")

            End If

        Catch ex As Exception

            MsgBox("Checking Globals... " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Local duplicate check from the context menu: the results of CheckUnique get the same
    ''' ten-line limit and optional Excel export as the global check, instead of the single joined
    ''' message that BtnCheckLocal_Click shows.
    ''' </summary>
    Private Sub CheckForDuplicatesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CheckForDuplicatesToolStripMenuItem1.Click

        Try

            Dim oRs As New ADODB.Recordset
            Dim sAttrAr() As String
            Dim sDupl() As String

            sAttrAr = PickSectionFromINI(IniContentsDB, "Unique")

            If IsNZ(sAttrAr) Then

                sDupl = CheckUnique(sAttrAr)

                If IsNZ(sDupl) Then

                    If sDupl.Length > 10 Then

                        Dim sDuplToShow(9) As Object
                        Dim sDuplParts() As String

                        For i = 0 To 9

                            sDuplParts = Split(sDupl(i), ":")
                            sDuplToShow(i) = sDuplParts(0) & " - " & sDuplParts(1) & " - " & sDuplParts(2)

                        Next

                        If MsgBox("More than 10 Duplicates found. First ones listed:" & vbNewLine & Join(sDuplToShow, vbNewLine) & vbNewLine & "Show the list in Excel?",
                                  vbYesNo) = MsgBoxResult.Yes Then

                            ShowReportInExcel(sDupl)

                        End If


                    Else

                        Dim sDuplToShow(UBound(sDupl) + 1) As Object
                        Dim sDuplParts() As String

                        For i = 0 To UBound(sDupl)

                            sDuplParts = Split(sDupl(i), ":")
                            sDuplToShow(i) = sDuplParts(0) & " - " & sDuplParts(1) & " - " & sDuplParts(2)

                        Next

                        If MsgBox("Duplicates found:" & vbNewLine & Join(sDuplToShow, vbNewLine) & vbNewLine & "Show the list in Excel?",
                                  vbYesNo) = MsgBoxResult.Yes Then

                            ShowReportInExcel(sDupl)

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub CmsLocalUniqueFields_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles cmsLocalUniqueFields.Opening

    End Sub

    ''' <summary>
    ''' Counts empty values of the "UniqueGlobal" fields table by table. Example: CheckEmpty returns
    ''' 3 for table A, 0 for B and 2 for C, which gives a total of 5 and two report lines, because
    ''' tables with no empty values are left out.
    ''' </summary>
    Private Sub CheckForEmptyValuesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForEmptyValuesToolStripMenuItem.Click
        Try

            Dim i As Integer
            Dim oRs As New ADODB.Recordset
            Dim sAttrAr() As String
            Dim sAttr As String

            ' Starts as Nothing so AppendToArray builds the report lines from scratch; the array
            ' is only joined when the total is above zero.
            Dim sEmptyTotalAr() As String = Nothing

            Dim nEmpty As Integer
            Dim nEmptyTotal As Integer

            sAttrAr = PickSectionFromINI(IniContentsDB, "UniqueGlobal")

            If IsNZ(sAttrAr) Then

                For i = 0 To UBound(sTblsToShow)

                    nEmpty = CheckEmpty(sAttrAr, sTblsToShow(i).s1)

                    If nEmpty > 0 Then

                        Dim EmptyEntry As String = nEmpty & " empty fields in table '" & sTblsToShow(i).s1 & "'."
                        AppendToArray(sEmptyTotalAr, EmptyEntry)
                        nEmptyTotal += nEmpty

                    End If

                Next

                sAttr = Join(sAttrAr, ", ")
                If nEmptyTotal = 0 Then

                    MsgBox("No empty fields found for attributes '" & sAttr & "'.")

                Else

                    MsgBox("Total " & nEmptyTotal & " empty fields found for attributes '" & sAttr & "'." & " Tables:" & vbNewLine & Join(sEmptyTotalAr, vbNewLine))

                End If

            Else

                MsgBox("Nothing to check...")

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub CmsUniqueGlobalFields_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles cmsUniqueGlobalFields.Opening

    End Sub

    ''' <summary>
    ''' Same empty-value count for the "Unique" fields; unlike the global version, an empty section
    ''' ends silently without a "Nothing to check" message.
    ''' </summary>
    Private Sub CheckForEmptyValuesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CheckForEmptyValuesToolStripMenuItem1.Click

        Try

            Dim i As Integer
            Dim oRs As New ADODB.Recordset
            Dim sAttrAr() As String
            Dim sAttr As String

            Dim sEmptyTotalAr() As String = Nothing

            Dim nEmpty As Integer
            Dim nEmptyTotal As Integer

            sAttrAr = PickSectionFromINI(IniContentsDB, "Unique")

            If IsNZ(sAttrAr) Then

                For i = 0 To UBound(sTblsToShow)

                    nEmpty = CheckEmpty(sAttrAr, sTblsToShow(i).s1)

                    If nEmpty > 0 Then

                        Dim EmptyEntry As String = nEmpty & " empty fields in table '" & sTblsToShow(i).s1 & "'."
                        AppendToArray(sEmptyTotalAr, EmptyEntry)
                        nEmptyTotal += nEmpty

                    End If

                Next

                sAttr = Join(sAttrAr, ", ")

                If nEmptyTotal = 0 Then

                    MsgBox("No empty fields found for attributes '" & sAttr & "'.")

                Else

                    MsgBox("Total " & nEmptyTotal & " empty fields found for attributes '" & sAttr & "'." & vbNewLine & "Tables:" & vbNewLine &
                           Join(sEmptyTotalAr, vbNewLine))

                End If

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub ChkForgetPrevious_CheckedChanged(sender As Object, e As EventArgs) Handles chkForgetPrevious.CheckedChanged

        ' Stored as the Boolean's string form, "True" or "False", which is what GetPASettingAsBool
        ' reads back on load.
        SavePASetting("ForgetDB", chkForgetPrevious.Checked.ToString)

    End Sub

    Private Sub BtnRegistration_Click(sender As Object, e As EventArgs)

        ' bCheck is set on the default FrmLicensing instance before it is made visible, so the
        ' form already has the flag when it appears.
        FrmLicensing.bCheck = True
        FrmLicensing.Visible = True

    End Sub

    Private Sub LicensingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicensingToolStripMenuItem.Click
        FrmLicensing.bCheck = True
        FrmLicensing.Visible = True
    End Sub

    Private Sub ChkDebugmode_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDebugmode.CheckedChanged
        SavePASetting("DebugMode", ChkDebugmode.Checked.ToString)
    End Sub

    ''' <summary>
    ''' When the choice switches, both radio handlers fire, but only the button becoming checked
    ''' passes its If, so the setting and the shared flag are written once.
    ''' </summary>
    Private Sub RBIntegr_CheckedChanged(sender As Object, e As EventArgs) Handles RBIntegr.CheckedChanged

        If RBIntegr.Checked Then

            bIntegratedFlow = True
            SavePASetting("IntegratedFlow", "True")

        End If

    End Sub

    Private Sub RBnetlist_CheckedChanged(sender As Object, e As EventArgs) Handles RBnetlist.CheckedChanged

        If RBnetlist.Checked Then

            SavePASetting("IntegratedFlow", "False")
            bIntegratedFlow = False

        End If
    End Sub

    ''' <summary>
    ''' Saves on every keystroke; if the box is cleared, an empty value is stored, and the next load
    ''' replaces it with the "Part Number" default.
    ''' </summary>
    Private Sub TxbPartNumberfield_TextChanged(sender As Object, e As EventArgs) Handles txbPartNumberfield.TextChanged

        SavePASetting("PartNumberField", txbPartNumberfield.Text)
        sIndexFieldNmPartNumber = txbPartNumberfield.Text

    End Sub

    ''' <summary>
    ''' Same per-keystroke save for the decal field; clearing it leads back to "PKG_TYPE" on the
    ''' next load.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TxbDecalField.TextChanged

        SavePASetting("DecalField", TxbDecalField.Text)
        sDecalField = TxbDecalField.Text

    End Sub

End Class
