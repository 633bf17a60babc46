<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFindAndEdit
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lsbTables = New System.Windows.Forms.ListBox()
        Me.TxbSearch = New System.Windows.Forms.TextBox()
        Me.RbParttype = New System.Windows.Forms.RadioButton()
        Me.RbDecal = New System.Windows.Forms.RadioButton()
        Me.BtnFind = New System.Windows.Forms.Button()
        Me.ChkShowAffected = New System.Windows.Forms.CheckBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DgvRows = New System.Windows.Forms.DataGridView()
        CType(Me.DgvRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lsbTables
        '
        Me.lsbTables.Location = New System.Drawing.Point(8, 8)
        Me.lsbTables.Name = "lsbTables"
        Me.lsbTables.Size = New System.Drawing.Size(160, 420)
        '
        'TxbSearch
        '
        Me.TxbSearch.Location = New System.Drawing.Point(176, 8)
        Me.TxbSearch.Name = "TxbSearch"
        Me.TxbSearch.Size = New System.Drawing.Size(200, 20)
        '
        'RbParttype
        '
        Me.RbParttype.Location = New System.Drawing.Point(384, 8)
        Me.RbParttype.Name = "RbParttype"
        Me.RbParttype.Size = New System.Drawing.Size(120, 20)
        Me.RbParttype.Text = "Part Number"
        '
        'RbDecal
        '
        Me.RbDecal.Location = New System.Drawing.Point(504, 8)
        Me.RbDecal.Name = "RbDecal"
        Me.RbDecal.Size = New System.Drawing.Size(120, 20)
        Me.RbDecal.Text = "Decal"
        '
        'BtnFind
        '
        Me.BtnFind.Location = New System.Drawing.Point(632, 6)
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.Size = New System.Drawing.Size(72, 24)
        Me.BtnFind.Text = "Find"
        '
        'ChkShowAffected
        '
        Me.ChkShowAffected.Location = New System.Drawing.Point(176, 36)
        Me.ChkShowAffected.Name = "ChkShowAffected"
        Me.ChkShowAffected.Size = New System.Drawing.Size(200, 20)
        Me.ChkShowAffected.Text = "Show affected projects"
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(712, 6)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(72, 24)
        Me.BtnClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(384, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 20)
        '
        'DgvRows
        '
        Me.DgvRows.AllowUserToAddRows = False
        Me.DgvRows.Location = New System.Drawing.Point(176, 64)
        Me.DgvRows.Name = "DgvRows"
        Me.DgvRows.Size = New System.Drawing.Size(608, 364)
        '
        'FrmFindAndEdit
        '
        Me.ClientSize = New System.Drawing.Size(792, 436)
        Me.Controls.Add(Me.lsbTables)
        Me.Controls.Add(Me.TxbSearch)
        Me.Controls.Add(Me.RbParttype)
        Me.Controls.Add(Me.RbDecal)
        Me.Controls.Add(Me.BtnFind)
        Me.Controls.Add(Me.ChkShowAffected)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DgvRows)
        Me.Name = "FrmFindAndEdit"
        Me.Text = "Find and Edit"
        CType(Me.DgvRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lsbTables As ListBox
    Friend WithEvents TxbSearch As TextBox
    Friend WithEvents RbParttype As RadioButton
    Friend WithEvents RbDecal As RadioButton
    Friend WithEvents BtnFind As Button
    Friend WithEvents ChkShowAffected As CheckBox
    Friend WithEvents BtnClose As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents DgvRows As DataGridView
End Class
