' Lists the messages sent by the current workstation, newest first, in a read-only grid, and shows
' the selected one's text below it. FillGrid reads the messages, works out each recipient's name
' and kind from the Postes table, and writes one row per message into the columns indexed by
' colDef. A change of row calls SelectLine, which copies the stored body into tbMessage.
' PrintMessage prints the current row's title, date and recipient with that text box's contents.
' The two image maps are filled in PostInitializeDialog and emptied in CloseForm.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slConnect

Public Class frmMessageSent
    Inherits Syvoza.slBaseGrid.frmBaseRech

#Region "PRIVATE"

    ''' <summary>
    ''' Recipient kinds: the value FillGrid stores in the typeDest cell is the key looked up in
    ''' imageMapTypeDest to choose the icon.
    ''' </summary>
    Private Enum TypeDestEnum
        Admin
        Detail
        Caisse
    End Enum
    ''' <summary>
    ''' Column indexes into fgResult: their order must match myColList entry by entry, because
    ''' FillGrid, SelectLine and PrintMessage address cells only through these values.
    ''' </summary>
    Public Enum colDef
        id = 0
        typeDest
        read
        dateMsg
        nomDest
        title
        message
        lastCol
    End Enum
#Region "Variables"
    ''' <summary>
    ''' One descriptor for each colDef value before lastCol, seven in all, in colDef order.
    ''' </summary>
    Private myColList As New List(Of cGridColDesc) From { _
            New cGridColDesc("id", cGridColDesc.gridColType.gcHiden, 1), _
            New cGridColDesc("  ", GetType(Object)), _
            New cGridColDesc(My.Resources.ButtonEtat, GetType(Object)), _
            New cGridColDesc(My.Resources.TitleDate, cGridColDesc.gridColType.gctDateField), _
            New cGridColDesc("Envoyé à", cGridColDesc.gridColType.gctString), _
            New cGridColDesc(My.Resources.TitleTitre, cGridColDesc.gridColType.gctString, 8), _
            New cGridColDesc("msg", cGridColDesc.gridColType.gctString, 1) _
            }

    ''' <summary>
    ''' The grid shows the image whose key equals the cell value, so the keys must have the same
    ''' type as the values FillGrid stores.
    ''' </summary>
    Private imageMapTypeDest As New Hashtable
    Private imageMapStatus As New Hashtable
#End Region

#End Region

#Region "INTERFACE"

#Region "INITIALISATION"
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        Me.fgAllowEdit = False
        hasTotalRow = False
        ColList = myColList

        Me.handleRowColChange = False
        SetIcon(My.Resources.mail_read_16)

    End Sub

    ''' <summary>
    ''' Attaches the icon maps to the typeDest and read columns, and sets ImageAndText to False so
    ''' that only the icon is shown, not the raw enum or Boolean value.
    ''' </summary>
    Protected Overrides Sub PostInitializeDialog()
        Me.imageMapTypeDest.Add(TypeDestEnum.Admin, My.Resources.admin_16)
        Me.imageMapTypeDest.Add(TypeDestEnum.Detail, My.Resources.Detail_16)
        Me.imageMapTypeDest.Add(TypeDestEnum.Caisse, My.Resources.Caisse_16)
        Me.fgResult.Cols(colDef.typeDest).ImageMap = Me.imageMapTypeDest
        Me.fgResult.Cols(colDef.typeDest).ImageAndText = False
        Me.fgResult.Cols(colDef.typeDest).ImageAlign = ImageAlignEnum.CenterCenter

        ' The keys are Booleans because FillGrid stores msg.lu as it is: an unread message (False)
        ' shows the closed envelope.
        Me.imageMapStatus.Add(False, My.Resources.mailclose_16)
        Me.imageMapStatus.Add(True, My.Resources.mailopen_16)
        Me.fgResult.Cols(colDef.read).ImageMap = Me.imageMapStatus
        Me.fgResult.Cols(colDef.read).ImageAndText = False
        Me.fgResult.Cols(colDef.read).ImageAlign = ImageAlignEnum.CenterCenter
    End Sub

    Protected Overrides Sub EnableActionButtons(ByVal enable As Boolean)
        MyBase.EnableActionButtons(enable)
        ' The print button follows the base's action buttons, so it is enabled and disabled
        ' together with them.
        Me.btPrintMessage.Enabled = enable
    End Sub


#End Region

#Region "TERMINE"

    ''' <summary>
    ''' Empties and releases both image maps before the base closes the form.
    ''' </summary>
    Protected Overrides Sub CloseForm()
        Me.imageMapTypeDest.Clear()
        Me.imageMapTypeDest = Nothing
        Me.imageMapStatus.Clear()
        Me.imageMapStatus = Nothing
        MyBase.CloseForm()
    End Sub

#End Region

#Region "GRILLE DE RESULTATS"

    Protected Overrides Function FillGrid() As Integer

        BeginDatabaseSearch()
        EndDatabaseSearch()

        Dim curRow As Row
        Dim cnt As Integer
        Dim dcMsg As New dcMessageDataContext(slConnect.defs.gDBConfigMgr.cxString)

        Using dcMsg
            ' récupération dans la base
            Dim qryMsg = From m As Message In dcMsg.Message Where m.idPosteSend = slBase.defs.MyPoste.PosteId Order By m.dateMsg Descending
            ' Count runs its own query. With no messages, the text box is cleared and 0 is
            ' returned before any row is added.
            Dim cLine As Integer = qryMsg.Count

            If (cLine = 0) Then
                ClearMessage()
                Return 0
            End If

            For Each msg As Message In qryMsg
                ' The fraction is taken before cnt is incremented, so with 4 messages the bar
                ' reports 0, 0.25, 0.5 and then 0.75.
                StepProgressBar(cnt / cLine)
                cnt += 1
                curRow = Me.fgResult.Rows.Add
                Dim nomDest As String
                Dim typedest As TypeDestEnum

                ' An idPosteDest of 0 marks a message to the administrator, and no Postes lookup
                ' is made for it.
                If (msg.idPosteDest = 0) Then
                    nomDest = My.Resources.TxtAdministrateur
                    typedest = TypeDestEnum.Admin

                Else
                    ' One lookup per message. If the post is not found, the row shows "?????" with
                    ' the admin icon.
                    Dim qryPoste = dcMsg.Postes.FirstOrDefault(Function(p) p.id = msg.idPosteDest)
                    If (qryPoste Is Nothing) Then
                        nomDest = "?????"
                        typedest = TypeDestEnum.Admin
                    Else
                        nomDest = qryPoste.description

                        ' A post with no idMag gets the Detail icon, and a post with one gets the
                        ' Caisse icon.
                        If (Not qryPoste.idMag.HasValue) Then
                            typedest = TypeDestEnum.Detail
                        Else
                            typedest = TypeDestEnum.Caisse
                        End If
                    End If
                End If

                curRow.Item(colDef.id) = msg.id
                curRow.Item(colDef.dateMsg) = msg.dateMsg
                curRow.Item(colDef.nomDest) = nomDest
                curRow.Item(colDef.typeDest) = typedest
                curRow.Item(colDef.read) = msg.lu
                curRow.Item(colDef.title) = msg.title
                curRow.Item(colDef.message) = msg.message
            Next
            Return cLine
        End Using
    End Function

    Protected Overrides Sub ChangeRowPosition()
        SelectLine()
    End Sub

    Private Sub SelectLine()
        ' The static value keeps the last shown id between calls, so selecting the same message
        ' again leaves the text box as it is. Its start value of -1 makes the first selection load
        ' the text.
        Static pMsg As Integer = -1
        Dim row As Integer = Me.fgResult.Row
        Dim mid As Integer = CInt(Me.fgResult(row, colDef.id))

        If (pMsg <> mid) Then
            pMsg = mid
            Me.tbMessage.Text = CStr(Me.fgResult(row, colDef.message))
        End If
    End Sub
#End Region

    Private Sub ClearMessage()
        Me.tbMessage.Text = ""
    End Sub

    ''' <summary>
    ''' Opens the creation dialog modally. Nothing here reloads the grid afterwards.
    ''' </summary>
    Private Shared Sub NewMessage()

        Using frm As New frmMessageCreate()
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The body is printed from tbMessage rather than from the message cell, so it is the text that
    ''' SelectLine last loaded.
    ''' </summary>
    Private Sub PrintMessage()

        ' impression du message
        Dim curRow As Row = Me.fgResult.Rows(Me.fgResult.Row)

        Using cpt As New CGridPrinter
            ' Création du titre
            cpt.AddTitle(CType(curRow(colDef.title), String))

            ' préparation de l'entete
            cpt.DefaultLineSpacing = "1mm"
            Dim trn As C1.C1Preview.RenderTable = cpt.PrepareHeaderTable()
            ' A two-row header table holds the bold labels in the first column, 15% of the width,
            ' and the values in the second.
            trn.Cols.Count = 2
            trn.Cols(0).Width = New C1.C1Preview.Unit("15%parent")
            cpt.AddTableText(trn, 0, 0, "Envoyé le", CGridPrinter.PrintStyleEnum.Bold, False)
            cpt.AddTableText(trn, 0, 1, CStr(curRow(colDef.dateMsg)), CGridPrinter.PrintStyleEnum.Normal, False)
            cpt.AddTableText(trn, 1, 0, "A", CGridPrinter.PrintStyleEnum.Bold, False)
            cpt.AddTableText(trn, 1, 1, CStr(curRow(colDef.nomDest)), CGridPrinter.PrintStyleEnum.Normal, False)
            ' Finalisation de l'entete
            cpt.AddElement(trn)

            cpt.AddText("")
            cpt.AddText(Me.tbMessage.Text)
            ' Whether a preview is shown comes from the workstation's DispPrintPrev setting.
            cpt.LaunchPrintDoc(My.Resources.TitleMessagerie, slBase.defs.MyPoste.DispPrintPrev, 1)

        End Using

    End Sub

#End Region

#Region "BOUTONS"

    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        NewMessage()
    End Sub

    Private Sub btPrintMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrintMessage.Click
        PrintMessage()
    End Sub

#End Region

End Class
