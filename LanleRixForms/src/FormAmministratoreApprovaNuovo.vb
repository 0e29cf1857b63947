' Shows a modal dialog for approving a local administrator object, which can be a local account or
' a domain account, with an optional expiry date and notes. Callers open it through
' ShowDialogConDati, which stores the connection and identifier data, presets the controls and
' then blocks until the form closes, returning ValoreRitorno. ButtonOK_Click sends the approval
' through one of two stored procedures on LogiXSP, chosen by GlobalAdmin, and sets ValoreRitorno
' only when no procedure error is reported. The edit handlers raise SwValoriModificati, which
' FormClosing checks before letting unsaved changes be discarded.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Windows.Forms

Public Class FormAmministratoreApprovaNuovo

    '*** Controllo inizializzato
    Dim SwControlloInizializzato As Boolean = False

    '*** Valore di ritorno
    Dim ValoreRitorno As Boolean = False

    '*** Dati di connessione
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Int16

    '*** Stored procedures
    Dim LogiXSP As SP

    '*** sid organizzazione, hardware
    Dim SIDOrganizzazione As Guid
    ''' <summary>
    ''' Passed only to the hardware procedure, so it matters only when GlobalAdmin is False.
    ''' </summary>
    Dim SIDHardware As Guid

    '*** Global administrator, nome dominio, nome oggetto
    Dim GlobalAdmin As Boolean = False
    Dim NomeDominio As String
    Dim NomeOggetto As String

    '*** Stato modifiche
    Dim SwValoriModificati As Boolean = False

    ''' <summary>
    ''' Takes its values only on the first call, because later calls are skipped by
    ''' SwControlloInizializzato.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If Not SwControlloInizializzato Then
            '*** Inizializzo il controllo
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            '*** Instanzio le stored procedures
            LogiXSP = New SP(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Presets the form for the given object and returns True only if the user completed an
    ''' approval before the dialog closed.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal GlobalAdmin As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeOggetto As String) As Boolean
        Call InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        Me.ValoreRitorno = False
        Me.GlobalAdmin = GlobalAdmin

        '*** sid organizzazione, hardware
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDHardware = SIDHardware
        '*** nome dominio, nome oggetto
        Me.NomeDominio = NomeDominio
        Me.NomeOggetto = NomeOggetto

        ' Trim makes a blank or whitespace-only name count as empty. For example, NomeOggetto " "
        ' opens the form in new-entry mode with editable fields.
        If Trim(NomeOggetto) <> "" Then
            If Trim(NomeDominio) <> "" Then
                '*** utente di dominio
                Me.RadioButtonOggettoDiDominio.Checked = True
            Else
                Me.RadioButtonOggettoLocale.Checked = True
            End If
            ' The object is fixed, so the radio buttons and both name boxes are locked; only the
            ' expiry and the notes stay editable.
            Me.RadioButtonOggettoLocale.Enabled = False
            Me.RadioButtonOggettoDiDominio.Enabled = False
            Me.TextBoxNomeDominio.ReadOnly = True
            Me.TextBoxNomeOggetto.ReadOnly = True
            Me.TextBoxNomeDominio.Text = NomeDominio
            Me.TextBoxNomeOggetto.Text = NomeOggetto
            Me.TextBoxNoteApprovazione.Text = ""
        Else
            Me.RadioButtonOggettoLocale.Enabled = True
            Me.RadioButtonOggettoDiDominio.Enabled = True
            Me.RadioButtonOggettoLocale.Checked = True
            ' Local is checked, so the domain box starts read-only until
            ' RadioButtonOggettoDiDominio_CheckedChanged unlocks it.
            Me.TextBoxNomeDominio.ReadOnly = True
            Me.TextBoxNomeOggetto.ReadOnly = False
            Me.TextBoxNomeDominio.Text = ""
            Me.TextBoxNomeOggetto.Text = ""
            Me.TextBoxNoteApprovazione.Text = ""
        End If

        '*** Stato modifiche
        Me.SwValoriModificati = False

        ' Setting Checked and Text above fires the change handlers, which set SwValoriModificati.
        ' That is why it is reset just before this blocking call, so an unedited form closes
        ' without the prompt.
        Call Me.ShowDialog()

        '*** Il dialog è terminato, ritorno il valore di ritorno
        ShowDialogConDati = ValoreRitorno
    End Function

    Private Sub FormAlberoAmministratoriApprovaNuovoAmministratoreLocale_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.SwValoriModificati Then
            ' Answering No cancels the close and keeps the form open. A successful OK clears
            ' SwValoriModificati first, so Close does not prompt.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FormAlberoAmministratoriProprietàAmministratore_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '*** Globalizzo il form
        Call Me.GlobalizzaControlli()

        '*** Uso il formato short del calendario
        Me.CalendarioPersonalizzatoScadenzaApprovazione.Format = DateTimePickerFormat.Short

        '*** Ge gradiente
        Me.LabelDescrizioneNomeDominio.BackColor = Color.Transparent
        Me.LabelDescrizioneNomeOggetto.BackColor = Color.Transparent
        Me.LabelDescrizioneDataScadenzaApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneNoteApprovazione.BackColor = Color.Transparent

        '*** Ordine di tabulazione
        Dim OrdineTab As Integer = 0
        ' Tab order runs from 0 to 8 through the object fields, expiry, notes and then the OK and
        ' Annulla buttons.
        Me.RadioButtonOggettoLocale.TabIndex = OrdineTab
        OrdineTab += 1
        Me.RadioButtonOggettoDiDominio.TabIndex = OrdineTab
        OrdineTab += 1
        Me.TextBoxNomeDominio.TabIndex = OrdineTab
        OrdineTab += 1
        Me.TextBoxNomeOggetto.TabIndex = OrdineTab
        OrdineTab += 1
        Me.CheckBoxApprovazioneAScadenza.TabIndex = OrdineTab
        OrdineTab += 1
        Me.CalendarioPersonalizzatoScadenzaApprovazione.TabIndex = OrdineTab
        OrdineTab += 1
        Me.TextBoxNoteApprovazione.TabIndex = OrdineTab
        OrdineTab += 1
        Me.ButtonOK.TabIndex = OrdineTab
        OrdineTab += 1
        Me.ButtonAnnulla.TabIndex = OrdineTab
    End Sub

    ''' <summary>
    ''' Loads every visible caption from the resources, so the texts follow the resource culture
    ''' rather than designer values.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Approvazione_nuovo_amministratore_locale
        Me.RadioButtonOggettoLocale.Text = My.Resources.Oggetto_locale
        Me.RadioButtonOggettoDiDominio.Text = My.Resources.Oggetto_di_dominio
        Me.LabelDescrizioneNomeDominio.Text = My.Resources.Nome_dominio
        Me.LabelDescrizioneNomeOggetto.Text = My.Resources.Nome_oggetto
        Me.CheckBoxApprovazioneAScadenza.Text = My.Resources.Approvazione_a_scadenza
        Me.LabelDescrizioneDataScadenzaApprovazione.Text = My.Resources.Scadenza_approvazione
        Me.LabelDescrizioneNoteApprovazione.Text = My.Resources.Note_approvazione
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim NomeDominio As String
        Dim NomeOggetto As String
        ' Date.MaxValue is what reaches the stored procedure when the expiry checkbox is
        ' unchecked.
        Dim Scadenza As Date = Date.MaxValue

        If MsgBox(My.Resources.Confermi_l_approvazione_di_questo_oggetto, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            If Me.RadioButtonOggettoLocale.Checked Then
                ' With Local checked the domain is forced to empty, even if the domain box still
                ' holds text typed earlier.
                NomeDominio = ""
            Else
                NomeDominio = Me.TextBoxNomeDominio.Text
            End If
            NomeOggetto = Me.TextBoxNomeOggetto.Text

            '*** Data
            If Me.CheckBoxApprovazioneAScadenza.Checked Then
                ' The calendar value is used only while the checkbox is checked, the same state in
                ' which the calendar control is enabled.
                Scadenza = Me.CalendarioPersonalizzatoScadenzaApprovazione.Valore
            End If

            Dim NoteApprovazione As String = Me.TextBoxNoteApprovazione.Text

            '*** Devo eseguire la chiamata alla procedura remota, perché si può chiamare esternamente senza form, devo quindi replicare i passaggi ed i messaggi
            '*** replico: CustomWebAdminApprovazioneAmministratoreLocale.aspx.vb
            '*** Nelle procedure che seguono:
            '*** non ci sono ServerSide
            '*** non ci sono TipoPerifericaCreazione
            '*** non ci sono IPCreazione
            '*** non ci sono IPUltimaModifica
            '*** non ho bisogno di restituire SIDAmministratore
            '*** non ho bisogno di restituire SIDHardware
            If Me.GlobalAdmin Then
                '*** Caso Global Admin
                Call LogiXSP.SPOrganizzazioneAmministratoreLocaleGlobaleApprova(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, NomeDominio, NomeOggetto, NoteApprovazione, Scadenza)
            Else
                '*** Caso Local HardwareAdmin
                Call LogiXSP.SPHardwareAmministratoreLocaleApprova(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.SIDHardware, NomeDominio, NomeOggetto, NoteApprovazione, Scadenza)
            End If
            ' ErroreProcedura is read after whichever procedure ran. On error the message is shown
            ' and the form stays open with its values, so the user can correct them and retry.
            If Not LogiXSP.ErroreProcedura Then
                MsgBox(My.Resources.L_oggetto_è_stato_approvato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                '*** Stato modifiche
                Me.SwValoriModificati = False
                '*** Valore di ritorno
                Me.ValoreRitorno = True
                '*** OK
                Me.Close()
            Else
                ' The procedure's own error text is shown as it is, without a localized resource
                ' string.
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Either radio change also marks the form modified, including changes made while presetting in
    ''' ShowDialogConDati.
    ''' </summary>
    Private Sub RadioButtonOggettoLocale_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonOggettoLocale.CheckedChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
        Me.TextBoxNomeDominio.ReadOnly = True
    End Sub

    Private Sub RadioButtonOggettoDiDominio_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonOggettoDiDominio.CheckedChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
        Me.TextBoxNomeDominio.ReadOnly = False
    End Sub

    Private Sub TextBoxNomeDominio_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeDominio.TextChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
    End Sub

    Private Sub TextBoxNomeOggetto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeOggetto.TextChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
    End Sub

    ''' <summary>
    ''' Keeps the calendar enabled only while an expiry is requested, matching the check in
    ''' ButtonOK_Click.
    ''' </summary>
    Private Sub CheckBoxApprovazioneAScadenza_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxApprovazioneAScadenza.CheckedChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
        If Me.CheckBoxApprovazioneAScadenza.Checked Then
            Me.CalendarioPersonalizzatoScadenzaApprovazione.Enabled = True
        Else
            Me.CalendarioPersonalizzatoScadenzaApprovazione.Enabled = False
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoScadenzaApprovazione_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoScadenzaApprovazione.ValueChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
    End Sub

    Private Sub TextBoxNoteApprovazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteApprovazione.TextChanged
        '*** Stato modifiche
        Me.SwValoriModificati = True
    End Sub

    ''' <summary>
    ''' Only forces ShowDialogConDati to return False; this handler does not call Close itself.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        '*** Annullato
        '*** Valore di ritorno
        Me.ValoreRitorno = False
    End Sub
End Class
