' Stand-in for Xceed SmartUI's menu bar (not to be had here), written from its callers in 001
' frmManagement: the bar is a WinForms MenuStrip (docked at the top) and its items are
' ToolStripMenuItems.
Namespace Xceed.SmartUI.Controls.MenuBar

    Public Class SmartMenuBar
        Inherits MenuStrip
        Implements ISupportInitialize

        Public Sub New(ByVal container As IContainer)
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

    ''' <summary>A menu of the bar (File, View ...).</summary>
    Public Class MainMenuItem
        Inherits SmartItem
        Public Sub New(ByVal text As String)
            MyBase.New(New ToolStripMenuItem(), text, -1)
        End Sub
    End Class

    Public Class MenuItem
        Inherits SmartItem
        Public Sub New(ByVal text As String, Optional ByVal imageIndex As Integer = -1)
            MyBase.New(New ToolStripMenuItem(), text, imageIndex)
        End Sub
    End Class

    Public Class SeparatorMenuItem
        Inherits SmartItem
        Public Sub New()
            MyBase.New(New ToolStripSeparator(), "", -1)
        End Sub
    End Class

    ''' <summary>A menu item with a check mark; its Click handler sets Checked itself.</summary>
    Public Class CheckMenuItem
        Inherits SmartItem
        Public Sub New(ByVal text As String)
            MyBase.New(New ToolStripMenuItem(), text, -1)
        End Sub

        Public Property Checked As Boolean
            Get
                Return DirectCast(Part, ToolStripMenuItem).Checked
            End Get
            Set(ByVal value As Boolean)
                DirectCast(Part, ToolStripMenuItem).Checked = value
            End Set
        End Property
    End Class

End Namespace
