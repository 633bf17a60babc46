<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFindByPartNumber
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
        Me.TxbSearch = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.BtnRebuild = New System.Windows.Forms.Button()
        Me.BtnIDXcount = New System.Windows.Forms.Button()
        Me.BtnFind = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DGParts = New System.Windows.Forms.DataGridView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.BtnShowProjects = New System.Windows.Forms.Button()
        Me.GrbShowby = New System.Windows.Forms.GroupBox()
        Me.RBDecal = New System.Windows.Forms.RadioButton()
        Me.RBPartnumber = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.DGParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrbShowby.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxbSearch
        '
        Me.TxbSearch.Location = New System.Drawing.Point(16, 128)
        Me.TxbSearch.Name = "TxbSearch"
        Me.TxbSearch.Size = New System.Drawing.Size(160, 20)
        Me.TxbSearch.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Type part number"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 96)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(160, 8)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Visible = False
        '
        'BtnRebuild
        '
        Me.BtnRebuild.Location = New System.Drawing.Point(192, 32)
        Me.BtnRebuild.Name = "BtnRebuild"
        Me.BtnRebuild.Size = New System.Drawing.Size(88, 24)
        Me.BtnRebuild.TabIndex = 3
        Me.BtnRebuild.Text = "Rebuild idx"
        Me.BtnRebuild.UseVisualStyleBackColor = True
        '
        'BtnIDXcount
        '
        Me.BtnIDXcount.Location = New System.Drawing.Point(192, 8)
        Me.BtnIDXcount.Name = "BtnIDXcount"
        Me.BtnIDXcount.Size = New System.Drawing.Size(88, 24)
        Me.BtnIDXcount.TabIndex = 4
        Me.BtnIDXcount.Text = "Index count"
        Me.BtnIDXcount.UseVisualStyleBackColor = True
        '
        'BtnFind
        '
        Me.BtnFind.Location = New System.Drawing.Point(184, 128)
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.Size = New System.Drawing.Size(88, 24)
        Me.BtnFind.TabIndex = 5
        Me.BtnFind.Text = "Find "
        Me.BtnFind.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Label2.Location = New System.Drawing.Point(136, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "*___*"
        '
        'DGParts
        '
        Me.DGParts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGParts.Location = New System.Drawing.Point(16, 304)
        Me.DGParts.Name = "DGParts"
        Me.DGParts.Size = New System.Drawing.Size(160, 160)
        Me.DGParts.TabIndex = 8
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(16, 168)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(160, 121)
        Me.ListBox1.TabIndex = 9
        '
        'BtnShowProjects
        '
        Me.BtnShowProjects.Location = New System.Drawing.Point(192, 224)
        Me.BtnShowProjects.Name = "BtnShowProjects"
        Me.BtnShowProjects.Size = New System.Drawing.Size(88, 24)
        Me.BtnShowProjects.TabIndex = 10
        Me.BtnShowProjects.Text = "Show Projects"
        Me.BtnShowProjects.UseVisualStyleBackColor = True
        '
        'GrbShowby
        '
        Me.GrbShowby.Controls.Add(Me.RBDecal)
        Me.GrbShowby.Controls.Add(Me.RBPartnumber)
        Me.GrbShowby.Location = New System.Drawing.Point(24, 8)
        Me.GrbShowby.Name = "GrbShowby"
        Me.GrbShowby.Size = New System.Drawing.Size(160, 72)
        Me.GrbShowby.TabIndex = 11
        Me.GrbShowby.TabStop = False
        Me.GrbShowby.Text = "Find by"
        '
        'RBDecal
        '
        Me.RBDecal.AutoSize = True
        Me.RBDecal.Location = New System.Drawing.Point(24, 40)
        Me.RBDecal.Name = "RBDecal"
        Me.RBDecal.Size = New System.Drawing.Size(118, 17)
        Me.RBDecal.TabIndex = 1
        Me.RBDecal.TabStop = True
        Me.RBDecal.Text = "PKG_TYPE (Decal)"
        Me.RBDecal.UseVisualStyleBackColor = True
        '
        'RBPartnumber
        '
        Me.RBPartnumber.AutoSize = True
        Me.RBPartnumber.Location = New System.Drawing.Point(24, 16)
        Me.RBPartnumber.Name = "RBPartnumber"
        Me.RBPartnumber.Size = New System.Drawing.Size(130, 17)
        Me.RBPartnumber.TabIndex = 0
        Me.RBPartnumber.TabStop = True
        Me.RBPartnumber.Text = "Part number (Parttype)"
        Me.RBPartnumber.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Partitions"
        '
        'FrmFindByPartNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 483)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GrbShowby)
        Me.Controls.Add(Me.BtnShowProjects)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.DGParts)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnFind)
        Me.Controls.Add(Me.BtnIDXcount)
        Me.Controls.Add(Me.BtnRebuild)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxbSearch)
        Me.Name = "FrmFindByPartNumber"
        Me.Text = "Find By Part Number or Decal"
        CType(Me.DGParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrbShowby.ResumeLayout(False)
        Me.GrbShowby.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxbSearch As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents BtnRebuild As Button
    Friend WithEvents BtnIDXcount As Button
    Friend WithEvents BtnFind As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents DGParts As DataGridView
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents BtnShowProjects As Button
    Friend WithEvents GrbShowby As GroupBox
    Friend WithEvents RBDecal As RadioButton
    Friend WithEvents RBPartnumber As RadioButton
    Friend WithEvents Label3 As Label
End Class
