' Declares the fields, construction and disposal of the management window, a Windows Forms form
' whose class is split across partial files. The WithEvents fields hold the form's classic and
' SmartUI menus, toolbar, status bar, image lists, timers, list and tree views, file dialogs and a
' ServiceController, so handlers declared with Handles in any part of the class attach to them.
' The constructor sets the SmartUI license key, builds the controls through InitializeComponent,
' then sets the Zip license key. Dispose releases the designer's component container before
' handing off to the base form.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports Statements "

Imports System
Imports System.ComponentModel
Imports Microsoft.Win32

Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.PropertyGrid
Imports Xceed.SmartUI.Controls.ToolBar
Imports Xceed.SmartUI.Controls.StatusBar
Imports Xceed.SmartUI.Controls.PopupControl
Imports Xceed.SmartUI.Controls.MenuBar

Imports velvaTix_NET

#End Region

Partial Friend Class frmManagement
    Inherits System.Windows.Forms.Form

#Region " Windows "

    ''' <summary>
    ''' These two timers are Public rather than Friend, though the Friend class still limits them to
    ''' this assembly; because they are WithEvents, assigning a new Timer to either field moves any
    ''' Handles-bound Tick handlers onto the new instance.
    ''' </summary>
    Public WithEvents svcTmr As System.Windows.Forms.Timer
    Public WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents imgTreeLst As System.Windows.Forms.ImageList
    Friend WithEvents imgListToolBar As System.Windows.Forms.ImageList
    Friend WithEvents mnuView As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuViewLarge As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSmall As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewDetailed As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ServiceController declared WithEvents, so event handlers bound with Handles follow
    ''' whatever instance this field holds.
    ''' </summary>
    Friend WithEvents svcControlGALROZA As System.ServiceProcess.ServiceController
    Friend WithEvents mnuListView As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuListViewMoveUp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewMoveDown As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewHelp As System.Windows.Forms.MenuItem
    Friend WithEvents imgListLarge As System.Windows.Forms.ImageList
    Friend WithEvents imgListSmall As System.Windows.Forms.ImageList
    Friend WithEvents mnuListViewAddAccounts As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewDeleteAccounts As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewPropertiesAccounts As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewAddRouting As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewDeleteRouting As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewPropertiesRouting As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' SmartUI controls of these types are created by InitializeComponent, which is why the
    ''' constructor sets the SmartUI license key before that call.
    ''' </summary>
    Friend WithEvents SmartMenuBar1 As Xceed.SmartUI.Controls.MenuBar.SmartMenuBar
    Friend WithEvents xmnuFile As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
    Friend WithEvents xtoolSave As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents xmnuAccounts As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
    Friend WithEvents xmnuRouting As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
    Friend WithEvents xmnuView As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
    Friend WithEvents mnuListViewDeleteAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListViewResend As System.Windows.Forms.MenuItem
    Friend WithEvents xmnuTools As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
    Friend WithEvents mnuListViewResendAll As System.Windows.Forms.MenuItem
    Friend WithEvents SeparatorMenuItem5 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
    Friend WithEvents xmnuHelp As Xceed.SmartUI.Controls.MenuBar.MainMenuItem
    Friend WithEvents xmnuToolsAutoSave As Xceed.SmartUI.Controls.MenuBar.CheckMenuItem
    Friend WithEvents xmnuHelpUpdateHelp As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuFileBackup As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xtoolbarLocal As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
    Friend WithEvents xtoolAccountProperties As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents imgListMenus As System.Windows.Forms.ImageList
    Friend WithEvents xmnuFileRestore As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents SeparatorMenuItem1 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
    Friend WithEvents tmrStartupOneTime As System.Windows.Forms.Timer
    Friend WithEvents xmnuFileExit As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuAccountsAdd As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuAccountsRemove As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents imglistStatusbar As System.Windows.Forms.ImageList
    Friend WithEvents xmnuAccountsProperties As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xtoolAccountUp As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents SeparatorMenuItem2 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
    Friend WithEvents xmnuAccountsMoveUp As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuAccountsMoveDown As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuRoutingAdd As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuRoutingRemove As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuRoutingProperties As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xtoolViewDetails As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents localListView As System.Windows.Forms.ListView
    Friend WithEvents xmnuViewLargeIcons As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuViewSmallIcons As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuViewList As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xtoolAccountDown As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents xmnuViewDetails As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuToolsEventLog As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuToolsServices As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuHelpContents As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuHelpContentsIndex As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents SeparatorMenuItem3 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
    Friend WithEvents xmnuHelpUpdates As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xtoolViewList As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuHelpPurchaseInfo As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xmnuHelpDeactivate As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents lblSeperator As System.Windows.Forms.Label
    Friend WithEvents xmnuHelpSubmitComment As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents xtoolSvcStart As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents xmnuHelpLegal As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents SeparatorMenuItem4 As Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
    Friend WithEvents xmnuHelpAbout As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents SeparatorTool1 As Xceed.SmartUI.Controls.ToolBar.SeparatorTool
    Friend WithEvents SeparatorTool2 As Xceed.SmartUI.Controls.ToolBar.SeparatorTool
    Friend WithEvents xstatusbarLocal As Xceed.SmartUI.Controls.StatusBar.SmartStatusBar
    Friend WithEvents panelStatus As Xceed.SmartUI.Controls.StatusBar.SpringPanel
    Friend WithEvents xtoolViewLargeIcons As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents panelStatusSvc As Xceed.SmartUI.Controls.StatusBar.SpringPanel
    Friend WithEvents panelStatusAct As Xceed.SmartUI.Controls.StatusBar.SpringPanel
    Friend WithEvents xtoolView As Xceed.SmartUI.Controls.ToolBar.MixedTool
    Friend WithEvents xtoolSvcStop As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents xtoolHelp As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents xtoolViewSmallIcons As Xceed.SmartUI.Controls.MenuBar.MenuItem
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents xtoolAccountRemove As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents localTreeView As System.Windows.Forms.TreeView
    Friend WithEvents xtoolAccountAdd As Xceed.SmartUI.Controls.ToolBar.Tool

#End Region

#Region " Module Variables "

    ''' <summary>
    ''' Dim at class level makes these Private, so only code in frmManagement, including its other
    ''' partial files, can reach them.
    ''' </summary>
    Dim boolActivated As Boolean
    Dim strActivationText As String
    ''' <summary>
    ''' Holds designer-owned components; it can stay Nothing, which is why Dispose tests it before
    ''' use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region " Public Variables "

    ''' <summary>
    ''' A public instance field, so any code holding this form can read or overwrite it with no
    ''' change notification.
    ''' </summary>
    Public strItemClicked As String

#End Region

#Region " Private Variables "

    ''' <summary>
    ''' Initialised to False, which is also the Boolean default; as instance fields, each new form
    ''' starts with both flags cleared.
    ''' </summary>
    Private boolResize As Boolean = False
    Private boolLoaded As Boolean = False
    ''' <summary>
    ''' Declared Public despite this region's name, so other code in the assembly can read or set it
    ''' directly.
    ''' </summary>
    Public strLastUpdateDate As String

#End Region

#Region " ZIP Variables "

    ''' <summary>
    ''' Neither field is assigned in the constructor, so both hold Nothing until other code in the
    ''' class creates them.
    ''' </summary>
    Private ZIPLic As Xceed.Zip.Licenser
    Private ZIP As Xceed.Zip.QuickZip

#End Region

#Region " Constructor "

    Public Sub New()

        MyBase.New()

        ' Set before InitializeComponent because that call constructs the SmartUI menu bar,
        ' toolbar and status bar, and the key has to be in place before those controls are
        ' created.
        Xceed.SmartUI.Licenser.LicenseKey = "<SMARTUI-LICENSE-KEY>"

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The Zip key is set after the designer call; it must stay ahead of any creation or use of
        ' ZIP or ZIPLic.
        Xceed.Zip.Licenser.LicenseKey = "<ZIP-LICENSE-KEY>"

    End Sub

#End Region

#Region " Dispose "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True when reached through Dispose() and False from the finalizer; managed
        ' components are released only in the first case, since during finalization they may
        ' already have been collected.
        If Disposing Then
            ' components stays Nothing when the designer added no container-owned components, so
            ' this check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called on both paths so the Form base always frees its window handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub

#End Region

End Class
