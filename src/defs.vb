Namespace Global.Syvoza.slBase

    ' This post: its id in table Postes, and whether printing shows a preview first.
    Public Class cPoste
        Public PosteId As Integer
        Public DispPrintPrev As Boolean
    End Class

    Public Module defs
        Public MyPoste As New cPoste
    End Module

End Namespace

Namespace Global.Syvoza.slConnect

    ' Where the database is.
    Public Class cDBConfigMgr
        Public cxString As String
    End Class

    Public Module defs
        Public gDBConfigMgr As New cDBConfigMgr
    End Module

End Namespace
