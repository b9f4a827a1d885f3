' Describes one grid column: caption, data type, visibility, pixel width and display format.
' frmBaseRech.OnLoad copies these into fgResult.
Namespace Global.Syvoza.slCommun

    ' One column of a result grid.
    Public Class cGridColDesc
        Public Enum gridColType
            gcHiden
            gctDateField
            gctString
        End Enum

        ''' <summary>
        ''' With the first constructor these stay at their defaults: visible, 25 pixels wide, no
        ''' format.
        ''' </summary>
        Public ReadOnly Caption As String, DataType As Type, Visible As Boolean = True, Width As Integer = 25, Format As String

        Public Sub New(ByVal caption As String, ByVal dataType As Type)
            Me.Caption = caption
            Me.DataType = dataType
        End Sub

        ' size: the width in steps of 25 pixels.
        Public Sub New(ByVal caption As String, ByVal colType As gridColType, Optional ByVal size As Integer = 4)
            ' For example, gctDateField with size 4 gives a Date column 100 pixels wide formatted
            ' "g". gcHiden gives a hidden String column.
            Me.New(caption, If(colType = gridColType.gctDateField, GetType(Date), GetType(String)))
            Visible = colType <> gridColType.gcHiden
            Width = 25 * size
            If colType = gridColType.gctDateField Then Format = "g"
        End Sub
    End Class

End Namespace
