' Modal dialog that lets the user pick one of three object kinds for a composition chart and hands
' the choice back to the caller. The caller runs ShowDialogConDati, which stores the configuration
' and the three kinds, sets each button's image, text and enabled state, then blocks on
' ShowDialog. A click handler writes its kind into ValoreRitorno_internal and closes the form, and
' ShowDialogConDati returns that field. Cancel yields NESSUNO.
Imports LanleRix.StoredProcedures.EnumerativiPerStoredProcedures

Public Class FormSceltaFraTreTipiDiOggettoPerGraficoComposizione

    ''' <summary>
    ''' Result returned by ShowDialogConDati. It starts at NESSUNO, so a fresh dialog closed without
    ''' any button reports no choice.
    ''' </summary>
    Private ValoreRitorno_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
    ''' <summary>
    ''' ConfiguraBottone reads this to disable kinds the current configuration does not allow.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing

    ''' <summary>
    ''' Kinds shown on buttons 1 to 3, kept so each click handler can return the kind matching its
    ''' button.
    ''' </summary>
    Private TipoOggetto1_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
    Private TipoOggetto2_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
    Private TipoOggetto3_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO

    Public Function ShowDialogConDati(ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix, TipoOggetto1 As TipoOggettoComposizione,
                                     TipoOggetto2 As TipoOggettoComposizione, TipoOggetto3 As TipoOggettoComposizione,
                                     DescrizioneAttività As String) As TipoOggettoComposizione

        ' Must be assigned before the ConfiguraBottone calls below, which compare against it.
        ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Text = DescrizioneAttività

        Me.TipoOggetto1_internal = TipoOggetto1
        Me.TipoOggetto2_internal = TipoOggetto2
        Me.TipoOggetto3_internal = TipoOggetto3

        Me.ConfiguraBottone(1, TipoOggetto1_internal)
        Me.ConfiguraBottone(2, TipoOggetto2_internal)
        Me.ConfiguraBottone(3, TipoOggetto3_internal)

        ' Blocks until a handler calls Close; only then is the result field read and returned.
        Me.ShowDialog()

        Return Me.ValoreRitorno_internal
    End Function

    Private Sub FormSceltaFraTreTipiDiOggetto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        Me.LabelDescrizioneTipoOggettoDaSelezionare.BackColor = System.Drawing.Color.Transparent

        ' Tab order is the three choice buttons at 0, 1 and 2, then cancel at 3.
        Dim Tabulatore As Integer = 0

        Me.ButtonSelezionaTipoOggetto1.TabIndex = Tabulatore
        Tabulatore += 1

        Me.ButtonSelezionaTipoOggetto2.TabIndex = Tabulatore
        Tabulatore += 1

        Me.ButtonSelezionaTipoOggetto3.TabIndex = Tabulatore
        Tabulatore += 1

        Me.ButtonAnnulla.TabIndex = Tabulatore

    End Sub

    ''' <summary>
    ''' Only the title and the cancel caption are set here; ConfiguraBottone sets the choice button
    ''' captions per kind.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        Me.Text = My.Resources.Selezione_del_tipo_di_oggetto

        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ConfiguraBottone(ByVal OrdineBottone As Int16, ByVal TipoOggetto As TipoOggettoComposizione)

        Dim Bottone As Button

        ' Any order other than 1 or 2 falls to the third button, so 0 or 5 both configure button
        ' 3.
        Select Case OrdineBottone
            Case 1
                Bottone = Me.ButtonSelezionaTipoOggetto1
            Case 2
                Bottone = Me.ButtonSelezionaTipoOggetto2
            Case Else
                Bottone = Me.ButtonSelezionaTipoOggetto3
        End Select

        ' A kind not listed here, such as NESSUNO, leaves the button's image, text and enabled
        ' state as they were.
        Select Case TipoOggetto
            Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                Bottone.ImageKey = "SERVIZIO_ENTERPRISE"
                Bottone.Text = My.Resources.Servizio_enterprise
                ' Enterprise services stay enabled only under the ENTERPRISE configuration;
                ' otherwise the button is shown but disabled.
                If Me.ConfigurazioneLanleRix_internal <> Global.LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE Then Bottone.Enabled = False
            Case TipoOggettoComposizione.POSTAZIONE
                Bottone.ImageKey = "POSTAZIONE"
                Bottone.Text = My.Resources.Postazione
            Case TipoOggettoComposizione.OGGETTO_HARDWARE
                Bottone.ImageKey = "OGGETTO_HARDWARE"
                Bottone.Text = My.Resources.Oggetto_hardware
            Case TipoOggettoComposizione.TICKET_SUPPORTO
                Bottone.ImageKey = "TICKET_SUPPORTO"
                Bottone.Text = My.Resources.Ticket_di_supporto
                ' Support tickets stay enabled only when the configuration is DEMO or ENTERPRISE.
                If Me.ConfigurazioneLanleRix_internal <> Global.LanleRix.StoredProcedures.ConfigurazioneLanleRix.DEMO And Me.ConfigurazioneLanleRix_internal <> Global.LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE Then Bottone.Enabled = False
            Case TipoOggettoComposizione.CONTRATTO
                Bottone.ImageKey = "CONTRATTO"
                Bottone.Text = My.Resources.Contratto
                ' Contracts follow the same DEMO or ENTERPRISE rule as support tickets.
                If Me.ConfigurazioneLanleRix_internal <> Global.LanleRix.StoredProcedures.ConfigurazioneLanleRix.DEMO And Me.ConfigurazioneLanleRix_internal <> Global.LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE Then Bottone.Enabled = False
        End Select

    End Sub

    Private Sub ButtonSelezionaTipoOggetto1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto1.Click

        ' The kind is stored before Close so ShowDialogConDati can return it once ShowDialog
        ' unblocks.
        Me.ValoreRitorno_internal = Me.TipoOggetto1_internal

        Me.Close()

    End Sub

    Private Sub ButtonSelezionaTipoOggetto2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto2.Click

        Me.ValoreRitorno_internal = Me.TipoOggetto2_internal

        Me.Close()

    End Sub

    Private Sub ButtonSelezionaTipoOggetto3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto3.Click

        Me.ValoreRitorno_internal = Me.TipoOggetto3_internal

        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' Cancel explicitly resets the field so it reports NESSUNO even if the field already held
        ' an earlier choice.
        Me.ValoreRitorno_internal = TipoOggettoComposizione.NESSUNO

        Me.Close()

    End Sub

End Class
