' A modal dialog that asks the user which kind of object to select and returns the choice as a
' TipoOggettoChiamata. ShowDialogConDati resets the stored result, enables the enterprise button
' from the configuration, shows the form modally and returns the stored result once the form
' closes. Each button's Click handler writes its value into the shared field and closes the form.
' Load sets the localized texts, the icons and the tab order before the form appears.
Imports LanleRix.StoredProcedures

Public Class FormSceltaTipoOggettoDaSelezionare351

    ''' <summary>
    ''' Result shared between ShowDialogConDati and the Click handlers; it holds the value of the
    ''' last button pressed.
    ''' </summary>
    Dim ValoreRitorno_internal As StoredProcedures.TipoOggettoChiamata

    Public Function ShowDialogConDati(ByVal ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix) As TipoOggettoChiamata
        ' Resetting first means that closing the window without pressing a button returns the
        ' default, not a choice from an earlier showing.
        ValoreRitorno_internal = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Servizio enterprise is offered only in the LanleRix configuration. A disabled button raises
        ' no Click, so ServizioEnterprise cannot be returned otherwise.
        If ConfigurazioneLanleRix = ConfigurazioneLanleRix.ENTERPRISE Then
            ButtonSelezionaServizioEnterprise.Enabled = True
        Else
            ButtonSelezionaServizioEnterprise.Enabled = False
        End If


        ' ShowDialog blocks until a handler calls Close, so the field read next already holds that
        ' handler's value.
        ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub FormSceltaTipoOggettoDaSelezionare_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ButtonSelezionaOggettoHardware.Image = My.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        ButtonSelezionaPostazione.Image = My.Resources.ICONA_MENU_POSTAZIONE
        ButtonSelezionaServizioEnterprise.Image = My.Resources.ICONA_MENU_SERVIZIO_ENTERPRISE
        ButtonSelezionaFornitore.Image = My.Resources.ICONA_MENU_FORNITORE
        ButtonSelezionaContratto.Image = My.Resources.ICONA_MENU_CONTRATTO

        ' A transparent background lets the form's background show behind the label text.
        LabelDescrizioneTipoOggettoDaSelezionare.BackColor = Color.Transparent

        ' Tab order runs 0 to 5: hardware, postazione, servizio enterprise, fornitore, contratto,
        ' then Annulla last.
        Dim IndiceOrdineTabulazione As Integer = 0
        ButtonSelezionaOggettoHardware.TabIndex = IndiceOrdineTabulazione : IndiceOrdineTabulazione += 1
        ButtonSelezionaPostazione.TabIndex = IndiceOrdineTabulazione : IndiceOrdineTabulazione += 1
        ButtonSelezionaServizioEnterprise.TabIndex = IndiceOrdineTabulazione : IndiceOrdineTabulazione += 1
        ButtonSelezionaFornitore.TabIndex = IndiceOrdineTabulazione : IndiceOrdineTabulazione += 1
        ButtonSelezionaContratto.TabIndex = IndiceOrdineTabulazione : IndiceOrdineTabulazione += 1
        ButtonAnnulla.TabIndex = IndiceOrdineTabulazione

    End Sub

    ''' <summary>
    ''' Public, so it can be called again to reapply the texts from My.Resources after the form has
    ''' loaded.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Seleziona_un_oggetto_da_allegare_al_ticket

        LabelDescrizioneTipoOggettoDaSelezionare.Text = My.Resources.Tipo_di_oggetto_da_selezionare
        ButtonSelezionaOggettoHardware.Text = My.Resources.Oggetto_hardware
        ButtonSelezionaPostazione.Text = My.Resources.Postazione
        ButtonSelezionaServizioEnterprise.Text = My.Resources.Servizio_enterprise
        ButtonSelezionaFornitore.Text = My.Resources.Fornitore
        ButtonSelezionaContratto.Text = My.Resources.Contratto
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonSelezionaOggettoHardware_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaOggettoHardware.Click
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
        Close()
    End Sub

    Private Sub ButtonSelezionaPostazione_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaPostazione.Click
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.Postazione
        Close()
    End Sub

    Private Sub ButtonSelezionaServizioEnterprise_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaServizioEnterprise.Click
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
        Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Annulla stores the same value as the reset, so the caller cannot tell a cancel apart
        ' from closing the window.
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Close()
    End Sub

    Private Sub ButtonSelezionaFornitore_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaFornitore.Click
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.Fornitore
        Close()
    End Sub

    Private Sub ButtonSelezionaContratto_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaContratto.Click
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.Contratto
        Close()
    End Sub
End Class
