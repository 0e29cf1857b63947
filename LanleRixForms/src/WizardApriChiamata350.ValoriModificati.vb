' Handles change notifications for the ticket-opening wizard control. Each handler for a child
' control, button, text box, check box or radio button raises ValoriModificati to tell listeners
' that data changed; most handlers suppress this while SwControlloInCaricamento is True. Many
' handlers then decide whether Avanti may be used by calling one of the
' ControlloNullaOstaPerAvanzareAlPannello functions and raising AttivaBottoneAvanti or
' DisattivaBottoneAvanti. A problem-type change is confirmed with the user; once accepted, the
' three selected type SIDs are stored, the per-panel loaded flags are cleared and the database is
' checked for supplier/contract and support-group configurations, while a refusal reloads the
' selector with the stored SIDs. RecuperaTelefoniEMailDaPostazione reads a workstation's e-mail
' and phone numbers with its own parameterised query, using the NomeServer and NomeDatabase fields
' that every database call here shares.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' While True, changes are treated as programmatic. Most handlers skip raising
    ''' ValoriModificati, and the two contact check-box handlers skip everything except enabling
    ''' ControlloSelezionePostazione. ControlloSelezionePostazione_ValoriModificati and
    ''' ButtonSfogliaPostazioneContatto_Click do not look at this flag at all.
    ''' </summary>
    Dim SwControlloInCaricamento As Boolean

    ''' <summary>
    ''' Set in ButtonSfogliaPostazioneContatto_Click only when the dialog returns something other
    ''' than ModuloFunzioni.GUID_NULLO. Inside RecuperaTelefoniEMailDaPostazione a parameter with
    ''' the same name hides this field.
    ''' </summary>
    Dim SIDPostazioneContatto As Guid
    ''' <summary>
    ''' Passed to ControlloSelezionePostazione.CaricaDati together with the workstation fields
    ''' below.
    ''' </summary>
    Dim SIDTipoPostazione As Guid

    ''' <summary>
    ''' These workstation values are all handed to ControlloSelezionePostazione.CaricaDati after a
    ''' browse selection. eMail and the phone fields share names with the ByRef parameters of
    ''' RecuperaTelefoniEMailDaPostazione, which hide them there, so that function writes only to
    ''' the caller's variables and never to these fields.
    ''' </summary>
    Dim SwPublic As Boolean
    Dim SwAttivaAggiornamentoAutomatico As Boolean
    Dim Prefisso As String
    Dim DescrizionePostazione As String
    Dim Ruolo As String
    Dim MatricolaAziendale As String
    Dim LoginUtenteDominioAssociato As String
    Dim eMail As String
    Dim Telefono As String
    Dim Telefono2 As String
    Dim TelefonoMobile As String
    Dim TelefonoFax As String
    Dim TelefonoAbitazione As String
    Dim TelefonoAbitazione2 As String
    Dim Dipartimento As String
    Dim ArrayImmagineUtente() As Byte

    ''' <summary>
    ''' Last accepted problem type at each of the three levels. They are refreshed from
    ''' ControlloSelezioneTipoProblema only after the user accepts a change. When the user refuses,
    ''' they still hold the previous choice, and the selector is reloaded from them.
    ''' </summary>
    Dim SIDTipoProblema1Selezionato As Guid
    Dim SIDTipoProblema2Selezionato As Guid
    Dim SIDTipoProblema3Selezionato As Guid

    ''' <summary>
    ''' Supplier, contract, priority and coverage picked in ControlloSelezioneFornitoreEContratto.
    ''' They are copied on that control's ValoriModificati event, except while
    ''' SwModificaTipoProblemaInCorso is True, so events fired during a problem-type check cannot
    ''' overwrite them.
    ''' </summary>
    Dim SIDContrattoSelezionato As Guid
    Dim SIDPrioritàSelezionato As Guid
    Dim SIDCoperturaSelezionato As Guid
    Dim SIDFornitoreSelezionato As Guid

    ''' <summary>
    ''' Becomes True the first time the user accepts a problem-type change; every later change is
    ''' then accepted without a dialog. A refusal leaves it False, so the next change asks again.
    ''' </summary>
    Dim SwAvvisoModificaTipoProblemaVisualizzato As Boolean
    ''' <summary>
    ''' True only while the two configuration checks in ControlloTipoProblema_ValoriModificati are
    ''' running.
    ''' </summary>
    Dim SwModificaTipoProblemaInCorso As Boolean
    ''' <summary>
    ''' Reset to False on every accepted problem-type change.
    ''' </summary>
    Dim SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato As Boolean

    '****************************************************************
    '*** Variabili locali per la memorizzazione della connessione ***
    '****************************************************************
    Dim NomeServer As String
    ''' <summary>
    ''' NomeServer and NomeDatabase go to every database access in this file:
    ''' LogiXSP.StringaConnessione, the configuration checks and the child controls' loading
    ''' methods. ConnectionTimeOut is passed only to some of these, and
    ''' RecuperaTelefoniEMailDaPostazione does not use it.
    ''' </summary>
    Dim NomeDatabase As String
    Dim ConnectionTimeOut As String

    '************************************************************
    '*** Oggetto per la gestione delle Stored Procedure      ***
    '************************************************************
    Dim LogiXSP As SP

    '************************************************************
    '*** Oggetto per la gestione dei MODULI COMUNI           ***
    '************************************************************
    Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    '************************************************************
    '*** Variabili private per la gestione del layout        ***
    '************************************************************
    Dim SIDOrganizzazione As Guid
    ''' <summary>
    ''' SIDOrganizzazione filters the workstation query and scopes the configuration checks.
    ''' SIDTipoChiamata is used only when the problem-type selector is reloaded after a refused
    ''' change.
    ''' </summary>
    Dim SIDTipoChiamata As Guid

    ''' <summary>
    ''' Cleared on every accepted problem-type change, so the controls of panels 05 to 07 count as
    ''' not yet loaded.
    ''' </summary>
    Dim Panel05_SwControlliCaricati As Boolean
    Dim Panel06_SwControlliCaricati As Boolean
    Dim Panel07_SwControlliCaricati As Boolean

    ''' <summary>
    ''' Parameterless signatures for the button and change events raised throughout this file; no
    ''' event carries any data with it.
    ''' </summary>
    Public Delegate Sub AttivaBottoneAnnullaEventHandler()
    Public Delegate Sub AttivaBottoneAvantiEventHandler()
    Public Delegate Sub AttivaBottoneEseguiEventHandler()
    Public Delegate Sub AttivaBottoneIndietroEventHandler()
    Public Delegate Sub DisattivaBottoneAnnullaEventHandler()
    Public Delegate Sub DisattivaBottoneAvantiEventHandler()
    Public Delegate Sub DisattivaBottoneEseguiEventHandler()
    Public Delegate Sub DisattivaBottoneIndietroEventHandler()
    Public Delegate Sub ValoriModificatiEventHandler()

    ''' <summary>
    ''' Confirms a problem-type change with the user, but only until the first acceptance. On
    ''' acceptance it stores the new selection and checks its database configuration; on refusal it
    ''' reloads the selector with the stored SIDs. In both cases it ends by setting Avanti from the
    ''' panel 04 check.
    ''' </summary>
    Private Sub ControlloTipoProblema_ValoriModificati() Handles ControlloSelezioneTipoProblema.ValoriModificati

        ' Starts as Yes so that, once the warning has been accepted, the change goes through with
        ' no dialog.
        Dim RisposteAvvisoTipoProblema As DialogResult = DialogResult.Yes

        '*******************************************************************************************************
        '*** Inizio modifica v.3.5.77
        '*******************************************************************************************************
        RaiseEvent DisattivaBottoneAvanti()
        ' Processes pending window messages so the disabled Avanti button is drawn before the
        ' blocking message box and database checks below. Other queued UI events can also run at
        ' this point.
        Application.DoEvents()
        '*******************************************************************************************************
        '*** Fine modifica v.3.5.77
        '*******************************************************************************************************

        If SwControlloInCaricamento = False Then
            ' Raised before the user answers, so listeners hear of the change even if it is then
            ' refused.
            RaiseEvent ValoriModificati()
        End If

        If SwAvvisoModificaTipoProblemaVisualizzato = False Then
            RisposteAvvisoTipoProblema = MsgBox(My.Resources.La_modifica_del_tipo_di_problema_comporta_il_ripristino_di_tutti_i_valori_al_livello_predefinito & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            RisposteAvvisoTipoProblema = DialogResult.Yes
        End If

        ' The result of MsgBox is compared with DialogResult.Yes, which is the same value that is
        ' set in the branch where no dialog is shown.
        If RisposteAvvisoTipoProblema = DialogResult.Yes Then

            AttivaPrimoFocus()

            '******************************************************************************************************************
            '*** Inizio aggiunto in revisione 3.4.12.1 perchè mancava il fatto che quando variavano i tipi di problema
            '*** non venivano aggiornati flag, visibilità degli oggetti ecc. come avviene durante l'apertura iniziale della
            '*** finestra di apertura ticket quando non si conoscono ancora i valori selezionati come default.
            '*******************************************************************************************************************
            Panel05_SwControlliCaricati = False
            Panel06_SwControlliCaricati = False
            Panel07_SwControlliCaricati = False
            '******************************************************************************************************************
            '*** Fine aggiunto in revisione 3.4.12.1 perchè mancava il fatto che quando variavano i tipi di problema
            '*** non venivano aggiornati flag, visibilità degli oggetti ecc. come avviene durante l'apertura iniziale della
            '*** finestra di apertura ticket quando non si conoscono ancora i valori selezionati come default.
            '*******************************************************************************************************************

            SwAvvisoModificaTipoProblemaVisualizzato = True
            ' Cleared so the warning tracked by this flag can appear again for the new selection.
            SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato = False

            ' Copied only here, after acceptance. The refusal branch below relies on these still
            ' holding the previous values.
            SIDTipoProblema1Selezionato = ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato
            SIDTipoProblema2Selezionato = ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato
            SIDTipoProblema3Selezionato = ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato

            ' Set before the checks and cleared after them.
            ' ControlloSelezioneFornitoreEContratto_ValoriModificati reads it so it does not copy
            ' the supplier selection in this window.
            SwModificaTipoProblemaInCorso = True
            ' One step per check: value 1 during the supplier/contract check, 2 during the
            ' support-group check, and then the bar is hidden.
            ProgressBarControlloDipendenzeTipoProblema.Maximum = 2
            ProgressBarControlloDipendenzeTipoProblema.Value = 1
            ProgressBarControlloDipendenzeTipoProblema.Visible = True

            ' Both checks only warn. The new selection stays accepted even if neither
            ' configuration exists for this organization and these three type levels.
            If ModuliComuni.AlmenoUnaConfigurazioneFornitoreEContrattoEsistente(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Selezionato) = False Then
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_fornitori_e_contratti_di_supporto, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ProgressBarControlloDipendenzeTipoProblema.Value = 2
            If ModuliComuni.AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Selezionato) = False Then
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ammette_alcun_tipo_di_configurazione_per_i_gruppi_di_supporto_autorizzati_all_assegnazione_dei_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ProgressBarControlloDipendenzeTipoProblema.Visible = False
            SwModificaTipoProblemaInCorso = False

        Else
            ' Refusal: reloads the selector with the stored SIDs and redraws it, restoring the
            ' previous choice on screen.
            ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, False, False, False, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Selezionato)
            ControlloSelezioneTipoProblema.Renderizza()
        End If

        ' Runs after either branch, so Avanti always reflects the state once the change has been
        ' accepted or reverted.
        If ControlloNullaOstaPerAvanzareAlPannello04_NoteProblema() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub
    ''' <summary>
    ''' Shows the activity due-date calendar and hides the external call code and the
    ''' supplier/contract selector. If selecting another radio clears this one, this handler runs
    ''' too; the Checked guard keeps that run from changing the layout, but it still raises
    ''' ValoriModificati and calls ImpostaBottoni.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoNessunFornitoreEContratto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSupportoEsternoNessunFornitoreEContratto.CheckedChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True Then

            LabelDescrizioneDataScadenzaAttività.Visible = True

            ControlloCalendarioDataScadenzaAttività.Visible = True
            LabelDescrizioneCodiceChiamataEsterna.Visible = False
            TextBoxCodiceChiamataEsterna.Visible = False

            ControlloSelezioneFornitoreEContratto.Visible = False

        End If

        ImpostaBottoni()

    End Sub
    ''' <summary>
    ''' Default supplier and contract: due date hidden, external call code shown, selector hidden.
    ''' It differs from the specify option only in the selector's visibility.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.CheckedChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True Then

            LabelDescrizioneDataScadenzaAttività.Visible = False
            ControlloCalendarioDataScadenzaAttività.Visible = False
            LabelDescrizioneCodiceChiamataEsterna.Visible = True
            TextBoxCodiceChiamataEsterna.Visible = True

            ControlloSelezioneFornitoreEContratto.Visible = False

        End If

        ImpostaBottoni()

    End Sub
    ''' <summary>
    ''' The only external option that shows ControlloSelezioneFornitoreEContratto, alongside the
    ''' external call code.
    ''' </summary>
    Private Sub RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.CheckedChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True Then

            LabelDescrizioneDataScadenzaAttività.Visible = False
            ControlloCalendarioDataScadenzaAttività.Visible = False
            LabelDescrizioneCodiceChiamataEsterna.Visible = True
            TextBoxCodiceChiamataEsterna.Visible = True

            ControlloSelezioneFornitoreEContratto.Visible = True

        End If

        ImpostaBottoni()

    End Sub
    ''' <summary>
    ''' The internal support options only toggle ControlloSelezioneGruppoSupporto and, unlike the
    ''' external ones, never call ImpostaBottoni.
    ''' </summary>
    Private Sub RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.CheckedChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True Then
            ControlloSelezioneGruppoSupporto.Visible = False
        End If

    End Sub
    Private Sub RadioButtonSupportoInternoSpecificaUnGruppoSupporto_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSupportoInternoSpecificaUnGruppoSupporto.CheckedChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        If RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True Then
            ControlloSelezioneGruppoSupporto.Visible = True
        End If

    End Sub
    Private Sub ButtonAggiungiDocumentoAChiamata_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click
        ' The grid updates its cached document list first; the change event follows, so listeners
        ' see the updated list.
        GrigliaDocumentiAllegati.AggiungiDocumentoACacheOggetti(NomeServer, NomeDatabase)
        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
    Private Sub ButtonRimuoviDocumentoDaChiamata_Click(sender As Object, e As EventArgs) Handles ButtonRimuoviDocumentoDaChiamata.Click
        ' Removes whatever row is selected in the grid; the change event is raised regardless of
        ' whether a row was selected.
        GrigliaDocumentiAllegati.EliminaDocumentoSelezionatoDaCacheOggetti()
        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
    Private Sub ButtonAggiungiCondivisioneAChiamata_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiCondivisioneAChiamata.Click
        ' Adding a share also needs the timeout and the organization, which adding a document does
        ' not.
        GrigliaAutorizzazioniChiamata.AggiungiCondivisioneACacheOggetti(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione)
        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
    Private Sub ButtonRimuoviCondivisioneDaChiamata_Click(sender As Object, e As EventArgs) Handles ButtonRimuoviCondivisioneDaChiamata.Click
        GrigliaAutorizzazioniChiamata.EliminaAutorizzazioneSelezionata()
        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Reads the e-mail and six phone numbers of workstation SIDPostazioneContatto in the current
    ''' organization and returns them, trimmed, through the ByRef arguments. It returns True when
    ''' the connection opened and the query ran, including when no row matched. On a failure it
    ''' shows the error in a message box, leaves the outputs unchanged and returns False. Only the
    ''' first matching row is read.
    ''' </summary>
    Public Function RecuperaTelefoniEMailDaPostazione(ByVal SIDPostazioneContatto As Guid, ByRef EMail As String, ByRef Telefono As String, ByRef Telefono2 As String, ByRef TelefonoMobile As String, ByRef TelefonoFax As String, ByRef TelefonoAbitazione As String, ByRef TelefonoAbitazione2 As String) As Boolean

        Dim SwErrore As Boolean = False

        ' Column ordinal into the reader, advanced by one for each output.
        Dim x As Integer
        Dim MyCon As SqlConnection
        Dim MyCom As SqlCommand
        Dim MyRd As SqlDataReader = Nothing
        Dim SqlIN As String
        Dim StringaConnessione As String
        Dim SwErroreLettura As Boolean

        SqlIN = ""

        '*******************************
        '*** Apriamo una connessione ***
        '*******************************
        StringaConnessione = LogiXSP.StringaConnessione(NomeServer, NomeDatabase)
        MyCon = New SqlConnection(StringaConnessione)
        ' A failed Open sets SwErroreLettura, which skips the query entirely and makes the
        ' function return False.
        Try
            MyCon.Open()
        Catch ex As Exception
            SwErroreLettura = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        '*************************************
        '*** Costruiamo la Sql Input String ***
        '*************************************
        If SwErroreLettura = False Then

            '********************
            '*** TUTTI I VALORI ***
            '********************
            SqlIN = "select eMail, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2"
            SqlIN = SqlIN & " from Postazioni"
            ' Rows are filtered by the class-level organization field and by the passed
            ' workstation SID. Both values are sent as command parameters rather than concatenated
            ' into the text.
            SqlIN = SqlIN & " where SIDOrganizzazione = @SIDOrganizzazione"
            SqlIN = SqlIN & "   and SIDPostazione = @SIDPostazione"

            MyCom = New SqlCommand(SqlIN, MyCon)
            MyCom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            MyCom.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneContatto)
            Try
                ' If execution throws, MyRd stays Nothing and the Else branch below closes the
                ' connection.
                MyRd = MyCom.ExecuteReader
            Catch ex As Exception
                SwErroreLettura = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            '********************************************************************************
            '*** Effettuiamo il caricamento estraendo i dati dal DataReader               ***
            '********************************************************************************
            If SwErroreLettura = False Then
                Try
                With MyRd

                    ' With no matching row, all seven outputs are set to empty strings instead.
                    If .HasRows = True Then

                        .Read()
                        '******************************
                        '*** Estraendo le colonne ! ***
                        '******************************
                        x = 0
                        EMail = Trim(.GetString(x))
                        x = x + 1
                        Telefono = Trim(.GetString(x))
                        x = x + 1
                        Telefono2 = Trim(.GetString(x))
                        x = x + 1
                        TelefonoMobile = Trim(.GetString(x))
                        x = x + 1
                        TelefonoFax = Trim(.GetString(x))
                        x = x + 1
                        TelefonoAbitazione = Trim(.GetString(x))
                        x = x + 1
                        TelefonoAbitazione2 = Trim(.GetString(x))

                    Else
                        EMail = ""
                        Telefono = ""
                        Telefono2 = ""
                        TelefonoMobile = ""
                        TelefonoFax = ""
                        TelefonoAbitazione = ""
                        TelefonoAbitazione2 = ""
                    End If

                End With
                Finally
                    ' Runs whether or not the reads threw, releasing the reader and then the
                    ' connection.
                    MyRd.Close()
                    MyCon.Close()
                End Try
            Else
                ' ExecuteReader failed on an open connection, which is closed here; after a
                ' successful read the Finally above has closed it.
                MyCon.Close()
            End If
        End If

        ' True only when no error flag is set. For example, a failed ExecuteReader gives Not
        ' (False OrElse True) = False.
        Return Not (SwErrore OrElse SwErroreLettura)

    End Function
    ''' <summary>
    ''' Every keystroke in the alternative-contact fields raises the change event and re-runs the
    ''' panel 02 check, so Avanti follows the typed text live.
    ''' </summary>
    Private Sub TextBoxNomeContattoAlternativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeContattoAlternativo.TextChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the alternative-contact name field.
    ''' </summary>
    Private Sub TextBoxTelefonoContattoAlternativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoContattoAlternativo.TextChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the alternative-contact name field.
    ''' </summary>
    Private Sub TextBoxEMailContattoAlternativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxEMailContattoAlternativo.TextChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the alternative-contact name field.
    ''' </summary>
    Private Sub TextBoxIndirizzoContattoAlternativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoContattoAlternativo.TextChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the alternative-contact name field.
    ''' </summary>
    Private Sub TextBoxNoteContattoAlternativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteContattoAlternativo.TextChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If
    End Sub
    ''' <summary>
    ''' Keeps at least one of the two contact options checked. Unchecking this one while the
    ''' alternative contact is also unchecked sets it back to True; that raises CheckedChanged again
    ''' and re-enters this handler, so the nested run re-enables the browse button and selects
    ''' TabPageContatto before the outer run finishes. Both runs raise the Avanti events and
    ''' ValoriModificati.
    ''' </summary>
    Private Sub CheckBoxContattoSpecificaPostazione_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxContattoSpecificaPostazione.CheckedChanged

        ' Applied even while loading, so the selector's enabled state always matches the check
        ' box; everything below is skipped during loading.
        ControlloSelezionePostazione.Enabled = CheckBoxContattoSpecificaPostazione.Checked

        If SwControlloInCaricamento = False Then

            If CheckBoxContattoSpecificaPostazione.Checked = False Then

                ' If the check below restores the tick, the re-entered handler sets this back to
                ' True.
                ButtonSfogliaPostazioneContatto.Enabled = False
                If CheckBoxContattoSpecificaContattoAlternativo.Checked = False Then
                    CheckBoxContattoSpecificaPostazione.Checked = True
                End If

            Else

                ButtonSfogliaPostazioneContatto.Enabled = True
                TabControlContatto.SelectedTab = TabPageContatto

            End If

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If

            RaiseEvent ValoriModificati()

        End If

    End Sub
    ''' <summary>
    ''' Applies the same at-least-one rule from the other side. Clearing this while the workstation
    ''' option is unchecked sets it back and re-enters the handler; when control returns, Checked is
    ''' True, so the outer run takes the enabling branch as well. During loading, the text boxes
    ''' keep whatever enabled state they already had.
    ''' </summary>
    Private Sub CheckBoxContattoSpecificaContattoAlternativo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxContattoSpecificaContattoAlternativo.CheckedChanged

        If SwControlloInCaricamento = False Then

            ' Both unchecked would leave the ticket with no contact, so the tick is restored here.
            If CheckBoxContattoSpecificaContattoAlternativo.Checked = False AndAlso CheckBoxContattoSpecificaPostazione.Checked = False Then
                CheckBoxContattoSpecificaContattoAlternativo.Checked = True
            End If

            If CheckBoxContattoSpecificaContattoAlternativo.Checked = False Then

                TextBoxNomeContattoAlternativo.Enabled = False
                TextBoxTelefonoContattoAlternativo.Enabled = False
                TextBoxEMailContattoAlternativo.Enabled = False
                TextBoxIndirizzoContattoAlternativo.Enabled = False
                TextBoxNoteContattoAlternativo.Enabled = False

            Else

                TabControlContatto.SelectedTab = TabPageContattoAlternativo
                TextBoxNomeContattoAlternativo.Enabled = True
                TextBoxTelefonoContattoAlternativo.Enabled = True
                TextBoxEMailContattoAlternativo.Enabled = True
                TextBoxIndirizzoContattoAlternativo.Enabled = True
                TextBoxNoteContattoAlternativo.Enabled = True

            End If

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If

            RaiseEvent ValoriModificati()

        End If

    End Sub
    ''' <summary>
    ''' Changes to the problem notes are checked against the panel 05 condition rather than panel
    ''' 02.
    ''' </summary>
    Private Sub TextBoxNoteProblema_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteProblema.TextChanged

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello05_GrigliaOggettiCompatibiliConTipoProblemaSelezionato() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub
    ''' <summary>
    ''' Empty handler; loading the supplier selector needs no action here.
    ''' </summary>
    Private Sub ControlloSelezioneFornitoreEContratto_Load(sender As Object, e As EventArgs) Handles ControlloSelezioneFornitoreEContratto.Load

    End Sub
    ''' <summary>
    ''' Copies the selector's four SIDs unless a problem-type check is running, then sets Avanti
    ''' from the panel 07 check.
    ''' </summary>
    Private Sub ControlloSelezioneFornitoreEContratto_ValoriModificati() Handles ControlloSelezioneFornitoreEContratto.ValoriModificati

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

        ' Skipped while the configuration checks run, so the stored supplier, contract, priority
        ' and coverage keep their earlier values.
        If SwModificaTipoProblemaInCorso = False Then
            SIDFornitoreSelezionato = ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato
            SIDContrattoSelezionato = ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato
            SIDPrioritàSelezionato = ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato
            SIDCoperturaSelezionato = ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato
        End If

        If ControlloNullaOstaPerAvanzareAlPannello07_SupportoInterno() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub
    Private Sub ControlloSelezioneGruppoSupporto_Load(sender As Object, e As EventArgs) Handles ControlloSelezioneGruppoSupporto.Load

    End Sub
    ''' <summary>
    ''' Only forwards the change; no button state is recomputed.
    ''' </summary>
    Private Sub ControlloSelezioneGruppoSupporto_ValoriModificati() Handles ControlloSelezioneGruppoSupporto.ValoriModificati

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub
    Private Sub ControlloSelezioneFlag_Load(sender As Object, e As EventArgs) Handles ControlloSelezioneFlag.Load

    End Sub
    ''' <summary>
    ''' Only forwards the change; no button state is recomputed.
    ''' </summary>
    Private Sub ControlloSelezioneFlag_ValoriModificati() Handles ControlloSelezioneFlag.ValoriModificati

        If SwControlloInCaricamento = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub
    Private Sub ControlloSelezionePostazione_Load(sender As Object, e As EventArgs) Handles ControlloSelezionePostazione.Load

    End Sub
    ''' <summary>
    ''' Unlike the other child-control handlers, this raises ValoriModificati even during loading,
    ''' then re-runs the panel 02 check.
    ''' </summary>
    Private Sub ControlloSelezionePostazione_ValoriModificati() Handles ControlloSelezionePostazione.ValoriModificati

        RaiseEvent ValoriModificati()

        '************************************
        '*** OSTACOLI SUL PANNELLO CORRENTE ***
        '************************************
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub
    ''' <summary>
    ''' Opens the object-selection dialog in workstation search mode. A result equal to
    ''' ModuloFunzioni.GUID_NULLO leaves the current contact and controls untouched.
    ''' </summary>
    Private Sub ButtonSfogliaPostazioneContatto_Click(sender As Object, e As EventArgs) Handles ButtonSfogliaPostazioneContatto.Click

        Dim win As New FormSelezionaOggettoInChiamata250
        Dim SIDPostazioneSelezionata As Guid

        SIDPostazioneSelezionata = win.ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, TipoRicerca.CERCA_POSTAZIONE)

        If SIDPostazioneSelezionata <> ModuloFunzioni.GUID_NULLO Then

            ' Stored before CaricaDatiControlloPostazioneContatto and
            ' ControlloSelezionePostazione.CaricaDati run. The latter receives the class-level
            ' contact fields (SwPublic, Prefisso, eMail, the phone numbers and the rest) as
            ' arguments.
            SIDPostazioneContatto = SIDPostazioneSelezionata

            '****************************************************
            '*** Caricamento dati nel controllo sottostante   ***
            '****************************************************
            CaricaDatiControlloPostazioneContatto()
            ControlloSelezionePostazione.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SwAttivaAggiornamentoAutomatico, SwPublic, SIDTipoPostazione, Prefisso, DescrizionePostazione, Ruolo, MatricolaAziendale, LoginUtenteDominioAssociato, ArrayImmagineUtente, eMail, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, Dipartimento)
            ' Redraws the selector so the newly loaded data is shown.
            ControlloSelezionePostazione.RenderizzaControllo()

            ' Raised regardless of SwControlloInCaricamento, since this path always starts from a
            ' button click.
            RaiseEvent ValoriModificati()

            If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
                RaiseEvent AttivaBottoneAvanti()
            Else
                RaiseEvent DisattivaBottoneAvanti()
            End If

        End If

    End Sub

End Class
