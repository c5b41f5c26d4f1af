<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Installed Apps", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Updated Packets", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Residual files", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ilSmallIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.ilLargeIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.BarToolbar = New DevComponents.DotNetBar.Bar()
        Me.panOptions = New System.Windows.Forms.Panel()
        Me.lblHideMicrosoft = New System.Windows.Forms.Label()
        Me.swbHideMicrosoft = New DevComponents.DotNetBar.Controls.SwitchButton()
        Me.btiRefresh = New DevComponents.DotNetBar.ButtonItem()
        Me.btiBatchSelect = New DevComponents.DotNetBar.ButtonItem()
        Me.btiUninstall = New DevComponents.DotNetBar.ButtonItem()
        Me.btiDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.btiView = New DevComponents.DotNetBar.ButtonItem()
        Me.btiViewLargeIcon = New DevComponents.DotNetBar.ButtonItem()
        Me.btiViewList = New DevComponents.DotNetBar.ButtonItem()
        Me.btiViewDetails = New DevComponents.DotNetBar.ButtonItem()
        Me.btiSortItems = New DevComponents.DotNetBar.ButtonItem()
        Me.BIBgColor = New DevComponents.DotNetBar.ButtonItem()
        Me.btiExit = New DevComponents.DotNetBar.ButtonItem()
        Me.ControlContainerItem1 = New DevComponents.DotNetBar.ControlContainerItem()
        Me.BarStatusbar = New DevComponents.DotNetBar.Bar()
        Me.LIStatus1 = New DevComponents.DotNetBar.LabelItem()
        Me.LIStatus2 = New DevComponents.DotNetBar.LabelItem()
        Me.DotNetBarManager1 = New DevComponents.DotNetBar.DotNetBarManager(Me.components)
        Me.DockSite4 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite1 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite2 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite8 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite5 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite6 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite7 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite3 = New DevComponents.DotNetBar.DockSite()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.BarOther = New DevComponents.DotNetBar.Bar()
        Me.panFind = New System.Windows.Forms.Panel()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.PBFind = New System.Windows.Forms.PictureBox()
        Me.lblFound = New System.Windows.Forms.Label()
        Me.livPackets = New System.Windows.Forms.ListView()
        Me.chDisplayName = New System.Windows.Forms.ColumnHeader()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chFamilyName = New System.Windows.Forms.ColumnHeader()
        Me.chFullName = New System.Windows.Forms.ColumnHeader()
        Me.chDescription = New System.Windows.Forms.ColumnHeader()
        Me.chVersion = New System.Windows.Forms.ColumnHeader()
        Me.chPublisherID = New System.Windows.Forms.ColumnHeader()
        Me.chVendor = New System.Windows.Forms.ColumnHeader()
        Me.chInstallationPath = New System.Windows.Forms.ColumnHeader()
        Me.chSize = New System.Windows.Forms.ColumnHeader()
        Me.chCreateDate = New System.Windows.Forms.ColumnHeader()
        Me.chAdvise = New System.Windows.Forms.ColumnHeader()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        CType(Me.BarToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarToolbar.SuspendLayout()
        Me.panOptions.SuspendLayout()
        CType(Me.BarStatusbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarOther, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarOther.SuspendLayout()
        Me.panFind.SuspendLayout()
        CType(Me.PBFind, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ilSmallIcon
        '
        Me.ilSmallIcon.ImageStream = CType(resources.GetObject("ilSmallIcon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilSmallIcon.TransparentColor = System.Drawing.Color.Transparent
        Me.ilSmallIcon.Images.SetKeyName(0, "Win8_32.png")
        '
        'ilLargeIcon
        '
        Me.ilLargeIcon.ImageStream = CType(resources.GetObject("ilLargeIcon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLargeIcon.TransparentColor = System.Drawing.Color.Transparent
        Me.ilLargeIcon.Images.SetKeyName(0, "Win8_64.png")
        '
        'BarToolbar
        '
        Me.BarToolbar.Controls.Add(Me.panOptions)
        Me.BarToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarToolbar.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BarToolbar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btiRefresh, Me.btiBatchSelect, Me.btiUninstall, Me.btiDelete, Me.btiView, Me.btiSortItems, Me.BIBgColor, Me.btiExit, Me.ControlContainerItem1})
        Me.BarToolbar.Location = New System.Drawing.Point(0, 0)
        Me.BarToolbar.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BarToolbar.Name = "BarToolbar"
        Me.BarToolbar.Size = New System.Drawing.Size(1081, 83)
        Me.BarToolbar.Stretch = True
        Me.BarToolbar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.BarToolbar.TabIndex = 7
        Me.BarToolbar.TabStop = False
        '
        'panOptions
        '
        Me.panOptions.BackColor = System.Drawing.Color.Transparent
        Me.panOptions.Controls.Add(Me.lblHideMicrosoft)
        Me.panOptions.Controls.Add(Me.swbHideMicrosoft)
        Me.panOptions.Location = New System.Drawing.Point(710, 6)
        Me.panOptions.Name = "panOptions"
        Me.panOptions.Size = New System.Drawing.Size(368, 70)
        Me.panOptions.TabIndex = 1
        '
        'lblHideMicrosoft
        '
        Me.lblHideMicrosoft.AutoSize = True
        Me.lblHideMicrosoft.Location = New System.Drawing.Point(89, 26)
        Me.lblHideMicrosoft.Name = "lblHideMicrosoft"
        Me.lblHideMicrosoft.Size = New System.Drawing.Size(268, 20)
        Me.lblHideMicrosoft.TabIndex = 3
        Me.lblHideMicrosoft.Text = "Hide Windows Store apps by Microsoft"
        '
        'swbHideMicrosoft
        '
        Me.swbHideMicrosoft.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.swbHideMicrosoft.Location = New System.Drawing.Point(14, 23)
        Me.swbHideMicrosoft.Name = "swbHideMicrosoft"
        Me.swbHideMicrosoft.Size = New System.Drawing.Size(74, 27)
        Me.swbHideMicrosoft.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.swbHideMicrosoft.TabIndex = 2
        '
        'btiRefresh
        '
        Me.btiRefresh.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiRefresh.FixedSize = New System.Drawing.Size(80, 80)
        Me.btiRefresh.Image = CType(resources.GetObject("btiRefresh.Image"), System.Drawing.Image)
        Me.btiRefresh.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiRefresh.Name = "btiRefresh"
        Me.btiRefresh.Text = "Refresh"
        '
        'btiBatchSelect
        '
        Me.btiBatchSelect.BeginGroup = True
        Me.btiBatchSelect.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiBatchSelect.Image = CType(resources.GetObject("btiBatchSelect.Image"), System.Drawing.Image)
        Me.btiBatchSelect.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiBatchSelect.Name = "btiBatchSelect"
        Me.btiBatchSelect.Text = "Batch Select"
        '
        'btiUninstall
        '
        Me.btiUninstall.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiUninstall.Image = CType(resources.GetObject("btiUninstall.Image"), System.Drawing.Image)
        Me.btiUninstall.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiUninstall.Name = "btiUninstall"
        Me.btiUninstall.Text = "Uninstall"
        '
        'btiDelete
        '
        Me.btiDelete.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiDelete.FixedSize = New System.Drawing.Size(80, 80)
        Me.btiDelete.Image = CType(resources.GetObject("btiDelete.Image"), System.Drawing.Image)
        Me.btiDelete.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiDelete.Name = "btiDelete"
        Me.btiDelete.Text = "Delete"
        '
        'btiView
        '
        Me.btiView.AutoExpandOnClick = True
        Me.btiView.BeginGroup = True
        Me.btiView.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiView.Image = CType(resources.GetObject("btiView.Image"), System.Drawing.Image)
        Me.btiView.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiView.Name = "btiView"
        Me.btiView.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btiViewLargeIcon, Me.btiViewList, Me.btiViewDetails})
        Me.btiView.Text = "View"
        '
        'btiViewLargeIcon
        '
        Me.btiViewLargeIcon.Name = "btiViewLargeIcon"
        Me.btiViewLargeIcon.Text = "Large Icon"
        '
        'btiViewList
        '
        Me.btiViewList.Name = "btiViewList"
        Me.btiViewList.Text = "List"
        '
        'btiViewDetails
        '
        Me.btiViewDetails.Name = "btiViewDetails"
        Me.btiViewDetails.Text = "Details"
        '
        'btiSortItems
        '
        Me.btiSortItems.AutoExpandOnClick = True
        Me.btiSortItems.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiSortItems.FixedSize = New System.Drawing.Size(80, 80)
        Me.btiSortItems.Image = CType(resources.GetObject("btiSortItems.Image"), System.Drawing.Image)
        Me.btiSortItems.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiSortItems.Name = "btiSortItems"
        Me.btiSortItems.Text = "Sort"
        '
        'BIBgColor
        '
        Me.BIBgColor.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.BIBgColor.Image = CType(resources.GetObject("BIBgColor.Image"), System.Drawing.Image)
        Me.BIBgColor.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.BIBgColor.Name = "BIBgColor"
        Me.BIBgColor.Text = "Bg Color"
        '
        'btiExit
        '
        Me.btiExit.BeginGroup = True
        Me.btiExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btiExit.FixedSize = New System.Drawing.Size(80, 80)
        Me.btiExit.Image = CType(resources.GetObject("btiExit.Image"), System.Drawing.Image)
        Me.btiExit.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.btiExit.Name = "btiExit"
        Me.btiExit.Text = "Exit  "
        '
        'ControlContainerItem1
        '
        Me.ControlContainerItem1.AllowItemResize = False
        Me.ControlContainerItem1.Control = Me.panOptions
        Me.ControlContainerItem1.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.ControlContainerItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ControlContainerItem1.Name = "ControlContainerItem1"
        '
        'BarStatusbar
        '
        Me.BarStatusbar.BarType = DevComponents.DotNetBar.eBarType.StatusBar
        Me.BarStatusbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarStatusbar.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!)
        Me.BarStatusbar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LIStatus1, Me.LIStatus2})
        Me.BarStatusbar.Location = New System.Drawing.Point(0, 692)
        Me.BarStatusbar.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BarStatusbar.Name = "BarStatusbar"
        Me.BarStatusbar.Size = New System.Drawing.Size(1081, 23)
        Me.BarStatusbar.Stretch = True
        Me.BarStatusbar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.BarStatusbar.TabIndex = 8
        Me.BarStatusbar.TabStop = False
        '
        'LIStatus1
        '
        Me.LIStatus1.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.LIStatus1.Name = "LIStatus1"
        '
        'LIStatus2
        '
        Me.LIStatus2.BorderType = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.LIStatus2.Name = "LIStatus2"
        Me.LIStatus2.Stretch = True
        '
        'DotNetBarManager1
        '
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.F1)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlC)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlA)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlV)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlX)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlZ)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.CtrlY)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.Del)
        Me.DotNetBarManager1.AutoDispatchShortcuts.Add(DevComponents.DotNetBar.eShortcut.Ins)
        Me.DotNetBarManager1.BottomDockSite = Me.DockSite4
        Me.DotNetBarManager1.EnableFullSizeDock = False
        Me.DotNetBarManager1.LeftDockSite = Me.DockSite1
        Me.DotNetBarManager1.ParentForm = Nothing
        Me.DotNetBarManager1.RightDockSite = Me.DockSite2
        Me.DotNetBarManager1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.DotNetBarManager1.ToolbarBottomDockSite = Me.DockSite8
        Me.DotNetBarManager1.ToolbarLeftDockSite = Me.DockSite5
        Me.DotNetBarManager1.ToolbarRightDockSite = Me.DockSite6
        Me.DotNetBarManager1.ToolbarTopDockSite = Me.DockSite7
        Me.DotNetBarManager1.TopDockSite = Me.DockSite3
        '
        'DockSite4
        '
        Me.DockSite4.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite4.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer()
        Me.DockSite4.Location = New System.Drawing.Point(0, 715)
        Me.DockSite4.Name = "DockSite4"
        Me.DockSite4.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite4.TabIndex = 43
        Me.DockSite4.TabStop = False
        '
        'DockSite1
        '
        Me.DockSite1.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite1.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSite1.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer()
        Me.DockSite1.Location = New System.Drawing.Point(0, 0)
        Me.DockSite1.Name = "DockSite1"
        Me.DockSite1.Size = New System.Drawing.Size(0, 715)
        Me.DockSite1.TabIndex = 40
        Me.DockSite1.TabStop = False
        '
        'DockSite2
        '
        Me.DockSite2.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite2.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite2.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer()
        Me.DockSite2.Location = New System.Drawing.Point(1081, 0)
        Me.DockSite2.Name = "DockSite2"
        Me.DockSite2.Size = New System.Drawing.Size(0, 715)
        Me.DockSite2.TabIndex = 41
        Me.DockSite2.TabStop = False
        '
        'DockSite8
        '
        Me.DockSite8.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite8.Location = New System.Drawing.Point(0, 715)
        Me.DockSite8.Name = "DockSite8"
        Me.DockSite8.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite8.TabIndex = 47
        Me.DockSite8.TabStop = False
        '
        'DockSite5
        '
        Me.DockSite5.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite5.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSite5.Location = New System.Drawing.Point(0, 0)
        Me.DockSite5.Name = "DockSite5"
        Me.DockSite5.Size = New System.Drawing.Size(0, 715)
        Me.DockSite5.TabIndex = 44
        Me.DockSite5.TabStop = False
        '
        'DockSite6
        '
        Me.DockSite6.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite6.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite6.Location = New System.Drawing.Point(1081, 0)
        Me.DockSite6.Name = "DockSite6"
        Me.DockSite6.Size = New System.Drawing.Size(0, 715)
        Me.DockSite6.TabIndex = 45
        Me.DockSite6.TabStop = False
        '
        'DockSite7
        '
        Me.DockSite7.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite7.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite7.Location = New System.Drawing.Point(0, 0)
        Me.DockSite7.Name = "DockSite7"
        Me.DockSite7.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite7.TabIndex = 46
        Me.DockSite7.TabStop = False
        '
        'DockSite3
        '
        Me.DockSite3.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.DockSite3.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite3.DocumentDockContainer = New DevComponents.DotNetBar.DocumentDockContainer()
        Me.DockSite3.Location = New System.Drawing.Point(0, 0)
        Me.DockSite3.Name = "DockSite3"
        Me.DockSite3.Size = New System.Drawing.Size(1081, 0)
        Me.DockSite3.TabIndex = 42
        Me.DockSite3.TabStop = False
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Metro
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer)))
        '
        'BarOther
        '
        Me.BarOther.Controls.Add(Me.panFind)
        Me.BarOther.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarOther.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.BarOther.ItemSpacing = 5
        Me.BarOther.Location = New System.Drawing.Point(0, 83)
        Me.BarOther.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BarOther.Name = "BarOther"
        Me.BarOther.Size = New System.Drawing.Size(1081, 25)
        Me.BarOther.Stretch = True
        Me.BarOther.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.BarOther.TabIndex = 48
        Me.BarOther.TabStop = False
        '
        'panFind
        '
        Me.panFind.BackColor = System.Drawing.Color.Transparent
        Me.panFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFind.Controls.Add(Me.txtFind)
        Me.panFind.Controls.Add(Me.PBFind)
        Me.panFind.Controls.Add(Me.lblFound)
        Me.panFind.Dock = System.Windows.Forms.DockStyle.Right
        Me.panFind.Location = New System.Drawing.Point(936, 0)
        Me.panFind.Name = "panFind"
        Me.panFind.Size = New System.Drawing.Size(145, 25)
        Me.panFind.TabIndex = 56
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(22, -1)
        Me.txtFind.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(84, 27)
        Me.txtFind.TabIndex = 42
        '
        'PBFind
        '
        Me.PBFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PBFind.Enabled = False
        Me.PBFind.Image = CType(resources.GetObject("PBFind.Image"), System.Drawing.Image)
        Me.PBFind.Location = New System.Drawing.Point(1, 2)
        Me.PBFind.Name = "PBFind"
        Me.PBFind.Size = New System.Drawing.Size(19, 19)
        Me.PBFind.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBFind.TabIndex = 43
        Me.PBFind.TabStop = False
        '
        'lblFound
        '
        Me.lblFound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblFound.ForeColor = System.Drawing.Color.DarkRed
        Me.lblFound.Location = New System.Drawing.Point(110, 0)
        Me.lblFound.Name = "lblFound"
        Me.lblFound.Size = New System.Drawing.Size(33, 23)
        Me.lblFound.TabIndex = 61
        Me.lblFound.Text = "0"
        Me.lblFound.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'livPackets
        '
        Me.livPackets.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.livPackets.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chDisplayName, Me.chName, Me.chFamilyName, Me.chFullName, Me.chDescription, Me.chVersion, Me.chPublisherID, Me.chVendor, Me.chInstallationPath, Me.chSize, Me.chCreateDate, Me.chAdvise})
        Me.livPackets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.livPackets.ForeColor = System.Drawing.Color.White
        Me.livPackets.FullRowSelect = True
        ListViewGroup1.Header = "Installed Apps"
        ListViewGroup1.Name = "lvgInstalledApps"
        ListViewGroup2.Header = "Updated Packets"
        ListViewGroup2.Name = "lvgUpdatedPackets"
        ListViewGroup3.Header = "Residual files"
        ListViewGroup3.Name = "lvgResidualFiles"
        Me.livPackets.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3})
        Me.livPackets.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.livPackets.LargeImageList = Me.ilSmallIcon
        Me.livPackets.Location = New System.Drawing.Point(0, 108)
        Me.livPackets.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.livPackets.MultiSelect = False
        Me.livPackets.Name = "livPackets"
        Me.livPackets.ShowItemToolTips = True
        Me.livPackets.Size = New System.Drawing.Size(1081, 584)
        Me.livPackets.SmallImageList = Me.ilSmallIcon
        Me.livPackets.TabIndex = 49
        Me.livPackets.UseCompatibleStateImageBehavior = False
        '
        'chDisplayName
        '
        Me.chDisplayName.Text = "Display Name"
        Me.chDisplayName.Width = 120
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 0
        '
        'chFamilyName
        '
        Me.chFamilyName.Text = "Family Name"
        Me.chFamilyName.Width = 0
        '
        'chFullName
        '
        Me.chFullName.Text = "Full Name"
        Me.chFullName.Width = 0
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 260
        '
        'chVersion
        '
        Me.chVersion.Text = "Version"
        Me.chVersion.Width = 120
        '
        'chPublisherID
        '
        Me.chPublisherID.Text = "Publisher ID"
        Me.chPublisherID.Width = 0
        '
        'chVendor
        '
        Me.chVendor.Text = "Vendor"
        Me.chVendor.Width = 150
        '
        'chInstallationPath
        '
        Me.chInstallationPath.Text = "Installation Path"
        Me.chInstallationPath.Width = 0
        '
        'chSize
        '
        Me.chSize.Text = "Size (MB)"
        Me.chSize.Width = 70
        '
        'chCreateDate
        '
        Me.chCreateDate.Text = "Created Date"
        Me.chCreateDate.Width = 150
        '
        'chAdvise
        '
        Me.chAdvise.Text = "Advise"
        Me.chAdvise.Width = 165
        '
        'ColorDialog1
        '
        Me.ColorDialog1.SolidColorOnly = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1081, 715)
        Me.Controls.Add(Me.livPackets)
        Me.Controls.Add(Me.BarOther)
        Me.Controls.Add(Me.BarStatusbar)
        Me.Controls.Add(Me.BarToolbar)
        Me.Controls.Add(Me.DockSite3)
        Me.Controls.Add(Me.DockSite4)
        Me.Controls.Add(Me.DockSite1)
        Me.Controls.Add(Me.DockSite2)
        Me.Controls.Add(Me.DockSite5)
        Me.Controls.Add(Me.DockSite6)
        Me.Controls.Add(Me.DockSite7)
        Me.Controls.Add(Me.DockSite8)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.BarToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarToolbar.ResumeLayout(False)
        Me.panOptions.ResumeLayout(False)
        Me.panOptions.PerformLayout()
        CType(Me.BarStatusbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarOther, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarOther.ResumeLayout(False)
        Me.panFind.ResumeLayout(False)
        Me.panFind.PerformLayout()
        CType(Me.PBFind, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ilSmallIcon As System.Windows.Forms.ImageList
    Friend WithEvents ilLargeIcon As System.Windows.Forms.ImageList
    Friend WithEvents btiRefresh As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiBatchSelect As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiUninstall As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiView As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiViewLargeIcon As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiViewList As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiViewDetails As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiSortItems As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btiExit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents BarStatusbar As DevComponents.DotNetBar.Bar
    Friend WithEvents LIStatus1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents LIStatus2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents DotNetBarManager1 As DevComponents.DotNetBar.DotNetBarManager
    Friend WithEvents DockSite4 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite1 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite2 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite3 As DevComponents.DotNetBar.DockSite
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents DockSite8 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite5 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite6 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite7 As DevComponents.DotNetBar.DockSite
    Private WithEvents BarToolbar As DevComponents.DotNetBar.Bar
    Friend WithEvents panOptions As System.Windows.Forms.Panel
    Friend WithEvents lblHideMicrosoft As System.Windows.Forms.Label
    Friend WithEvents swbHideMicrosoft As DevComponents.DotNetBar.Controls.SwitchButton
    Friend WithEvents ControlContainerItem1 As DevComponents.DotNetBar.ControlContainerItem
    Friend WithEvents BarOther As DevComponents.DotNetBar.Bar
    Friend WithEvents panFind As System.Windows.Forms.Panel
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents PBFind As System.Windows.Forms.PictureBox
    Friend WithEvents lblFound As System.Windows.Forms.Label
    Friend WithEvents livPackets As System.Windows.Forms.ListView
    Friend WithEvents chDisplayName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFamilyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFullName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPublisherID As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVendor As System.Windows.Forms.ColumnHeader
    Friend WithEvents chInstallationPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCreateDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents BIBgColor As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents chAdvise As System.Windows.Forms.ColumnHeader
    Friend WithEvents btiDelete As DevComponents.DotNetBar.ButtonItem

End Class
