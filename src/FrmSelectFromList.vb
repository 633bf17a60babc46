''' <summary>
''' Shows a list of strings as a pick dialog. The caller fills sPicklist and, if needed, sTitle
''' before showing the form, and reads sCand after the dialog returns OK. When sPicklist is empty,
''' the list stays empty.
''' </summary>
Public Class FrmSelectFromList
    Public sPicklist() As String
    Public sCand As String
    Public sTitle As String

    Private Sub FrmSelectFromList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Len(sTitle) > 0 Then Text = sTitle
        If IsNZ(sPicklist) Then
            With lsbPicklist
                For i = 0 To UBound(sPicklist)
                    .Items.Add(sPicklist(i))
                Next i
            End With
        End If
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Try
            ' With several items selected this takes only the first.
            sCand = lsbPicklist.SelectedItem
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel closes the form without changing sCand, so sCand keeps whatever value it had before.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
