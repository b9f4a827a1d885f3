<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessageSent
    Inherits Syvoza.slBaseGrid.frmBaseRech

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMessageSent))
        Me.btPrintMessage = New System.Windows.Forms.Button()
        Me.btNew = New System.Windows.Forms.Button()
        Me.tbMessage = New System.Windows.Forms.TextBox()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        Me.elemSel.Location = New System.Drawing.Point(533, 430)
        Me.elemSel.Size = New System.Drawing.Size(29, 5)
        '
        'lblNoResult
        '
        Me.lblNoResult.Location = New System.Drawing.Point(533, 430)
        Me.lblNoResult.Size = New System.Drawing.Size(29, 5)
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(533, 430)
        Me.btSearch.Size = New System.Drawing.Size(29, 5)
        '
        'gbResult
        '
        Me.gbResult.Location = New System.Drawing.Point(11, 11)
        Me.gbResult.Size = New System.Drawing.Size(609, 295)
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Size = New System.Drawing.Size(605, 278)
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.tbMessage)
        Me.szDialog.Controls.Add(Me.btPrintMessage)
        Me.szDialog.Controls.Add(Me.btNew)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.MinimumSize = New System.Drawing.Size(625, 455)
        Me.szDialog.Size = New System.Drawing.Size(625, 455)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btNew, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrintMessage, 0)
        Me.szDialog.Controls.SetChildIndex(Me.tbMessage, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(533, 417)
        Me.btClose.Size = New System.Drawing.Size(87, 32)
        '
        'btPrint
        '
        Me.btPrint.Location = New System.Drawing.Point(533, 430)
        Me.btPrint.Size = New System.Drawing.Size(29, 5)
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 455)
        Me.C1StatusBar1.Size = New System.Drawing.Size(625, 23)
        '
        'btPrintMessage
        '
        Me.btPrintMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btPrintMessage.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btPrintMessage.Location = New System.Drawing.Point(449, 417)
        Me.btPrintMessage.Name = "btPrintMessage"
        Me.btPrintMessage.Size = New System.Drawing.Size(83, 32)
        Me.btPrintMessage.TabIndex = 94
        Me.btPrintMessage.Text = "&Imprimer"
        '
        'btNew
        '
        Me.btNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btNew.Location = New System.Drawing.Point(11, 417)
        Me.btNew.Name = "btNew"
        Me.btNew.Size = New System.Drawing.Size(104, 32)
        Me.btNew.TabIndex = 93
        Me.btNew.Text = "&Nouveau message"
        '
        'tbMessage
        '
        Me.tbMessage.Location = New System.Drawing.Point(11, 311)
        Me.tbMessage.MaxLength = 5000
        Me.tbMessage.Multiline = True
        Me.tbMessage.Name = "tbMessage"
        Me.tbMessage.ReadOnly = True
        Me.tbMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbMessage.Size = New System.Drawing.Size(609, 100)
        Me.tbMessage.TabIndex = 95
        '
        'frmMessageSent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSearch = True
        Me.ClientSize = New System.Drawing.Size(625, 478)
        Me.Name = "frmMessageSent"
        Me.Text = "Messages envoyés"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btPrintMessage As System.Windows.Forms.Button
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents tbMessage As System.Windows.Forms.TextBox
End Class
