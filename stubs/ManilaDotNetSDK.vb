' Stand-in for the MichyPrima.ManilaDotNetSDK UI library, which no package registry serves: the
' controls and list rows that the program uses, with only the members that it calls.
Namespace MichyPrima.ManilaDotNetSDK

    ''' <summary>
    ''' A list of rows laid out one under the other in YIndex order. A drag that starts on a row
    ''' that sets DoScroll scrolls the list, until the last row reaches the top.
    ''' </summary>
    Public Class KListControl
        Inherits Control

        Public Interface IKListItem
            Property Bounds() As Rectangle
            Property Height() As Integer
            Property YIndex() As Integer
            Property Parent() As KListControl
            Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean)
            Sub OnMouseDown(ByVal X As Integer, ByVal Y As Integer, ByRef DoScroll As Boolean)
            Sub OnMouseUp(ByVal X As Integer, ByVal Y As Integer, ByVal IsSamePoint As Boolean)
        End Interface

        ''' <summary>The most pixels that one mouse move scrolls the list.</summary>
        Public Property MaxVelocity() As Integer
        Private ReadOnly Items As New List(Of IKListItem)
        Private Pressed As IKListItem
        Private DownAt, LastAt As Point
        Private Scrolls, Moved As Boolean
        Private Offset As Integer

        Public Sub AddItem(ByVal item As IKListItem)
            item.Parent = Me
            Items.Add(item)
            Items.Sort(Function(a, b) a.YIndex.CompareTo(b.YIndex))
            LayoutItems()
        End Sub

        Public Overloads Sub Invalidate(ByVal item As IKListItem)
            Invalidate(item.Bounds)
        End Sub

        Private Sub LayoutItems()
            Dim y As Integer = -Offset
            For Each item As IKListItem In Items
                item.Bounds = New Rectangle(0, y, Width, item.Height)
                y += item.Height
            Next
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutItems()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            For Each item As IKListItem In Items
                If item.Bounds.IntersectsWith(e.ClipRectangle) Then item.Render(e.Graphics, item.Bounds, False)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Pressed = Items.Find(Function(item) item.Bounds.Contains(e.Location))
            DownAt = e.Location
            LastAt = e.Location
            Scrolls = False
            Moved = False
            If Pressed IsNot Nothing Then Pressed.OnMouseDown(e.X, e.Y, Scrolls)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Pressed Is Nothing Then Return
            Moved = Moved OrElse e.Location <> DownAt
            If Scrolls Then
                Dim moveBy As Integer = Math.Max(-MaxVelocity, Math.Min(MaxVelocity, LastAt.Y - e.Y))
                Offset = Math.Max(0, Math.Min(Items.Sum(Function(item) item.Height) - Items(Items.Count - 1).Height, Offset + moveBy))
                LayoutItems()
            End If
            LastAt = e.Location
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Pressed Is Nothing Then Return
            Pressed.OnMouseUp(e.X, e.Y, Not Moved)
            Pressed = Nothing
        End Sub
    End Class

    ''' <summary>The title bar at the top of a screen.</summary>
    Public Class ManilaHeader
        Inherits Control

        Public Property FontStyle() As FontStyle
        Public Property TextSize() As Single = 10

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(Color.Black)
            Using titleFont As New Font(Font.FontFamily, TextSize, FontStyle)
                e.Graphics.DrawString(Text, titleFont, Brushes.White, 4, (Height - titleFont.Height) / 2)
            End Using
        End Sub
    End Class

    Public Class ManilaButton
        Inherits Button
    End Class

    ''' <summary>What every panel row shares: its place in the list, and a drag on it scrolls.</summary>
    Public MustInherit Class ManilaPanelItem
        Implements KListControl.IKListItem

        Public Property Bounds() As Rectangle Implements KListControl.IKListItem.Bounds
        Public Property Height() As Integer Implements KListControl.IKListItem.Height
        Public Property YIndex() As Integer Implements KListControl.IKListItem.YIndex
        Public Property Parent() As KListControl Implements KListControl.IKListItem.Parent

        Public MustOverride Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean) Implements KListControl.IKListItem.Render

        Public Sub OnMouseDown(ByVal X As Integer, ByVal Y As Integer, ByRef DoScroll As Boolean) Implements KListControl.IKListItem.OnMouseDown
            DoScroll = True
        End Sub

        Public Overridable Sub OnMouseUp(ByVal X As Integer, ByVal Y As Integer, ByVal IsSamePoint As Boolean) Implements KListControl.IKListItem.OnMouseUp
        End Sub
    End Class

    ''' <summary>A section title in a list.</summary>
    Public Class ManilaPanelSeparatorItem
        Inherits ManilaPanelItem

        Public Property Text() As String
        Private Shared ReadOnly TitleFont As New Font("Tahoma", 8, FontStyle.Bold)

        Public Sub New()
            Height = 20
        End Sub

        Public Overrides Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean)
            g.FillRectangle(Brushes.DimGray, bounds)
            g.DrawString(Text, TitleFont, Brushes.White, 4, bounds.Y + 3)
        End Sub
    End Class

    ''' <summary>
    ''' A row with an image, two lines of text and its status, 0 for On and 1 for Off. A tap raises
    ''' OnClick; the status changes only when the owner sets it.
    ''' </summary>
    Public Class ManilaPanelOnOffItem
        Inherits ManilaPanelItem

        Public Event OnClick(ByVal sender As Object)
        Public Event StatusChanged(ByVal sender As Object)
        Public Property MainText() As String
        Public Property SecondaryText() As String
        Public Property Image() As Image
        Private _status As Integer
        Private Shared ReadOnly MainFont As New Font("Tahoma", 10, FontStyle.Bold), SecondaryFont As New Font("Tahoma", 8), StatusFont As New Font("Tahoma", 10)

        Public Sub New()
            Height = 40
        End Sub

        Public Property CurrentStatus() As Integer
            Get
                Return _status
            End Get
            Set(ByVal value As Integer)
                If value = _status Then Return
                _status = value
                RaiseEvent StatusChanged(Me)
            End Set
        End Property

        Public Overrides Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean)
            If Image IsNot Nothing Then g.DrawImage(Image, 4, bounds.Y + 7, 25, 25)
            g.DrawString(MainText, MainFont, Brushes.Black, 34, bounds.Y + 3)
            g.DrawString(SecondaryText, SecondaryFont, Brushes.Gray, 34, bounds.Y + 21)
            g.DrawString(If(_status = 0, "On", "Off"), StatusFont, Brushes.Black, bounds.Right - 36, bounds.Y + 11)
        End Sub

        Public Overrides Sub OnMouseUp(ByVal X As Integer, ByVal Y As Integer, ByVal IsSamePoint As Boolean)
            If IsSamePoint Then RaiseEvent OnClick(Me)
        End Sub
    End Class

    Public Class ManilaMessageBoxHelper
        ''' <summary>Shows a modal dialog with a title, a text and one button.</summary>
        Public Shared Sub MessageBoxShow(ByVal title As String, ByVal text As String, ByVal button As String)
            Using dialog As New Form With {.Text = title, .ClientSize = New Size(220, 100)}
                Dim close As New Button With {.Text = button, .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                dialog.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
                dialog.Controls.Add(close)
                dialog.AcceptButton = close
                dialog.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace
