' Stand-in for ComponentOne's preview library (no registry serves it): a table of text cells with
' column widths, and lengths such as "15%parent" or "1mm", that CGridPrinter lays out.
Imports C1.Win.C1FlexGrid

Namespace C1.C1Preview

    Public Class Unit
        Private ReadOnly text As String

        Public Sub New(text As String)
            Me.text = text
        End Sub

        ' The length in hundredths of an inch: "n%parent" is n% of parent, else n mm.
        Public Function ToPageUnits(parent As Single) As Single
            Return CSng(If(text.EndsWith("%parent"), parent * Val(text) / 100, Val(text) / 0.254))
        End Function
    End Class

    Public Class TableCol
        Public Width As Unit
    End Class

    Public Class TableCell
        Public Row, Col As Integer, Text As String, Font As Font
    End Class

    Public Class RenderTable
        Public Cols As New GridList(Of TableCol), Cells As New List(Of TableCell)
    End Class

End Namespace
