' Stand-ins for ComponentOne's C1Sizer and C1StatusBar (no registry serves them): a panel whose
' children keep their designer bounds, and a status strip.
Imports System.ComponentModel

Namespace C1.Win.C1Sizer

    Public Enum AutoSizeEnum
        None
        Grid
    End Enum

    Public Class C1Sizer
        Inherits Panel
        Implements ISupportInitialize
        Public Shadows AutoSizeMode As AutoSizeEnum, GridDefinition As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1StatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
