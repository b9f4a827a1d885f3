Imports System.Configuration

' Opens "Messages envoyés" for the post and database of App.config.
Module Program
    Sub Main()
        slConnect.defs.gDBConfigMgr.cxString = ConfigurationManager.ConnectionStrings("Messagerie").ConnectionString
        slBase.defs.MyPoste.PosteId = CInt(ConfigurationManager.AppSettings("PosteId"))
        slBase.defs.MyPoste.DispPrintPrev = CBool(ConfigurationManager.AppSettings("DispPrintPrev"))
        Application.Run(New frmMessageSent())
    End Sub
End Module
