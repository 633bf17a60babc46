<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAddNewField
    Inherits System.Windows.Forms.Form

    'Form-ul suprascrie dispose pentru a curăța lista de componente.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Cerut de Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTĂ: Procedura următoare este cerută de Windows Form Designer
    'Poate fi modificată folosind Windows Form Designer.  
    'Nu o modificați folosind editorul de cod.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnAddCommon = New System.Windows.Forms.Button()
        Me.lsbType = New System.Windows.Forms.ListBox()
        Me.txbNewField = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txbCharCount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lsbTables = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnAddCommon
        '
        Me.btnAddCommon.Enabled = False
        Me.btnAddCommon.Location = New System.Drawing.Point(264, 214)
        Me.btnAddCommon.Name = "btnAddCommon"
        Me.btnAddCommon.Size = New System.Drawing.Size(64, 31)
        Me.btnAddCommon.TabIndex = 0
        Me.btnAddCommon.Text = "Add"
        Me.btnAddCommon.UseVisualStyleBackColor = True
        '
        'lsbType
        '
        Me.lsbType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsbType.FormattingEnabled = True
        Me.lsbType.Location = New System.Drawing.Point(24, 102)
        Me.lsbType.Name = "lsbType"
        Me.lsbType.Size = New System.Drawing.Size(103, 182)
        Me.lsbType.TabIndex = 1
        '
        'txbNewField
        '
        Me.txbNewField.Location = New System.Drawing.Point(22, 29)
        Me.txbNewField.Name = "txbNewField"
        Me.txbNewField.Size = New System.Drawing.Size(216, 20)
        Me.txbNewField.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Type the common field name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Select type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 63)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Label3"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(264, 252)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(64, 31)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txbCharCount
        '
        Me.txbCharCount.Location = New System.Drawing.Point(258, 28)
        Me.txbCharCount.Margin = New System.Windows.Forms.Padding(2)
        Me.txbCharCount.Name = "txbCharCount"
        Me.txbCharCount.Size = New System.Drawing.Size(66, 20)
        Me.txbCharCount.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(258, 13)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Label4"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(136, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Select tables"
        '
        'lsbTables
        '
        Me.lsbTables.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsbTables.FormattingEnabled = True
        Me.lsbTables.Location = New System.Drawing.Point(138, 104)
        Me.lsbTables.Name = "lsbTables"
        Me.lsbTables.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lsbTables.Size = New System.Drawing.Size(103, 182)
        Me.lsbTables.TabIndex = 12
        '
        'frmAddNewField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 304)
        Me.Controls.Add(Me.lsbTables)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txbCharCount)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txbNewField)
        Me.Controls.Add(Me.lsbType)
        Me.Controls.Add(Me.btnAddCommon)
        Me.Name = "frmAddNewField"
        Me.Text = "New Field"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lsbType As ListBox
    Friend WithEvents txbNewField As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Protected Friend WithEvents btnAddCommon As Button
    Friend WithEvents Label3 As Label
    Protected Friend WithEvents btnClose As Button
    Friend WithEvents txbCharCount As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lsbTables As ListBox
End Class
