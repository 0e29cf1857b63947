''' <summary>
''' Modal dialog that asks which kind of object to pick: a hardware object, a Postazione, or an
''' enterprise service. ShowDialogConDati resets the result and enables the enterprise button only
''' under the ENTERPRISE configuration. It then shows the form modally. Each button handler stores
''' its choice in ValoreRitorno_Internal and closes the form, and ShowDialogConDati then returns
''' that field. On load the form sets its localized texts and a fixed tab order.
''' </summary>
Public Class FormSceltaTipoOggettoDaSelezionare
    Dim ValoreRitorno_Internal As LanleRix.StoredProcedures.TipoOggettoChiamata
    Public Function ShowDialogConDati(ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix) As StoredProcedures.TipoOggettoChiamata
        ' Reset on every call so that closing the window without pressing a button returns none,
        ' not a choice left over from an earlier call on the same instance.
        ValoreRitorno_Internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        If ConfigurazioneLanleRix = StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE Then
            ButtonSelezionaServizioEnterprise.Enabled = True
        Else
            ButtonSelezionaServizioEnterprise.Enabled = False
        End If
        ' ShowDialog blocks until a click handler or the window's close box closes the form; only
        ' then is the field read.
        Me.ShowDialog()
        Return ValoreRitorno_Internal
    End Function


    Private Sub FormSceltaTipoOggettoDaSelezionare_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
        LabelDescrizioneTipoOggettoDaSelezionare.BackColor = Color.Transparent

        ' Tab order runs hardware 0, Postazione 1, enterprise 2, Annulla 3.
        Dim ContatoreTabIndex As Integer = 0
        ButtonSelezionaOggettoHardware.TabIndex = ContatoreTabIndex
        ContatoreTabIndex += 1
        ButtonSelezionaPostazione.TabIndex = ContatoreTabIndex
        ContatoreTabIndex += 1
        ButtonSelezionaServizioEnterprise.TabIndex = ContatoreTabIndex
        ContatoreTabIndex += 1
        ButtonAnnulla.TabIndex = ContatoreTabIndex
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Seleziona_un_oggetto_da_allegare_al_ticket
        LabelDescrizioneTipoOggettoDaSelezionare.Text = My.Resources.Tipo_di_oggetto_da_selezionare
        ButtonSelezionaOggettoHardware.Text = My.Resources.Oggetto_hardware
        ButtonSelezionaPostazione.Text = My.Resources.Postazione
        ButtonSelezionaServizioEnterprise.Text = My.Resources.Servizio_enterprise
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonSelezionaOggettoHardware_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaOggettoHardware.Click
        ValoreRitorno_Internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
        Me.Close()
    End Sub

    Private Sub ButtonSelezionaPostazione_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaPostazione.Click
        ValoreRitorno_Internal = StoredProcedures.TipoOggettoChiamata.Postazione
        Me.Close()
    End Sub

    Private Sub ButtonSelezionaServizioEnterprise_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelezionaServizioEnterprise.Click
        ValoreRitorno_Internal = StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancel gives the same result as closing the window without a choice.
        ValoreRitorno_internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Me.Close()
    End Sub
End Class
