''' <summary>
''' Modal dialog that asks how a data load should proceed: update existing objects only, create
''' missing ones only, do both, or cancel. Callers use ShowDialogConDati, which blocks in ShowDialog
''' until a button handler records its choice in the shared field and closes the form, then returns
''' that field. The load handler applies localized texts and a fixed tab order before the form is
''' shown.
''' </summary>
Public Class FormCaricamentoDatiSelezioneTipoImport

    ''' <summary>
    ''' Holds the last button choice; if the form closes another way, such as the title-bar close
    ''' box, it keeps its earlier value, which on a fresh form is the enum's default.
    ''' </summary>
    Private TipoAzioneSelezionata As BottoniDialogTipoImportDaEseguire

    Public Function ShowDialogConDati() As BottoniDialogTipoImportDaEseguire

        ' ShowDialog blocks until the form closes, so the field is read only after a handler has
        ' set it.
        ShowDialog()
        Return TipoAzioneSelezionata

    End Function

    Private Sub FormCaricamentoDatiSelezioneTipoImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDomanda.BackColor = Color.Transparent

        ' The tab order follows the option sequence 0, 1, 2, with cancel last at 3.
        Dim tabIndex As Integer = 0
        ButtonAggiornaSolo.TabIndex = tabIndex
        tabIndex = tabIndex + 1
        ButtonCreaSolo.TabIndex = tabIndex
        tabIndex = tabIndex + 1
        ButtonAggiornaECrea.TabIndex = tabIndex
        tabIndex = tabIndex + 1
        ButtonAnnullaImport.TabIndex = tabIndex

    End Sub
    Public Sub GlobalizzaControlli()

        ' Every text comes from My.Resources, so it follows the current UI culture.
        Text = My.Resources.Selezionare_il_tipo_di_caricamento_dati
        LabelDomanda.Text = My.Resources.Vuoi_aggiornare_gli_oggetti_già_presenti_aggiungere_gli_oggetti_non_presenti_oppure_tutte_e_due_le_cose_contemporaneamente
        ButtonAggiornaSolo.Text = My.Resources.Aggiorna_gli_oggetti_già_presenti
        ButtonCreaSolo.Text = My.Resources.Crea_gli_oggetti_che_non_sono_presenti
        ButtonAggiornaECrea.Text = My.Resources.Aggiorna_e_crea_tutti_gli_oggetti
        ButtonAnnullaImport.Text = My.Resources.Annulla_l_azione

    End Sub

    Private Sub ButtonAggiornaSolo_Click(sender As Object, e As EventArgs) Handles ButtonAggiornaSolo.Click

        TipoAzioneSelezionata = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_SOLO
        ' The field is set before Close because ShowDialogConDati reads it as soon as the modal
        ' loop ends.
        Me.Close()

    End Sub

    Private Sub ButtonCreaSolo_Click(sender As Object, e As EventArgs) Handles ButtonCreaSolo.Click

        TipoAzioneSelezionata = BottoniDialogTipoImportDaEseguire.BUTTON_CREA_SOLO
        Me.Close()

    End Sub

    Private Sub ButtonAggiornaECrea_Click(sender As Object, e As EventArgs) Handles ButtonAggiornaECrea.Click

        TipoAzioneSelezionata = BottoniDialogTipoImportDaEseguire.BUTTON_AGGIORNA_E_CREA
        Me.Close()

    End Sub

    Private Sub ButtonAnnullaImport_Click(sender As Object, e As EventArgs) Handles ButtonAnnullaImport.Click

        ' Cancel is returned as its own enum value, so callers must test for it explicitly.
        TipoAzioneSelezionata = BottoniDialogTipoImportDaEseguire.BUTTON_ANNULLA_AZIONE
        Me.Close()

    End Sub
End Class
