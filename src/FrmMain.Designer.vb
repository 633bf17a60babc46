<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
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
        Me.txbDB = New System.Windows.Forms.TextBox()
        Me.CmsForDBnametextbox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBrowseDB = New System.Windows.Forms.Button()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnEditTable = New System.Windows.Forms.Button()
        Me.lsbIgnoredTables = New System.Windows.Forms.ListBox()
        Me.CmsForIgnoredTablesList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveFromListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmsForTablesList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToIgnoredTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnselectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAndEditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAsNewemptyTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstCommon = New System.Windows.Forms.ListView()
        Me.CmsForCommonAttributes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFieldandDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetAsPrimaryKeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetAsUniqueGlobalFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetAsLocalUniqueFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveUniqueRuleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstTableSpesificAttributes = New System.Windows.Forms.ListView()
        Me.CmsForTableSpesificAttributes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToAllTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenAddDialogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetAsLocalUniqueFieldToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveUniqueRuleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkIncludeType = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SavePropertyListAsTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAndEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicensingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadPartsFromLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstTables = New System.Windows.Forms.ListView()
        Me.CmsForTableListWithIDaddition = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddPrimaryKeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddPrimaryKeyToAllTablesWoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToIgnoredTablesToolStripMenuItem_AddID = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnselectToolStripMenuItem_AddID = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAndEditToolStripMenuItem1_AddID = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAsNewTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelToolStripMenuItem_AddID = New System.Windows.Forms.ToolStripMenuItem()
        Me.Prg1 = New System.Windows.Forms.ProgressBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblSelectedTbl = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmsForDBnametextbox.SuspendLayout()
        Me.CmsForIgnoredTablesList.SuspendLayout()
        Me.CmsForTablesList.SuspendLayout()
        Me.CmsForCommonAttributes.SuspendLayout()
        Me.CmsForTableSpesificAttributes.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.CmsForTableListWithIDaddition.SuspendLayout()
        Me.SuspendLayout()
        '
        'txbDB
        '
        Me.txbDB.ContextMenuStrip = Me.CmsForDBnametextbox
        Me.txbDB.Location = New System.Drawing.Point(11, 59)
        Me.txbDB.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbDB.Name = "txbDB"
        Me.txbDB.Size = New System.Drawing.Size(700, 22)
        Me.txbDB.TabIndex = 0
        '
        'CmsForDBnametextbox
        '
        Me.CmsForDBnametextbox.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsForDBnametextbox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BrowseToolStripMenuItem})
        Me.CmsForDBnametextbox.Name = "cmsForDBnametextbox"
        Me.CmsForDBnametextbox.Size = New System.Drawing.Size(198, 28)
        '
        'BrowseToolStripMenuItem
        '
        Me.BrowseToolStripMenuItem.Name = "BrowseToolStripMenuItem"
        Me.BrowseToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.BrowseToolStripMenuItem.Text = "Open file location"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 38)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Current DB"
        '
        'btnBrowseDB
        '
        Me.btnBrowseDB.Location = New System.Drawing.Point(728, 56)
        Me.btnBrowseDB.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnBrowseDB.Name = "btnBrowseDB"
        Me.btnBrowseDB.Size = New System.Drawing.Size(98, 32)
        Me.btnBrowseDB.TabIndex = 2
        Me.btnBrowseDB.Text = "Browse"
        Me.btnBrowseDB.UseVisualStyleBackColor = True
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(832, 56)
        Me.btnRead.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(126, 32)
        Me.btnRead.TabIndex = 3
        Me.btnRead.Text = "Read Tables"
        Me.btnRead.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 107)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Tables"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(635, 107)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(158, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Table spesific attributes"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(285, 107)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 17)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Common attributes"
        '
        'btnEditTable
        '
        Me.btnEditTable.Enabled = False
        Me.btnEditTable.Location = New System.Drawing.Point(832, 96)
        Me.btnEditTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnEditTable.Name = "btnEditTable"
        Me.btnEditTable.Size = New System.Drawing.Size(120, 23)
        Me.btnEditTable.TabIndex = 13
        Me.btnEditTable.Text = "Edit table"
        Me.btnEditTable.UseVisualStyleBackColor = True
        '
        'lsbIgnoredTables
        '
        Me.lsbIgnoredTables.AllowDrop = True
        Me.lsbIgnoredTables.ContextMenuStrip = Me.CmsForIgnoredTablesList
        Me.lsbIgnoredTables.FormattingEnabled = True
        Me.lsbIgnoredTables.ItemHeight = 16
        Me.lsbIgnoredTables.Location = New System.Drawing.Point(8, 476)
        Me.lsbIgnoredTables.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lsbIgnoredTables.Name = "lsbIgnoredTables"
        Me.lsbIgnoredTables.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lsbIgnoredTables.Size = New System.Drawing.Size(261, 84)
        Me.lsbIgnoredTables.TabIndex = 14
        '
        'CmsForIgnoredTablesList
        '
        Me.CmsForIgnoredTablesList.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsForIgnoredTablesList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveFromListToolStripMenuItem, Me.CancelToolStripMenuItem1})
        Me.CmsForIgnoredTablesList.Name = "ContextMenuStrip2"
        Me.CmsForIgnoredTablesList.Size = New System.Drawing.Size(192, 52)
        '
        'RemoveFromListToolStripMenuItem
        '
        Me.RemoveFromListToolStripMenuItem.Name = "RemoveFromListToolStripMenuItem"
        Me.RemoveFromListToolStripMenuItem.Size = New System.Drawing.Size(191, 24)
        Me.RemoveFromListToolStripMenuItem.Text = "Remove from list"
        '
        'CancelToolStripMenuItem1
        '
        Me.CancelToolStripMenuItem1.Name = "CancelToolStripMenuItem1"
        Me.CancelToolStripMenuItem1.Size = New System.Drawing.Size(191, 24)
        Me.CancelToolStripMenuItem1.Text = "Cancel"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 457)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Ignored tables"
        '
        'CmsForTablesList
        '
        Me.CmsForTablesList.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsForTablesList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToIgnoredTablesToolStripMenuItem, Me.UnselectToolStripMenuItem, Me.FindAndEditToolStripMenuItem1, Me.CopyAsNewemptyTableToolStripMenuItem, Me.CancelToolStripMenuItem})
        Me.CmsForTablesList.Name = "ContextMenuStrip1"
        Me.CmsForTablesList.Size = New System.Drawing.Size(225, 124)
        '
        'AddToIgnoredTablesToolStripMenuItem
        '
        Me.AddToIgnoredTablesToolStripMenuItem.Name = "AddToIgnoredTablesToolStripMenuItem"
        Me.AddToIgnoredTablesToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.AddToIgnoredTablesToolStripMenuItem.Text = "Add to Ignored tables"
        '
        'UnselectToolStripMenuItem
        '
        Me.UnselectToolStripMenuItem.Name = "UnselectToolStripMenuItem"
        Me.UnselectToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.UnselectToolStripMenuItem.Text = "Unselect "
        '
        'FindAndEditToolStripMenuItem1
        '
        Me.FindAndEditToolStripMenuItem1.Name = "FindAndEditToolStripMenuItem1"
        Me.FindAndEditToolStripMenuItem1.Size = New System.Drawing.Size(224, 24)
        Me.FindAndEditToolStripMenuItem1.Text = "Find and Edit"
        '
        'CopyAsNewemptyTableToolStripMenuItem
        '
        Me.CopyAsNewemptyTableToolStripMenuItem.Name = "CopyAsNewemptyTableToolStripMenuItem"
        Me.CopyAsNewemptyTableToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.CopyAsNewemptyTableToolStripMenuItem.Text = "Copy as new table"
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.CancelToolStripMenuItem.Text = "Cancel"
        '
        'lstCommon
        '
        Me.lstCommon.ContextMenuStrip = Me.CmsForCommonAttributes
        Me.lstCommon.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstCommon.Location = New System.Drawing.Point(288, 128)
        Me.lstCommon.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lstCommon.Name = "lstCommon"
        Me.lstCommon.ShowItemToolTips = True
        Me.lstCommon.Size = New System.Drawing.Size(335, 468)
        Me.lstCommon.TabIndex = 16
        Me.lstCommon.UseCompatibleStateImageBehavior = False
        Me.lstCommon.View = System.Windows.Forms.View.Details
        '
        'CmsForCommonAttributes
        '
        Me.CmsForCommonAttributes.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsForCommonAttributes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewFieldToolStripMenuItem, Me.DeleteFieldandDataToolStripMenuItem, Me.SetAsPrimaryKeyToolStripMenuItem, Me.SetAsUniqueGlobalFieldToolStripMenuItem, Me.SetAsLocalUniqueFieldToolStripMenuItem, Me.RemoveUniqueRuleToolStripMenuItem})
        Me.CmsForCommonAttributes.Name = "cmsForCommonAttributes"
        Me.CmsForCommonAttributes.Size = New System.Drawing.Size(249, 148)
        '
        'AddNewFieldToolStripMenuItem
        '
        Me.AddNewFieldToolStripMenuItem.Name = "AddNewFieldToolStripMenuItem"
        Me.AddNewFieldToolStripMenuItem.Size = New System.Drawing.Size(248, 24)
        Me.AddNewFieldToolStripMenuItem.Text = "Add new common  field"
        '
        'DeleteFieldandDataToolStripMenuItem
        '
        Me.DeleteFieldandDataToolStripMenuItem.Name = "DeleteFieldandDataToolStripMenuItem"
        Me.DeleteFieldandDataToolStripMenuItem.Size = New System.Drawing.Size(248, 24)
        Me.DeleteFieldandDataToolStripMenuItem.Text = "Delete field (and data)"
        '
        'SetAsPrimaryKeyToolStripMenuItem
        '
        Me.SetAsPrimaryKeyToolStripMenuItem.Name = "SetAsPrimaryKeyToolStripMenuItem"
        Me.SetAsPrimaryKeyToolStripMenuItem.Size = New System.Drawing.Size(248, 24)
        Me.SetAsPrimaryKeyToolStripMenuItem.Text = "Set as primary key"
        '
        'SetAsUniqueGlobalFieldToolStripMenuItem
        '
        Me.SetAsUniqueGlobalFieldToolStripMenuItem.Name = "SetAsUniqueGlobalFieldToolStripMenuItem"
        Me.SetAsUniqueGlobalFieldToolStripMenuItem.Size = New System.Drawing.Size(248, 24)
        Me.SetAsUniqueGlobalFieldToolStripMenuItem.Text = "Set as Global unique field"
        Me.SetAsUniqueGlobalFieldToolStripMenuItem.ToolTipText = "No duplicates within the database"
        '
        'SetAsLocalUniqueFieldToolStripMenuItem
        '
        Me.SetAsLocalUniqueFieldToolStripMenuItem.Name = "SetAsLocalUniqueFieldToolStripMenuItem"
        Me.SetAsLocalUniqueFieldToolStripMenuItem.Size = New System.Drawing.Size(248, 24)
        Me.SetAsLocalUniqueFieldToolStripMenuItem.Text = "Set as Local unique field"
        Me.SetAsLocalUniqueFieldToolStripMenuItem.ToolTipText = "No duplicates allowed with table"
        '
        'RemoveUniqueRuleToolStripMenuItem
        '
        Me.RemoveUniqueRuleToolStripMenuItem.Name = "RemoveUniqueRuleToolStripMenuItem"
        Me.RemoveUniqueRuleToolStripMenuItem.Size = New System.Drawing.Size(248, 24)
        Me.RemoveUniqueRuleToolStripMenuItem.Text = "Remove Unique rule"
        '
        'lstTableSpesificAttributes
        '
        Me.lstTableSpesificAttributes.ContextMenuStrip = Me.CmsForTableSpesificAttributes
        Me.lstTableSpesificAttributes.Location = New System.Drawing.Point(640, 127)
        Me.lstTableSpesificAttributes.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lstTableSpesificAttributes.Name = "lstTableSpesificAttributes"
        Me.lstTableSpesificAttributes.ShowItemToolTips = True
        Me.lstTableSpesificAttributes.Size = New System.Drawing.Size(316, 468)
        Me.lstTableSpesificAttributes.TabIndex = 17
        Me.lstTableSpesificAttributes.UseCompatibleStateImageBehavior = False
        Me.lstTableSpesificAttributes.View = System.Windows.Forms.View.Details
        '
        'CmsForTableSpesificAttributes
        '
        Me.CmsForTableSpesificAttributes.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsForTableSpesificAttributes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.UpdateToAllTablesToolStripMenuItem, Me.OpenAddDialogToolStripMenuItem, Me.SetAsLocalUniqueFieldToolStripMenuItem1, Me.RemoveUniqueRuleToolStripMenuItem1})
        Me.CmsForTableSpesificAttributes.Name = "ContextMenuStrip3"
        Me.CmsForTableSpesificAttributes.Size = New System.Drawing.Size(256, 148)
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Size = New System.Drawing.Size(255, 24)
        Me.RenameToolStripMenuItem.Text = "Rename"
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(255, 24)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'UpdateToAllTablesToolStripMenuItem
        '
        Me.UpdateToAllTablesToolStripMenuItem.Name = "UpdateToAllTablesToolStripMenuItem"
        Me.UpdateToAllTablesToolStripMenuItem.Size = New System.Drawing.Size(255, 24)
        Me.UpdateToAllTablesToolStripMenuItem.Text = "Add to all tables if missing"
        '
        'OpenAddDialogToolStripMenuItem
        '
        Me.OpenAddDialogToolStripMenuItem.Name = "OpenAddDialogToolStripMenuItem"
        Me.OpenAddDialogToolStripMenuItem.Size = New System.Drawing.Size(255, 24)
        Me.OpenAddDialogToolStripMenuItem.Text = "Open Add field dialog"
        '
        'SetAsLocalUniqueFieldToolStripMenuItem1
        '
        Me.SetAsLocalUniqueFieldToolStripMenuItem1.Name = "SetAsLocalUniqueFieldToolStripMenuItem1"
        Me.SetAsLocalUniqueFieldToolStripMenuItem1.Size = New System.Drawing.Size(255, 24)
        Me.SetAsLocalUniqueFieldToolStripMenuItem1.Text = "Set as Local unique field"
        Me.SetAsLocalUniqueFieldToolStripMenuItem1.ToolTipText = "No duplicates allowed within table"
        '
        'RemoveUniqueRuleToolStripMenuItem1
        '
        Me.RemoveUniqueRuleToolStripMenuItem1.Name = "RemoveUniqueRuleToolStripMenuItem1"
        Me.RemoveUniqueRuleToolStripMenuItem1.Size = New System.Drawing.Size(255, 24)
        Me.RemoveUniqueRuleToolStripMenuItem1.Text = "Remove Unique rule"
        '
        'chkIncludeType
        '
        Me.chkIncludeType.AutoSize = True
        Me.chkIncludeType.Location = New System.Drawing.Point(753, 32)
        Me.chkIncludeType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkIncludeType.Name = "chkIncludeType"
        Me.chkIncludeType.Size = New System.Drawing.Size(194, 21)
        Me.chkIncludeType.TabIndex = 18
        Me.chkIncludeType.Text = "Show and check field type"
        Me.chkIncludeType.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.NewDatabaseToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(976, 26)
        Me.MenuStrip1.TabIndex = 19
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SavePropertyListAsTemplateToolStripMenuItem, Me.CloseDatabaseToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SavePropertyListAsTemplateToolStripMenuItem
        '
        Me.SavePropertyListAsTemplateToolStripMenuItem.Name = "SavePropertyListAsTemplateToolStripMenuItem"
        Me.SavePropertyListAsTemplateToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.SavePropertyListAsTemplateToolStripMenuItem.Text = "Save property list as Template"
        '
        'CloseDatabaseToolStripMenuItem
        '
        Me.CloseDatabaseToolStripMenuItem.Name = "CloseDatabaseToolStripMenuItem"
        Me.CloseDatabaseToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.CloseDatabaseToolStripMenuItem.Text = "Close Database"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'NewDatabaseToolStripMenuItem
        '
        Me.NewDatabaseToolStripMenuItem.Enabled = False
        Me.NewDatabaseToolStripMenuItem.Name = "NewDatabaseToolStripMenuItem"
        Me.NewDatabaseToolStripMenuItem.Size = New System.Drawing.Size(116, 24)
        Me.NewDatabaseToolStripMenuItem.Text = "New database"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindAndEditToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.LicensingToolStripMenuItem, Me.LoadPartsFromLayoutToolStripMenuItem, Me.ProjectsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(56, 24)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'FindAndEditToolStripMenuItem
        '
        Me.FindAndEditToolStripMenuItem.Name = "FindAndEditToolStripMenuItem"
        Me.FindAndEditToolStripMenuItem.Size = New System.Drawing.Size(236, 26)
        Me.FindAndEditToolStripMenuItem.Text = "Find and Edit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(236, 26)
        Me.SettingsToolStripMenuItem.Text = "Settings and checks"
        '
        'LicensingToolStripMenuItem
        '
        Me.LicensingToolStripMenuItem.Name = "LicensingToolStripMenuItem"
        Me.LicensingToolStripMenuItem.Size = New System.Drawing.Size(236, 26)
        Me.LicensingToolStripMenuItem.Text = "Licensing"
        '
        'LoadPartsFromLayoutToolStripMenuItem
        '
        Me.LoadPartsFromLayoutToolStripMenuItem.Name = "LoadPartsFromLayoutToolStripMenuItem"
        Me.LoadPartsFromLayoutToolStripMenuItem.Size = New System.Drawing.Size(236, 26)
        Me.LoadPartsFromLayoutToolStripMenuItem.Text = "Load Parts from Layout"
        '
        'ProjectsToolStripMenuItem
        '
        Me.ProjectsToolStripMenuItem.Name = "ProjectsToolStripMenuItem"
        Me.ProjectsToolStripMenuItem.Size = New System.Drawing.Size(236, 26)
        Me.ProjectsToolStripMenuItem.Text = "Projects"
        '
        'lstTables
        '
        Me.lstTables.ContextMenuStrip = Me.CmsForTableListWithIDaddition
        Me.lstTables.FullRowSelect = True
        Me.lstTables.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstTables.HideSelection = False
        Me.lstTables.Location = New System.Drawing.Point(9, 127)
        Me.lstTables.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.ShowItemToolTips = True
        Me.lstTables.Size = New System.Drawing.Size(261, 325)
        Me.lstTables.TabIndex = 20
        Me.lstTables.UseCompatibleStateImageBehavior = False
        Me.lstTables.View = System.Windows.Forms.View.Details
        '
        'CmsForTableListWithIDaddition
        '
        Me.CmsForTableListWithIDaddition.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsForTableListWithIDaddition.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddPrimaryKeyToolStripMenuItem, Me.AddPrimaryKeyToAllTablesWoToolStripMenuItem, Me.AddToIgnoredTablesToolStripMenuItem_AddID, Me.UnselectToolStripMenuItem_AddID, Me.FindAndEditToolStripMenuItem1_AddID, Me.CopyAsNewTableToolStripMenuItem, Me.RemoveTableToolStripMenuItem, Me.CancelToolStripMenuItem_AddID})
        Me.CmsForTableListWithIDaddition.Name = "ContextMenuStrip1"
        Me.CmsForTableListWithIDaddition.Size = New System.Drawing.Size(304, 196)
        '
        'AddPrimaryKeyToolStripMenuItem
        '
        Me.AddPrimaryKeyToolStripMenuItem.Name = "AddPrimaryKeyToolStripMenuItem"
        Me.AddPrimaryKeyToolStripMenuItem.Size = New System.Drawing.Size(303, 24)
        Me.AddPrimaryKeyToolStripMenuItem.Text = "Add Primary Key to selected table"
        '
        'AddPrimaryKeyToAllTablesWoToolStripMenuItem
        '
        Me.AddPrimaryKeyToAllTablesWoToolStripMenuItem.Name = "AddPrimaryKeyToAllTablesWoToolStripMenuItem"
        Me.AddPrimaryKeyToAllTablesWoToolStripMenuItem.Size = New System.Drawing.Size(303, 24)
        Me.AddPrimaryKeyToAllTablesWoToolStripMenuItem.Text = "Add Primary Key to all tables w/o"
        '
        'AddToIgnoredTablesToolStripMenuItem_AddID
        '
        Me.AddToIgnoredTablesToolStripMenuItem_AddID.Name = "AddToIgnoredTablesToolStripMenuItem_AddID"
        Me.AddToIgnoredTablesToolStripMenuItem_AddID.Size = New System.Drawing.Size(303, 24)
        Me.AddToIgnoredTablesToolStripMenuItem_AddID.Text = "Add to Ignored tables"
        '
        'UnselectToolStripMenuItem_AddID
        '
        Me.UnselectToolStripMenuItem_AddID.Name = "UnselectToolStripMenuItem_AddID"
        Me.UnselectToolStripMenuItem_AddID.Size = New System.Drawing.Size(303, 24)
        Me.UnselectToolStripMenuItem_AddID.Text = "Unselect "
        '
        'FindAndEditToolStripMenuItem1_AddID
        '
        Me.FindAndEditToolStripMenuItem1_AddID.Name = "FindAndEditToolStripMenuItem1_AddID"
        Me.FindAndEditToolStripMenuItem1_AddID.Size = New System.Drawing.Size(303, 24)
        Me.FindAndEditToolStripMenuItem1_AddID.Text = "Find and Edit"
        '
        'CopyAsNewTableToolStripMenuItem
        '
        Me.CopyAsNewTableToolStripMenuItem.Name = "CopyAsNewTableToolStripMenuItem"
        Me.CopyAsNewTableToolStripMenuItem.Size = New System.Drawing.Size(303, 24)
        Me.CopyAsNewTableToolStripMenuItem.Text = "Copy as new table"
        '
        'RemoveTableToolStripMenuItem
        '
        Me.RemoveTableToolStripMenuItem.Name = "RemoveTableToolStripMenuItem"
        Me.RemoveTableToolStripMenuItem.Size = New System.Drawing.Size(303, 24)
        Me.RemoveTableToolStripMenuItem.Text = "Remove table"
        '
        'CancelToolStripMenuItem_AddID
        '
        Me.CancelToolStripMenuItem_AddID.Name = "CancelToolStripMenuItem_AddID"
        Me.CancelToolStripMenuItem_AddID.Size = New System.Drawing.Size(303, 24)
        Me.CancelToolStripMenuItem_AddID.Text = "Cancel"
        '
        'Prg1
        '
        Me.Prg1.Location = New System.Drawing.Point(12, 89)
        Me.Prg1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Prg1.Name = "Prg1"
        Me.Prg1.Size = New System.Drawing.Size(699, 15)
        Me.Prg1.TabIndex = 21
        Me.Prg1.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 87)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 17)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Label6"
        '
        'lblSelectedTbl
        '
        Me.lblSelectedTbl.AutoSize = True
        Me.lblSelectedTbl.Location = New System.Drawing.Point(192, 89)
        Me.lblSelectedTbl.Name = "lblSelectedTbl"
        Me.lblSelectedTbl.Size = New System.Drawing.Size(51, 17)
        Me.lblSelectedTbl.TabIndex = 23
        Me.lblSelectedTbl.Text = "Label7"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(139, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 17)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Label7"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(976, 588)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblSelectedTbl)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Prg1)
        Me.Controls.Add(Me.lstTables)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.chkIncludeType)
        Me.Controls.Add(Me.lstTableSpesificAttributes)
        Me.Controls.Add(Me.lstCommon)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lsbIgnoredTables)
        Me.Controls.Add(Me.btnEditTable)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnBrowseDB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txbDB)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FrmMain"
        Me.Text = "DxDb Tweaker - Table view"
        Me.CmsForDBnametextbox.ResumeLayout(False)
        Me.CmsForIgnoredTablesList.ResumeLayout(False)
        Me.CmsForTablesList.ResumeLayout(False)
        Me.CmsForCommonAttributes.ResumeLayout(False)
        Me.CmsForTableSpesificAttributes.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.CmsForTableListWithIDaddition.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txbDB As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnBrowseDB As Button
    Friend WithEvents btnRead As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnEditTable As Button
    Friend WithEvents lsbIgnoredTables As ListBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CmsForTablesList As ContextMenuStrip
    Friend WithEvents AddToIgnoredTablesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CancelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CmsForIgnoredTablesList As ContextMenuStrip
    Friend WithEvents RemoveFromListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CancelToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents lstCommon As ListView
    Friend WithEvents lstTableSpesificAttributes As ListView
    Friend WithEvents chkIncludeType As CheckBox
    Friend WithEvents UnselectToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SavePropertyListAsTemplateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindAndEditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lstTables As ListView
    Friend WithEvents Prg1 As ProgressBar
    Friend WithEvents CmsForTableSpesificAttributes As ContextMenuStrip
    Friend WithEvents RenameToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindAndEditToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents CmsForCommonAttributes As ContextMenuStrip
    Friend WithEvents SetAsPrimaryKeyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label6 As Label
    Friend WithEvents CmsForTableListWithIDaddition As ContextMenuStrip
    Friend WithEvents AddPrimaryKeyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddToIgnoredTablesToolStripMenuItem_AddID As ToolStripMenuItem
    Friend WithEvents UnselectToolStripMenuItem_AddID As ToolStripMenuItem
    Friend WithEvents FindAndEditToolStripMenuItem1_AddID As ToolStripMenuItem
    Friend WithEvents CancelToolStripMenuItem_AddID As ToolStripMenuItem
    Friend WithEvents AddPrimaryKeyToAllTablesWoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteFieldandDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UpdateToAllTablesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenAddDialogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetAsUniqueGlobalFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetAsLocalUniqueFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetAsLocalUniqueFieldToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents CmsForDBnametextbox As ContextMenuStrip
    Friend WithEvents BrowseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblSelectedTbl As Label
    Friend WithEvents CopyAsNewemptyTableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyAsNewTableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveTableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveUniqueRuleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveUniqueRuleToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents Label7 As Label
    Friend WithEvents CloseDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LicensingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LoadPartsFromLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProjectsToolStripMenuItem As ToolStripMenuItem
End Class
