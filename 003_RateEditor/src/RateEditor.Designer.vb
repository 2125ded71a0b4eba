<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RateEditor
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
        Me.components = New System.ComponentModel.Container()
        Dim RatesSplitContainer As System.Windows.Forms.SplitContainer
        Dim TableName As System.Windows.Forms.ColumnHeader
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RateEditor))
        Me.BrowseTables = New System.Windows.Forms.GroupBox()
        Me.TableTypeSearch = New System.Windows.Forms.ComboBox()
        Me.TableList = New System.Windows.Forms.ListView()
        Me.TableType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.EditTableType = New System.Windows.Forms.ComboBox()
        Me.EditTableName = New System.Windows.Forms.TextBox()
        Me.Table_Delete = New System.Windows.Forms.Button()
        Me.Table_Add = New System.Windows.Forms.Button()
        Me.TableSearch_Button = New System.Windows.Forms.Button()
        Me.TableSearch = New System.Windows.Forms.TextBox()
        Me.TableDetails = New System.Windows.Forms.GroupBox()
        Me.Prc = New System.Windows.Forms.TextBox()
        Me.Res = New System.Windows.Forms.TextBox()
        Me.Dest = New System.Windows.Forms.TextBox()
        Me.PFix = New System.Windows.Forms.TextBox()
        Me.RateList = New System.Windows.Forms.ListView()
        Me.Prefix = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Destination = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Resolution = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Price = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RateDelete = New System.Windows.Forms.Button()
        Me.RateAdd = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.Status_Label = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RateEditorTabs = New System.Windows.Forms.TabControl()
        Me.Editor = New System.Windows.Forms.TabPage()
        Me.ImportExport = New System.Windows.Forms.TabPage()
        Me.Report = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ReportLabel = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.UpdateLabel = New System.Windows.Forms.Label()
        Me.UpdateExistingRate = New System.Windows.Forms.CheckBox()
        Me.CSVFileLabel = New System.Windows.Forms.Label()
        Me.CSVFile = New System.Windows.Forms.TextBox()
        Me.Export = New System.Windows.Forms.Button()
        Me.Import = New System.Windows.Forms.Button()
        Me.TestTab = New System.Windows.Forms.TabPage()
        Me.ChargedAmountGroup = New System.Windows.Forms.GroupBox()
        Me.CalculateCCButton = New System.Windows.Forms.Button()
        Me.ChargedAmount = New System.Windows.Forms.TextBox()
        Me.CCRateTableLabel = New System.Windows.Forms.Label()
        Me.UsedSeconds = New System.Windows.Forms.TextBox()
        Me.CCPhoneNumberLabel = New System.Windows.Forms.Label()
        Me.CCPhoneNumber = New System.Windows.Forms.TextBox()
        Me.UsedSecondsLabel = New System.Windows.Forms.Label()
        Me.CCRateTable = New System.Windows.Forms.ComboBox()
        Me.ChargedAmountLabel = New System.Windows.Forms.Label()
        Me.AuthorizedAmountGroup = New System.Windows.Forms.GroupBox()
        Me.CalculateCAButton = New System.Windows.Forms.Button()
        Me.AuthorizedAmount = New System.Windows.Forms.TextBox()
        Me.Credit = New System.Windows.Forms.TextBox()
        Me.CAPhoneNumber = New System.Windows.Forms.TextBox()
        Me.CARateTable = New System.Windows.Forms.ComboBox()
        Me.AuthorizedAmountLabel = New System.Windows.Forms.Label()
        Me.CreditLabel = New System.Windows.Forms.Label()
        Me.CAPhoneNumberLabel = New System.Windows.Forms.Label()
        Me.CARateTableLabel = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        RatesSplitContainer = New System.Windows.Forms.SplitContainer()
        TableName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(RatesSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        RatesSplitContainer.Panel1.SuspendLayout()
        RatesSplitContainer.Panel2.SuspendLayout()
        RatesSplitContainer.SuspendLayout()
        Me.BrowseTables.SuspendLayout()
        Me.TableDetails.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.RateEditorTabs.SuspendLayout()
        Me.Editor.SuspendLayout()
        Me.ImportExport.SuspendLayout()
        Me.TestTab.SuspendLayout()
        Me.ChargedAmountGroup.SuspendLayout()
        Me.AuthorizedAmountGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'RatesSplitContainer
        '
        RatesSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        RatesSplitContainer.Location = New System.Drawing.Point(3, 3)
        RatesSplitContainer.Margin = New System.Windows.Forms.Padding(0)
        RatesSplitContainer.Name = "RatesSplitContainer"
        '
        'RatesSplitContainer.Panel1
        '
        RatesSplitContainer.Panel1.Controls.Add(Me.BrowseTables)
        RatesSplitContainer.Panel1MinSize = 0
        '
        'RatesSplitContainer.Panel2
        '
        RatesSplitContainer.Panel2.Controls.Add(Me.TableDetails)
        RatesSplitContainer.Size = New System.Drawing.Size(797, 349)
        RatesSplitContainer.SplitterDistance = 260
        RatesSplitContainer.SplitterWidth = 5
        RatesSplitContainer.TabIndex = 4
        AddHandler RatesSplitContainer.SplitterMoved, AddressOf Me.RatesSplitContainer_SplitterMoved
        '
        'BrowseTables
        '
        Me.BrowseTables.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseTables.Controls.Add(Me.TableTypeSearch)
        Me.BrowseTables.Controls.Add(Me.TableList)
        Me.BrowseTables.Controls.Add(Me.EditTableType)
        Me.BrowseTables.Controls.Add(Me.EditTableName)
        Me.BrowseTables.Controls.Add(Me.Table_Delete)
        Me.BrowseTables.Controls.Add(Me.Table_Add)
        Me.BrowseTables.Controls.Add(Me.TableSearch_Button)
        Me.BrowseTables.Controls.Add(Me.TableSearch)
        Me.BrowseTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrowseTables.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BrowseTables.Location = New System.Drawing.Point(0, 0)
        Me.BrowseTables.Name = "BrowseTables"
        Me.BrowseTables.Size = New System.Drawing.Size(260, 349)
        Me.BrowseTables.TabIndex = 0
        Me.BrowseTables.TabStop = False
        Me.BrowseTables.Text = "Browse Rate Tables"
        '
        'TableTypeSearch
        '
        Me.TableTypeSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableTypeSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TableTypeSearch.FormattingEnabled = True
        Me.TableTypeSearch.Items.AddRange(New Object() {"VoIP"})
        Me.TableTypeSearch.Location = New System.Drawing.Point(132, 17)
        Me.TableTypeSearch.Name = "TableTypeSearch"
        Me.TableTypeSearch.Size = New System.Drawing.Size(90, 21)
        Me.TableTypeSearch.TabIndex = 1
        '
        'TableList
        '
        Me.TableList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {TableName, Me.TableType})
        Me.TableList.FullRowSelect = True
        Me.TableList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TableList.HideSelection = False
        Me.TableList.Location = New System.Drawing.Point(8, 44)
        Me.TableList.Name = "TableList"
        Me.TableList.Size = New System.Drawing.Size(244, 269)
        Me.TableList.TabIndex = 3
        Me.TableList.UseCompatibleStateImageBehavior = False
        Me.TableList.View = System.Windows.Forms.View.Details
        '
        'TableName
        '
        TableName.Text = "Table Name"
        TableName.Width = 113
        '
        'TableType
        '
        Me.TableType.Text = "Type"
        '
        'EditTableType
        '
        Me.EditTableType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditTableType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EditTableType.DropDownWidth = 106
        Me.EditTableType.FormattingEnabled = True
        Me.EditTableType.Items.AddRange(New Object() {"VoIP"})
        Me.EditTableType.Location = New System.Drawing.Point(132, 321)
        Me.EditTableType.Name = "EditTableType"
        Me.EditTableType.Size = New System.Drawing.Size(55, 21)
        Me.EditTableType.TabIndex = 6
        '
        'EditTableName
        '
        Me.EditTableName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditTableName.ForeColor = System.Drawing.Color.Silver
        Me.EditTableName.Location = New System.Drawing.Point(8, 321)
        Me.EditTableName.Name = "EditTableName"
        Me.EditTableName.Size = New System.Drawing.Size(117, 21)
        Me.EditTableName.TabIndex = 5
        Me.EditTableName.Text = "Enter table name"
        '
        'Table_Delete
        '
        Me.Table_Delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Table_Delete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Table_Delete.ForeColor = System.Drawing.SystemColors.Control
        Me.Table_Delete.Image = My.Resources.Resources.DeleteHS
        Me.Table_Delete.Location = New System.Drawing.Point(226, 321)
        Me.Table_Delete.Name = "Table_Delete"
        Me.Table_Delete.Size = New System.Drawing.Size(23, 20)
        Me.Table_Delete.TabIndex = 9
        Me.Table_Delete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip.SetToolTip(Me.Table_Delete, "Delete rate table")
        Me.Table_Delete.UseVisualStyleBackColor = True
        '
        'Table_Add
        '
        Me.Table_Add.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Table_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Table_Add.ForeColor = System.Drawing.SystemColors.Control
        Me.Table_Add.Image = My.Resources.Resources.EditCodeHS
        Me.Table_Add.Location = New System.Drawing.Point(196, 321)
        Me.Table_Add.Name = "Table_Add"
        Me.Table_Add.Size = New System.Drawing.Size(23, 20)
        Me.Table_Add.TabIndex = 7
        Me.Table_Add.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip.SetToolTip(Me.Table_Add, "Add / Update table")
        Me.Table_Add.UseVisualStyleBackColor = True
        '
        'TableSearch_Button
        '
        Me.TableSearch_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableSearch_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TableSearch_Button.ForeColor = System.Drawing.SystemColors.Control
        Me.TableSearch_Button.Image = My.Resources.Resources.ActualSizeHS
        Me.TableSearch_Button.Location = New System.Drawing.Point(229, 16)
        Me.TableSearch_Button.Name = "TableSearch_Button"
        Me.TableSearch_Button.Size = New System.Drawing.Size(23, 20)
        Me.TableSearch_Button.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.TableSearch_Button, "Search")
        Me.TableSearch_Button.UseVisualStyleBackColor = True
        '
        'TableSearch
        '
        Me.TableSearch.Location = New System.Drawing.Point(8, 17)
        Me.TableSearch.Name = "TableSearch"
        Me.TableSearch.Size = New System.Drawing.Size(117, 21)
        Me.TableSearch.TabIndex = 0
        '
        'TableDetails
        '
        Me.TableDetails.BackColor = System.Drawing.SystemColors.Control
        Me.TableDetails.Controls.Add(Me.Prc)
        Me.TableDetails.Controls.Add(Me.Res)
        Me.TableDetails.Controls.Add(Me.Dest)
        Me.TableDetails.Controls.Add(Me.PFix)
        Me.TableDetails.Controls.Add(Me.RateList)
        Me.TableDetails.Controls.Add(Me.RateDelete)
        Me.TableDetails.Controls.Add(Me.RateAdd)
        Me.TableDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableDetails.Location = New System.Drawing.Point(0, 0)
        Me.TableDetails.Name = "TableDetails"
        Me.TableDetails.Size = New System.Drawing.Size(532, 349)
        Me.TableDetails.TabIndex = 0
        Me.TableDetails.TabStop = False
        Me.TableDetails.Text = "No rate table selected"
        '
        'Prc
        '
        Me.Prc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Prc.ForeColor = System.Drawing.Color.Silver
        Me.Prc.Location = New System.Drawing.Point(347, 321)
        Me.Prc.Name = "Prc"
        Me.Prc.Size = New System.Drawing.Size(111, 21)
        Me.Prc.TabIndex = 9
        Me.Prc.Text = "Price"
        '
        'Res
        '
        Me.Res.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Res.ForeColor = System.Drawing.Color.Silver
        Me.Res.Location = New System.Drawing.Point(247, 321)
        Me.Res.Name = "Res"
        Me.Res.Size = New System.Drawing.Size(93, 21)
        Me.Res.TabIndex = 7
        Me.Res.Text = "Resolution"
        '
        'Dest
        '
        Me.Dest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dest.ForeColor = System.Drawing.Color.Silver
        Me.Dest.Location = New System.Drawing.Point(98, 321)
        Me.Dest.Name = "Dest"
        Me.Dest.Size = New System.Drawing.Size(141, 21)
        Me.Dest.TabIndex = 5
        Me.Dest.Text = "Destination"
        '
        'PFix
        '
        Me.PFix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PFix.ForeColor = System.Drawing.Color.Silver
        Me.PFix.Location = New System.Drawing.Point(7, 321)
        Me.PFix.Name = "PFix"
        Me.PFix.Size = New System.Drawing.Size(83, 21)
        Me.PFix.TabIndex = 3
        Me.PFix.Text = "Prefix"
        '
        'RateList
        '
        Me.RateList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RateList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Prefix, Me.Destination, Me.Resolution, Me.Price})
        Me.RateList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RateList.FullRowSelect = True
        Me.RateList.HideSelection = False
        Me.RateList.Location = New System.Drawing.Point(6, 16)
        Me.RateList.Name = "RateList"
        Me.RateList.Size = New System.Drawing.Size(518, 297)
        Me.RateList.TabIndex = 1
        Me.RateList.UseCompatibleStateImageBehavior = False
        Me.RateList.View = System.Windows.Forms.View.Details
        '
        'Prefix
        '
        Me.Prefix.Text = "Prefix"
        Me.Prefix.Width = 80
        '
        'Destination
        '
        Me.Destination.Text = "Destination"
        Me.Destination.Width = 193
        '
        'Resolution
        '
        Me.Resolution.Text = "Resolution"
        Me.Resolution.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Resolution.Width = 71
        '
        'Price
        '
        Me.Price.Text = "Price"
        Me.Price.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RateDelete
        '
        Me.RateDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RateDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RateDelete.ForeColor = System.Drawing.SystemColors.Control
        Me.RateDelete.Image = My.Resources.Resources.DeleteHS
        Me.RateDelete.Location = New System.Drawing.Point(497, 321)
        Me.RateDelete.Name = "RateDelete"
        Me.RateDelete.Size = New System.Drawing.Size(23, 20)
        Me.RateDelete.TabIndex = 11
        Me.RateDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip.SetToolTip(Me.RateDelete, "Delete rate entry")
        Me.RateDelete.UseVisualStyleBackColor = True
        '
        'RateAdd
        '
        Me.RateAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RateAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RateAdd.ForeColor = System.Drawing.SystemColors.Control
        Me.RateAdd.Image = My.Resources.Resources.EditCodeHS
        Me.RateAdd.Location = New System.Drawing.Point(466, 321)
        Me.RateAdd.Name = "RateAdd"
        Me.RateAdd.Size = New System.Drawing.Size(23, 20)
        Me.RateAdd.TabIndex = 10
        Me.RateAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip.SetToolTip(Me.RateAdd, "Add / Update rate entry")
        Me.RateAdd.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status_Label})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 411)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(813, 22)
        Me.StatusStrip.TabIndex = 2
        Me.StatusStrip.Text = "StatusStrip"
        '
        'Status_Label
        '
        Me.Status_Label.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Status_Label.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Status_Label.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Status_Label.Margin = New System.Windows.Forms.Padding(1, 3, 1, 0)
        Me.Status_Label.Name = "Status_Label"
        Me.Status_Label.Size = New System.Drawing.Size(794, 19)
        Me.Status_Label.Spring = True
        Me.Status_Label.Text = "Rate Editor ready"
        Me.Status_Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuStrip
        '
        Me.MenuStrip.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.MenuStrip.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip.Size = New System.Drawing.Size(813, 17)
        Me.MenuStrip.TabIndex = 0
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(38, 17)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.ManualToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 17)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ManualToolStripMenuItem
        '
        Me.ManualToolStripMenuItem.Image = My.Resources.Resources.Help
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ManualToolStripMenuItem.Text = "Manual"
        '
        'RateEditorTabs
        '
        Me.RateEditorTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RateEditorTabs.Controls.Add(Me.Editor)
        Me.RateEditorTabs.Controls.Add(Me.ImportExport)
        Me.RateEditorTabs.Controls.Add(Me.TestTab)
        Me.RateEditorTabs.ImageList = Me.ImageList
        Me.RateEditorTabs.ItemSize = New System.Drawing.Size(54, 26)
        Me.RateEditorTabs.Location = New System.Drawing.Point(1, 18)
        Me.RateEditorTabs.Name = "RateEditorTabs"
        Me.RateEditorTabs.SelectedIndex = 0
        Me.RateEditorTabs.Size = New System.Drawing.Size(811, 389)
        Me.RateEditorTabs.TabIndex = 1
        '
        'Editor
        '
        Me.Editor.BackColor = System.Drawing.SystemColors.Control
        Me.Editor.Controls.Add(RatesSplitContainer)
        Me.Editor.ForeColor = System.Drawing.Color.Transparent
        Me.Editor.ImageIndex = 1
        Me.Editor.Location = New System.Drawing.Point(4, 30)
        Me.Editor.Name = "Editor"
        Me.Editor.Padding = New System.Windows.Forms.Padding(3)
        Me.Editor.Size = New System.Drawing.Size(803, 355)
        Me.Editor.TabIndex = 0
        Me.Editor.Text = "Rates"
        '
        'ImportExport
        '
        Me.ImportExport.BackColor = System.Drawing.SystemColors.Control
        Me.ImportExport.Controls.Add(Me.Report)
        Me.ImportExport.Controls.Add(Me.ProgressBar)
        Me.ImportExport.Controls.Add(Me.ReportLabel)
        Me.ImportExport.Controls.Add(Me.ProgressLabel)
        Me.ImportExport.Controls.Add(Me.UpdateLabel)
        Me.ImportExport.Controls.Add(Me.UpdateExistingRate)
        Me.ImportExport.Controls.Add(Me.CSVFileLabel)
        Me.ImportExport.Controls.Add(Me.CSVFile)
        Me.ImportExport.Controls.Add(Me.Export)
        Me.ImportExport.Controls.Add(Me.Import)
        Me.ImportExport.ImageKey = "Import-Export.png"
        Me.ImportExport.Location = New System.Drawing.Point(4, 30)
        Me.ImportExport.Name = "ImportExport"
        Me.ImportExport.Padding = New System.Windows.Forms.Padding(3)
        Me.ImportExport.Size = New System.Drawing.Size(803, 355)
        Me.ImportExport.TabIndex = 1
        Me.ImportExport.Text = "Import / Export"
        '
        'Report
        '
        Me.Report.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Report.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Report.Location = New System.Drawing.Point(177, 69)
        Me.Report.Name = "Report"
        Me.Report.Size = New System.Drawing.Size(591, 82)
        Me.Report.TabIndex = 8
        Me.Report.Text = "Report"
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(177, 39)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(591, 20)
        Me.ProgressBar.Step = 1
        Me.ProgressBar.TabIndex = 6
        '
        'ReportLabel
        '
        Me.ReportLabel.AutoSize = True
        Me.ReportLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ReportLabel.Location = New System.Drawing.Point(114, 70)
        Me.ReportLabel.Name = "ReportLabel"
        Me.ReportLabel.Size = New System.Drawing.Size(58, 13)
        Me.ReportLabel.TabIndex = 7
        Me.ReportLabel.Text = "Report :"
        '
        'ProgressLabel
        '
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ProgressLabel.Location = New System.Drawing.Point(99, 42)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(73, 13)
        Me.ProgressLabel.TabIndex = 5
        Me.ProgressLabel.Text = "Progress :"
        '
        'UpdateLabel
        '
        Me.UpdateLabel.AutoSize = True
        Me.UpdateLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.UpdateLabel.Location = New System.Drawing.Point(17, 17)
        Me.UpdateLabel.Name = "UpdateLabel"
        Me.UpdateLabel.Size = New System.Drawing.Size(155, 13)
        Me.UpdateLabel.TabIndex = 3
        Me.UpdateLabel.Text = "Update existing rates :"
        '
        'UpdateExistingRate
        '
        Me.UpdateExistingRate.AutoSize = True
        Me.UpdateExistingRate.Location = New System.Drawing.Point(177, 17)
        Me.UpdateExistingRate.Name = "UpdateExistingRate"
        Me.UpdateExistingRate.Size = New System.Drawing.Size(15, 14)
        Me.UpdateExistingRate.TabIndex = 4
        Me.UpdateExistingRate.UseVisualStyleBackColor = True
        '
        'CSVFileLabel
        '
        Me.CSVFileLabel.AutoSize = True
        Me.CSVFileLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CSVFileLabel.Location = New System.Drawing.Point(105, 166)
        Me.CSVFileLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.CSVFileLabel.Name = "CSVFileLabel"
        Me.CSVFileLabel.Size = New System.Drawing.Size(67, 13)
        Me.CSVFileLabel.TabIndex = 0
        Me.CSVFileLabel.Text = "CSV File :"
        '
        'CSVFile
        '
        Me.CSVFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CSVFile.Enabled = False
        Me.CSVFile.Location = New System.Drawing.Point(176, 163)
        Me.CSVFile.Name = "CSVFile"
        Me.CSVFile.Size = New System.Drawing.Size(431, 21)
        Me.CSVFile.TabIndex = 1
        '
        'Export
        '
        Me.Export.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Export.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Export.Image = My.Resources.Resources.FillDownHS
        Me.Export.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Export.Location = New System.Drawing.Point(695, 161)
        Me.Export.Name = "Export"
        Me.Export.Size = New System.Drawing.Size(73, 23)
        Me.Export.TabIndex = 10
        Me.Export.Text = "Export"
        Me.Export.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Export.UseVisualStyleBackColor = True
        '
        'Import
        '
        Me.Import.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Import.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Import.Image = My.Resources.Resources.FillUpHS
        Me.Import.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Import.Location = New System.Drawing.Point(615, 161)
        Me.Import.Name = "Import"
        Me.Import.Size = New System.Drawing.Size(73, 23)
        Me.Import.TabIndex = 9
        Me.Import.Text = "Import"
        Me.Import.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Import.UseVisualStyleBackColor = True
        '
        'TestTab
        '
        Me.TestTab.BackColor = System.Drawing.SystemColors.Control
        Me.TestTab.Controls.Add(Me.ChargedAmountGroup)
        Me.TestTab.Controls.Add(Me.AuthorizedAmountGroup)
        Me.TestTab.ImageIndex = 0
        Me.TestTab.Location = New System.Drawing.Point(4, 30)
        Me.TestTab.Name = "TestTab"
        Me.TestTab.Padding = New System.Windows.Forms.Padding(3)
        Me.TestTab.Size = New System.Drawing.Size(803, 355)
        Me.TestTab.TabIndex = 2
        Me.TestTab.Text = "Test"
        '
        'ChargedAmountGroup
        '
        Me.ChargedAmountGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChargedAmountGroup.BackColor = System.Drawing.SystemColors.Control
        Me.ChargedAmountGroup.Controls.Add(Me.CalculateCCButton)
        Me.ChargedAmountGroup.Controls.Add(Me.ChargedAmount)
        Me.ChargedAmountGroup.Controls.Add(Me.CCRateTableLabel)
        Me.ChargedAmountGroup.Controls.Add(Me.UsedSeconds)
        Me.ChargedAmountGroup.Controls.Add(Me.CCPhoneNumberLabel)
        Me.ChargedAmountGroup.Controls.Add(Me.CCPhoneNumber)
        Me.ChargedAmountGroup.Controls.Add(Me.UsedSecondsLabel)
        Me.ChargedAmountGroup.Controls.Add(Me.CCRateTable)
        Me.ChargedAmountGroup.Controls.Add(Me.ChargedAmountLabel)
        Me.ChargedAmountGroup.Location = New System.Drawing.Point(7, 146)
        Me.ChargedAmountGroup.Name = "ChargedAmountGroup"
        Me.ChargedAmountGroup.Size = New System.Drawing.Size(787, 207)
        Me.ChargedAmountGroup.TabIndex = 1
        Me.ChargedAmountGroup.TabStop = False
        Me.ChargedAmountGroup.Text = "Calculate Charged Amount"
        '
        'CalculateCCButton
        '
        Me.CalculateCCButton.Location = New System.Drawing.Point(318, 96)
        Me.CalculateCCButton.Name = "CalculateCCButton"
        Me.CalculateCCButton.Size = New System.Drawing.Size(87, 23)
        Me.CalculateCCButton.TabIndex = 8
        Me.CalculateCCButton.Text = "Calculate"
        Me.CalculateCCButton.UseVisualStyleBackColor = True
        '
        'ChargedAmount
        '
        Me.ChargedAmount.Enabled = False
        Me.ChargedAmount.Location = New System.Drawing.Point(170, 97)
        Me.ChargedAmount.Name = "ChargedAmount"
        Me.ChargedAmount.Size = New System.Drawing.Size(140, 21)
        Me.ChargedAmount.TabIndex = 7
        '
        'CCRateTableLabel
        '
        Me.CCRateTableLabel.AutoSize = True
        Me.CCRateTableLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CCRateTableLabel.Location = New System.Drawing.Point(83, 22)
        Me.CCRateTableLabel.Name = "CCRateTableLabel"
        Me.CCRateTableLabel.Size = New System.Drawing.Size(84, 13)
        Me.CCRateTableLabel.TabIndex = 0
        Me.CCRateTableLabel.Text = "Rate Table :"
        '
        'UsedSeconds
        '
        Me.UsedSeconds.Location = New System.Drawing.Point(170, 71)
        Me.UsedSeconds.Name = "UsedSeconds"
        Me.UsedSeconds.Size = New System.Drawing.Size(140, 21)
        Me.UsedSeconds.TabIndex = 5
        '
        'CCPhoneNumberLabel
        '
        Me.CCPhoneNumberLabel.AutoSize = True
        Me.CCPhoneNumberLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CCPhoneNumberLabel.Location = New System.Drawing.Point(57, 49)
        Me.CCPhoneNumberLabel.Name = "CCPhoneNumberLabel"
        Me.CCPhoneNumberLabel.Size = New System.Drawing.Size(110, 13)
        Me.CCPhoneNumberLabel.TabIndex = 2
        Me.CCPhoneNumberLabel.Text = "Phone Number :"
        '
        'CCPhoneNumber
        '
        Me.CCPhoneNumber.Location = New System.Drawing.Point(170, 45)
        Me.CCPhoneNumber.Name = "CCPhoneNumber"
        Me.CCPhoneNumber.Size = New System.Drawing.Size(140, 21)
        Me.CCPhoneNumber.TabIndex = 3
        '
        'UsedSecondsLabel
        '
        Me.UsedSecondsLabel.AutoSize = True
        Me.UsedSecondsLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.UsedSecondsLabel.Location = New System.Drawing.Point(62, 75)
        Me.UsedSecondsLabel.Name = "UsedSecondsLabel"
        Me.UsedSecondsLabel.Size = New System.Drawing.Size(105, 13)
        Me.UsedSecondsLabel.TabIndex = 4
        Me.UsedSecondsLabel.Text = "Used Seconds :"
        '
        'CCRateTable
        '
        Me.CCRateTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCRateTable.FormattingEnabled = True
        Me.CCRateTable.Location = New System.Drawing.Point(170, 18)
        Me.CCRateTable.Name = "CCRateTable"
        Me.CCRateTable.Size = New System.Drawing.Size(140, 21)
        Me.CCRateTable.TabIndex = 1
        '
        'ChargedAmountLabel
        '
        Me.ChargedAmountLabel.AutoSize = True
        Me.ChargedAmountLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.ChargedAmountLabel.Location = New System.Drawing.Point(44, 101)
        Me.ChargedAmountLabel.Name = "ChargedAmountLabel"
        Me.ChargedAmountLabel.Size = New System.Drawing.Size(123, 13)
        Me.ChargedAmountLabel.TabIndex = 6
        Me.ChargedAmountLabel.Text = "Charged Amount :"
        '
        'AuthorizedAmountGroup
        '
        Me.AuthorizedAmountGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AuthorizedAmountGroup.Controls.Add(Me.CalculateCAButton)
        Me.AuthorizedAmountGroup.Controls.Add(Me.AuthorizedAmount)
        Me.AuthorizedAmountGroup.Controls.Add(Me.Credit)
        Me.AuthorizedAmountGroup.Controls.Add(Me.CAPhoneNumber)
        Me.AuthorizedAmountGroup.Controls.Add(Me.CARateTable)
        Me.AuthorizedAmountGroup.Controls.Add(Me.AuthorizedAmountLabel)
        Me.AuthorizedAmountGroup.Controls.Add(Me.CreditLabel)
        Me.AuthorizedAmountGroup.Controls.Add(Me.CAPhoneNumberLabel)
        Me.AuthorizedAmountGroup.Controls.Add(Me.CARateTableLabel)
        Me.AuthorizedAmountGroup.Location = New System.Drawing.Point(7, 6)
        Me.AuthorizedAmountGroup.Name = "AuthorizedAmountGroup"
        Me.AuthorizedAmountGroup.Size = New System.Drawing.Size(787, 134)
        Me.AuthorizedAmountGroup.TabIndex = 0
        Me.AuthorizedAmountGroup.TabStop = False
        Me.AuthorizedAmountGroup.Text = "Calculate Authorized Amount"
        '
        'CalculateCAButton
        '
        Me.CalculateCAButton.Location = New System.Drawing.Point(318, 100)
        Me.CalculateCAButton.Name = "CalculateCAButton"
        Me.CalculateCAButton.Size = New System.Drawing.Size(87, 23)
        Me.CalculateCAButton.TabIndex = 8
        Me.CalculateCAButton.Text = "Calculate"
        Me.CalculateCAButton.UseVisualStyleBackColor = True
        '
        'AuthorizedAmount
        '
        Me.AuthorizedAmount.Enabled = False
        Me.AuthorizedAmount.Location = New System.Drawing.Point(170, 101)
        Me.AuthorizedAmount.Name = "AuthorizedAmount"
        Me.AuthorizedAmount.Size = New System.Drawing.Size(140, 21)
        Me.AuthorizedAmount.TabIndex = 7
        '
        'Credit
        '
        Me.Credit.Location = New System.Drawing.Point(170, 75)
        Me.Credit.Name = "Credit"
        Me.Credit.Size = New System.Drawing.Size(140, 21)
        Me.Credit.TabIndex = 5
        '
        'CAPhoneNumber
        '
        Me.CAPhoneNumber.Location = New System.Drawing.Point(170, 49)
        Me.CAPhoneNumber.Name = "CAPhoneNumber"
        Me.CAPhoneNumber.Size = New System.Drawing.Size(140, 21)
        Me.CAPhoneNumber.TabIndex = 3
        '
        'CARateTable
        '
        Me.CARateTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CARateTable.FormattingEnabled = True
        Me.CARateTable.Location = New System.Drawing.Point(170, 22)
        Me.CARateTable.Name = "CARateTable"
        Me.CARateTable.Size = New System.Drawing.Size(140, 21)
        Me.CARateTable.TabIndex = 1
        '
        'AuthorizedAmountLabel
        '
        Me.AuthorizedAmountLabel.AutoSize = True
        Me.AuthorizedAmountLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.AuthorizedAmountLabel.Location = New System.Drawing.Point(27, 105)
        Me.AuthorizedAmountLabel.Name = "AuthorizedAmountLabel"
        Me.AuthorizedAmountLabel.Size = New System.Drawing.Size(140, 13)
        Me.AuthorizedAmountLabel.TabIndex = 6
        Me.AuthorizedAmountLabel.Text = "Authorized Amount :"
        '
        'CreditLabel
        '
        Me.CreditLabel.AutoSize = True
        Me.CreditLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CreditLabel.Location = New System.Drawing.Point(113, 79)
        Me.CreditLabel.Name = "CreditLabel"
        Me.CreditLabel.Size = New System.Drawing.Size(54, 13)
        Me.CreditLabel.TabIndex = 4
        Me.CreditLabel.Text = "Credit :"
        '
        'CAPhoneNumberLabel
        '
        Me.CAPhoneNumberLabel.AutoSize = True
        Me.CAPhoneNumberLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CAPhoneNumberLabel.Location = New System.Drawing.Point(57, 53)
        Me.CAPhoneNumberLabel.Name = "CAPhoneNumberLabel"
        Me.CAPhoneNumberLabel.Size = New System.Drawing.Size(110, 13)
        Me.CAPhoneNumberLabel.TabIndex = 2
        Me.CAPhoneNumberLabel.Text = "Phone Number :"
        '
        'CARateTableLabel
        '
        Me.CARateTableLabel.AutoSize = True
        Me.CARateTableLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CARateTableLabel.Location = New System.Drawing.Point(83, 26)
        Me.CARateTableLabel.Name = "CARateTableLabel"
        Me.CARateTableLabel.Size = New System.Drawing.Size(84, 13)
        Me.CARateTableLabel.TabIndex = 0
        Me.CARateTableLabel.Text = "Rate Table :"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "csv"
        Me.OpenFileDialog.FileName = "Rates.csv"
        Me.OpenFileDialog.Filter = "CSV Files|*.csv|All Files|*.*"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.FileName = "Rates.csv"
        Me.SaveFileDialog.Filter = "CSV Files|*.csv|All Files|*.*"
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "CalculatorHS.png")
        Me.ImageList.Images.SetKeyName(1, "SortHS.png")
        Me.ImageList.Images.SetKeyName(2, "Import-Export.png")
        '
        'RateEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(813, 433)
        Me.Controls.Add(Me.RateEditorTabs)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MinimumSize = New System.Drawing.Size(829, 472)
        Me.Name = "RateEditor"
        Me.Text = "Rate Editor"
        RatesSplitContainer.Panel1.ResumeLayout(False)
        RatesSplitContainer.Panel2.ResumeLayout(False)
        CType(RatesSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        RatesSplitContainer.ResumeLayout(False)
        Me.BrowseTables.ResumeLayout(False)
        Me.BrowseTables.PerformLayout()
        Me.TableDetails.ResumeLayout(False)
        Me.TableDetails.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.RateEditorTabs.ResumeLayout(False)
        Me.Editor.ResumeLayout(False)
        Me.ImportExport.ResumeLayout(False)
        Me.ImportExport.PerformLayout()
        Me.TestTab.ResumeLayout(False)
        Me.ChargedAmountGroup.ResumeLayout(False)
        Me.ChargedAmountGroup.PerformLayout()
        Me.AuthorizedAmountGroup.ResumeLayout(False)
        Me.AuthorizedAmountGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents MenuStrip As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Status_Label As ToolStripStatusLabel
    Friend WithEvents RateEditorTabs As TabControl
    Friend WithEvents Editor As TabPage
    Friend WithEvents BrowseTables As GroupBox
    Friend WithEvents TableTypeSearch As ComboBox
    Public WithEvents TableList As ListView
    Friend WithEvents TableType As ColumnHeader
    Friend WithEvents EditTableType As ComboBox
    Friend WithEvents EditTableName As TextBox
    Friend WithEvents Table_Delete As Button
    Friend WithEvents Table_Add As Button
    Friend WithEvents TableSearch_Button As Button
    Friend WithEvents TableSearch As TextBox
    Friend WithEvents TableDetails As GroupBox
    Friend WithEvents Prc As TextBox
    Friend WithEvents Res As TextBox
    Friend WithEvents Dest As TextBox
    Friend WithEvents PFix As TextBox
    Public WithEvents RateList As ListView
    Friend WithEvents Prefix As ColumnHeader
    Friend WithEvents Destination As ColumnHeader
    Friend WithEvents Resolution As ColumnHeader
    Friend WithEvents Price As ColumnHeader
    Friend WithEvents RateDelete As Button
    Friend WithEvents RateAdd As Button
    Friend WithEvents ImportExport As TabPage
    Friend WithEvents CSVFileLabel As Label
    Friend WithEvents CSVFile As TextBox
    Friend WithEvents UpdateExistingRate As CheckBox
    Friend WithEvents Export As Button
    Friend WithEvents Import As Button
    Friend WithEvents ProgressBar As ProgressBar
    Friend WithEvents ProgressLabel As Label
    Friend WithEvents UpdateLabel As Label
    Friend WithEvents Report As Label
    Friend WithEvents ReportLabel As Label
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents SaveFileDialog As SaveFileDialog
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TestTab As TabPage
    Friend WithEvents ChargedAmountGroup As GroupBox
    Friend WithEvents AuthorizedAmountGroup As GroupBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents CARateTableLabel As Label
    Friend WithEvents CARateTable As ComboBox
    Friend WithEvents AuthorizedAmountLabel As Label
    Friend WithEvents CreditLabel As Label
    Friend WithEvents CAPhoneNumberLabel As Label
    Friend WithEvents CAPhoneNumber As TextBox
    Friend WithEvents Credit As TextBox
    Friend WithEvents AuthorizedAmount As TextBox
    Friend WithEvents CalculateCCButton As Button
    Friend WithEvents ChargedAmount As TextBox
    Friend WithEvents CCRateTableLabel As Label
    Friend WithEvents UsedSeconds As TextBox
    Friend WithEvents CCPhoneNumberLabel As Label
    Friend WithEvents CCPhoneNumber As TextBox
    Friend WithEvents UsedSecondsLabel As Label
    Friend WithEvents CCRateTable As ComboBox
    Friend WithEvents ChargedAmountLabel As Label
    Friend WithEvents CalculateCAButton As Button
    Friend WithEvents ImageList As ImageList
End Class
