Imports MichyPrima.ManilaDotNetSDK
Imports Xunit

Public Class ASampleListItemTests
    <Fact>
    Public Sub ChangedTextRepaintsTheRowAndTheSameTextDoesNot()
        Using list As New KListControl With {.Size = New Size(240, 200)}
            ' The row gets YIndex 1, and the unnamed row added next keeps YIndex 0, so AddItem's
            ' sort places the changed row second, below the other one.
            Dim row As New ASampleListItem With {.YIndex = 1}
            list.AddItem(New ASampleListItem)
            list.AddItem(row)
            ' Invalidate in Windows Forms does nothing until the control's handle exists, so
            ' without this call no Invalidated event would be recorded.
            list.CreateControl()
            Dim repainted As New List(Of Rectangle)
            ' The handler is attached after the rows are added and the control is created, so the
            ' repaints from layout and creation are not counted.
            AddHandler list.Invalidated, Sub(sender, e) repainted.Add(e.InvalidRect)
            row.Text = "changed"
            row.Text = "changed"
            ' The test expects the second row at y 40, the full 240-pixel width and 40 pixels
            ' high, which means each ASampleListItem is 40 pixels high. Only one repaint is
            ' expected, so assigning the same text a second time must not invalidate again.
            Assert.Equal({New Rectangle(0, 40, 240, 40)}, repainted)
        End Using
    End Sub
End Class
