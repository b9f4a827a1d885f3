' Collects tables and prints them as one page or shows them in a preview. AddTitle and AddText
' wrap a string in a one-column table, while PrepareHeaderTable, AddTableText and AddElement let a
' caller build a multi-column table. PrintPage, wired to the document in the constructor, walks
' the tables top to bottom from the top margin. Each group of cells sharing a Row becomes one
' line, laid out left to right. LaunchPrintDoc then runs that handler through a preview dialog or
' the printer. HasMorePages is never set, so everything goes on a single page.
Imports System.Drawing.Printing
Imports C1.C1Preview

Namespace Global.Syvoza.slCommun

    ' Lays out a title, tables and texts down a page, then prints it or previews it.
    Public Class CGridPrinter
        Implements IDisposable

        ''' <summary>
        ''' Picks the font in AddTableText: Bold gives the shared bold font, anything else gives the
        ''' normal one.
        ''' </summary>
        Public Enum PrintStyleEnum
            Normal
            Bold
        End Enum

        ' Space below each line.
        Public DefaultLineSpacing As String = "0mm"
        ''' <summary>
        ''' Tables are printed in the order they were added. The document belongs to this instance
        ''' and is released in Dispose.
        ''' </summary>
        Private ReadOnly elements As New List(Of RenderTable), doc As New PrintDocument
        ''' <summary>
        ''' Shared by every instance and never disposed. Bold is derived from normal, so both are
        ''' Arial 10.
        ''' </summary>
        Private Shared ReadOnly normal As New Font("Arial", 10), bold As New Font(normal, FontStyle.Bold), big As New Font("Arial", 14, FontStyle.Bold)

        Public Sub New()
            ' Each print or preview rendering re-runs PrintPage over whatever tables are in the
            ' list at that moment.
            AddHandler doc.PrintPage, AddressOf PrintPage
        End Sub

        Public Sub AddTitle(ByVal title As String)
            AddText(title, big)
        End Sub

        ''' <summary>
        ''' A missing font falls back to normal Arial 10.
        ''' </summary>
        Public Sub AddText(ByVal text As String, Optional ByVal font As Font = Nothing)
            Dim table As New RenderTable
            ' The single column is given no width, so PrintPage lets the text use the full margin
            ' width.
            table.Cols.Count = 1
            table.Cells.Add(New TableCell With {.Text = text, .Font = If(font, normal)})
            AddElement(table)
        End Sub

        ''' <summary>
        ''' Returns an empty table. The caller must set Cols.Count and widths and fill cells before
        ''' passing it to AddElement, or nothing of it prints.
        ''' </summary>
        Public Function PrepareHeaderTable() As RenderTable
            Return New RenderTable
        End Function

        ''' <summary>
        ''' Cells sharing a row print on one line in the order added. Col must be less than
        ''' table.Cols.Count, or PrintPage fails when it looks up the width.
        ''' </summary>
        Public Sub AddTableText(ByVal table As RenderTable, ByVal row As Integer, ByVal col As Integer, ByVal text As String, ByVal style As PrintStyleEnum, ByVal alignRight As Boolean)
            table.Cells.Add(New TableCell With {.Row = row, .Col = col, .Text = text, .Font = If(style = PrintStyleEnum.Bold, bold, normal)})
        End Sub

        Public Sub AddElement(ByVal table As RenderTable)
            elements.Add(table)
        End Sub

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim area = e.MarginBounds, y As Single = area.Top
            For Each table In elements
                ' GroupBy keeps rows in the order their first cell was added, not sorted by
                ' number. Within a line, x advances per cell, so position follows insertion order
                ' and Col only selects the width.
                For Each line In table.Cells.GroupBy(Function(c) c.Row)
                    Dim x As Single = area.Left, height As Single = 0
                    For Each cell In line
                        ' A column with no width takes the rest of the line.
                        Dim width = If(table.Cols(cell.Col).Width Is Nothing, area.Right - x, table.Cols(cell.Col).Width.ToPageUnits(area.Width))
                        ' The box runs from the line's top to the bottom margin, so long text
                        ' wraps within the column width. For example, with margins from 100 to 750
                        ' and a first column 200 wide, a widthless second column gets 450.
                        Dim box As New RectangleF(x, y, width, area.Bottom - y)
                        e.Graphics.DrawString(cell.Text, cell.Font, Brushes.Black, box)
                        ' The line is as tall as its tallest cell, and never less than one font
                        ' line, so an empty cell still takes a line.
                        height = Math.Max(height, Math.Max(cell.Font.GetHeight(e.Graphics), e.Graphics.MeasureString(cell.Text, cell.Font, box.Size).Height))
                        x += width
                    Next
                    ' Spacing follows every line, including each table's last. With the default
                    ' "0mm" it adds nothing.
                    y += height + New Unit(DefaultLineSpacing).ToPageUnits(area.Width)
                Next
            Next
        End Sub

        ''' <summary>
        ''' In preview the title becomes the dialog caption and copies is ignored. When printing,
        ''' Copies stays set on the document for later calls.
        ''' </summary>
        Public Sub LaunchPrintDoc(ByVal title As String, ByVal preview As Boolean, ByVal copies As Integer)
            If preview Then
                Using dlg As New PrintPreviewDialog With {.Document = doc, .Text = title}
                    dlg.ShowDialog()
                End Using
            Else
                doc.PrinterSettings.Copies = copies
                doc.Print()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            doc.Dispose()
        End Sub
    End Class

End Namespace
