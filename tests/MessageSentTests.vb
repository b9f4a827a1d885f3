' Each test seeds PostgreSQL, sets the global connection and post, then drives the form only
' through its controls and reads the grid. xUnit builds a new instance per test, so each gets a
' fresh form, disposed afterwards. Dialogs opened modally block PerformClick, so ClickThen reaches
' them from a timer inside the modal loop.
Imports System.Drawing.Printing
Imports Npgsql
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slStVt
Imports Syvoza.slStVt.frmMessageSent

' Each test fills the database of App.config, then opens "Messages envoyés" as Sub Main does.
Public Class MessageSentTests
    Implements IDisposable
    Private Const Cx = "Host=localhost;Database=messagerie;Username=messagerie;Password=messagerie"
    Private ReadOnly frm As New frmMessageSent()

    ' Posts 1 (this till), 2 (back office), 3 (till); messages (sender, recipient, date, lu, title, text).
    Private Sub Open(Optional messages As String = "(2,0,now(),false,'','')")
        ' Both tables are truncated so every test starts from the same three posts. The default
        ' message goes from post 2 to the administrator, which post 1 does not list.
        Using cn As New NpgsqlConnection(Cx), cmd As New NpgsqlCommand("TRUNCATE ""Message"", ""Postes""; INSERT INTO ""Postes"" VALUES (1,'Caisse 1',10), (2,'Bureau',NULL), (3,'Caisse 2',10);" &
                "INSERT INTO ""Message"" (""idPosteSend"",""idPosteDest"",""dateMsg"",lu,title,message) VALUES " & messages, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        gDBConfigMgr.cxString = Cx
        MyPoste.PosteId = 1
        MyPoste.DispPrintPrev = True
        ' Showing the form runs its load, so the grid is filled before Open returns.
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    Private Function Line(row As Integer, ParamArray cols As colDef()) As String
        ' Cell values are joined with "|"; Nothing gives an empty field.
        Return String.Join("|", cols.Select(Function(c) frm.fgResult(row, c)))
    End Function

    ' Clicks button, and runs action on the newest form of type T once the modal loop shows it.
    Private Shared Sub ClickThen(Of T As Form)(button As Button, action As Action(Of T))
        Dim timer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler timer.Tick,
            Sub()
                ' The newest open form of type T is taken, and the action waits until it is
                ' visible.
                Dim f = Application.OpenForms.OfType(Of T)().LastOrDefault()
                If f Is Nothing OrElse Not f.Visible Then Return
                ' Disposed first so later ticks cannot run the action twice.
                timer.Dispose()
                action(f)
            End Sub
        ' For a modal dialog this call returns only once the dialog has closed.
        button.PerformClick()
    End Sub

    <Fact>
    Public Sub ListsThisPostsMessagesNewestFirst()
        ' Post 2's message is excluded, and the rows come newest first. Recipient 99, absent from
        ' Postes, is shown as "?????" with the Admin key.
        Open("(1,0,'2026-1-1',true,'a',''), (1,2,'2026-1-2',false,'b',''), (1,3,'2026-1-3',true,'c',''), (1,99,'2026-1-4',false,'d',''), (2,0,'2026-1-5',false,'e','')")
        Assert.Equal({"?????|Admin|False|d", "Caisse 2|Caisse|True|c", "Bureau|Detail|False|b", "Administrateur|Admin|True|a"},
                     Enumerable.Range(1, frm.fgResult.Rows.Count - 1).Select(Function(r) Line(r, colDef.nomDest, colDef.typeDest, colDef.read, colDef.title)))
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsText()
        Open("(1,0,'2026-1-1',true,'','ancien'), (1,0,'2026-1-2',true,'','récent')")
        ' After load the newest row is selected, so its text is shown.
        Assert.Equal("récent", frm.tbMessage.Text)
        frm.fgResult.Row = 2
        Assert.Equal("ancien", frm.tbMessage.Text)
    End Sub

    <Fact>
    Public Sub NoMessageEmptiesListAndTextAndDisablesPrint()
        Open("(1,0,now(),true,'','texte')")
        ' Post 2 sent nothing, so after searching only the header row remains, the text is empty
        ' and Imprimer is disabled.
        MyPoste.PosteId = 2
        frm.btSearch.PerformClick()
        Assert.Equal("1||False", frm.fgResult.Rows.Count & "|" & frm.tbMessage.Text & "|" & frm.btPrintMessage.Enabled)
    End Sub

    <Fact>
    Public Sub FermerCloses()
        Open()
        frm.btClose.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub NewMessageIsStoredAndListed()
        Open()
        ClickThen(Of frmMessageCreate)(frm.btNew,
            Sub(dlg)
                ' The destination is chosen by its description from Postes.
                dlg.cbDest.SelectedItem = "Bureau"
                dlg.tbTitle.Text = "Nouveau"
                dlg.tbMessage.Text = "Bonjour"
                dlg.btSend.PerformClick()
            End Sub)
        frm.btSearch.PerformClick()
        Assert.Equal("Bureau|False|Nouveau|Bonjour", Line(1, colDef.nomDest, colDef.read, colDef.title, colDef.message))
    End Sub

    <Fact>
    Public Sub EmptyTitleIsRefusedAndAnnulerStoresNothing()
        Open()
        Dim refused As Boolean
        ClickThen(Of frmMessageCreate)(frm.btNew,
            Sub(dlg)
                ClickThen(Of Form)(dlg.btSend,
                    Sub(box)
                        refused = box IsNot dlg
                        box.Close()
                    End Sub)
                ' Annuler returns Cancel, so nothing is inserted.
                dlg.btCancel.PerformClick()
            End Sub)
        frm.btSearch.PerformClick()
        ' A row count of 1 means only the header row, so no message was stored.
        Assert.Equal("True|1", refused & "|" & frm.fgResult.Rows.Count)
    End Sub

    <Fact>
    Public Sub ImprimerPreviewsOnePage()
        Open("(1,2,now(),true,'titre','texte')")
        Dim seen = ""
        ClickThen(Of PrintPreviewDialog)(frm.btPrintMessage,
            Sub(dlg)
                ' The controller keeps rendered pages in memory instead of sending them to a
                ' printer, so their count can be checked.
                Dim controller As New PreviewPrintController
                dlg.Document.PrintController = controller
                dlg.Document.Print()
                seen = dlg.Text & "|" & controller.GetPreviewPageInfo().Length
                dlg.Close()
            End Sub)
        ' The caption must read "Messagerie" and the document must render exactly one page.
        Assert.Equal("Messagerie|1", seen)
    End Sub
End Class
