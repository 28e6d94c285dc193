Imports System.String
Imports System.Math
Imports System.Net.Sockets
Imports System.ServiceProcess
Imports System.Threading
Imports System.Diagnostics
Imports System.DateTime
Imports System.IO
Imports stdole                          ' font object
Imports meltaLia.meltaLia.SmtpMail
Imports arxPOPMail.arxPopMail.PopMail
Imports arxSec.calvoRio.Security

'********************************************************************************************
'** Filename:      frmManagement.vb - part of Management Console Form.
'** Synopsis:      This displays the code-behind for the management console form.
'*********************************************************************************************


Partial Friend Class frmManagement
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmManagement))
        Me.svcTmr = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.imgTreeLst = New System.Windows.Forms.ImageList(Me.components)
        Me.imgListLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuView = New System.Windows.Forms.ContextMenu()
        Me.mnuViewLarge = New System.Windows.Forms.MenuItem()
        Me.mnuViewSmall = New System.Windows.Forms.MenuItem()
        Me.mnuViewList = New System.Windows.Forms.MenuItem()
        Me.mnuViewDetailed = New System.Windows.Forms.MenuItem()
        Me.imgListToolBar = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuListView = New System.Windows.Forms.ContextMenu()
        Me.mnuListViewAddAccounts = New System.Windows.Forms.MenuItem()
        Me.mnuListViewDeleteAccounts = New System.Windows.Forms.MenuItem()
        Me.mnuListViewPropertiesAccounts = New System.Windows.Forms.MenuItem()
        Me.mnuListViewAddRouting = New System.Windows.Forms.MenuItem()
        Me.mnuListViewDeleteRouting = New System.Windows.Forms.MenuItem()
        Me.mnuListViewPropertiesRouting = New System.Windows.Forms.MenuItem()
        Me.mnuListViewResend = New System.Windows.Forms.MenuItem()
        Me.mnuListViewResendAll = New System.Windows.Forms.MenuItem()
        Me.mnuListViewDelete = New System.Windows.Forms.MenuItem()
        Me.mnuListViewDeleteAll = New System.Windows.Forms.MenuItem()
        Me.mnuListViewSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuListViewMoveUp = New System.Windows.Forms.MenuItem()
        Me.mnuListViewMoveDown = New System.Windows.Forms.MenuItem()
        Me.mnuListViewSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuListViewHelp = New System.Windows.Forms.MenuItem()
        Me.imgListSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.svcControlGALROZA = New System.ServiceProcess.ServiceController()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SmartMenuBar1 = New Xceed.SmartUI.Controls.MenuBar.SmartMenuBar(Me.components)
        Me.xmnuFile = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("&File")
        Me.xmnuFileBackup = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Backup Settings...")
        Me.xmnuFileRestore = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Restore Settings...")
        Me.SeparatorMenuItem1 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
        Me.xmnuFileExit = New Xceed.SmartUI.Controls.MenuBar.MenuItem("E&xit")
        Me.xmnuAccounts = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("&Accounts")
        Me.xmnuAccountsAdd = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Add", 0)
        Me.xmnuAccountsRemove = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Remove", 1)
        Me.xmnuAccountsProperties = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Properties", 2)
        Me.SeparatorMenuItem2 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
        Me.xmnuAccountsMoveUp = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Move Up", 10)
        Me.xmnuAccountsMoveDown = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Move Down", 11)
        Me.xmnuRouting = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("&Routing")
        Me.xmnuRoutingAdd = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Add", 3)
        Me.xmnuRoutingRemove = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Remove", 4)
        Me.xmnuRoutingProperties = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Properties", 5)
        Me.xmnuView = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("&View")
        Me.xmnuViewLargeIcons = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Large Icons", 15)
        Me.xmnuViewSmallIcons = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Small Icons", 16)
        Me.xmnuViewList = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&List", 17)
        Me.xmnuViewDetails = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Detailed", 18)
        Me.xmnuTools = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("&Tools")
        Me.xmnuToolsEventLog = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Event Viewer...", 13)
        Me.xmnuToolsServices = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Services...", 14)
        Me.xmnuToolsAutoSave = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("&AutoSave")
        Me.xmnuHelp = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("&Help")
        Me.xmnuHelpContents = New Xceed.SmartUI.Controls.MenuBar.MenuItem("PELRINEX Connector &Help", 6)
        Me.xmnuHelpContentsIndex = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Contents", 7)
        Me.SeparatorMenuItem3 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
        Me.xmnuHelpUpdates = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Check for Updates", 20)
        Me.xmnuHelpUpdateHelp = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Chec&k for Help Updates", 19)
        Me.SeparatorMenuItem5 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
        Me.xmnuHelpPurchaseInfo = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Purchase Information...", 8)
        Me.xmnuHelpSubmitComment = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Contact Customer &Support...", 12)
        Me.xmnuHelpDeactivate = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Deactivate Software...")
        Me.xmnuHelpLegal = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Is this Software Legal?")
        Me.SeparatorMenuItem4 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem()
        Me.xmnuHelpAbout = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&About PELRINEX Connector", 9)
        Me.imgListMenus = New System.Windows.Forms.ImageList(Me.components)
        Me.xtoolbarLocal = New Xceed.SmartUI.Controls.ToolBar.SmartToolBar(Me.components)
        Me.xtoolSave = New Xceed.SmartUI.Controls.ToolBar.Tool(0)
        Me.SeparatorTool1 = New Xceed.SmartUI.Controls.ToolBar.SeparatorTool()
        Me.xtoolAccountAdd = New Xceed.SmartUI.Controls.ToolBar.Tool(1)
        Me.xtoolAccountRemove = New Xceed.SmartUI.Controls.ToolBar.Tool(2)
        Me.xtoolAccountProperties = New Xceed.SmartUI.Controls.ToolBar.Tool(3)
        Me.xtoolAccountUp = New Xceed.SmartUI.Controls.ToolBar.Tool(4)
        Me.xtoolAccountDown = New Xceed.SmartUI.Controls.ToolBar.Tool(5)
        Me.SeparatorTool2 = New Xceed.SmartUI.Controls.ToolBar.SeparatorTool()
        Me.xtoolSvcStart = New Xceed.SmartUI.Controls.ToolBar.Tool(6)
        Me.xtoolSvcStop = New Xceed.SmartUI.Controls.ToolBar.Tool(7)
        Me.xtoolView = New Xceed.SmartUI.Controls.ToolBar.MixedTool(8)
        Me.xtoolViewLargeIcons = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Large Icons", 10)
        Me.xtoolViewSmallIcons = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Small Icons", 11)
        Me.xtoolViewList = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&List", 12)
        Me.xtoolViewDetails = New Xceed.SmartUI.Controls.MenuBar.MenuItem("&Detailed", 13)
        Me.xtoolHelp = New Xceed.SmartUI.Controls.ToolBar.Tool(9)
        Me.xstatusbarLocal = New Xceed.SmartUI.Controls.StatusBar.SmartStatusBar(Me.components)
        Me.panelStatus = New Xceed.SmartUI.Controls.StatusBar.SpringPanel("panelStatus", 0)
        Me.panelStatusSvc = New Xceed.SmartUI.Controls.StatusBar.SpringPanel("panelStatusSvc", 1)
        Me.panelStatusAct = New Xceed.SmartUI.Controls.StatusBar.SpringPanel("panelStatusAct", 2)
        Me.imglistStatusbar = New System.Windows.Forms.ImageList(Me.components)
        Me.localTreeView = New System.Windows.Forms.TreeView()
        Me.lblSeperator = New System.Windows.Forms.Label()
        Me.localListView = New System.Windows.Forms.ListView()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.tmrStartupOneTime = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SmartMenuBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xtoolbarLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xstatusbarLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'svcTmr
        '
        Me.svcTmr.Enabled = True
        Me.svcTmr.Interval = 1000
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Enabled = True
        Me.tmrUpdate.Interval = 2000
        '
        'imgTreeLst
        '
        Me.imgTreeLst.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgTreeLst.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgTreeLst.ImageStream = CType(resources.GetObject("imgTreeLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgListLarge
        '
        Me.imgListLarge.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListLarge.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgListLarge.ImageStream = CType(resources.GetObject("imgListLarge.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListLarge.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuView
        '
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewLarge, Me.mnuViewSmall, Me.mnuViewList, Me.mnuViewDetailed})
        '
        'mnuViewLarge
        '
        Me.mnuViewLarge.Index = 0
        Me.mnuViewLarge.Text = "&Large Icons"
        '
        'mnuViewSmall
        '
        Me.mnuViewSmall.Index = 1
        Me.mnuViewSmall.Text = "&Small Icons"
        '
        'mnuViewList
        '
        Me.mnuViewList.Index = 2
        Me.mnuViewList.Text = "&List"
        '
        'mnuViewDetailed
        '
        Me.mnuViewDetailed.Index = 3
        Me.mnuViewDetailed.Text = "&Detailed"
        '
        'imgListToolBar
        '
        Me.imgListToolBar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListToolBar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListToolBar.ImageStream = CType(resources.GetObject("imgListToolBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListToolBar.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuListView
        '
        Me.mnuListView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuListViewAddAccounts, Me.mnuListViewDeleteAccounts, Me.mnuListViewPropertiesAccounts, Me.mnuListViewAddRouting, Me.mnuListViewDeleteRouting, Me.mnuListViewPropertiesRouting, Me.mnuListViewResend, Me.mnuListViewResendAll, Me.mnuListViewDelete, Me.mnuListViewDeleteAll, Me.mnuListViewSep1, Me.mnuListViewMoveUp, Me.mnuListViewMoveDown, Me.mnuListViewSep2, Me.mnuListViewHelp})
        '
        'mnuListViewAddAccounts
        '
        Me.mnuListViewAddAccounts.Index = 0
        Me.mnuListViewAddAccounts.Text = "&Add"
        '
        'mnuListViewDeleteAccounts
        '
        Me.mnuListViewDeleteAccounts.Index = 1
        Me.mnuListViewDeleteAccounts.Text = "&Remove"
        '
        'mnuListViewPropertiesAccounts
        '
        Me.mnuListViewPropertiesAccounts.Index = 2
        Me.mnuListViewPropertiesAccounts.Text = "&Properties"
        '
        'mnuListViewAddRouting
        '
        Me.mnuListViewAddRouting.Index = 3
        Me.mnuListViewAddRouting.Text = "&Add"
        '
        'mnuListViewDeleteRouting
        '
        Me.mnuListViewDeleteRouting.Index = 4
        Me.mnuListViewDeleteRouting.Text = "&Remove"
        '
        'mnuListViewPropertiesRouting
        '
        Me.mnuListViewPropertiesRouting.Index = 5
        Me.mnuListViewPropertiesRouting.Text = "&Properties"
        '
        'mnuListViewResend
        '
        Me.mnuListViewResend.Index = 6
        Me.mnuListViewResend.Text = "&Resend"
        '
        'mnuListViewResendAll
        '
        Me.mnuListViewResendAll.Index = 7
        Me.mnuListViewResendAll.Text = "&Resend All"
        '
        'mnuListViewDelete
        '
        Me.mnuListViewDelete.Index = 8
        Me.mnuListViewDelete.Text = "&Delete"
        '
        'mnuListViewDeleteAll
        '
        Me.mnuListViewDeleteAll.Index = 9
        Me.mnuListViewDeleteAll.Text = "Delete &All"
        '
        'mnuListViewSep1
        '
        Me.mnuListViewSep1.Index = 10
        Me.mnuListViewSep1.Text = "-"
        '
        'mnuListViewMoveUp
        '
        Me.mnuListViewMoveUp.Index = 11
        Me.mnuListViewMoveUp.Text = "Move &Up"
        '
        'mnuListViewMoveDown
        '
        Me.mnuListViewMoveDown.Index = 12
        Me.mnuListViewMoveDown.Text = "Move Do&wn"
        '
        'mnuListViewSep2
        '
        Me.mnuListViewSep2.Index = 13
        Me.mnuListViewSep2.Text = "-"
        '
        'mnuListViewHelp
        '
        Me.mnuListViewHelp.Index = 14
        Me.mnuListViewHelp.Text = "&Help"
        '
        'imgListSmall
        '
        Me.imgListSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListSmall.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListSmall.ImageStream = CType(resources.GetObject("imgListSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListSmall.TransparentColor = System.Drawing.Color.Transparent
        '
        'svcControlGALROZA
        '
        Me.svcControlGALROZA.ServiceName = "PELRINEX"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.RestoreDirectory = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.RestoreDirectory = True
        '
        'SmartMenuBar1
        '
        Me.HelpProvider.SetHelpNavigator(Me.SmartMenuBar1, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.SmartMenuBar1.Items.AddRange(New Object() {Me.xmnuFile, Me.xmnuAccounts, Me.xmnuRouting, Me.xmnuView, Me.xmnuTools, Me.xmnuHelp})
        Me.SmartMenuBar1.ItemsImageList = Me.imgListMenus
        Me.SmartMenuBar1.Location = New System.Drawing.Point(0, 0)
        Me.SmartMenuBar1.Name = "SmartMenuBar1"
        Me.HelpProvider.SetShowHelp(Me.SmartMenuBar1, True)
        Me.SmartMenuBar1.Size = New System.Drawing.Size(617, 24)
        Me.SmartMenuBar1.TabIndex = 16
        Me.SmartMenuBar1.Text = "SmartMenuBar1"
        Me.SmartMenuBar1.UIStyle = Xceed.SmartUI.UIStyle.UIStyle.XceedNativeUI
        '
        'xmnuFile
        '
        Me.xmnuFile.Items.AddRange(New Object() {Me.xmnuFileBackup, Me.xmnuFileRestore, Me.SeparatorMenuItem1, Me.xmnuFileExit})
        Me.xmnuFile.Text = "&File"
        '
        'xmnuFileBackup
        '
        Me.xmnuFileBackup.Text = "&Backup Settings..."
        '
        'xmnuFileRestore
        '
        Me.xmnuFileRestore.Text = "&Restore Settings..."
        '
        'xmnuFileExit
        '
        Me.xmnuFileExit.Text = "E&xit"
        '
        'xmnuAccounts
        '
        Me.xmnuAccounts.Items.AddRange(New Object() {Me.xmnuAccountsAdd, Me.xmnuAccountsRemove, Me.xmnuAccountsProperties, Me.SeparatorMenuItem2, Me.xmnuAccountsMoveUp, Me.xmnuAccountsMoveDown})
        Me.xmnuAccounts.Text = "&Accounts"
        '
        'xmnuAccountsAdd
        '
        Me.xmnuAccountsAdd.ImageIndex = 0
        Me.xmnuAccountsAdd.Text = "&Add"
        '
        'xmnuAccountsRemove
        '
        Me.xmnuAccountsRemove.ImageIndex = 1
        Me.xmnuAccountsRemove.Text = "&Remove"
        '
        'xmnuAccountsProperties
        '
        Me.xmnuAccountsProperties.ImageIndex = 2
        Me.xmnuAccountsProperties.Text = "&Properties"
        '
        'xmnuAccountsMoveUp
        '
        Me.xmnuAccountsMoveUp.ImageIndex = 10
        Me.xmnuAccountsMoveUp.Text = "&Move Up"
        '
        'xmnuAccountsMoveDown
        '
        Me.xmnuAccountsMoveDown.ImageIndex = 11
        Me.xmnuAccountsMoveDown.Text = "&Move Down"
        '
        'xmnuRouting
        '
        Me.xmnuRouting.Items.AddRange(New Object() {Me.xmnuRoutingAdd, Me.xmnuRoutingRemove, Me.xmnuRoutingProperties})
        Me.xmnuRouting.Text = "&Routing"
        '
        'xmnuRoutingAdd
        '
        Me.xmnuRoutingAdd.ImageIndex = 3
        Me.xmnuRoutingAdd.Text = "&Add"
        '
        'xmnuRoutingRemove
        '
        Me.xmnuRoutingRemove.ImageIndex = 4
        Me.xmnuRoutingRemove.Text = "&Remove"
        '
        'xmnuRoutingProperties
        '
        Me.xmnuRoutingProperties.ImageIndex = 5
        Me.xmnuRoutingProperties.Text = "&Properties"
        '
        'xmnuView
        '
        Me.xmnuView.Items.AddRange(New Object() {Me.xmnuViewLargeIcons, Me.xmnuViewSmallIcons, Me.xmnuViewList, Me.xmnuViewDetails})
        Me.xmnuView.Text = "&View"
        '
        'xmnuViewLargeIcons
        '
        Me.xmnuViewLargeIcons.ImageIndex = 15
        Me.xmnuViewLargeIcons.Text = "&Large Icons"
        '
        'xmnuViewSmallIcons
        '
        Me.xmnuViewSmallIcons.ImageIndex = 16
        Me.xmnuViewSmallIcons.Text = "&Small Icons"
        '
        'xmnuViewList
        '
        Me.xmnuViewList.ImageIndex = 17
        Me.xmnuViewList.Text = "&List"
        '
        'xmnuViewDetails
        '
        Me.xmnuViewDetails.ImageIndex = 18
        Me.xmnuViewDetails.Text = "&Detailed"
        '
        'xmnuTools
        '
        Me.xmnuTools.Items.AddRange(New Object() {Me.xmnuToolsEventLog, Me.xmnuToolsServices, Me.xmnuToolsAutoSave})
        Me.xmnuTools.Text = "&Tools"
        '
        'xmnuToolsEventLog
        '
        Me.xmnuToolsEventLog.ImageIndex = 13
        Me.xmnuToolsEventLog.Text = "&Event Viewer..."
        '
        'xmnuToolsServices
        '
        Me.xmnuToolsServices.ImageIndex = 14
        Me.xmnuToolsServices.Text = "&Services..."
        '
        'xmnuToolsAutoSave
        '
        Me.xmnuToolsAutoSave.Checked = True
        Me.xmnuToolsAutoSave.Text = "&AutoSave"
        Me.xmnuToolsAutoSave.Visible = False
        '
        'xmnuHelp
        '
        Me.xmnuHelp.Items.AddRange(New Object() {Me.xmnuHelpContents, Me.xmnuHelpContentsIndex, Me.SeparatorMenuItem3, Me.xmnuHelpUpdates, Me.xmnuHelpUpdateHelp, Me.SeparatorMenuItem5, Me.xmnuHelpPurchaseInfo, Me.xmnuHelpSubmitComment, Me.xmnuHelpDeactivate, Me.xmnuHelpLegal, Me.SeparatorMenuItem4, Me.xmnuHelpAbout})
        Me.xmnuHelp.Text = "&Help"
        '
        'xmnuHelpContents
        '
        Me.xmnuHelpContents.ImageIndex = 6
        Me.xmnuHelpContents.Text = "PELRINEX Connector &Help"
        '
        'xmnuHelpContentsIndex
        '
        Me.xmnuHelpContentsIndex.ImageIndex = 7
        Me.xmnuHelpContentsIndex.Text = "&Contents"
        '
        'xmnuHelpUpdates
        '
        Me.xmnuHelpUpdates.ImageIndex = 20
        Me.xmnuHelpUpdates.Text = "&Check for Updates"
        '
        'xmnuHelpUpdateHelp
        '
        Me.xmnuHelpUpdateHelp.ImageIndex = 19
        Me.xmnuHelpUpdateHelp.Text = "Chec&k for Help Updates"
        '
        'xmnuHelpPurchaseInfo
        '
        Me.xmnuHelpPurchaseInfo.ImageIndex = 8
        Me.xmnuHelpPurchaseInfo.Text = "&Purchase Information..."
        '
        'xmnuHelpSubmitComment
        '
        Me.xmnuHelpSubmitComment.ImageIndex = 12
        Me.xmnuHelpSubmitComment.Text = "Contact Customer &Support..."
        '
        'xmnuHelpDeactivate
        '
        Me.xmnuHelpDeactivate.Text = "&Deactivate Software..."
        Me.xmnuHelpDeactivate.Visible = False
        '
        'xmnuHelpLegal
        '
        Me.xmnuHelpLegal.Text = "&Is this Software Legal?"
        '
        'xmnuHelpAbout
        '
        Me.xmnuHelpAbout.ImageIndex = 9
        Me.xmnuHelpAbout.Text = "&About PELRINEX Connector"
        '
        'imgListMenus
        '
        Me.imgListMenus.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListMenus.ImageStream = CType(resources.GetObject("imgListMenus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListMenus.TransparentColor = System.Drawing.Color.Transparent
        '
        'xtoolbarLocal
        '
        Me.xtoolbarLocal.Items.AddRange(New Object() {Me.xtoolSave, Me.SeparatorTool1, Me.xtoolAccountAdd, Me.xtoolAccountRemove, Me.xtoolAccountProperties, Me.xtoolAccountUp, Me.xtoolAccountDown, Me.SeparatorTool2, Me.xtoolSvcStart, Me.xtoolSvcStop, Me.xtoolView, Me.xtoolHelp})
        Me.xtoolbarLocal.ItemsImageList = Me.imgListToolBar
        Me.xtoolbarLocal.Location = New System.Drawing.Point(0, 24)
        Me.xtoolbarLocal.Name = "xtoolbarLocal"
        Me.xtoolbarLocal.Size = New System.Drawing.Size(617, 27)
        Me.xtoolbarLocal.TabIndex = 17
        Me.xtoolbarLocal.Text = "xtoolbarLocal"
        Me.xtoolbarLocal.UIStyle = Xceed.SmartUI.UIStyle.UIStyle.XceedNativeUI
        '
        'xtoolSave
        '
        Me.xtoolSave.ImageIndex = 0
        Me.xtoolSave.Visible = False
        '
        'SeparatorTool1
        '
        Me.SeparatorTool1.Visible = False
        '
        'xtoolAccountAdd
        '
        Me.xtoolAccountAdd.ImageIndex = 1
        '
        'xtoolAccountRemove
        '
        Me.xtoolAccountRemove.ImageIndex = 2
        '
        'xtoolAccountProperties
        '
        Me.xtoolAccountProperties.ImageIndex = 3
        '
        'xtoolAccountUp
        '
        Me.xtoolAccountUp.ImageIndex = 4
        '
        'xtoolAccountDown
        '
        Me.xtoolAccountDown.ImageIndex = 5
        '
        'xtoolSvcStart
        '
        Me.xtoolSvcStart.ImageIndex = 6
        '
        'xtoolSvcStop
        '
        Me.xtoolSvcStop.ImageIndex = 7
        '
        'xtoolView
        '
        Me.xtoolView.ImageIndex = 8
        Me.xtoolView.Items.AddRange(New Object() {Me.xtoolViewLargeIcons, Me.xtoolViewSmallIcons, Me.xtoolViewList, Me.xtoolViewDetails})
        '
        'xtoolViewLargeIcons
        '
        Me.xtoolViewLargeIcons.ImageIndex = 10
        Me.xtoolViewLargeIcons.Text = "&Large Icons"
        '
        'xtoolViewSmallIcons
        '
        Me.xtoolViewSmallIcons.ImageIndex = 11
        Me.xtoolViewSmallIcons.Text = "&Small Icons"
        '
        'xtoolViewList
        '
        Me.xtoolViewList.ImageIndex = 12
        Me.xtoolViewList.Text = "&List"
        '
        'xtoolViewDetails
        '
        Me.xtoolViewDetails.ImageIndex = 13
        Me.xtoolViewDetails.Text = "&Detailed"
        '
        'xtoolHelp
        '
        Me.xtoolHelp.ImageIndex = 9
        '
        'xstatusbarLocal
        '
        Me.xstatusbarLocal.Items.AddRange(New Object() {Me.panelStatus, Me.panelStatusSvc, Me.panelStatusAct})
        Me.xstatusbarLocal.ItemsImageList = Me.imglistStatusbar
        Me.xstatusbarLocal.Location = New System.Drawing.Point(0, 413)
        Me.xstatusbarLocal.Name = "xstatusbarLocal"
        Me.xstatusbarLocal.Size = New System.Drawing.Size(617, 23)
        Me.xstatusbarLocal.TabIndex = 18
        Me.xstatusbarLocal.Text = "xstatusbarLocal"
        Me.xstatusbarLocal.UIStyle = Xceed.SmartUI.UIStyle.UIStyle.XceedNativeUI
        '
        'panelStatus
        '
        Me.panelStatus.ImageIndex = 0
        Me.panelStatus.Text = "panelStatus"
        '
        'panelStatusSvc
        '
        Me.panelStatusSvc.ImageIndex = 1
        Me.panelStatusSvc.Text = "panelStatusSvc"
        '
        'panelStatusAct
        '
        Me.panelStatusAct.ImageIndex = 2
        Me.panelStatusAct.Text = "panelStatusAct"
        '
        'imglistStatusbar
        '
        Me.imglistStatusbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglistStatusbar.ImageStream = CType(resources.GetObject("imglistStatusbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglistStatusbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'localTreeView
        '
        Me.localTreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.localTreeView.ImageList = Me.imgTreeLst
        Me.localTreeView.Location = New System.Drawing.Point(0, 51)
        Me.localTreeView.Name = "localTreeView"
        Me.localTreeView.Size = New System.Drawing.Size(232, 362)
        Me.localTreeView.TabIndex = 19
        '
        'lblSeperator
        '
        Me.lblSeperator.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.lblSeperator.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSeperator.Location = New System.Drawing.Point(232, 51)
        Me.lblSeperator.Name = "lblSeperator"
        Me.lblSeperator.Size = New System.Drawing.Size(4, 362)
        Me.lblSeperator.TabIndex = 20
        '
        'localListView
        '
        Me.localListView.ContextMenu = Me.mnuListView
        Me.localListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.localListView.LargeImageList = Me.imgListLarge
        Me.localListView.Location = New System.Drawing.Point(236, 51)
        Me.localListView.Name = "localListView"
        Me.localListView.Size = New System.Drawing.Size(381, 362)
        Me.localListView.SmallImageList = Me.imgListSmall
        Me.localListView.TabIndex = 21
        '
        'HelpProvider
        '
        Me.HelpProvider.HelpNamespace = ""
        '
        'tmrStartupOneTime
        '
        Me.tmrStartupOneTime.Interval = 2000
        '
        'frmManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(617, 436)
        Me.Controls.Add(Me.localListView)
        Me.Controls.Add(Me.lblSeperator)
        Me.Controls.Add(Me.localTreeView)
        Me.Controls.Add(Me.xstatusbarLocal)
        Me.Controls.Add(Me.xtoolbarLocal)
        Me.Controls.Add(Me.SmartMenuBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.HelpProvider.SetHelpKeyword(Me, "")
        Me.HelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(202, 182)
        Me.Name = "frmManagement"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PELRINEX Connector"
        CType(Me.SmartMenuBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xtoolbarLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xstatusbarLocal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
