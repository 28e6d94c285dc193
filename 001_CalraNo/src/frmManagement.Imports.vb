#Region " Imports "
Imports Microsoft.Win32
Imports System.Resources
Imports System.Configuration.Install

Imports System.Threading

Imports eltaTix
Imports eltaTix.Act
Imports ixvaZo
Imports galroZaFile
Imports galroZaSec
Imports galroZaReg
Imports galroZaMsgStoreP3
Imports galroZaMailP3
Imports arXPOPMail
Imports meltaLia
Imports galroZaCharset
Imports galroZaHead
Imports galroZaWait
Imports selvoVan
Imports galroZaScript
Imports elmeZa

Imports Xceed.Zip

Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.ToolStrip
Imports Xceed.SmartUI.Controls.ToolBar
Imports Xceed.SmartUI.Controls.MenuBar
Imports Xceed.SmartUI.Controls.TabStrip
Imports Xceed.SmartUI.Controls.SideBar
Imports Xceed.SmartUI.Design

Imports galrozaStrFmt
Imports galroZaAbout
#End Region

#Region " frmManagement Partial Class "

Partial Friend Class frmManagement
    Inherits System.Windows.Forms.Form

#Region " Tool Bar Items "

#Region " Windows XP Proxy "

#End Region


#End Region

End Class
#End Region
