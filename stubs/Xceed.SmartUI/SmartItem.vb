' Stand-in for Xceed SmartUI (not to be had here), written from its callers (001 frmManagement,
' 006 Form1): the licence key, the click arguments, the item that every bar item is, and the
' item lists of the bars and menus. Each item shows itself as a WinForms ToolStrip item.
Namespace Xceed.SmartUI

    ''' <summary>The licence key; accepted as it is, without checking.</summary>
    Public NotInheritable Class Licenser
        Public Shared Property LicenseKey As String
    End Class

    ''' <summary>The second argument of an item's Click.</summary>
    Public Class SmartItemClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>A menu, tool or panel of a bar, shown by the ToolStrip item Part.</summary>
    Public MustInherit Class SmartItem
        Friend ReadOnly Part As ToolStripItem
        Private colItems As SmartItemCollection

        Public Event Click(ByVal sender As Object, ByVal e As SmartItemClickEventArgs)

        Protected Sub New(ByVal objPart As ToolStripItem, ByVal strText As String, ByVal intImageIndex As Integer)
            Part = objPart
            Part.Text = strText
            If intImageIndex >= 0 Then Part.ImageIndex = intImageIndex
            ' A split button's arrow opens its menu; only its button part is the tool's click.
            If TypeOf Part Is ToolStripSplitButton Then
                AddHandler DirectCast(Part, ToolStripSplitButton).ButtonClick, AddressOf PartClick
            Else
                AddHandler Part.Click, AddressOf PartClick
            End If
        End Sub

        Private Sub PartClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(Me, New SmartItemClickEventArgs())
        End Sub

        ''' <summary>The items of this item's drop-down menu.</summary>
        Public ReadOnly Property Items As SmartItemCollection
            Get
                If colItems Is Nothing Then colItems = New SmartItemCollection(DirectCast(Part, ToolStripDropDownItem).DropDown)
                Return colItems
            End Get
        End Property

        Friend ReadOnly Property HasItems As Boolean
            Get
                Return colItems IsNot Nothing
            End Get
        End Property

        Public Property Text As String
            Get
                Return Part.Text
            End Get
            Set(ByVal value As String)
                Part.Text = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Part.Enabled
            End Get
            Set(ByVal value As Boolean)
                Part.Enabled = value
            End Set
        End Property

        ''' <summary>Whether the item is shown (also while its bar or menu is closed).</summary>
        Public Property Visible As Boolean
            Get
                Return Part.Available
            End Get
            Set(ByVal value As Boolean)
                Part.Available = value
            End Set
        End Property

        ''' <summary>The index of the item's image in its bar's ItemsImageList.</summary>
        Public Property ImageIndex As Integer
            Get
                Return Part.ImageIndex
            End Get
            Set(ByVal value As Integer)
                Part.ImageIndex = value
            End Set
        End Property

        Public Property ToolTipText As String
            Get
                Return Part.ToolTipText
            End Get
            Set(ByVal value As String)
                Part.ToolTipText = value
            End Set
        End Property
    End Class

    ''' <summary>The items of a bar or of a drop-down menu, kept in step with its ToolStrip.</summary>
    Public Class SmartItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of SmartItem)
        Private ReadOnly objStrip As ToolStrip

        Friend Sub New(ByVal strip As ToolStrip)
            objStrip = strip
        End Sub

        Public Sub AddRange(ByVal items() As Object)
            For Each item As Object In items
                Add(DirectCast(item, SmartItem))
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SmartItem)
            MyBase.InsertItem(index, item)
            objStrip.Items.Insert(index, item.Part)
        End Sub

        ''' <summary>Gives the bar's image list to this strip and to the menus below it.</summary>
        Friend Sub SetImageList(ByVal list As ImageList)
            objStrip.ImageList = list
            For Each item As SmartItem In Me
                If item.HasItems Then item.Items.SetImageList(list)
            Next
        End Sub
    End Class

End Namespace

Namespace Xceed.SmartUI.UIStyle
    ''' <summary>The look of a bar; the stand-in draws every bar in the WinForms look.</summary>
    Public Enum UIStyle
        XceedNativeUI
    End Enum
End Namespace
