''' <summary>
''' A legend window that explains the tree of local administrators by labelling each administrator
''' state: detected or not detected, and authorized globally, locally, explicitly not, or with an
''' expired authorization. On load the form first fills its title, every label and the close button
''' with localized strings from My.Resources through GlobalizzaControlli. It then gives each label a
''' transparent background. The close button only closes the window and keeps no state.
''' </summary>
Public Class FormAlberoAmministratoriLocaliLegenda

    ''' <summary>
    ''' Runs once when the form is first shown, so the text is already set before the window
    ''' appears.
    ''' </summary>
    Private Sub FormAlberoAmministratoriLocaliLegenda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        ' Labels for the detected but unauthorized group. A transparent BackColor in WinForms
        ' makes a label paint its parent's background, not the controls behind it.
        LabelRilevatiNonAutorizzati.BackColor = Color.Transparent
        LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.BackColor = Color.Transparent
        LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.BackColor = Color.Transparent
        LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.BackColor = Color.Transparent
        LabelAmministratoreRilevatoNonAutorizzato.BackColor = Color.Transparent

        ' Same treatment for the detected-and-authorized or not-detected group, including the
        ' expired local authorization entry that only the not-detected states have.
        LabelRilevatiEAutorizzatiONonRilevati.BackColor = Color.Transparent
        LabelRilevatiEAutorizzati.BackColor = Color.Transparent
        LabelAmministratoreRilevatoAutorizzatoGlobalmente.BackColor = Color.Transparent
        LabelAmministratoreRilevatoAutorizzatoLocalmente.BackColor = Color.Transparent
        LabelNonRilevati.BackColor = Color.Transparent
        LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.BackColor = Color.Transparent
        LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.BackColor = Color.Transparent
        LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.BackColor = Color.Transparent
        LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.BackColor = Color.Transparent
        LabelAmministratoreNonRilevatoAutorizzatoLocalmente.BackColor = Color.Transparent
        LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' My.Resources resolves each string through the current UI culture. This method is Public and
    ''' only assigns Text properties, so calling it again after a culture change refreshes the
    ''' captions without touching colors or layout.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'FormAlberoAmministratoriLocaliLegenda
        Me.Text = My.Resources.Legenda

        LabelRilevatiNonAutorizzati.Text = My.Resources.Amministratori_locali_rilevati_ma_non_autorizzati
        LabelAmministratoreRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Text = My.Resources.Rilevato_autorizzato_globalmente_ma_non_autorizzato_localmente_in_modo_esplicito
        LabelAmministratoreRilevatoNonAutorizzatoEsplicitamente.Text = My.Resources.Rilevato_ma_non_autorizzato_localmente_in_modo_esplicito
        LabelAmministratoreRilevatoAutorizzatoGlobalmenteScaduto.Text = My.Resources.Rilevato_con_autorizzazione_globale_scaduta
        LabelAmministratoreRilevatoNonAutorizzato.Text = My.Resources.Rilevato_ma_non_autorizzato
        LabelRilevatiEAutorizzatiONonRilevati.Text = My.Resources.Amministratori_locali_rilevati_e_autorizzati_o_non_rilevati
        LabelRilevatiEAutorizzati.Text = My.Resources.Rilevati_e_autorizzati
        LabelAmministratoreRilevatoAutorizzatoGlobalmente.Text = My.Resources.Rilevato_con_autorizzazione_globale
        LabelAmministratoreRilevatoAutorizzatoLocalmente.Text = My.Resources.Rilevato_con_autorizzazione_locale
        LabelNonRilevati.Text = My.Resources.Non_rilevati
        LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteNonAutorizzatoLocalmente.Text = My.Resources.Non_rilevato_autorizzato_globalmente_ma_non_autorizzato_localmente_in_modo_esplicito
        LabelAmministratoreNonRilevatoNonAutorizzatoEsplicitamente.Text = My.Resources.Non_rilevato_non_autorizzato_localmente_in_modo_esplicito
        LabelAmministratoreNonRilevatoAutorizzatoGlobalmente.Text = My.Resources.Non_rilevato_autorizzato_globalmente
        LabelAmministratoreNonRilevatoAutorizzatoGlobalmenteScaduto.Text = My.Resources.Non_rilevato_con_autorizzazione_globale_scaduta
        LabelAmministratoreNonRilevatoAutorizzatoLocalmente.Text = My.Resources.Non_rilevato_con_autorizzazione_locale
        LabelAmministratoreNonRilevatoAutorizzatoLocalmenteScaduto.Text = My.Resources.Non_rilevato_con_autorizzazione_locale_scaduta
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' If the form was opened with ShowDialog, Close ends the modal loop instead of disposing the
    ''' form.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub
End Class
