' A list row that draws a centered "Item n" label with a white separator line and shows a message
' box naming its index when released. YIndex feeds both the rendered label and the click message.
' Bounds, Parent, YIndex and Height are plain stored values. Text keeps its own value and, when it
' changes and a Parent is set, asks that parent to repaint this item.
Imports System
Imports System.Windows.Forms

Public Class ASampleListItem
    Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem

    Private _bounds As Rectangle = Rectangle.Empty
    Public Property Bounds() As Rectangle Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.Bounds
        Get
            Return _bounds
        End Get
        Set(ByVal value As Rectangle)
            _bounds = value
        End Set
    End Property

    Public Sub OnMouseDown(ByVal X As Integer, ByVal Y As Integer, ByRef DoScroll As Boolean) Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.OnMouseDown
        ' Reports True for every press, whatever X and Y are.
        DoScroll = True
    End Sub

    Public Sub OnMouseUp(ByVal X As Integer, ByVal Y As Integer, ByVal IsSamePoint As Boolean) Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.OnMouseUp
        ' Position and IsSamePoint are ignored; index 3 gives "You clicked me! (3)".
        MichyPrima.ManilaDotNetSDK.ManilaMessageBoxHelper.MessageBoxShow("Clicked!", "You clicked me! (" & YIndex.ToString & ")", "OK")
    End Sub

    Private _parent As MichyPrima.ManilaDotNetSDK.KListControl
    Public Property Parent() As MichyPrima.ManilaDotNetSDK.KListControl Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.Parent
        Get
            Return _parent
        End Get
        Set(ByVal value As MichyPrima.ManilaDotNetSDK.KListControl)
            _parent = value
        End Set
    End Property

    ''' <summary>
    ''' Filled with YIndex in Render, so index 7 draws "Item 7".
    ''' </summary>
    Private Const LabelFormat As String = "Item {0}"

    Public Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal param1 As Boolean) Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.Render
        Dim s As String = String.Format(LabelFormat, YIndex)
        ' A new font is built on each call and disposed once the text is drawn.
        Dim f As New Font("Tahoma", 15, FontStyle.Regular)
        Dim sh As SizeF = g.MeasureString(s, f)

        ' Horizontal centering uses bounds.Width alone, with no bounds.X offset: width 240 and
        ' text width 60 give x = 90.
        Dim x As Single = bounds.Width / 2.0F - sh.Width / 2.0F
        ' Vertical centering adds bounds.Y: Y 80, height 40 and text height 18 give y = 91.
        Dim y As Single = bounds.Y + bounds.Height / 2.0F - sh.Height / 2.0F
        g.DrawString(s, f, Brushes.White, x, y)
        f.Dispose()
        ' Draws the separator along the row's top edge, from x 0 to bounds.Width.
        g.DrawLine(Pens.White, 0, bounds.Y, bounds.Width, bounds.Y)
    End Sub

    Private _text As String
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            ' Setting an equal value neither stores it nor triggers a repaint.
            If (_text <> value) Then
                _text = value
                'only for pc
                If (Not Parent Is Nothing) Then
                    ' Repaints only this item rather than the whole list.
                    Parent.Invalidate(Me)
                End If
            End If
        End Set
    End Property

    Private _y As Integer = 0
    Public Property YIndex() As Integer Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.YIndex
        Get
            Return _y
        End Get
        Set(ByVal value As Integer)
            _y = value
        End Set
    End Property

    ''' <summary>
    ''' Rows default to 40 pixels tall until Height is set.
    ''' </summary>
    Private _h As Int32 = 40
    Public Property Height() As Integer Implements MichyPrima.ManilaDotNetSDK.KListControl.IKListItem.Height
        Get
            Return _h
        End Get
        Set(ByVal value As Integer)
            _h = value
        End Set
    End Property
End Class
