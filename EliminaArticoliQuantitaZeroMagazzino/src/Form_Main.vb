' Asks twice for confirmation, then reads every warehouse item through Magazzino.Get_Magazzino,
' keeps those with zero quantity and deletes them one by one with Magazzino.Delete. Progress is
' shown on a progress bar and a status label, and each step is appended to a log that is copied to
' TextBox_Log whether the run ends normally or on error. A failed delete throws, which stops the
' loop, and the Finally block restores the button, cursor and progress bar.
Option Strict On

Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

Public Class Form_Main

#Region " Routines "

    Private Sub Button_DoIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_DoIt.Click
      '-------------------------------------------------------------------------------------
      ' --> in questa stringa andiamo a scrivere le operazioni effettuate, per riaversarle
      ' --> al controllo operazioni riportato in UI nell'apposito tab
      '-------------------------------------------------------------------------------------
      Dim operationLog As New System.Text.StringBuilder
      Try
        Dim magazzino As New Magazzino

        '--------------------------------------------------------------------------
        ' --> richiediamo conferma
        '--------------------------------------------------------------------------
        If MsgBox("Eliminare dal magazzino gli articoli con quantità pari a zero?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Conferma eliminazione articoli") = MsgBoxResult.No Then
          End
        End If
        ' Answering No above or Yes here runs End, which terminates the whole application rather
        ' than just leaving this handler.
        If MsgBox("Questa operazione non è reversibile: desideri interromperla adesso?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Conferma uscita da questo addon") = MsgBoxResult.Yes Then
          End
        End If

        ' Disabled so that the DoEvents calls below cannot start a second run of this handler.
        Button_DoIt.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        Dim articoliEliminati As Integer = 0
        Dim articoliConsiderati As Integer = 0
        Label_Status.Text = "Lettura database..."
        operationLog.AppendLine("Lettura database...")
        ' Lets the label repaint before the warehouse read blocks the UI thread.
        Application.DoEvents()

        '--------------------------------------------------------------------------
        ' --> nascondiamo la ProgressBar_Operation e creiamo l'elenco articoli
        '--------------------------------------------------------------------------
        ProgressBar_Operation.Visible = False
        '---
        Dim listaArticoliZeri As New List(Of Articolo)
        For Each articoloCorrente As Articolo In magazzino.Get_Magazzino()
          ' Only an exact zero matches, so items with negative quantities are kept.
          If articoloCorrente.Quantita = 0 Then
            listaArticoliZeri.Add(articoloCorrente)
          End If
        Next
        '---
        operationLog.AppendLine("Trovati articoli = " & listaArticoliZeri.Count)
        ' The bar holds a percentage, so the maximum is fixed at 100 whatever the item count.
        ProgressBar_Operation.Maximum = 100
        ProgressBar_Operation.Visible = True
        For Each articoloCorrente As Articolo In listaArticoliZeri
          articoliConsiderati += 1
          ' Int truncates: with 3 items the bar shows 33, 66 and then 100. An empty list skips the
          ' loop, so there is no division by zero.
          ProgressBar_Operation.Value = CInt(Int(articoliConsiderati / listaArticoliZeri.Count * 100))
          operationLog.AppendLine("articoloCorrente = " & articoloCorrente.Codice)
          ' The total shown is the list size: with 250 items to delete, item 7
          ' shows as 007/250 and item 25 as 025/250.
          Label_Status.Text = "Articolo (" & articoliConsiderati.ToString.PadLeft(listaArticoliZeri.Count.ToString.Length, "0"c) & "/" & listaArticoliZeri.Count & ") " & articoloCorrente.Codice
          ' Delete reports failure by returning False, which the next check turns into an
          ' exception.
          Dim ris As Boolean = magazzino.Delete(articoloCorrente)
          If ris = False Then
            ' Throwing ends the run. Items already deleted stay deleted, and the log is copied
            ' to TextBox_Log in the Catch block.
            Throw New Exception("Errore durante l'eliminazione dell'articolo: " & articoloCorrente.Codice)
          End If
          '---
          articoliEliminati += 1
          ' Keeps the label and progress bar repainting between deletions.
          Application.DoEvents()
        Next

        Me.Cursor = Cursors.Default

        Label_Status.Text = String.Empty
        operationLog.AppendLine("Eliminati articoli = " & articoliEliminati.ToString)
        MsgBox("Operazione ultimata: eliminati " & articoliEliminati.ToString & " articoli", MsgBoxStyle.Information, "Articoli eliminati")
        ' On success the log reaches the text box only here.
        TextBox_Log.Text = operationLog.ToString

      Catch ex As Exception
        Me.Cursor = Cursors.Default
        Label_Status.Text = "Errore!"
        TextBox_Log.Text = operationLog.ToString
        MsgBox(ex.Message, MsgBoxStyle.Critical, "Errore durante l'elaborazione")
      Finally
        ' Runs on both paths, so the button is re-enabled even after an error.
        Me.Cursor = Cursors.Default
        ProgressBar_Operation.Visible = False
        Button_DoIt.Enabled = True
      End Try
    End Sub

#End Region

End Class
