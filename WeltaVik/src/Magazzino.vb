''' <summary>
''' Looks up a stock item by code, lets the user edit its quantity and writes the change back
''' through the service object in Variabili.WS. A code can come from an input box or from a combo
''' box that is filled on first use, and both paths go through search. search clears the fields,
''' fetches the item and stores its id in lastArticolo. The save handler fetches the item again by
''' that id and writes only a positive, changed quantity. primaSelezioneCombo makes the first
''' selection event after the combo is filled skip the search.
''' </summary>
Public Class Magazzino
    ''' <summary>
    ''' Id of the item on screen; set to zero when a search finds nothing. The save handler uses it
    ''' to fetch the item again.
    ''' </summary>
    Dim lastArticolo As Integer = 0
    Dim primaSelezioneCombo As Boolean = True

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Forms.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Private Sub MenuItem_Cerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Cerca.Click
        Try
            Dim caption As String = "Richiesta codice"
            Dim msg As String = "Leggi il codice articolo"
            ' Whatever the input box returns goes to search, which ignores blank or
            ' whitespace-only text.
            Dim codice As String = InputBox(msg, caption)
            Me.search(codice)

        Catch ex As Exception
            Throw ex
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub search(ByVal codice As String)
        Try
            ' Blank codes leave the fields and the Save menu as they were.
            If codice.Trim.Length > 0 Then
                Cursor.Current = Cursors.WaitCursor
                clean()

                Dim articolo As DORSAZA_WCF.StruttureArticolo = Variabili.WS.get_Articolo(codice, 0, True)

                ' An _id of zero or less counts as not found.
                If articolo._id > 0 Then
                    popolaDati(articolo)
                    MenuItem_Salva.Enabled = True
                Else
                    ' The cursor is reset before the message box so the wait cursor does not show
                    ' while it is open.
                    Cursor.Current = Cursors.Default
                    MsgBox("Articolo non trovato", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    lastArticolo = 0
                    MenuItem_Salva.Enabled = False
                End If

                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub clean()
        TextBox_Codice.Text = String.Empty
        TextBox_Descrizione.Text = String.Empty
        NumericUpDown_Quantita.Value = 0
    End Sub

    Private Sub popolaDati(ByVal articolo As DORSAZA_WCF.StruttureArticolo)
        Me.lastArticolo = articolo._id
        TextBox_Codice.Text = articolo._codice
        TextBox_Descrizione.Text = articolo._descrizione
        NumericUpDown_Quantita.Value = articolo._quantita
    End Sub

    Private Sub MenuItem_Salva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Salva.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            ' A zero quantity is never sent.
            If NumericUpDown_Quantita.Value > 0 Then
                ' Fetches by id with an empty code so the write starts from the service's current
                ' record and replaces only the quantity.
                Dim articolo As DORSAZA_WCF.StruttureArticolo = Variabili.WS.get_Articolo(String.Empty, Me.lastArticolo, True)

                ' If the quantity is unchanged nothing is sent and the fields stay filled.
                If articolo._quantita <> NumericUpDown_Quantita.Value Then
                    articolo._quantita = NumericUpDown_Quantita.Value
                    Dim esito As Boolean = Variabili.WS.set_Articolo(articolo).Value

                    If esito Then
                        ' pulisco i campi
                        clean()
                    Else
                        Cursor.Current = Cursors.Default
                        MsgBox("Problema durante la registrazione", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    End If
                End If
            End If

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Throw ex
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub PictureBox_ComboBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox_ComboBox.Click
        Try
            ' True only when the list is still empty and is about to be bound. On later clicks the
            ' list is reused and the next selection searches at once.
            primaSelezioneCombo = (ComboBox_Codici.Items.Count = 0)
            Cursor.Current = Cursors.WaitCursor

            If ComboBox_Codici.Items.Count = 0 Then
                ComboBox_Codici.Items.Clear()
                ComboBox_Codici.DataSource = Variabili.WS.get_Codici()
            End If

            ComboBox_Codici.Show()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Throw ex
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub ComboBox_Codici_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Codici.SelectedValueChanged
        Try
            ' Example: the first click binds the codes, the first selection event after that is
            ' skipped, and the user's next pick runs search.
            If primaSelezioneCombo Then
                primaSelezioneCombo = False
                Exit Sub
            End If

            Dim codiceArticolo As String = CType(sender, ComboBox).SelectedItem.ToString

            Me.search(codiceArticolo)
        Catch ex As Exception
            Throw ex
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub MenuItem_Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Menu.Click
        ' The form is hidden, not closed, so its fields and lastArticolo keep their values.
        Me.Hide()
    End Sub
End Class
