' Writes a new message from this post to the administrator or to another post.
Public Class frmMessageCreate
    Inherits Form
    ''' <summary>
    ''' DropDownList allows only listed entries, so SelectedIndex always indexes destIds.
    ''' </summary>
    Friend cbDest As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = New Rectangle(90, 12, 290, 21)}
    Friend tbTitle As New TextBox With {.Bounds = New Rectangle(90, 39, 290, 20), .MaxLength = 100}
    Friend tbMessage As New TextBox With {.Bounds = New Rectangle(12, 65, 368, 180), .MaxLength = 5000, .Multiline = True, .ScrollBars = ScrollBars.Both}
    Friend WithEvents btSend As New Button With {.Text = "&Envoyer", .Bounds = New Rectangle(208, 251, 83, 32)}
    Friend btCancel As New Button With {.Text = "&Annuler", .Bounds = New Rectangle(297, 251, 83, 32), .DialogResult = DialogResult.Cancel}
    ' The post id of each entry of cbDest, in order; 0 is the administrator.
    Private ReadOnly destIds As New List(Of Integer) From {0}

    Public Sub New()
        Text = "Nouveau message"
        ClientSize = New Size(392, 295)
        CancelButton = btCancel
        Controls.AddRange({New Label With {.Text = "Destinataire", .Location = New Point(12, 15), .AutoSize = True}, New Label With {.Text = "Titre", .Location = New Point(12, 42), .AutoSize = True}, cbDest, tbTitle, tbMessage, btSend, btCancel})

        ' The administrator entry comes first, matching the 0 already in destIds.
        cbDest.Items.Add(My.Resources.TxtAdministrateur)
        Using dcMsg As New dcMessageDataContext(slConnect.defs.gDBConfigMgr.cxString)
            ' Every post is listed by description, this one included.
            For Each p In dcMsg.Postes.OrderBy(Function(x) x.description)
                cbDest.Items.Add(p.description)
                ' Keeps destIds parallel to the combo entries.
                destIds.Add(p.id)
            Next
        End Using
        cbDest.SelectedIndex = 0
    End Sub

    Private Sub btSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSend.Click
        ' A blank or whitespace-only title is refused; an empty message body is accepted.
        If tbTitle.Text.Trim() = "" Then
            MessageBox.Show("Le titre du message est obligatoire.", Text)
            Return
        End If
        Using dcMsg As New dcMessageDataContext(slConnect.defs.gDBConfigMgr.cxString)
            ' The sender comes from MyPoste. The date is local time, and lu keeps its default
            ' False, so the message starts unread.
            dcMsg.Message.InsertOnSubmit(New Message With {.idPosteSend = slBase.defs.MyPoste.PosteId, .idPosteDest = destIds(cbDest.SelectedIndex), .dateMsg = Now, .title = tbTitle.Text, .message = tbMessage.Text})
            dcMsg.SubmitChanges()
        End Using
        ' For a dialog opened with ShowDialog this closes it and returns OK. If SubmitChanges
        ' throws, the result is not set and the exception propagates.
        DialogResult = DialogResult.OK
    End Sub
End Class
