' Stand-in for Xceed SmartUI's status bar (not to be had here), written from its callers in 001
' frmManagement and 006 Form1: the bar is a WinForms StatusStrip (docked at the bottom), a
' panel a ToolStripStatusLabel that takes the room left, a progress panel one that also fills
' its background up to Value of Maximum.
Namespace Xceed.SmartUI.Controls.StatusBar

    Public Class SmartStatusBar
        Inherits StatusStrip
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

    Public Class SpringPanel
        Inherits SmartItem
        Public Sub New(ByVal name As String, ByVal imageIndex As Integer)
            MyBase.New(New ToolStripStatusLabel() With {.Name = name, .Spring = True, .TextAlign = Drawing.ContentAlignment.MiddleLeft, .ImageAlign = Drawing.ContentAlignment.MiddleLeft}, name, imageIndex)
        End Sub
    End Class

    Public Class ProgressPanel
        Inherits SmartItem
        Public Sub New(ByVal text As String)
            MyBase.New(New ProgressLabel() With {.Spring = True, .TextAlign = Drawing.ContentAlignment.MiddleLeft}, text, -1)
        End Sub

        Public Property Value As Integer
            Get
                Return DirectCast(Part, ProgressLabel).intValue
            End Get
            Set(ByVal value As Integer)
                DirectCast(Part, ProgressLabel).intValue = value
                Part.Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return DirectCast(Part, ProgressLabel).intMaximum
            End Get
            Set(ByVal value As Integer)
                DirectCast(Part, ProgressLabel).intMaximum = value
                Part.Invalidate()
            End Set
        End Property

        Private Class ProgressLabel
            Inherits ToolStripStatusLabel
            Friend intValue As Integer = 0
            Friend intMaximum As Integer = 100

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                If intMaximum > 0 AndAlso intValue > 0 Then
                    e.Graphics.FillRectangle(Drawing.SystemBrushes.Highlight, 0, 2, CInt(Width * Math.Min(intValue, intMaximum) / intMaximum), Height - 4)
                End If
                MyBase.OnPaint(e)
            End Sub
        End Class
    End Class

End Namespace
