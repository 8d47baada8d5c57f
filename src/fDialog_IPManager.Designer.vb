<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDialog_IPManager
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDialog_IPManager))
        Me.ImageListTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.StatusLabel_Info = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusLabel_LoginData = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlvIP = New WinControls.ListView.TreeListView
        Me.Column_Tree_IP = New WinControls.ListView.ContainerColumnHeader
        Me.Column_Tree_Name = New WinControls.ListView.ContainerColumnHeader
        Me.Column_Tree_User = New WinControls.ListView.ContainerColumnHeader
        Me.ToolBarMain = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel_HeadSelect = New System.Windows.Forms.ToolStripLabel
        Me.ToolBarButton_ViewIP = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton_ViewHost = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox
        Me.ToolBarButton_Search = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolBarButton_Edit = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton_Delete = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolBarButton_OK = New System.Windows.Forms.ToolStripButton
        Me.ToolBarButton_Cancel = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolbarButton_SearchHCPU = New System.Windows.Forms.ToolStripButton
        Me.ToolbarButton_SearchDevices = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolbarButton_SearchDTA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolbarButton_SearchLCPU = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolbarButton_SearchTools = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolbarButton_SearchAll = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer
        Me.lstIP_UDP = New System.Windows.Forms.ListView
        Me.colDevice = New System.Windows.Forms.ColumnHeader
        Me.colIP = New System.Windows.Forms.ColumnHeader
        Me.colHost = New System.Windows.Forms.ColumnHeader
        Me.colMAC = New System.Windows.Forms.ColumnHeader
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.StatusLabel_UDPInfo = New System.Windows.Forms.Label
        Me.StatusBar.SuspendLayout()
        Me.ToolBarMain.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListTreeView
        '
        Me.ImageListTreeView.ImageStream = CType(resources.GetObject("ImageListTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView.Images.SetKeyName(0, "chart_organisation.png")
        Me.ImageListTreeView.Images.SetKeyName(1, "application_cascade.png")
        Me.ImageListTreeView.Images.SetKeyName(2, "application.ico")
        Me.ImageListTreeView.Images.SetKeyName(3, "application_error.ico")
        Me.ImageListTreeView.Images.SetKeyName(4, "exclamation.png")
        Me.ImageListTreeView.Images.SetKeyName(5, "folder.png")
        Me.ImageListTreeView.Images.SetKeyName(6, "folder_explore.png")
        Me.ImageListTreeView.Images.SetKeyName(7, "folder_go.png")
        Me.ImageListTreeView.Images.SetKeyName(8, "folder_link.png")
        Me.ImageListTreeView.Images.SetKeyName(9, "application_edit.png")
        Me.ImageListTreeView.Images.SetKeyName(10, "connect.png")
        Me.ImageListTreeView.Images.SetKeyName(11, "textfield.png")
        Me.ImageListTreeView.Images.SetKeyName(12, "textfield_key.png")
        Me.ImageListTreeView.Images.SetKeyName(13, "bullet_key.png")
        Me.ImageListTreeView.Images.SetKeyName(14, "folder_key.png")
        Me.ImageListTreeView.Images.SetKeyName(15, "folder_wrench.png")
        '
        'StatusBar
        '
        Me.StatusBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel_Info, Me.StatusLabel_LoginData})
        Me.StatusBar.Location = New System.Drawing.Point(0, 342)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(675, 24)
        Me.StatusBar.TabIndex = 4
        '
        'StatusLabel_Info
        '
        Me.StatusLabel_Info.AutoSize = False
        Me.StatusLabel_Info.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StatusLabel_Info.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusLabel_Info.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLabel_Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.StatusLabel_Info.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.StatusLabel_Info.Name = "StatusLabel_Info"
        Me.StatusLabel_Info.Size = New System.Drawing.Size(438, 20)
        Me.StatusLabel_Info.Spring = True
        Me.StatusLabel_Info.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusLabel_LoginData
        '
        Me.StatusLabel_LoginData.AutoSize = False
        Me.StatusLabel_LoginData.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StatusLabel_LoginData.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusLabel_LoginData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.StatusLabel_LoginData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusLabel_LoginData.Margin = New System.Windows.Forms.Padding(2, 4, 0, 0)
        Me.StatusLabel_LoginData.Name = "StatusLabel_LoginData"
        Me.StatusLabel_LoginData.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.StatusLabel_LoginData.Size = New System.Drawing.Size(220, 20)
        Me.StatusLabel_LoginData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tlvIP
        '
        Me.tlvIP.AllowHiddenColumns = False
        Me.tlvIP.BorderStyle = CType(1, WinControls.ListView.Enums.BorderStyleType)
        Me.tlvIP.ColumnHeaderStyles = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.tlvIP.Columns.AddRange(New WinControls.ListView.ContainerColumnHeader() {Me.Column_Tree_IP, Me.Column_Tree_Name, Me.Column_Tree_User})
        Me.tlvIP.DefaultFolderImages = False
        Me.tlvIP.DefaultImageIndex = 1
        Me.tlvIP.DefaultSelectedImageIndex = -1
        Me.tlvIP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlvIP.EditBackColor = System.Drawing.Color.LightCoral
        Me.tlvIP.GridLines = CType((WinControls.ListView.ContainerListView.GridLineSelections.Horizontal Or WinControls.ListView.ContainerListView.GridLineSelections.Vertical), WinControls.ListView.ContainerListView.GridLineSelections)
        Me.tlvIP.ImageList = Me.ImageListTreeView
        Me.tlvIP.IndentSize = 16
        Me.tlvIP.Location = New System.Drawing.Point(0, 25)
        Me.tlvIP.MultiSelect = True
        Me.tlvIP.Name = "tlvIP"
        Me.tlvIP.RightMouseSelects = False
        Me.tlvIP.Size = New System.Drawing.Size(675, 164)
        Me.tlvIP.TabIndex = 1
        '
        'Column_Tree_IP
        '
        Me.Column_Tree_IP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_Tree_IP.Text = "IP"
        Me.Column_Tree_IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Column_Tree_IP.Width = 200
        '
        'Column_Tree_Name
        '
        Me.Column_Tree_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_Tree_Name.Text = "Hostname"
        Me.Column_Tree_Name.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Column_Tree_Name.Width = 200
        '
        'Column_Tree_User
        '
        Me.Column_Tree_User.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_Tree_User.Text = "Benutzer"
        '
        'ToolBarMain
        '
        Me.ToolBarMain.CanOverflow = False
        Me.ToolBarMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ToolBarMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBarMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel_HeadSelect, Me.ToolBarButton_ViewIP, Me.ToolBarButton_ViewHost, Me.ToolStripSeparator2, Me.txtSearch, Me.ToolBarButton_Search, Me.ToolStripSeparator3, Me.ToolBarButton_Edit, Me.ToolBarButton_Delete})
        Me.ToolBarMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolBarMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolBarMain.Name = "ToolBarMain"
        Me.ToolBarMain.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.ToolBarMain.Size = New System.Drawing.Size(675, 25)
        Me.ToolBarMain.TabIndex = 26
        Me.ToolBarMain.TabStop = True
        Me.ToolBarMain.Text = "ToolStrip1"
        '
        'ToolStripLabel_HeadSelect
        '
        Me.ToolStripLabel_HeadSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel_HeadSelect.ForeColor = System.Drawing.Color.LightSlateGray
        Me.ToolStripLabel_HeadSelect.Name = "ToolStripLabel_HeadSelect"
        Me.ToolStripLabel_HeadSelect.Size = New System.Drawing.Size(71, 22)
        Me.ToolStripLabel_HeadSelect.Text = "Darstellung"
        '
        'ToolBarButton_ViewIP
        '
        Me.ToolBarButton_ViewIP.AutoToolTip = False
        Me.ToolBarButton_ViewIP.CheckOnClick = True
        Me.ToolBarButton_ViewIP.Image = My.Resources.Resources.tvimpand_16
        Me.ToolBarButton_ViewIP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_ViewIP.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolBarButton_ViewIP.Name = "ToolBarButton_ViewIP"
        Me.ToolBarButton_ViewIP.Size = New System.Drawing.Size(37, 22)
        Me.ToolBarButton_ViewIP.Text = "IP"
        '
        'ToolBarButton_ViewHost
        '
        Me.ToolBarButton_ViewHost.AutoToolTip = False
        Me.ToolBarButton_ViewHost.CheckOnClick = True
        Me.ToolBarButton_ViewHost.Image = My.Resources.Resources.tvimpand_16
        Me.ToolBarButton_ViewHost.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_ViewHost.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolBarButton_ViewHost.Name = "ToolBarButton_ViewHost"
        Me.ToolBarButton_ViewHost.Size = New System.Drawing.Size(75, 22)
        Me.ToolBarButton_ViewHost.Text = "Hostname"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'txtSearch
        '
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(120, 25)
        '
        'ToolBarButton_Search
        '
        Me.ToolBarButton_Search.AutoToolTip = False
        Me.ToolBarButton_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolBarButton_Search.Image = My.Resources.Resources.magnifier
        Me.ToolBarButton_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_Search.Name = "ToolBarButton_Search"
        Me.ToolBarButton_Search.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolBarButton_Search.Size = New System.Drawing.Size(23, 22)
        Me.ToolBarButton_Search.Text = "ToolStripButton1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolBarButton_Edit
        '
        Me.ToolBarButton_Edit.AutoToolTip = False
        Me.ToolBarButton_Edit.Enabled = False
        Me.ToolBarButton_Edit.Image = My.Resources.Resources.pencil
        Me.ToolBarButton_Edit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_Edit.Name = "ToolBarButton_Edit"
        Me.ToolBarButton_Edit.Size = New System.Drawing.Size(78, 22)
        Me.ToolBarButton_Edit.Text = "Bearbeiten"
        '
        'ToolBarButton_Delete
        '
        Me.ToolBarButton_Delete.AutoToolTip = False
        Me.ToolBarButton_Delete.Image = My.Resources.Resources.delete
        Me.ToolBarButton_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_Delete.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolBarButton_Delete.Name = "ToolBarButton_Delete"
        Me.ToolBarButton_Delete.Size = New System.Drawing.Size(68, 22)
        Me.ToolBarButton_Delete.Text = "Löschen"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarButton_OK, Me.ToolBarButton_Cancel, Me.ToolStripSeparator1, Me.ToolbarButton_SearchHCPU, Me.ToolbarButton_SearchDevices})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(675, 25)
        Me.ToolStrip1.TabIndex = 27
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolBarButton_OK
        '
        Me.ToolBarButton_OK.AutoToolTip = False
        Me.ToolBarButton_OK.Enabled = False
        Me.ToolBarButton_OK.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ToolBarButton_OK.Image = My.Resources.Resources.tick
        Me.ToolBarButton_OK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_OK.Name = "ToolBarButton_OK"
        Me.ToolBarButton_OK.Size = New System.Drawing.Size(88, 22)
        Me.ToolBarButton_OK.Text = "Übernehmen"
        Me.ToolBarButton_OK.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ToolBarButton_Cancel
        '
        Me.ToolBarButton_Cancel.AutoToolTip = False
        Me.ToolBarButton_Cancel.Image = My.Resources.Resources.cross
        Me.ToolBarButton_Cancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBarButton_Cancel.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolBarButton_Cancel.Name = "ToolBarButton_Cancel"
        Me.ToolBarButton_Cancel.Size = New System.Drawing.Size(79, 22)
        Me.ToolBarButton_Cancel.Text = "Abbrechen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolbarButton_SearchHCPU
        '
        Me.ToolbarButton_SearchHCPU.Image = CType(resources.GetObject("ToolbarButton_SearchHCPU.Image"), System.Drawing.Image)
        Me.ToolbarButton_SearchHCPU.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolbarButton_SearchHCPU.Name = "ToolbarButton_SearchHCPU"
        Me.ToolbarButton_SearchHCPU.Size = New System.Drawing.Size(95, 22)
        Me.ToolbarButton_SearchHCPU.Text = "HCPU suchen"
        '
        'ToolbarButton_SearchDevices
        '
        Me.ToolbarButton_SearchDevices.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolbarButton_SearchDTA, Me.ToolbarButton_SearchLCPU, Me.ToolStripMenuItem1, Me.ToolbarButton_SearchTools, Me.ToolStripMenuItem2, Me.ToolbarButton_SearchAll})
        Me.ToolbarButton_SearchDevices.Image = CType(resources.GetObject("ToolbarButton_SearchDevices.Image"), System.Drawing.Image)
        Me.ToolbarButton_SearchDevices.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolbarButton_SearchDevices.Name = "ToolbarButton_SearchDevices"
        Me.ToolbarButton_SearchDevices.Size = New System.Drawing.Size(146, 22)
        Me.ToolbarButton_SearchDevices.Text = "Weitere Geräte suchen"
        '
        'ToolbarButton_SearchDTA
        '
        Me.ToolbarButton_SearchDTA.Name = "ToolbarButton_SearchDTA"
        Me.ToolbarButton_SearchDTA.Size = New System.Drawing.Size(166, 22)
        Me.ToolbarButton_SearchDTA.Text = "DTA-LAN"
        '
        'ToolbarButton_SearchLCPU
        '
        Me.ToolbarButton_SearchLCPU.Name = "ToolbarButton_SearchLCPU"
        Me.ToolbarButton_SearchLCPU.Size = New System.Drawing.Size(166, 22)
        Me.ToolbarButton_SearchLCPU.Text = "LCPU"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(163, 6)
        '
        'ToolbarButton_SearchTools
        '
        Me.ToolbarButton_SearchTools.Name = "ToolbarButton_SearchTools"
        Me.ToolbarButton_SearchTools.Size = New System.Drawing.Size(166, 22)
        Me.ToolbarButton_SearchTools.Text = "DralaNix.Tools"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(163, 6)
        '
        'ToolbarButton_SearchAll
        '
        Me.ToolbarButton_SearchAll.Name = "ToolbarButton_SearchAll"
        Me.ToolbarButton_SearchAll.Size = New System.Drawing.Size(166, 22)
        Me.ToolbarButton_SearchAll.Text = "Alle DralaNix-Geräte"
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        Me.SplitContainerMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerMain.Panel1
        '
        Me.SplitContainerMain.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerMain.Panel1.Controls.Add(Me.lstIP_UDP)
        Me.SplitContainerMain.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainerMain.Panel1MinSize = 100
        '
        'SplitContainerMain.Panel2
        '
        Me.SplitContainerMain.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerMain.Panel2.Controls.Add(Me.tlvIP)
        Me.SplitContainerMain.Panel2.Controls.Add(Me.ToolBarMain)
        Me.SplitContainerMain.Panel2MinSize = 100
        Me.SplitContainerMain.Size = New System.Drawing.Size(675, 317)
        Me.SplitContainerMain.SplitterDistance = 122
        Me.SplitContainerMain.SplitterWidth = 6
        Me.SplitContainerMain.TabIndex = 28
        '
        'lstIP_UDP
        '
        Me.lstIP_UDP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstIP_UDP.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDevice, Me.colIP, Me.colHost, Me.colMAC})
        Me.lstIP_UDP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstIP_UDP.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIP_UDP.FullRowSelect = True
        Me.lstIP_UDP.GridLines = True
        Me.lstIP_UDP.HideSelection = False
        Me.lstIP_UDP.Location = New System.Drawing.Point(0, 0)
        Me.lstIP_UDP.MultiSelect = False
        Me.lstIP_UDP.Name = "lstIP_UDP"
        Me.lstIP_UDP.ShowGroups = False
        Me.lstIP_UDP.Size = New System.Drawing.Size(675, 98)
        Me.lstIP_UDP.TabIndex = 3
        Me.lstIP_UDP.UseCompatibleStateImageBehavior = False
        Me.lstIP_UDP.View = System.Windows.Forms.View.Details
        '
        'colDevice
        '
        Me.colDevice.Text = "Gerät"
        Me.colDevice.Width = 100
        '
        'colIP
        '
        Me.colIP.Text = "IP"
        Me.colIP.Width = 100
        '
        'colHost
        '
        Me.colHost.Text = "Hostname"
        Me.colHost.Width = 120
        '
        'colMAC
        '
        Me.colMAC.Text = "MAC-Adresse"
        Me.colMAC.Width = 140
        '
        'Panel1
        '
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.StatusLabel_UDPInfo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 98)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(675, 24)
        Me.Panel1.TabIndex = 5
        '
        'StatusLabel_UDPInfo
        '
        Me.StatusLabel_UDPInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusLabel_UDPInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusLabel_UDPInfo.Location = New System.Drawing.Point(2, 2)
        Me.StatusLabel_UDPInfo.Name = "StatusLabel_UDPInfo"
        Me.StatusLabel_UDPInfo.Size = New System.Drawing.Size(671, 20)
        Me.StatusLabel_UDPInfo.TabIndex = 4
        Me.StatusLabel_UDPInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fDialog_IPManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(675, 366)
        Me.Controls.Add(Me.SplitContainerMain)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusBar)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(412, 290)
        Me.Name = "fDialog_IPManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IP Verwaltung"
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ToolBarMain.ResumeLayout(False)
        Me.ToolBarMain.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.PerformLayout()
        Me.SplitContainerMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Public WithEvents ImageListTreeView As System.Windows.Forms.ImageList
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel_Info As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlvIP As WinControls.ListView.TreeListView
    Friend WithEvents Column_Tree_IP As WinControls.ListView.ContainerColumnHeader
    Friend WithEvents Column_Tree_Name As WinControls.ListView.ContainerColumnHeader
    Friend WithEvents Column_Tree_User As WinControls.ListView.ContainerColumnHeader
    Friend WithEvents StatusLabel_LoginData As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolBarMain As System.Windows.Forms.ToolStrip
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolBarButton_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton_ViewIP As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton_ViewHost As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel_HeadSelect As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolBarButton_OK As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton_Cancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolBarButton_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarButton_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolbarButton_SearchHCPU As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarButton_SearchDevices As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolbarButton_SearchDTA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolbarButton_SearchLCPU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolbarButton_SearchAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstIP_UDP As System.Windows.Forms.ListView
    Friend WithEvents colDevice As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIP As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHost As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMAC As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusLabel_UDPInfo As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolbarButton_SearchTools As System.Windows.Forms.ToolStripMenuItem
End Class
