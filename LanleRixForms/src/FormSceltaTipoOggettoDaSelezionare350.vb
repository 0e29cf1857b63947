Imports LanleRix.StoredProcedures

Public Class FormSceltaTipoOggettoDaSelezionare350

#Region " Gestione form "

    ''' <summary>
    ''' Returns the chosen object kind rather than a DialogResult. Closing with the window's X or
    ''' with Esc (ButtonAnnulla is the CancelButton) still returns NonValido, because the field is
    ''' reset before the dialog opens.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix) As LanleRix.StoredProcedures.TipoOggettoChiamata

        ' Azzera il valore di ritorno.
        Me.ValoreRitorno_internal = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

        ' Esegue il settaggio in funzione dal fatto che lanleRix
        ' sia in versione enterprise o meno.
        If ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE Then
            ButtonSelezionaServizioEnterprise.Enabled = True
        Else
            ' The service kind can only be picked when the configuration is IT_EnterPrise, so
            ' other editions never get ServizioEnterprise back from this dialog.
            ButtonSelezionaServizioEnterprise.Enabled = False
        End If

        ' Visualizza il form in modalità dialog.
        Me.ShowDialog()

        ' Restutuisce il valore selezionato.
        Return Me.ValoreRitorno_internal

    End Function


    Private Sub FormSceltaTipoOggettoDaSelezionare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        ' Esegue il setting delle stringhe localizzate.
        Me.GlobalizzaControlli()

        ' SETTING DELLE ICONE.

        ' Icone pulsanti.
        Me.ButtonSelezionaOggettoHardware.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        Me.ButtonSelezionaPostazione.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.ButtonSelezionaServizioEnterprise.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_SERVIZIO_ENTERPRISE

        ' SETTING DEL COLORE DEI LABEL.

        ' Settagio colore trasparente, altrimenti nei form MDI i
        ' label appaiono non sullo sfondo del form, ma su uno sfondo
        ' grigio.
        Me.LabelDescrizioneTipoOggettoDaSelezionare.BackColor = Color.Transparent

        ' SETTING DEI TABINDEX.
        i = 0
        ' Replaces the designer tab indexes (service 0, cancel 92) with the on-screen
        ' left-to-right order: hardware 0, workstation 1, service 2, cancel 3.
        Me.ButtonSelezionaOggettoHardware.TabIndex = i : i += 1
        Me.ButtonSelezionaPostazione.TabIndex = i : i += 1
        Me.ButtonSelezionaServizioEnterprise.TabIndex = i : i += 1
        Me.ButtonAnnulla.TabIndex = i

    End Sub

#End Region

#Region " Globalizzazione "

    Public Sub GlobalizzaControlli()

        ' Titolo del form.
        Me.Text = My.Resources.Seleziona_un_oggetto_da_allegare_al_ticket

        ' Label.
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Text = My.Resources.Tipo_di_oggetto_da_selezionare

        ' Bottoni.
        Me.ButtonSelezionaOggettoHardware.Text = My.Resources.Oggetto_hardware
        Me.ButtonSelezionaPostazione.Text = My.Resources.Postazione
        Me.ButtonSelezionaServizioEnterprise.Text = My.Resources.Servizio_enterprise
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

#End Region

#Region " Gestione Bottoni "

    Private Sub ButtonSelezionaOggettoHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaOggettoHardware.Click

        Me.ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
        ' Closing the modal form lets ShowDialog return, and ShowDialogConDati then reads the
        ' value set here.
        Me.Close()

    End Sub

    Private Sub ButtonSelezionaPostazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaPostazione.Click

        Me.ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.Postazione
        Me.Close()

    End Sub

    Private Sub ButtonSelezionaServizioEnterprise_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaServizioEnterprise.Click

        Me.ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' ButtonAnnulla also carries DialogResult.Cancel, so the form would close anyway. Setting
        ' NonValido here keeps the cancel result explicit.
        Me.ValoreRitorno_internal = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Me.Close()

    End Sub

#End Region

#Region " Gestione Variabili "

    ' Per il restituimento del valore selezionato.
    Private ValoreRitorno_internal As StoredProcedures.TipoOggettoChiamata

#End Region


End Class
