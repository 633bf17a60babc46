<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelectFromList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lsbPicklist = New System.Windows.Forms.ListBox()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lsbPicklist
        '
        Me.lsbPicklist.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsbPicklist.FormattingEnabled = True
        Me.lsbPicklist.Location = New System.Drawing.Point(8, 32)
        Me.lsbPicklist.Name = "lsbPicklist"
        Me.lsbPicklist.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lsbPicklist.Size = New System.Drawing.Size(192, 325)
        Me.lsbPicklist.TabIndex = 13
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(208, 64)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(72, 24)
        Me.BtnOk.TabIndex = 14
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(208, 104)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(72, 24)
        Me.BtnCancel.TabIndex = 15
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FrmSelectFromList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 397)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.lsbPicklist)
        Me.Name = "FrmSelectFromList"
        Me.Text = "frmSelectFromList"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lsbPicklist As ListBox
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
End Class
