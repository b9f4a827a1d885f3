' Stand-in for ComponentOne's C1FlexGrid (no registry serves it): a read-only grid showing ImageMap
' images for cell values; a click or the arrow keys select a row, which scrolls into view.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Enum ImageAlignEnum
        CenterCenter
    End Enum

    Public Enum TreeStyleFlags
        None
    End Enum

    Public Class GridTree
        Public Column As Integer, Style As TreeStyleFlags
    End Class

    Public Class Column
        Public Caption, Format As String, Visible As Boolean = True, Width As Integer = 75, DataType As Type
        Public ImageMap As IDictionary, ImageAndText As Boolean = True, ImageAlign As ImageAlignEnum
    End Class

    Public Class Row
        Private ReadOnly cells As New Hashtable

        Default Public Property Item(col As Integer) As Object
            Get
                Return cells(col)
            End Get
            Set(value As Object)
                cells(col) = value
            End Set
        End Property
    End Class

    Public Class GridList(Of T As New)
        Inherits List(Of T)

        Public Shadows Property Count As Integer
            Get
                Return MyBase.Count
            End Get
            Set(value As Integer)
                If value < MyBase.Count Then RemoveRange(value, MyBase.Count - value)
                While MyBase.Count < value
                    Add(New T)
                End While
            End Set
        End Property
    End Class

    Public Class RowCollection
        Inherits GridList(Of Row)
        Public Fixed As Integer = 1, DefaultSize As Integer = 17

        Public Overloads Function Add() As Row
            Count += 1
            Return Me(Count - 1)
        End Function
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event RowColChange As EventHandler
        ''' <summary>
        ''' Rows starts with only the header row and Cols starts empty. ComponentOne's C1FlexGrid
        ''' instead starts with 50 rows and 10 columns, one of each fixed.
        ''' </summary>
        Public Rows As New RowCollection With {.Count = 1}, Cols As New GridList(Of Column), Tree As New GridTree
        ' The selected row, and how many data rows are scrolled out of view.
        Private selected As Integer = -1, scrolled As Integer

        Default Public ReadOnly Property Item(row As Integer, col As Integer) As Object
            Get
                Return Rows(row)(col)
            End Get
        End Property

        Public Property Row As Integer
            Get
                Return selected
            End Get
            Set(value As Integer)
                selected = value
                scrolled = Math.Max(Math.Min(scrolled, value - Rows.Fixed), value + 1 - Height \ Rows.DefaultSize)
                Invalidate()
                RaiseEvent RowColChange(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim h = Rows.DefaultSize
            e.Graphics.Clear(SystemColors.Window)
            For r = 0 To Rows.Count - 1
                Dim y = h * If(r < Rows.Fixed, r, r - scrolled), x = 0
                If y < h * Rows.Fixed AndAlso r >= Rows.Fixed Then Continue For
                If r = selected Then e.Graphics.FillRectangle(SystemBrushes.Highlight, 0, y, Width, h)
                For c = 0 To Cols.Count - 1
                    Dim col = Cols(c), value = If(r < Rows.Fixed, col.Caption, Rows(r)(c))
                    If Not col.Visible Then Continue For
                    Dim img = If(value Is Nothing OrElse col.ImageMap Is Nothing, Nothing, TryCast(col.ImageMap(value), Image))
                    If img IsNot Nothing Then e.Graphics.DrawImage(img, x + (col.Width - img.Width) \ 2, y + (h - img.Height) \ 2)
                    If img Is Nothing OrElse col.ImageAndText Then TextRenderer.DrawText(e.Graphics, String.Format("{0:" & col.Format & "}", value), Font, New Rectangle(x, y, col.Width, h), If(r = selected, SystemColors.HighlightText, ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    x += col.Width
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            Dim r = e.Y \ Rows.DefaultSize
            If r >= Rows.Fixed AndAlso r + scrolled < Rows.Count Then Row = r + scrolled
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return keyData = Keys.Up OrElse keyData = Keys.Down
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Dim r = Row + If(e.KeyCode = Keys.Down, 1, If(e.KeyCode = Keys.Up, -1, 0))
            If r >= Rows.Fixed AndAlso r < Rows.Count Then Row = r
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
