Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemMain1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEntryFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEntryFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemNewDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemReconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemBuckup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMain2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMain3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemToolStrip1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemStatusStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemLargeIcon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSmallIcon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSortColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExtension = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDateUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDateRegist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDateAccess = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRunCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMain4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemTagConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemReadConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAppliConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMain5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonEntryFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEntryFolder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRun = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemLargeIcon2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSmallIcon2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemList2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDetail2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemTitle2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemName2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPath2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExtension2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSize2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDateUpdate2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDateRegist2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDateAccess2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRunCount2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonOption = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonTagConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonReadConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAppliConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonHelp = New System.Windows.Forms.ToolStripButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(632, 375)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(632, 446)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(632, 22)
        Me.StatusStrip1.TabIndex = 0
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(80, 17)
        Me.ToolStripStatusLabel2.Text = "<展開>"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(80, 17)
        Me.ToolStripStatusLabel3.Text = "<表示>"
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(80, 17)
        Me.ToolStripStatusLabel4.Text = "<選択>"
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(41, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "<説明>"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(632, 375)
        Me.SplitContainer1.SplitterDistance = 210
        Me.SplitContainer1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(210, 375)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(202, 350)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "タグツリー"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(3, 3)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(196, 344)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "FolderClosed.png")
        Me.ImageList1.Images.SetKeyName(1, "FolderOpened.png")
        Me.ImageList1.Images.SetKeyName(2, "File.png")
        Me.ImageList1.Images.SetKeyName(3, "FileSelected.png")
        Me.ImageList1.Images.SetKeyName(4, "Unknown.png")
        Me.ImageList1.Images.SetKeyName(5, "SortAscending.png")
        Me.ImageList1.Images.SetKeyName(6, "SortDescending.png")
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(202, 350)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "検索"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox3, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 233.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(196, 344)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Location = New System.Drawing.Point(118, 203)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "検索(&F)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "検索条件:"
        '
        'ComboBox2
        '
        Me.ComboBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(3, 95)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(190, 20)
        Me.ComboBox2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索範囲:"
        '
        'ComboBox3
        '
        Me.ComboBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(3, 159)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(190, 20)
        Me.ComboBox3.TabIndex = 5
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.AllowDrop = True
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.LargeImageList = Me.ImageList2
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(418, 375)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "FolderClosed.png")
        Me.ImageList2.Images.SetKeyName(1, "FolderOpened.png")
        Me.ImageList2.Images.SetKeyName(2, "File.png")
        Me.ImageList2.Images.SetKeyName(3, "FileSelected.png")
        Me.ImageList2.Images.SetKeyName(4, "Unknown.png")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMain1, Me.ToolStripMenuItemMain2, Me.ToolStripMenuItemMain3, Me.ToolStripMenuItemMain4, Me.ToolStripMenuItemMain5})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(632, 24)
        Me.MenuStrip1.Stretch = True
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItemMain1
        '
        Me.ToolStripMenuItemMain1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemEntryFile, Me.ToolStripMenuItemEntryFolder, Me.ToolStripSeparator1, Me.ToolStripMenuItemNewDatabase, Me.ToolStripMenuItemReconnect, Me.ToolStripMenuItemBuckup, Me.ToolStripSeparator2, Me.ToolStripMenuItemClose})
        Me.ToolStripMenuItemMain1.Name = "ToolStripMenuItemMain1"
        Me.ToolStripMenuItemMain1.Size = New System.Drawing.Size(66, 20)
        Me.ToolStripMenuItemMain1.Text = "ファイル(&F)"
        '
        'ToolStripMenuItemEntryFile
        '
        Me.ToolStripMenuItemEntryFile.Image = My.Resources.Resources.FileAdd
        Me.ToolStripMenuItemEntryFile.Name = "ToolStripMenuItemEntryFile"
        Me.ToolStripMenuItemEntryFile.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripMenuItemEntryFile.Text = "ファイルを登録(&F)"
        '
        'ToolStripMenuItemEntryFolder
        '
        Me.ToolStripMenuItemEntryFolder.Image = My.Resources.Resources.MyDocumentsAdd
        Me.ToolStripMenuItemEntryFolder.Name = "ToolStripMenuItemEntryFolder"
        Me.ToolStripMenuItemEntryFolder.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripMenuItemEntryFolder.Text = "フォルダから登録(&O)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(205, 6)
        '
        'ToolStripMenuItemNewDatabase
        '
        Me.ToolStripMenuItemNewDatabase.Image = My.Resources.Resources.DatabaseNew
        Me.ToolStripMenuItemNewDatabase.Name = "ToolStripMenuItemNewDatabase"
        Me.ToolStripMenuItemNewDatabase.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripMenuItemNewDatabase.Text = "新しいデータベースの作成(&N)"
        '
        'ToolStripMenuItemReconnect
        '
        Me.ToolStripMenuItemReconnect.Image = My.Resources.Resources.DatabaseConnect
        Me.ToolStripMenuItemReconnect.Name = "ToolStripMenuItemReconnect"
        Me.ToolStripMenuItemReconnect.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripMenuItemReconnect.Text = "データベースの変更(&R)"
        '
        'ToolStripMenuItemBuckup
        '
        Me.ToolStripMenuItemBuckup.Image = My.Resources.Resources.DatabaseSave
        Me.ToolStripMenuItemBuckup.Name = "ToolStripMenuItemBuckup"
        Me.ToolStripMenuItemBuckup.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripMenuItemBuckup.Text = "データベースのバックアップ(&B)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(205, 6)
        '
        'ToolStripMenuItemClose
        '
        Me.ToolStripMenuItemClose.Image = CType(resources.GetObject("ToolStripMenuItemClose.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemClose.Name = "ToolStripMenuItemClose"
        Me.ToolStripMenuItemClose.Size = New System.Drawing.Size(208, 22)
        Me.ToolStripMenuItemClose.Text = "閉じる(&X)"
        '
        'ToolStripMenuItemMain2
        '
        Me.ToolStripMenuItemMain2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRun, Me.ToolStripMenuItemDelete})
        Me.ToolStripMenuItemMain2.Name = "ToolStripMenuItemMain2"
        Me.ToolStripMenuItemMain2.Size = New System.Drawing.Size(56, 20)
        Me.ToolStripMenuItemMain2.Text = "編集(&E)"
        '
        'ToolStripMenuItemRun
        '
        Me.ToolStripMenuItemRun.Image = My.Resources.Resources.FileRun
        Me.ToolStripMenuItemRun.Name = "ToolStripMenuItemRun"
        Me.ToolStripMenuItemRun.Size = New System.Drawing.Size(110, 22)
        Me.ToolStripMenuItemRun.Text = "実行(&R)"
        '
        'ToolStripMenuItemDelete
        '
        Me.ToolStripMenuItemDelete.Image = My.Resources.Resources.FileRemove
        Me.ToolStripMenuItemDelete.Name = "ToolStripMenuItemDelete"
        Me.ToolStripMenuItemDelete.Size = New System.Drawing.Size(110, 22)
        Me.ToolStripMenuItemDelete.Text = "削除(&D)"
        '
        'ToolStripMenuItemMain3
        '
        Me.ToolStripMenuItemMain3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemToolStrip1, Me.ToolStripMenuItemStatusStrip, Me.ToolStripSeparator3, Me.ToolStripMenuItemLargeIcon, Me.ToolStripMenuItemSmallIcon, Me.ToolStripMenuItemList, Me.ToolStripMenuItemDetail, Me.ToolStripSeparator4, Me.ToolStripMenuItemSortColumn, Me.ToolStripSeparator5, Me.ToolStripMenuItemReload})
        Me.ToolStripMenuItemMain3.Name = "ToolStripMenuItemMain3"
        Me.ToolStripMenuItemMain3.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripMenuItemMain3.Text = "表示(&V)"
        '
        'ToolStripMenuItemToolStrip1
        '
        Me.ToolStripMenuItemToolStrip1.Name = "ToolStripMenuItemToolStrip1"
        Me.ToolStripMenuItemToolStrip1.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemToolStrip1.Text = "ツール バー(&T)"
        '
        'ToolStripMenuItemStatusStrip
        '
        Me.ToolStripMenuItemStatusStrip.Name = "ToolStripMenuItemStatusStrip"
        Me.ToolStripMenuItemStatusStrip.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemStatusStrip.Text = "ステータス バー(&B)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(174, 6)
        '
        'ToolStripMenuItemLargeIcon
        '
        Me.ToolStripMenuItemLargeIcon.Image = CType(resources.GetObject("ToolStripMenuItemLargeIcon.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemLargeIcon.Name = "ToolStripMenuItemLargeIcon"
        Me.ToolStripMenuItemLargeIcon.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemLargeIcon.Text = "並べて表示(&S)"
        '
        'ToolStripMenuItemSmallIcon
        '
        Me.ToolStripMenuItemSmallIcon.Image = CType(resources.GetObject("ToolStripMenuItemSmallIcon.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemSmallIcon.Name = "ToolStripMenuItemSmallIcon"
        Me.ToolStripMenuItemSmallIcon.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemSmallIcon.Text = "アイコン(&N)"
        '
        'ToolStripMenuItemList
        '
        Me.ToolStripMenuItemList.Image = CType(resources.GetObject("ToolStripMenuItemList.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemList.Name = "ToolStripMenuItemList"
        Me.ToolStripMenuItemList.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemList.Text = "一覧(&L)"
        '
        'ToolStripMenuItemDetail
        '
        Me.ToolStripMenuItemDetail.Image = CType(resources.GetObject("ToolStripMenuItemDetail.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemDetail.Name = "ToolStripMenuItemDetail"
        Me.ToolStripMenuItemDetail.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemDetail.Text = "詳細(&D)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(174, 6)
        '
        'ToolStripMenuItemSortColumn
        '
        Me.ToolStripMenuItemSortColumn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemTitle, Me.ToolStripMenuItemName, Me.ToolStripMenuItemPath, Me.ToolStripMenuItemExtension, Me.ToolStripMenuItemSize, Me.ToolStripMenuItemDateUpdate, Me.ToolStripMenuItemDateRegist, Me.ToolStripMenuItemDateAccess, Me.ToolStripMenuItemRunCount})
        Me.ToolStripMenuItemSortColumn.Image = My.Resources.Resources.SortColmn
        Me.ToolStripMenuItemSortColumn.Name = "ToolStripMenuItemSortColumn"
        Me.ToolStripMenuItemSortColumn.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemSortColumn.Text = "アイコンの整列(&I)"
        '
        'ToolStripMenuItemTitle
        '
        Me.ToolStripMenuItemTitle.Name = "ToolStripMenuItemTitle"
        Me.ToolStripMenuItemTitle.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemTitle.Text = "タイトル(&T)"
        '
        'ToolStripMenuItemName
        '
        Me.ToolStripMenuItemName.Name = "ToolStripMenuItemName"
        Me.ToolStripMenuItemName.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemName.Text = "ファイル名(&F)"
        '
        'ToolStripMenuItemPath
        '
        Me.ToolStripMenuItemPath.Name = "ToolStripMenuItemPath"
        Me.ToolStripMenuItemPath.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemPath.Text = "フルパス(&P)"
        '
        'ToolStripMenuItemExtension
        '
        Me.ToolStripMenuItemExtension.Name = "ToolStripMenuItemExtension"
        Me.ToolStripMenuItemExtension.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemExtension.Text = "拡張子(&E)"
        '
        'ToolStripMenuItemSize
        '
        Me.ToolStripMenuItemSize.Name = "ToolStripMenuItemSize"
        Me.ToolStripMenuItemSize.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemSize.Text = "サイズ(&S)"
        '
        'ToolStripMenuItemDateUpdate
        '
        Me.ToolStripMenuItemDateUpdate.Name = "ToolStripMenuItemDateUpdate"
        Me.ToolStripMenuItemDateUpdate.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemDateUpdate.Text = "更新日時(&U)"
        '
        'ToolStripMenuItemDateRegist
        '
        Me.ToolStripMenuItemDateRegist.Name = "ToolStripMenuItemDateRegist"
        Me.ToolStripMenuItemDateRegist.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemDateRegist.Text = "登録日時(&R)"
        '
        'ToolStripMenuItemDateAccess
        '
        Me.ToolStripMenuItemDateAccess.Name = "ToolStripMenuItemDateAccess"
        Me.ToolStripMenuItemDateAccess.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemDateAccess.Text = "最終実行日時(&L)"
        '
        'ToolStripMenuItemRunCount
        '
        Me.ToolStripMenuItemRunCount.Name = "ToolStripMenuItemRunCount"
        Me.ToolStripMenuItemRunCount.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemRunCount.Text = "実行回数(&C)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(174, 6)
        '
        'ToolStripMenuItemReload
        '
        Me.ToolStripMenuItemReload.Image = My.Resources.Resources.Reload
        Me.ToolStripMenuItemReload.Name = "ToolStripMenuItemReload"
        Me.ToolStripMenuItemReload.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemReload.Text = "最新の情報に更新(&R)"
        '
        'ToolStripMenuItemMain4
        '
        Me.ToolStripMenuItemMain4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOption, Me.ToolStripSeparator6, Me.ToolStripMenuItemTagConfig, Me.ToolStripMenuItemReadConfig, Me.ToolStripMenuItemAppliConfig})
        Me.ToolStripMenuItemMain4.Name = "ToolStripMenuItemMain4"
        Me.ToolStripMenuItemMain4.Size = New System.Drawing.Size(61, 20)
        Me.ToolStripMenuItemMain4.Text = "ツール(&T)"
        '
        'ToolStripMenuItemOption
        '
        Me.ToolStripMenuItemOption.Image = My.Resources.Resources.Config
        Me.ToolStripMenuItemOption.Name = "ToolStripMenuItemOption"
        Me.ToolStripMenuItemOption.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItemOption.Text = "オプション(&O)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(200, 6)
        '
        'ToolStripMenuItemTagConfig
        '
        Me.ToolStripMenuItemTagConfig.Image = My.Resources.Resources.FolderConfig
        Me.ToolStripMenuItemTagConfig.Name = "ToolStripMenuItemTagConfig"
        Me.ToolStripMenuItemTagConfig.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItemTagConfig.Text = "タグ定義設定(&T)"
        '
        'ToolStripMenuItemReadConfig
        '
        Me.ToolStripMenuItemReadConfig.Image = My.Resources.Resources.MyDocumentsConfig
        Me.ToolStripMenuItemReadConfig.Name = "ToolStripMenuItemReadConfig"
        Me.ToolStripMenuItemReadConfig.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItemReadConfig.Text = "ファイル登録設定(&F)"
        '
        'ToolStripMenuItemAppliConfig
        '
        Me.ToolStripMenuItemAppliConfig.Image = My.Resources.Resources.ProgramFilesConfig
        Me.ToolStripMenuItemAppliConfig.Name = "ToolStripMenuItemAppliConfig"
        Me.ToolStripMenuItemAppliConfig.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItemAppliConfig.Text = "外部アプリケーション設定(&A)"
        '
        'ToolStripMenuItemMain5
        '
        Me.ToolStripMenuItemMain5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHelp, Me.ToolStripSeparator7, Me.ToolStripMenuItemVersion})
        Me.ToolStripMenuItemMain5.Name = "ToolStripMenuItemMain5"
        Me.ToolStripMenuItemMain5.Size = New System.Drawing.Size(62, 20)
        Me.ToolStripMenuItemMain5.Text = "ヘルプ(&H)"
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.Image = My.Resources.Resources.Help
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        Me.ToolStripMenuItemHelp.Size = New System.Drawing.Size(155, 22)
        Me.ToolStripMenuItemHelp.Text = "ヘルプ(&H)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(152, 6)
        '
        'ToolStripMenuItemVersion
        '
        Me.ToolStripMenuItemVersion.Image = CType(resources.GetObject("ToolStripMenuItemVersion.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemVersion.Name = "ToolStripMenuItemVersion"
        Me.ToolStripMenuItemVersion.Size = New System.Drawing.Size(155, 22)
        Me.ToolStripMenuItemVersion.Text = "バージョン情報(&A)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonEntryFile, Me.ToolStripButtonEntryFolder, Me.ToolStripSeparator8, Me.ToolStripButtonRun, Me.ToolStripButtonDelete, Me.ToolStripSeparator9, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ToolStripSeparator10, Me.ToolStripButtonOption, Me.ToolStripSeparator11, Me.ToolStripButtonTagConfig, Me.ToolStripButtonReadConfig, Me.ToolStripButtonAppliConfig, Me.ToolStripSeparator12, Me.ToolStripButtonHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(391, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'ToolStripButtonEntryFile
        '
        Me.ToolStripButtonEntryFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEntryFile.Image = My.Resources.Resources.FileAdd
        Me.ToolStripButtonEntryFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEntryFile.Name = "ToolStripButtonEntryFile"
        Me.ToolStripButtonEntryFile.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonEntryFile.Text = "ToolStripButton1"
        Me.ToolStripButtonEntryFile.ToolTipText = "ファイルを登録"
        '
        'ToolStripButtonEntryFolder
        '
        Me.ToolStripButtonEntryFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEntryFolder.Image = My.Resources.Resources.MyDocumentsAdd
        Me.ToolStripButtonEntryFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEntryFolder.Name = "ToolStripButtonEntryFolder"
        Me.ToolStripButtonEntryFolder.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonEntryFolder.Text = "ToolStripButton2"
        Me.ToolStripButtonEntryFolder.ToolTipText = "フォルダから登録"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonRun
        '
        Me.ToolStripButtonRun.Image = My.Resources.Resources.FileRun
        Me.ToolStripButtonRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRun.Name = "ToolStripButtonRun"
        Me.ToolStripButtonRun.Size = New System.Drawing.Size(65, 22)
        Me.ToolStripButtonRun.Text = "実行(&R)"
        Me.ToolStripButtonRun.ToolTipText = "実行"
        '
        'ToolStripButtonDelete
        '
        Me.ToolStripButtonDelete.Image = My.Resources.Resources.FileRemove
        Me.ToolStripButtonDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        Me.ToolStripButtonDelete.Size = New System.Drawing.Size(65, 22)
        Me.ToolStripButtonDelete.Text = "削除(&D)"
        Me.ToolStripButtonDelete.ToolTipText = "削除"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemLargeIcon2, Me.ToolStripMenuItemSmallIcon2, Me.ToolStripMenuItemList2, Me.ToolStripMenuItemDetail2})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.ListView
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton1.Text = "表示"
        '
        'ToolStripMenuItemLargeIcon2
        '
        Me.ToolStripMenuItemLargeIcon2.Image = CType(resources.GetObject("ToolStripMenuItemLargeIcon2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemLargeIcon2.Name = "ToolStripMenuItemLargeIcon2"
        Me.ToolStripMenuItemLargeIcon2.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItemLargeIcon2.Text = "並べて表示(&S)"
        '
        'ToolStripMenuItemSmallIcon2
        '
        Me.ToolStripMenuItemSmallIcon2.Image = CType(resources.GetObject("ToolStripMenuItemSmallIcon2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemSmallIcon2.Name = "ToolStripMenuItemSmallIcon2"
        Me.ToolStripMenuItemSmallIcon2.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItemSmallIcon2.Text = "アイコン(&N)"
        '
        'ToolStripMenuItemList2
        '
        Me.ToolStripMenuItemList2.Image = CType(resources.GetObject("ToolStripMenuItemList2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemList2.Name = "ToolStripMenuItemList2"
        Me.ToolStripMenuItemList2.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItemList2.Text = "一覧(&L)"
        '
        'ToolStripMenuItemDetail2
        '
        Me.ToolStripMenuItemDetail2.Image = CType(resources.GetObject("ToolStripMenuItemDetail2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemDetail2.Name = "ToolStripMenuItemDetail2"
        Me.ToolStripMenuItemDetail2.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItemDetail2.Text = "詳細(&D)"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemTitle2, Me.ToolStripMenuItemName2, Me.ToolStripMenuItemPath2, Me.ToolStripMenuItemExtension2, Me.ToolStripMenuItemSize2, Me.ToolStripMenuItemDateUpdate2, Me.ToolStripMenuItemDateRegist2, Me.ToolStripMenuItemDateAccess2, Me.ToolStripMenuItemRunCount2})
        Me.ToolStripDropDownButton2.Image = My.Resources.Resources.SortColmn
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton2.Text = "アイコンの整列"
        '
        'ToolStripMenuItemTitle2
        '
        Me.ToolStripMenuItemTitle2.Name = "ToolStripMenuItemTitle2"
        Me.ToolStripMenuItemTitle2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemTitle2.Text = "タイトル(&T)"
        '
        'ToolStripMenuItemName2
        '
        Me.ToolStripMenuItemName2.Name = "ToolStripMenuItemName2"
        Me.ToolStripMenuItemName2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemName2.Text = "ファイル名(&F)"
        '
        'ToolStripMenuItemPath2
        '
        Me.ToolStripMenuItemPath2.Name = "ToolStripMenuItemPath2"
        Me.ToolStripMenuItemPath2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemPath2.Text = "フルパス(&P)"
        '
        'ToolStripMenuItemExtension2
        '
        Me.ToolStripMenuItemExtension2.Name = "ToolStripMenuItemExtension2"
        Me.ToolStripMenuItemExtension2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemExtension2.Text = "拡張子(&E)"
        '
        'ToolStripMenuItemSize2
        '
        Me.ToolStripMenuItemSize2.Name = "ToolStripMenuItemSize2"
        Me.ToolStripMenuItemSize2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemSize2.Text = "サイズ(&S)"
        '
        'ToolStripMenuItemDateUpdate2
        '
        Me.ToolStripMenuItemDateUpdate2.Name = "ToolStripMenuItemDateUpdate2"
        Me.ToolStripMenuItemDateUpdate2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemDateUpdate2.Text = "更新日時(&U)"
        '
        'ToolStripMenuItemDateRegist2
        '
        Me.ToolStripMenuItemDateRegist2.Name = "ToolStripMenuItemDateRegist2"
        Me.ToolStripMenuItemDateRegist2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemDateRegist2.Text = "登録日時(&R)"
        '
        'ToolStripMenuItemDateAccess2
        '
        Me.ToolStripMenuItemDateAccess2.Name = "ToolStripMenuItemDateAccess2"
        Me.ToolStripMenuItemDateAccess2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemDateAccess2.Text = "最終実行日時(&L)"
        '
        'ToolStripMenuItemRunCount2
        '
        Me.ToolStripMenuItemRunCount2.Name = "ToolStripMenuItemRunCount2"
        Me.ToolStripMenuItemRunCount2.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItemRunCount2.Text = "実行回数(&C)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonOption
        '
        Me.ToolStripButtonOption.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOption.Image = My.Resources.Resources.Config
        Me.ToolStripButtonOption.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOption.Name = "ToolStripButtonOption"
        Me.ToolStripButtonOption.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonOption.Text = "ToolStripButton5"
        Me.ToolStripButtonOption.ToolTipText = "オプション"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonTagConfig
        '
        Me.ToolStripButtonTagConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonTagConfig.Image = My.Resources.Resources.FolderConfig
        Me.ToolStripButtonTagConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonTagConfig.Name = "ToolStripButtonTagConfig"
        Me.ToolStripButtonTagConfig.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonTagConfig.Text = "ToolStripButton6"
        Me.ToolStripButtonTagConfig.ToolTipText = "タグ定義設定"
        '
        'ToolStripButtonReadConfig
        '
        Me.ToolStripButtonReadConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonReadConfig.Image = My.Resources.Resources.MyDocumentsConfig
        Me.ToolStripButtonReadConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonReadConfig.Name = "ToolStripButtonReadConfig"
        Me.ToolStripButtonReadConfig.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonReadConfig.Text = "ToolStripButton7"
        Me.ToolStripButtonReadConfig.ToolTipText = "ファイル登録設定"
        '
        'ToolStripButtonAppliConfig
        '
        Me.ToolStripButtonAppliConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAppliConfig.Image = My.Resources.Resources.ProgramFilesConfig
        Me.ToolStripButtonAppliConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAppliConfig.Name = "ToolStripButtonAppliConfig"
        Me.ToolStripButtonAppliConfig.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonAppliConfig.Text = "ToolStripButton8"
        Me.ToolStripButtonAppliConfig.ToolTipText = "外部アプリケーション設定"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonHelp
        '
        Me.ToolStripButtonHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonHelp.Image = CType(resources.GetObject("ToolStripButtonHelp.Image"), System.Drawing.Image)
        Me.ToolStripButtonHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonHelp.Name = "ToolStripButtonHelp"
        Me.ToolStripButtonHelp.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonHelp.Text = "ヘルプ"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "TagListerLight"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
