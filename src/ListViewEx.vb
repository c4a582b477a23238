''' <summary>
''' A ListView that marks a drop point with a horizontal insertion line: above the row LineBefore
''' or below the row LineAfter, none for -1. It draws its rows itself, so the line is drawn with
''' them wherever the list is painted.
''' </summary>
Public Class ListViewEx
    Inherits ListView

    Public Property LineBefore As Integer = -1
    Public Property LineAfter As Integer = -1

    Public Sub New(container As System.ComponentModel.IContainer)
        container.Add(Me)
        OwnerDraw = True
    End Sub

    Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
        e.DrawDefault = True
        MyBase.OnDrawColumnHeader(e)
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
        Dim selected As Boolean = e.Item.Selected
        If selected Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
        Else
            e.DrawBackground()
        End If
        Dim left As Integer = e.Bounds.Left
        For i As Integer = 0 To Math.Min(Columns.Count, e.Item.SubItems.Count) - 1
            Dim cell As New Rectangle(left, e.Bounds.Top, Columns(i).Width, e.Bounds.Height)
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(i).Text, Font, cell, If(selected, SystemColors.HighlightText, ForeColor),
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            left += Columns(i).Width
        Next
        If e.ItemIndex = LineBefore Then
            e.Graphics.FillRectangle(Brushes.Black, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, 2)
        End If
        If e.ItemIndex = LineAfter Then
            e.Graphics.FillRectangle(Brushes.Black, e.Bounds.Left, e.Bounds.Bottom - 2, e.Bounds.Width, 2)
        End If
        MyBase.OnDrawItem(e)
    End Sub

End Class
