<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProjects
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
        Me.DGVprojects = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnUnload = New System.Windows.Forms.Button()
        Me.BtnUnloadAll = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnLoad = New System.Windows.Forms.Button()
        Me.ChkShowparts = New System.Windows.Forms.CheckBox()
        CType(Me.DGVprojects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVprojects
        '
        Me.DGVprojects.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVprojects.Location = New System.Drawing.Point(21, 32)
        Me.DGVprojects.Margin = New System.Windows.Forms.Padding(4)
        Me.DGVprojects.Name = "DGVprojects"
        Me.DGVprojects.Size = New System.Drawing.Size(480, 266)
        Me.DGVprojects.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 13)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Loaded projects"
        '
        'BtnUnload
        '
        Me.BtnUnload.Location = New System.Drawing.Point(528, 168)
        Me.BtnUnload.Name = "BtnUnload"
        Me.BtnUnload.Size = New System.Drawing.Size(144, 32)
        Me.BtnUnload.TabIndex = 2
        Me.BtnUnload.Text = "Unload selected"
        Me.BtnUnload.UseVisualStyleBackColor = True
        '
        'BtnUnloadAll
        '
        Me.BtnUnloadAll.Location = New System.Drawing.Point(528, 216)
        Me.BtnUnloadAll.Name = "BtnUnloadAll"
        Me.BtnUnloadAll.Size = New System.Drawing.Size(144, 32)
        Me.BtnUnloadAll.TabIndex = 3
        Me.BtnUnloadAll.Text = "Unload all"
        Me.BtnUnloadAll.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(528, 264)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(144, 32)
        Me.BtnClose.TabIndex = 4
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnLoad
        '
        Me.BtnLoad.Location = New System.Drawing.Point(528, 72)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(144, 32)
        Me.BtnLoad.TabIndex = 5
        Me.BtnLoad.Text = "Load project(s)"
        Me.BtnLoad.UseVisualStyleBackColor = True
        '
        'ChkShowparts
        '
        Me.ChkShowparts.AutoSize = True
        Me.ChkShowparts.Location = New System.Drawing.Point(528, 32)
        Me.ChkShowparts.Name = "ChkShowparts"
        Me.ChkShowparts.Size = New System.Drawing.Size(114, 21)
        Me.ChkShowparts.TabIndex = 6
        Me.ChkShowparts.Text = "Show part list"
        Me.ChkShowparts.UseVisualStyleBackColor = True
        '
        'FrmProjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(683, 321)
        Me.Controls.Add(Me.ChkShowparts)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnUnloadAll)
        Me.Controls.Add(Me.BtnUnload)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DGVprojects)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmProjects"
        Me.Text = "Loaded projects"
        CType(Me.DGVprojects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGVprojects As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents BtnUnload As Button
    Friend WithEvents BtnUnloadAll As Button
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnLoad As Button
    Friend WithEvents ChkShowparts As CheckBox
End Class
