' Holds fixed French interface strings and 16-pixel icons. Each icon is read once from a PNG
' embedded in the assembly when the module is first used.
Namespace My.Resources

    Friend Module Resources
        Friend Const ButtonEtat = "État", TitleDate = "Date", TitleTitre = "Titre", TxtAdministrateur = "Administrateur", TitleMessagerie = "Messagerie"
        Friend ReadOnly mail_read_16 As Bitmap = LoadImage("mail_read_16"), admin_16 As Bitmap = LoadImage("admin_16"), Detail_16 As Bitmap = LoadImage("Detail_16"), Caisse_16 As Bitmap = LoadImage("Caisse_16")
        Friend ReadOnly mailclose_16 As Bitmap = LoadImage("mailclose_16"), mailopen_16 As Bitmap = LoadImage("mailopen_16")

        Private Function LoadImage(ByVal name As String) As Bitmap
            ' The name plus ".png" must match the manifest resource name exactly. If it does not,
            ' the stream is Nothing and Bitmap throws, which surfaces as a type initialization
            ' error on first use of the module.
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream(name & ".png"))
        End Function
    End Module

End Namespace
