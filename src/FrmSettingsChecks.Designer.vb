<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSettingsChecks
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lstUniqueGlobal = New System.Windows.Forms.ListView()
        Me.cmsUniqueGlobalFields = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForEmptyValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForDuplicatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstUnique = New System.Windows.Forms.ListView()
        Me.cmsLocalUniqueFields = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewToRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForEmptyValuesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForDuplicatesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstIgnoredtbls = New System.Windows.Forms.ListView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCheckUniqueGlobal = New System.Windows.Forms.Button()
        Me.btnCheckLocal = New System.Windows.Forms.Button()
        Me.cmsIgnoredTables = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnCheckEmpty = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkForgetPrevious = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.LicensingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChkDebugmode = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBIntegr = New System.Windows.Forms.RadioButton()
        Me.RBnetlist = New System.Windows.Forms.RadioButton()
        Me.txbPartNumberfield = New System.Windows.Forms.TextBox()
        Me.TxbDecalField = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmsUniqueGlobalFields.SuspendLayout()
        Me.cmsLocalUniqueFields.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstUniqueGlobal
        '
        Me.lstUniqueGlobal.ContextMenuStrip = Me.cmsUniqueGlobalFields
        Me.lstUniqueGlobal.Location = New System.Drawing.Point(136, 48)
        Me.lstUniqueGlobal.Name = "lstUniqueGlobal"
        Me.lstUniqueGlobal.Size = New System.Drawing.Size(112, 144)
        Me.lstUniqueGlobal.TabIndex = 0
        Me.lstUniqueGlobal.UseCompatibleStateImageBehavior = False
        Me.lstUniqueGlobal.View = System.Windows.Forms.View.List
        '
        'cmsUniqueGlobalFields
        '
        Me.cmsUniqueGlobalFields.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsUniqueGlobalFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.CheckForEmptyValuesToolStripMenuItem, Me.CheckForDuplicatesToolStripMenuItem})
        Me.cmsUniqueGlobalFields.Name = "cmsUniqueGlobalFields"
        Me.cmsUniqueGlobalFields.Size = New System.Drawing.Size(194, 92)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AddToolStripMenuItem.Text = "Add new to Rules"
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove from Rules"
        '
        'CheckForEmptyValuesToolStripMenuItem
        '
        Me.CheckForEmptyValuesToolStripMenuItem.Name = "CheckForEmptyValuesToolStripMenuItem"
        Me.CheckForEmptyValuesToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.CheckForEmptyValuesToolStripMenuItem.Text = "Check for empty fields"
        '
        'CheckForDuplicatesToolStripMenuItem
        '
        Me.CheckForDuplicatesToolStripMenuItem.Name = "CheckForDuplicatesToolStripMenuItem"
        Me.CheckForDuplicatesToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.CheckForDuplicatesToolStripMenuItem.Text = "Check for duplicates"
        '
        'lstUnique
        '
        Me.lstUnique.ContextMenuStrip = Me.cmsLocalUniqueFields
        Me.lstUnique.Location = New System.Drawing.Point(256, 48)
        Me.lstUnique.Name = "lstUnique"
        Me.lstUnique.Size = New System.Drawing.Size(104, 144)
        Me.lstUnique.TabIndex = 1
        Me.lstUnique.UseCompatibleStateImageBehavior = False
        Me.lstUnique.View = System.Windows.Forms.View.List
        '
        'cmsLocalUniqueFields
        '
        Me.cmsLocalUniqueFields.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsLocalUniqueFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewToRulesToolStripMenuItem, Me.RemoveFromRulesToolStripMenuItem, Me.CheckForEmptyValuesToolStripMenuItem1, Me.CheckForDuplicatesToolStripMenuItem1})
        Me.cmsLocalUniqueFields.Name = "cmsLocalUniqueFields"
        Me.cmsLocalUniqueFields.Size = New System.Drawing.Size(194, 92)
        '
        'AddNewToRulesToolStripMenuItem
        '
        Me.AddNewToRulesToolStripMenuItem.Name = "AddNewToRulesToolStripMenuItem"
        Me.AddNewToRulesToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AddNewToRulesToolStripMenuItem.Text = "Add new to Rules"
        '
        'RemoveFromRulesToolStripMenuItem
        '
        Me.RemoveFromRulesToolStripMenuItem.Name = "RemoveFromRulesToolStripMenuItem"
        Me.RemoveFromRulesToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.RemoveFromRulesToolStripMenuItem.Text = "Remove from Rules"
        '
        'CheckForEmptyValuesToolStripMenuItem1
        '
        Me.CheckForEmptyValuesToolStripMenuItem1.Name = "CheckForEmptyValuesToolStripMenuItem1"
        Me.CheckForEmptyValuesToolStripMenuItem1.Size = New System.Drawing.Size(193, 22)
        Me.CheckForEmptyValuesToolStripMenuItem1.Text = "Check for empty fields"
        '
        'CheckForDuplicatesToolStripMenuItem1
        '
        Me.CheckForDuplicatesToolStripMenuItem1.Name = "CheckForDuplicatesToolStripMenuItem1"
        Me.CheckForDuplicatesToolStripMenuItem1.Size = New System.Drawing.Size(193, 22)
        Me.CheckForDuplicatesToolStripMenuItem1.Text = "Check for duplicates"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(128, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Global unique fields"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(248, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Locally unique fields "
        '
        'lstIgnoredtbls
        '
        Me.lstIgnoredtbls.Location = New System.Drawing.Point(24, 48)
        Me.lstIgnoredtbls.Name = "lstIgnoredtbls"
        Me.lstIgnoredtbls.Size = New System.Drawing.Size(104, 144)
        Me.lstIgnoredtbls.TabIndex = 4
        Me.lstIgnoredtbls.UseCompatibleStateImageBehavior = False
        Me.lstIgnoredtbls.View = System.Windows.Forms.View.List
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Ignored tables"
        '
        'btnCheckUniqueGlobal
        '
        Me.btnCheckUniqueGlobal.Location = New System.Drawing.Point(136, 248)
        Me.btnCheckUniqueGlobal.Name = "btnCheckUniqueGlobal"
        Me.btnCheckUniqueGlobal.Size = New System.Drawing.Size(112, 40)
        Me.btnCheckUniqueGlobal.TabIndex = 6
        Me.btnCheckUniqueGlobal.Text = "Check duplicates global"
        Me.btnCheckUniqueGlobal.UseVisualStyleBackColor = True
        Me.btnCheckUniqueGlobal.Visible = False
        '
        'btnCheckLocal
        '
        Me.btnCheckLocal.Location = New System.Drawing.Point(256, 248)
        Me.btnCheckLocal.Name = "btnCheckLocal"
        Me.btnCheckLocal.Size = New System.Drawing.Size(104, 40)
        Me.btnCheckLocal.TabIndex = 7
        Me.btnCheckLocal.Text = "Check duplicates local"
        Me.btnCheckLocal.UseVisualStyleBackColor = True
        Me.btnCheckLocal.Visible = False
        '
        'cmsIgnoredTables
        '
        Me.cmsIgnoredTables.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsIgnoredTables.Name = "cmsIgnoredTables"
        Me.cmsIgnoredTables.Size = New System.Drawing.Size(61, 4)
        '
        'btnCheckEmpty
        '
        Me.btnCheckEmpty.Location = New System.Drawing.Point(136, 200)
        Me.btnCheckEmpty.Name = "btnCheckEmpty"
        Me.btnCheckEmpty.Size = New System.Drawing.Size(112, 40)
        Me.btnCheckEmpty.TabIndex = 8
        Me.btnCheckEmpty.Text = "Check empty rows global"
        Me.btnCheckEmpty.UseVisualStyleBackColor = True
        Me.btnCheckEmpty.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(256, 200)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 40)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Check empty rows local"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 360)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(104, 40)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkForgetPrevious
        '
        Me.chkForgetPrevious.AutoSize = True
        Me.chkForgetPrevious.Location = New System.Drawing.Point(128, 352)
        Me.chkForgetPrevious.Margin = New System.Windows.Forms.Padding(2)
        Me.chkForgetPrevious.Name = "chkForgetPrevious"
        Me.chkForgetPrevious.Size = New System.Drawing.Size(114, 17)
        Me.chkForgetPrevious.TabIndex = 11
        Me.chkForgetPrevious.Text = "Forget previous db"
        Me.chkForgetPrevious.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LicensingToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(442, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'LicensingToolStripMenuItem
        '
        Me.LicensingToolStripMenuItem.Name = "LicensingToolStripMenuItem"
        Me.LicensingToolStripMenuItem.Size = New System.Drawing.Size(92, 20)
        Me.LicensingToolStripMenuItem.Text = "Tool licensing"
        '
        'ChkDebugmode
        '
        Me.ChkDebugmode.AutoSize = True
        Me.ChkDebugmode.Location = New System.Drawing.Point(128, 376)
        Me.ChkDebugmode.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkDebugmode.Name = "ChkDebugmode"
        Me.ChkDebugmode.Size = New System.Drawing.Size(87, 17)
        Me.ChkDebugmode.TabIndex = 14
        Me.ChkDebugmode.Text = "Debug mode"
        Me.ChkDebugmode.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBnetlist)
        Me.GroupBox1.Controls.Add(Me.RBIntegr)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 216)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(104, 80)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Flow"
        '
        'RBIntegr
        '
        Me.RBIntegr.AutoSize = True
        Me.RBIntegr.Location = New System.Drawing.Point(8, 24)
        Me.RBIntegr.Name = "RBIntegr"
        Me.RBIntegr.Size = New System.Drawing.Size(73, 17)
        Me.RBIntegr.TabIndex = 0
        Me.RBIntegr.TabStop = True
        Me.RBIntegr.Text = "Integrated"
        Me.RBIntegr.UseVisualStyleBackColor = True
        '
        'RBnetlist
        '
        Me.RBnetlist.AutoSize = True
        Me.RBnetlist.Location = New System.Drawing.Point(8, 48)
        Me.RBnetlist.Name = "RBnetlist"
        Me.RBnetlist.Size = New System.Drawing.Size(54, 17)
        Me.RBnetlist.TabIndex = 1
        Me.RBnetlist.TabStop = True
        Me.RBnetlist.Text = "Netlist"
        Me.RBnetlist.UseVisualStyleBackColor = True
        '
        'txbPartNumberfield
        '
        Me.txbPartNumberfield.Location = New System.Drawing.Point(136, 296)
        Me.txbPartNumberfield.Name = "txbPartNumberfield"
        Me.txbPartNumberfield.Size = New System.Drawing.Size(152, 20)
        Me.txbPartNumberfield.TabIndex = 16
        '
        'TxbDecalField
        '
        Me.TxbDecalField.Location = New System.Drawing.Point(136, 320)
        Me.TxbDecalField.Name = "TxbDecalField"
        Me.TxbDecalField.Size = New System.Drawing.Size(152, 20)
        Me.TxbDecalField.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(46, 300)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Part Number field"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(48, 322)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Decal name field"
        '
        'FrmSettingsChecks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 420)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxbDecalField)
        Me.Controls.Add(Me.txbPartNumberfield)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ChkDebugmode)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.chkForgetPrevious)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnCheckEmpty)
        Me.Controls.Add(Me.btnCheckLocal)
        Me.Controls.Add(Me.btnCheckUniqueGlobal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstIgnoredtbls)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstUnique)
        Me.Controls.Add(Me.lstUniqueGlobal)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmSettingsChecks"
        Me.Text = "frmSettingsChecks"
        Me.cmsUniqueGlobalFields.ResumeLayout(False)
        Me.cmsLocalUniqueFields.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lstUniqueGlobal As ListView
    Friend WithEvents lstUnique As ListView
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lstIgnoredtbls As ListView
    Friend WithEvents Label3 As Label
    Friend WithEvents btnCheckUniqueGlobal As Button
    Friend WithEvents btnCheckLocal As Button
    Friend WithEvents cmsIgnoredTables As ContextMenuStrip
    Friend WithEvents cmsUniqueGlobalFields As ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmsLocalUniqueFields As ContextMenuStrip
    Friend WithEvents AddNewToRulesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveFromRulesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForEmptyValuesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForDuplicatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForEmptyValuesToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents CheckForDuplicatesToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents btnCheckEmpty As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents chkForgetPrevious As CheckBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents LicensingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChkDebugmode As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RBnetlist As RadioButton
    Friend WithEvents RBIntegr As RadioButton
    Friend WithEvents txbPartNumberfield As TextBox
    Friend WithEvents TxbDecalField As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
End Class
