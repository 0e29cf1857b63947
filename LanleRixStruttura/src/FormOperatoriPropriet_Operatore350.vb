Imports System.Data.SqlClient

Public Class FormOperatoriProprietàOperatore350

    ''' <summary>
    ''' Stays False unless a save succeeds.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False

    ' Costante stringa utilizzata nel caso in cui non sia stato possibile
    ' recuperare il nome di login dell'operatore di help desk (SIDOperatoreNT)
    Const OPERATORE_NON_RICONOSCIUTO As String = "---\---"

    ''' <summary>
    ''' Starts True so text set before CaricaDati runs is not counted as a user change.
    ''' </summary>
    Dim SwFinestraInCaricamento_internal As Boolean = True
    Dim SwValoriModificati_internal As Boolean = False
    Dim SwOperatoreNonRiconosciuto_internal As Boolean = False
    Dim NodoPadre_internal As System.Windows.Forms.TreeNode
    Dim NomeServer_internal As String = ""
    Dim NomeDataBase_internal As String = ""
    Dim ConnectionTimeOut_internal As Short = 0
    Dim SIDOrganizzazione_internal As System.Guid = FunzioniRentador.GUID_NULLO
    Dim SIDTipoGruppoSupporto1_internal As System.Guid = FunzioniRentador.GUID_NULLO
    Dim SIDTipoGruppoSupporto2_internal As System.Guid = FunzioniRentador.GUID_NULLO
    Dim SIDGruppoSupporto_internal As System.Guid = FunzioniRentador.GUID_NULLO
    Dim StringaSIDOperatoreNT_internal As String = ""

#Region "Metodi e funzioni pubbliche"

    '=================================================================
    ' Routine:      ShowDialogConDati
    ' Descrizione:  Apre la finestra ed assegna nome istanza
    '               server e pubblica delle funzioni/procedure
    '               dello Store Procedure Provider
    '               Assegna anche il nome server e il nome database
    '=================================================================
    Public Function ShowDialogConDati _
        (
            ByVal NomeServer As String, _
            ByVal NomeDataBase As String, _
            ByVal ConnectionTimeOut As Short, _
            ByVal NodoPadre As System.Windows.Forms.TreeNode, _
            ByVal SIDOrganizzazione As System.Guid, _
            ByVal SIDTipoGruppoSupporto1 As System.Guid, _
            ByVal SIDTipoGruppoSupporto2 As System.Guid, _
            ByVal SIDGruppoSupporto As System.Guid, _
            ByVal StringaOperatoreNT As String _
        ) As Boolean

        ' Passa dei dati supplementari
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        NodoPadre_internal = NodoPadre
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
        SIDGruppoSupporto_internal = SIDGruppoSupporto
        StringaSIDOperatoreNT_internal = StringaOperatoreNT

        ' Every value above must be set before this call, because Load reads them through
        ' CaricaDati.
        Me.ShowDialog()

        ' True only if ButtonOK_Click saved successfully before the dialog closed.
        Return (ValoreRitorno_internal)

    End Function

#End Region

#Region "Routine e funzioni private"

    '=================================================================
    ' Routine:      "FormOperatore_FormClosing"
    ' Descrizione:  Evento generato quando il form viene chiuso
    '=================================================================
    Private Sub FormOperatoriProprietàOperatore350_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If SwValoriModificati_internal Then
            ' Yes lets the close go ahead and loses the edits; No cancels it and keeps the dialog
            ' open. This covers Annulla, Esc and the window's close box alike.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    '=================================================================
    ' Routine:      "FormOperatore_Load"
    ' Descrizione:  Europeizzazione del form
    '=================================================================
    Private Sub FormOperatoriProprietàOperatore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Europeizzazione del form
        GlobalizzaControlli()

        ' Rende trasparenti le label (così con il colore di sfondo grigio e' molto meglio)
        LabelDescrizioneOperatore.BackColor = Color.Transparent
        LabelUtenteDominioAssociatoOperatore.BackColor = Color.Transparent
        LabelEMailOperatore.BackColor = Color.Transparent
        LabelTelefonoOperatore.BackColor = Color.Transparent

        ' Imposta l'ordine di tabulazione
        Dim nOrdineTab As Integer = 0
        ' The tab order is set here at run time and overrides the order given in the designer.
        TextBoxDescrizioneOperatore.TabIndex = nOrdineTab : nOrdineTab += 1
        TextBoxUtenteDominioAssociatoOperatore.TabIndex = nOrdineTab : nOrdineTab += 1
        TextBoxEMailOperatore.TabIndex = nOrdineTab : nOrdineTab += 1
        TextBoxTelefonoOperatore.TabIndex = nOrdineTab : nOrdineTab += 1

        ButtonHelp.TabIndex = nOrdineTab : nOrdineTab += 1
        ButtonOK.TabIndex = nOrdineTab : nOrdineTab += 1
        ButtonAnnulla.TabIndex = nOrdineTab

        ' Carica i dati
        CaricaDati()

    End Sub

    '=================================================================
    ' Routine:      "GlobalizzaControlli"
    ' Descrizione:  Carica le stringhe della lingua corrente
    '               (vedi resource My.Resources)
    '=================================================================
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_operatore
        LabelDescrizioneOperatore.Text = My.Resources.Descrizione_operatore
        LabelUtenteDominioAssociatoOperatore.Text = My.Resources.Utente_di_dominio
        LabelEMailOperatore.Text = My.Resources.eMail
        LabelTelefonoOperatore.Text = My.Resources.Telefono
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    '=================================================================
    ' Routine:      "CaricaDati"
    ' Descrizione:  Carica i dati dell'operatore
    '=================================================================
    Sub CaricaDati()

        Dim Errore As Boolean = False
        Dim TestoErrore As String = ""
        Dim Sc As SqlConnection
        Dim Istruzione As String = ""
        Dim Comando As SqlCommand
        Dim Rs As SqlDataReader
        Dim nProgCampo As Integer
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' While this is True, the TextChanged handlers do not mark the form as modified, so
        ' filling the fields from the database does not trigger the unsaved-changes prompt.
        SwFinestraInCaricamento_internal = True

        If NodoPadre_internal Is Nothing Then
            TextBoxDescrizioneOperatore.Text = ""
            TextBoxEMailOperatore.Text = ""
            TextBoxTelefonoOperatore.Text = ""
            TextBoxUtenteDominioAssociatoOperatore.Text = ""
        Else
            ' A parent node means an existing operator is being edited, so its domain user is
            ' locked. ButtonOK_Click relies on ReadOnly to tell an edit from a new operator.
            TextBoxUtenteDominioAssociatoOperatore.ReadOnly = True
            Sc = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Sc.Open()
            Catch ex As Exception
                Errore = True
                TestoErrore = ex.Message
            End Try

            If Errore = False Then

                Istruzione = _
                    "Select DescrizioneOperatore, EMailOperatore, TelefonoOperatore, suser_sname(SIDOperatoreNT)"
                ' Inizio modifica 3.5.70
                Istruzione = Istruzione & " from GruppiSupportoOperatori"
                ' Fine modifica 3.5.70
                Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione = Istruzione & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Istruzione = Istruzione & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                Istruzione = Istruzione & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                ' The SID arrives as hexadecimal text; style 1 of convert expects the "0x" prefix,
                ' and varbinary(85) is the size SQL Server uses for login SIDs. Text in any other
                ' form will not match and no row is returned.
                Istruzione = Istruzione & "   and SIDOperatoreNT = convert(varbinary(85), @SIDOperatoreNT, 1)"

                Comando = New SqlCommand(Istruzione, Sc)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1_internal)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2_internal)
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto_internal)
                Comando.Parameters.AddWithValue("@SIDOperatoreNT", StringaSIDOperatoreNT_internal)
                Try
                    Rs = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    TestoErrore = ex.Message
                End Try

                If Errore = False Then
                    With Rs
                        ' With no matching row the fields keep their initial contents and no
                        ' message is shown.
                        If .HasRows Then
                            .Read()
                            ' The field index follows the column order of the select list; the two
                            ' must change together.
                            nProgCampo = 0
                            TextBoxDescrizioneOperatore.Text = .GetString(nProgCampo).Trim
                            nProgCampo += 1
                            TextBoxEMailOperatore.Text = .GetString(nProgCampo).Trim
                            nProgCampo += 1
                            TextBoxTelefonoOperatore.Text = .GetString(nProgCampo).Trim
                            nProgCampo += 1
                            ' suser_sname returns NULL when the SID no longer resolves to a
                            ' Windows account, so GetString throws. The placeholder is shown
                            ' instead, and the flag makes the save send an empty operator string
                            ' rather than "---\---".
                            Try
                                TextBoxUtenteDominioAssociatoOperatore.Text = .GetString(nProgCampo).Trim
                            Catch ex As Exception
                                MsgBox(My.Resources.L_utente_Windows_associato_all_operatore_non_è_stato_trovato, _
                                       MsgBoxStyle.Critical, My.Resources.Attenzione)
                                SwOperatoreNonRiconosciuto_internal = True
                                TextBoxUtenteDominioAssociatoOperatore.Text = OPERATORE_NON_RICONOSCIUTO
                            End Try
                        End If
                    End With
                Else
                    ' The dialog closes with ValoreRitorno_internal still False.
                    ' SwValoriModificati_internal is False here, so FormClosing closes without a
                    ' prompt.
                    MsgBox(TestoErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Me.Close()
                End If ' If Errore = False Then

                Sc.Close()

            Else
                MsgBox(TestoErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Me.Close()

            End If ' If Errore = False Then             

        End If

        ' From here on, any edit to description, e-mail or phone sets the modified flag. Changes
        ' to the domain user field are not tracked.
        SwFinestraInCaricamento_internal = False

    End Sub

    '=================================================================
    ' Routine:      "ButtonAnnulla_Click"
    ' Descrizione:  Evento generato quando viene premuto il pulsante
    '               "Annulla"
    '=================================================================
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    '=================================================================
    ' Routine:      "ButtonOK_Click"
    ' Descrizione:  Evento generato quando viene premuto il pulsante
    '               "OK"
    '=================================================================
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim S As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim StringaOperatore As String
        Dim MCom As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' The placeholder must never reach the stored procedure, so an unrecognised operator is
        ' saved with an empty string.
        If SwOperatoreNonRiconosciuto_internal Then
            StringaOperatore = ""
        Else
            StringaOperatore = TextBoxUtenteDominioAssociatoOperatore.Text.Trim
        End If      

        ' Se l'utente è modificabile...
        Dim VquaviTorrnoMsg As MsgBoxResult
        ' The duplicate check runs only for a new operator (editable field). An edit always
        ' proceeds straight to the save.
        If TextBoxUtenteDominioAssociatoOperatore.ReadOnly = False Then
            If MCom.OperatoreEsistente350 _
                (NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, _
                SIDGruppoSupporto_internal, Trim(TextBoxUtenteDominioAssociatoOperatore.Text)) Then
                VquaviTorrnoMsg = MsgBox(My.Resources.L_operatore_è_già_presente_all_interno_del_gruppo_di_supporto_selezionato & ". " & _
                                       My.Resources.Vuoi_sovrascrivere_l_oggetto, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                'Vbyes=6, VbNo=7, VbCancel=2
            Else
                ' No existing operator to overwrite, so the save goes ahead without asking.
                VquaviTorrnoMsg = MsgBoxResult.Yes
            End If
        Else
            ' An existing operator is being edited, so there is no overwrite to confirm.
            VquaviTorrnoMsg = MsgBoxResult.Yes
        End If
        If VquaviTorrnoMsg = MsgBoxResult.Yes Then

            ' Inizio modifica 5.40               
            S.SPOperatoreCreaOModifica_ASYNC _
                (NomeServer_internal, NomeDataBase_internal, False, _
                SIDOrganizzazione_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, _
                SIDGruppoSupporto_internal, StringaOperatore, TextBoxDescrizioneOperatore.Text.Trim, False, _
                TextBoxEMailOperatore.Text.Trim, TextBoxTelefonoOperatore.Text.Trim)
            ' Fine modifica 5.40

            If Not S.ErroreProcedura Then
                ' Cleared before Close so FormClosing does not ask to discard changes that have
                ' just been saved.
                SwValoriModificati_internal = False
                If Not (NodoPadre_internal Is Nothing) Then
                    ' Modifica l'etichetta del nodo padre
                    NodoPadre_internal.Text = _
                        Trim(TextBoxDescrizioneOperatore.Text) & _
                        " (" & Trim(TextBoxUtenteDominioAssociatoOperatore.Text) & ")"
                End If
                ' The only place the result becomes True. ShowDialogConDati returns False whenever
                ' the dialog closes without a successful save.
                ValoreRitorno_internal = True
                Me.Close()
            Else
                ' On failure the dialog stays open with the edits intact, so the user can retry or
                ' cancel.
                MsgBox(S.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    '=================================================================
    ' Routine:      "ButtonHelp_Click"
    ' Descrizione:  Evento generato quando viene premuto il pulsante
    '               "Help"
    '=================================================================
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        ' Mostra l'help
        Dim SP As New LanleRix.StoredProcedures.Help35()
        Dim MCom As New LanleRix.ModuliComuni.ModuliComuni(30)
        MCom.ShowHelp(Me, SP.HelpFile, _
                      CStr(HelpNavigator.Topic), _
                      SP.TPHelpDeskRuoliGruppiSupportoEOperatori)

    End Sub

#End Region

    '=================================================================
    ' Routine:      "TextBoxDescrizioneOperatore_TextChanged"
    ' Descrizione:  Evento generato durante il cambiamento del testo
    '               del campo
    '=================================================================
    Private Sub TextBoxDescrizioneOperatore_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles TextBoxDescrizioneOperatore.TextChanged
        If SwFinestraInCaricamento_internal = False Then
            SwValoriModificati_internal = True
        End If
    End Sub

    '=================================================================
    ' Routine:      "TextBoxEMailOperatore_TextChanged"
    ' Descrizione:  Evento generato durante il cambiamento del testo
    '               del campo
    '=================================================================
    Private Sub TextBoxEMailOperatore_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles TextBoxEMailOperatore.TextChanged
        If SwFinestraInCaricamento_internal = False Then
            SwValoriModificati_internal = True
        End If
    End Sub

    '=================================================================
    ' Routine:      "TextBoxTelefonoOperatore_TextChanged"
    ' Descrizione:  Evento generato durante il cambiamento del testo
    '               del campo
    '=================================================================
    Private Sub TextBoxTelefonoOperatore_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles TextBoxTelefonoOperatore.TextChanged
        If SwFinestraInCaricamento_internal = False Then
            SwValoriModificati_internal = True
        End If
    End Sub

End Class
