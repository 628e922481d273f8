Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.CH_installed = New System.Windows.Forms.ColumnHeader()
        Me.CMS_installed = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UninstallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.l_image = New System.Windows.Forms.ImageList(Me.components)
        Me.sm_image = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.CH_installed_override = New System.Windows.Forms.ColumnHeader()
        Me.CMS_overrid_installed = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UninstallToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckForCompatibilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.CMS_dazip_folder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFolderToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenWithToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LargeIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.ExpTree2 = New RALVENOR_Modmanager.ExpTree()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.CMS_override_creator = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeletToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.ExpTree4 = New RALVENOR_Modmanager.ExpTree()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ListView5 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ExpTree3 = New RALVENOR_Modmanager.ExpTree()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colFile = New System.Windows.Forms.ColumnHeader()
        Me.colSize = New System.Windows.Forms.ColumnHeader()
        Me.colDate = New System.Windows.Forms.ColumnHeader()
        Me.ScrollContainer = New System.Windows.Forms.Panel()
        Me.DisplayControl = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenWithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenImageWithALinkedApplicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.trkZoom = New System.Windows.Forms.TrackBar()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.PropertyGridEx1 = New PropertyGridEx.PropertyGridEx()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ServiceController1 = New System.ServiceProcess.ServiceController()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(1000, 678)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(992, 652)
        Me.TabPage1.Text = "Mods"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer1.Size = New System.Drawing.Size(992, 652)
        Me.SplitContainer1.SplitterDistance = 300
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer4.Panel1.Controls.Add(Me.ListView2)
        Me.SplitContainer4.Panel2.Controls.Add(Me.ListView4)
        Me.SplitContainer4.Size = New System.Drawing.Size(300, 652)
        Me.SplitContainer4.SplitterDistance = 400
        '
        'ListView2
        '
        Me.ListView2.AllowDrop = True
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_installed})
        Me.ListView2.ContextMenuStrip = Me.CMS_installed
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.LargeImageList = Me.l_image
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.SmallImageList = Me.sm_image
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'CH_installed
        '
        Me.CH_installed.Text = "Installed AddIns"
        Me.CH_installed.Width = 296
        '
        'CMS_installed
        '
        Me.CMS_installed.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UninstallToolStripMenuItem, Me.ToolStripMenuItem6, Me.ConfigToolStripMenuItem})
        Me.CMS_installed.Name = "CMS_installed"
        '
        'UninstallToolStripMenuItem
        '
        Me.UninstallToolStripMenuItem.Name = "UninstallToolStripMenuItem"
        Me.UninstallToolStripMenuItem.Text = "Uninstall"
        '
        'ConfigToolStripMenuItem
        '
        Me.ConfigToolStripMenuItem.Name = "ConfigToolStripMenuItem"
        Me.ConfigToolStripMenuItem.Text = "Config"
        '
        'l_image, sm_image: 0 dazip, 1 override file, 3 override in conflict, 4 add-in, 5 installed override
        '
        Me.l_image.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.l_image.ImageSize = New System.Drawing.Size(32, 32)
        For Each Symbol As System.Drawing.Icon In New System.Drawing.Icon() {System.Drawing.SystemIcons.Application, System.Drawing.SystemIcons.WinLogo, System.Drawing.SystemIcons.Question, System.Drawing.SystemIcons.Error, System.Drawing.SystemIcons.Information, System.Drawing.SystemIcons.Asterisk}
            Me.l_image.Images.Add(Symbol)
            Me.sm_image.Images.Add(Symbol)
        Next
        Me.sm_image.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        '
        'ListView4
        '
        Me.ListView4.AllowDrop = True
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_installed_override})
        Me.ListView4.ContextMenuStrip = Me.CMS_overrid_installed
        Me.ListView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView4.LargeImageList = Me.l_image
        Me.ListView4.MultiSelect = False
        Me.ListView4.Name = "ListView4"
        Me.ListView4.SmallImageList = Me.sm_image
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'CH_installed_override
        '
        Me.CH_installed_override.Text = "Installed overrides"
        Me.CH_installed_override.Width = 296
        '
        'CMS_overrid_installed
        '
        Me.CMS_overrid_installed.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UninstallToolStripMenuItem1, Me.ToolStripSeparator1, Me.CheckForCompatibilityToolStripMenuItem, Me.ToolStripMenuItem7, Me.ToolStripMenuItem9, Me.ToolStripMenuItem8})
        Me.CMS_overrid_installed.Name = "CMS_overrid_installed"
        '
        'UninstallToolStripMenuItem1
        '
        Me.UninstallToolStripMenuItem1.Name = "UninstallToolStripMenuItem1"
        Me.UninstallToolStripMenuItem1.Text = "Uninstall"
        '
        'CheckForCompatibilityToolStripMenuItem
        '
        Me.CheckForCompatibilityToolStripMenuItem.Name = "CheckForCompatibilityToolStripMenuItem"
        Me.CheckForCompatibilityToolStripMenuItem.Text = "Check for compatibility"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Text = "Config"
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer5.Panel1.Controls.Add(Me.ListView3)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(688, 652)
        Me.SplitContainer5.SplitterDistance = 400
        '
        'ListView3
        '
        Me.ListView3.AllowDrop = True
        Me.ListView3.Columns.Add("Name", 300)
        Me.ListView3.Columns.Add("Size", 100)
        Me.ListView3.Columns.Add("Date", 100)
        Me.ListView3.ContextMenuStrip = Me.CMS_dazip_folder
        Me.ListView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView3.LargeImageList = Me.l_image
        Me.ListView3.MultiSelect = False
        Me.ListView3.Name = "ListView3"
        Me.ListView3.SmallImageList = Me.sm_image
        '
        'CMS_dazip_folder
        '
        Me.CMS_dazip_folder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFolderToolStripMenuItem1, Me.OpenWithToolStripMenuItem1, Me.InstallToolStripMenuItem, Me.ToolStripMenuItem4, Me.RemoToolStripMenuItem})
        Me.CMS_dazip_folder.Name = "CMS_dazip_folder"
        '
        'OpenFolderToolStripMenuItem1
        '
        Me.OpenFolderToolStripMenuItem1.Name = "OpenFolderToolStripMenuItem1"
        Me.OpenFolderToolStripMenuItem1.Text = "Open folder"
        '
        'OpenWithToolStripMenuItem1
        '
        Me.OpenWithToolStripMenuItem1.Name = "OpenWithToolStripMenuItem1"
        Me.OpenWithToolStripMenuItem1.Text = "Open with..."
        '
        'InstallToolStripMenuItem
        '
        Me.InstallToolStripMenuItem.Name = "InstallToolStripMenuItem"
        Me.InstallToolStripMenuItem.Text = "Install"
        '
        'RemoToolStripMenuItem
        '
        Me.RemoToolStripMenuItem.Name = "RemoToolStripMenuItem"
        Me.RemoToolStripMenuItem.Text = "Remove"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton2, Me.ToolStripComboBox1})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LargeIconToolStripMenuItem, Me.SmallIconToolStripMenuItem, Me.ListToolStripMenuItem, Me.DetailsToolStripMenuItem})
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Text = "View"
        '
        'LargeIconToolStripMenuItem
        '
        Me.LargeIconToolStripMenuItem.Name = "LargeIconToolStripMenuItem"
        Me.LargeIconToolStripMenuItem.Text = "Large icons"
        '
        'SmallIconToolStripMenuItem
        '
        Me.SmallIconToolStripMenuItem.Name = "SmallIconToolStripMenuItem"
        Me.SmallIconToolStripMenuItem.Text = "Small icons"
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Text = "List"
        '
        'DetailsToolStripMenuItem
        '
        Me.DetailsToolStripMenuItem.Name = "DetailsToolStripMenuItem"
        Me.DetailsToolStripMenuItem.Text = "Details"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"show all", "show dazip's", "show override's", "show all installed", "show installed dazip's", "show installed override's", "show all not installed", "show not installed dazip's", "show not installed override's", "show all newer versions", "show dazip's newer versions", "show override's newer versions", "show all older versions", "show dazip's older versions", "show override's older versions"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(220, 25)
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label12, Me.LinkLabel1})
        Me.SplitContainer6.Panel2.Controls.Add(Me.TextBox1)
        Me.SplitContainer6.Size = New System.Drawing.Size(688, 248)
        Me.SplitContainer6.SplitterDistance = 380
        '
        'Label1 to Label6: the captions of the details
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Text = "Title:"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 35)
        Me.Label2.Text = "Version:"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 60)
        Me.Label3.Text = "Release date:"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 85)
        Me.Label4.Text = "Game version:"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 110)
        Me.Label5.Text = "Publisher:"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 135)
        Me.Label6.Text = "URL:"
        '
        'Label8 to Label12 and LinkLabel1: title, version, release date, game version, publisher, URL
        '
        Me.Label8.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(100, 10)
        Me.Label8.Size = New System.Drawing.Size(275, 15)
        Me.Label9.Location = New System.Drawing.Point(100, 35)
        Me.Label9.Size = New System.Drawing.Size(275, 15)
        Me.Label10.Location = New System.Drawing.Point(100, 60)
        Me.Label10.Size = New System.Drawing.Size(275, 15)
        Me.Label11.Location = New System.Drawing.Point(100, 85)
        Me.Label11.Size = New System.Drawing.Size(275, 15)
        Me.Label12.Location = New System.Drawing.Point(100, 110)
        Me.Label12.Size = New System.Drawing.Size(275, 15)
        Me.LinkLabel1.Location = New System.Drawing.Point(100, 135)
        Me.LinkLabel1.Size = New System.Drawing.Size(275, 15)
        '
        'TextBox1: the description
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer7)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.SplitContainer8)
        Me.TabPage2.Controls.Add(Me.ToolStrip2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(992, 652)
        Me.TabPage2.Text = "Override creator"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3})
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "New"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "Add files"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "Create"
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Panel1.Controls.Add(Me.ExpTree2)
        Me.SplitContainer7.Panel2.Controls.Add(Me.ListBox1)
        Me.SplitContainer7.Size = New System.Drawing.Size(632, 347)
        Me.SplitContainer7.SplitterDistance = 250
        '
        'ExpTree2
        '
        Me.ExpTree2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpTree2.Name = "ExpTree2"
        '
        'ListBox1
        '
        Me.ListBox1.ContextMenuStrip = Me.CMS_override_creator
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.Name = "ListBox1"
        '
        'CMS_override_creator
        '
        Me.CMS_override_creator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeletToolStripMenuItem, Me.DeleteAllToolStripMenuItem})
        Me.CMS_override_creator.Name = "CMS_override_creator"
        '
        'DeletToolStripMenuItem
        '
        Me.DeletToolStripMenuItem.Name = "DeletToolStripMenuItem"
        Me.DeletToolStripMenuItem.Text = "Delete"
        '
        'DeleteAllToolStripMenuItem
        '
        Me.DeleteAllToolStripMenuItem.Name = "DeleteAllToolStripMenuItem"
        Me.DeleteAllToolStripMenuItem.Text = "Delete all"
        '
        'GroupBox1: the manifest of the new package
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label7, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.Label18, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5, Me.TextBox6, Me.TextBox7, Me.TextBox8})
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 347)
        Me.GroupBox1.Text = "Manifest"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 25)
        Me.Label7.Text = "Title"
        Me.TextBox2.Location = New System.Drawing.Point(100, 22)
        Me.TextBox2.Size = New System.Drawing.Size(245, 20)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 51)
        Me.Label13.Text = "Description"
        Me.TextBox3.Location = New System.Drawing.Point(100, 48)
        Me.TextBox3.Multiline = True
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox3.Size = New System.Drawing.Size(245, 60)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 117)
        Me.Label14.Text = "URL"
        Me.TextBox4.Location = New System.Drawing.Point(100, 114)
        Me.TextBox4.Size = New System.Drawing.Size(245, 20)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 143)
        Me.Label15.Text = "Release date"
        Me.TextBox5.Location = New System.Drawing.Point(100, 140)
        Me.TextBox5.Size = New System.Drawing.Size(245, 20)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 169)
        Me.Label16.Text = "Version"
        Me.TextBox6.Location = New System.Drawing.Point(100, 166)
        Me.TextBox6.Size = New System.Drawing.Size(245, 20)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(10, 195)
        Me.Label17.Text = "Game version"
        Me.TextBox7.Location = New System.Drawing.Point(100, 192)
        Me.TextBox7.Size = New System.Drawing.Size(245, 20)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 221)
        Me.Label18.Text = "Publisher"
        Me.TextBox8.Location = New System.Drawing.Point(100, 218)
        Me.TextBox8.Size = New System.Drawing.Size(245, 20)
        '
        'SplitContainer8: the folder browser
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Panel1.Controls.Add(Me.ExpTree4)
        Me.SplitContainer8.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer8.Panel2.Controls.Add(Me.ListView5)
        Me.SplitContainer8.Panel2.Controls.Add(Me.ToolStrip4)
        Me.SplitContainer8.Size = New System.Drawing.Size(992, 280)
        Me.SplitContainer8.SplitterDistance = 300
        '
        'ExpTree4
        '
        Me.ExpTree4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpTree4.Name = "ExpTree4"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.Add(Me.ToolStripLabel1)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Text = "Folders"
        '
        'ListView5
        '
        Me.ListView5.AllowDrop = True
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView5.Name = "ListView5"
        Me.ListView5.SmallImageList = Me.ImageList1
        Me.ListView5.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 300
        Me.ColumnHeader2.Text = "Size"
        Me.ColumnHeader2.Width = 100
        Me.ColumnHeader3.Text = "Date"
        Me.ColumnHeader3.Width = 100
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.Images.Add("file", System.Drawing.SystemIcons.WinLogo)
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripLabel3})
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Text = "Files in:"
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(992, 652)
        Me.TabPage3.Text = "Screenshots"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ScrollContainer)
        Me.SplitContainer2.Panel2.Controls.Add(Me.trkZoom)
        Me.SplitContainer2.Size = New System.Drawing.Size(992, 652)
        Me.SplitContainer2.SplitterDistance = 240
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Panel1.Controls.Add(Me.ExpTree3)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer3.Size = New System.Drawing.Size(992, 240)
        Me.SplitContainer3.SplitterDistance = 300
        '
        'ExpTree3
        '
        Me.ExpTree3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpTree3.Name = "ExpTree3"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFile, Me.colSize, Me.colDate})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.colFile.Text = "File"
        Me.colFile.Width = 300
        Me.colSize.Text = "Size"
        Me.colSize.Width = 100
        Me.colDate.Text = "Date"
        Me.colDate.Width = 100
        '
        'ScrollContainer
        '
        Me.ScrollContainer.AutoScroll = True
        Me.ScrollContainer.Controls.Add(Me.DisplayControl)
        Me.ScrollContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrollContainer.Name = "ScrollContainer"
        '
        'DisplayControl: a blank placeholder until a screenshot is chosen
        '
        Me.DisplayControl.BackgroundImage = New System.Drawing.Bitmap(1, 1)
        Me.DisplayControl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DisplayControl.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DisplayControl.Name = "DisplayControl"
        Me.DisplayControl.Size = New System.Drawing.Size(1, 1)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenWithToolStripMenuItem, Me.CopyToolStripMenuItem, Me.ToolStripMenuItem5, Me.OpenFolderToolStripMenuItem, Me.OpenImageWithALinkedApplicationToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.OpenWithToolStripMenuItem.Name = "OpenWithToolStripMenuItem"
        Me.OpenWithToolStripMenuItem.Text = "Open with..."
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Text = "Copy"
        Me.OpenFolderToolStripMenuItem.Name = "OpenFolderToolStripMenuItem"
        Me.OpenFolderToolStripMenuItem.Text = "Open folder"
        Me.OpenImageWithALinkedApplicationToolStripMenuItem.Name = "OpenImageWithALinkedApplicationToolStripMenuItem"
        Me.OpenImageWithALinkedApplicationToolStripMenuItem.Text = "Open image with a linked application"
        '
        'trkZoom: 0 is 100 %, each 100 steps double or halve
        '
        Me.trkZoom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.trkZoom.Maximum = 100
        Me.trkZoom.Minimum = -100
        Me.trkZoom.Name = "trkZoom"
        Me.trkZoom.TickFrequency = 10
        '
        'TabPage4
        '
        Me.TabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label19, Me.TextBox9, Me.Button1, Me.DataGridView1, Me.Label20, Me.Label21})
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(992, 652)
        Me.TabPage4.Text = "DAUpdaterSvc"
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 15)
        Me.Label19.Text = "Service name:"
        Me.TextBox9.Location = New System.Drawing.Point(100, 12)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(200, 20)
        Me.TextBox9.Text = "DAUpdaterSvc"
        Me.Button1.Location = New System.Drawing.Point(310, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "Start"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
        Me.DataGridView1.Location = New System.Drawing.Point(8, 45)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(976, 560)
        Me.Column1.HeaderText = "Status"
        Me.Column1.Width = 150
        Me.Column2.HeaderText = "Can Pause and Continue"
        Me.Column2.Width = 180
        Me.Column3.HeaderText = "Can ShutDown"
        Me.Column3.Width = 150
        Me.Column4.HeaderText = "Can Stop"
        Me.Column4.Width = 150
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 620)
        Me.Label20.Text = "Last status:"
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(100, 620)
        Me.Label21.Name = "Label21"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.PropertyGridEx1)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(992, 652)
        Me.TabPage5.Text = "Options"
        '
        'PropertyGridEx1
        '
        Me.PropertyGridEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridEx1.Name = "PropertyGridEx1"
        Me.PropertyGridEx1.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PropertyGridEx1.ShowCustomProperties = True
        Me.PropertyGridEx1.ToolbarVisible = False
        Me.PropertyGridEx1.ToolStrip.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripSplitButton1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3})
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Text = "Start"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Game"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "Game configuration"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "Toolset"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DefaultItem = Me.RefreshToolStripMenuItem
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownItems.Add(Me.RefreshToolStripMenuItem)
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Text = "Lists"
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Text = "Refresh lists"
        '
        'ToolStripStatusLabel1 to ToolStripStatusLabel3: the service status goes in ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Text = "DAUpdaterSvc:"
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        '
        'ServiceController1
        '
        Me.ServiceController1.ServiceName = "DAUpdaterSvc"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RALVENOR-Modmanager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OpenWithToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenImageWithALinkedApplicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents CMS_installed As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UninstallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents l_image As System.Windows.Forms.ImageList
    Friend WithEvents CH_installed As System.Windows.Forms.ColumnHeader
    Friend WithEvents sm_image As System.Windows.Forms.ImageList
    Friend WithEvents CMS_dazip_folder As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenFolderToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents CH_installed_override As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LargeIconToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallIconToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExpTree2 As ExpTree
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents CMS_overrid_installed As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UninstallToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ServiceController1 As System.ServiceProcess.ServiceController
    Friend WithEvents OpenWithToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
