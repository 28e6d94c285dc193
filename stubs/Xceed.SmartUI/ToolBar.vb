' Stand-in for Xceed SmartUI's tool bar (not to be had here), written from its callers in 001
' frmManagement: the bar is a WinForms ToolStrip (docked at the top), a tool a ToolStripButton
' and a mixed tool (a button with a drop-down menu) a ToolStripSplitButton.
Namespace Xceed.SmartUI.Controls.ToolBar

    Public Class SmartToolBar
        Inherits ToolStrip
        Implements ISupportInitialize

        Public Sub New(ByVal container As IContainer)
            MyBase.New(New ToolStripItem() {})
            Items = New SmartItemCollection(Me)
            container.Add(Me)
        End Sub

        Public Shadows ReadOnly Property Items As SmartItemCollection
        ''' <summary>The items' images, by their ImageIndex; given to them at EndInit.</summary>
        Public Property ItemsImageList As ImageList
        Public Property UIStyle As Global.Xceed.SmartUI.UIStyle.UIStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Items.SetImageList(ItemsImageList)
            ResumeLayout()
        End Sub
    End Class

    Public Class Tool
        Inherits SmartItem
        Public Sub New(ByVal imageIndex As Integer)
            MyBase.New(New ToolStripButton(), "", imageIndex)
        End Sub
    End Class

    Public Class SeparatorTool
        Inherits SmartItem
        Public Sub New()
            MyBase.New(New ToolStripSeparator(), "", -1)
        End Sub
    End Class

    ''' <summary>A button whose arrow opens a menu of MenuBar.MenuItems.</summary>
    Public Class MixedTool
        Inherits SmartItem
        Public Sub New(ByVal imageIndex As Integer)
            MyBase.New(New ToolStripSplitButton(), "", imageIndex)
        End Sub
    End Class

End Namespace
