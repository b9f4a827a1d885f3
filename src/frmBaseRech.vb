' Base search form. The constructor builds the controls, and OnLoad turns ColList into grid
' columns, then calls PostInitializeDialog, then searches if AutoSearch is set. Search clears the
' data rows and asks the overridable FillGrid for rows and their count. It then updates the
' empty-result label, the count and the action buttons, and selects the first row. That selection
' raises RowColChange, which reaches ChangeRowPosition. Subclasses fill ColList before load and
' may wrap FillGrid in BeginDatabaseSearch, StepProgressBar and EndDatabaseSearch.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun

Namespace Global.Syvoza.slBaseGrid

    ' Base search form: a result grid that FillGrid fills, buttons, and a status bar.
    Public Class frmBaseRech
        Inherits Form
        Friend szDialog As New C1.Win.C1Sizer.C1Sizer With {.Dock = DockStyle.Fill}
        Friend gbResult As New GroupBox
        Friend WithEvents fgResult As New C1FlexGrid With {.Location = New Point(2, 15)}
        Friend WithEvents btSearch, btPrint As New Button
        Friend WithEvents btClose As New Button With {.Text = "&Fermer"}
        Friend lblNoResult As New Label With {.Text = "Aucun résultat"}
        Friend elemSel As New Label
        Friend C1StatusBar1 As New C1.Win.C1Sizer.C1StatusBar
        Private ReadOnly progress As New ToolStripProgressBar

        ' AutoSearch: search as soon as the form loads. ColList: the grid's columns, in order.
        Public AutoSearch As Boolean
        Protected fgAllowEdit, hasTotalRow, handleRowColChange As Boolean
        ''' <summary>
        ''' Must be filled before the form loads, since columns are added only in OnLoad. A column's
        ''' grid index is its position in this list.
        ''' </summary>
        Protected ColList As New List(Of cGridColDesc)

        Public Sub New()
            gbResult.Controls.Add(fgResult)
            szDialog.Controls.AddRange({gbResult, btSearch, btPrint, btClose, lblNoResult, elemSel})
            C1StatusBar1.Items.Add(progress)
            Controls.AddRange({szDialog, C1StatusBar1})
        End Sub

        Protected Sub SetIcon(ByVal image As Image)
            Icon = System.Drawing.Icon.FromHandle(New Bitmap(image).GetHicon())
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' Columns exist before PostInitializeDialog so overrides can adjust them.
            ' MyBase.OnLoad raises Load before the automatic search.
            For Each desc In ColList
                fgResult.Cols.Add(New Column With {.Caption = desc.Caption, .DataType = desc.DataType, .Visible = desc.Visible, .Width = desc.Width, .Format = desc.Format})
            Next
            PostInitializeDialog()
            MyBase.OnLoad(e)
            If AutoSearch Then Search()
        End Sub

        ' Called on load once the grid has its columns, before the first search.
        Protected Overridable Sub PostInitializeDialog()
        End Sub

        Protected Sub Search() Handles btSearch.Click
            ' Keeps only the header rows, so FillGrid appends after them.
            fgResult.Rows.Count = fgResult.Rows.Fixed
            Dim count = FillGrid()
            lblNoResult.Visible = count = 0
            elemSel.Text = count.ToString()
            EnableActionButtons(count > 0)
            ' Setting Row raises RowColChange, so ChangeRowPosition runs for the first result.
            ' With no result nothing is selected here.
            If count > 0 Then fgResult.Row = fgResult.Rows.Fixed
        End Sub

        ' Adds the rows found to fgResult and returns their number.
        Protected Overridable Function FillGrid() As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Subclasses override this to switch their own buttons along with Imprimer.
        ''' </summary>
        Protected Overridable Sub EnableActionButtons(ByVal enable As Boolean)
            btPrint.Enabled = enable
        End Sub

        Protected Overridable Sub ChangeRowPosition()
        End Sub

        Protected Overridable Sub CloseForm() Handles btClose.Click
            Close()
        End Sub

        Protected Sub BeginDatabaseSearch()
            Cursor = Cursors.WaitCursor
            ' The bar is reset at the start only. EndDatabaseSearch leaves it where it stopped.
            progress.Value = 0
        End Sub

        Protected Sub EndDatabaseSearch()
            Cursor = Cursors.Default
        End Sub

        Protected Sub StepProgressBar(ByVal fraction As Double)
            ' Fraction runs from 0 to 1. For example, 0.5 with Maximum 100 gives 50. A fraction
            ' outside that range makes Value throw.
            progress.Value = CInt(fraction * progress.Maximum)
        End Sub

        Private Sub fgResult_RowColChange() Handles fgResult.RowColChange
            ' Moves onto the header row are ignored.
            If fgResult.Row >= fgResult.Rows.Fixed Then ChangeRowPosition()
        End Sub
    End Class

End Namespace
