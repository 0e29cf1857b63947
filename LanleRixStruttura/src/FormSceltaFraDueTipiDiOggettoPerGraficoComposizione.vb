' Shows a modal choice between two composition object kinds and returns the chosen kind, or
' NESSUNO when cancelled. ShowDialogConDati stores the configuration, the description and both
' kinds. It sets up each button through ConfiguraBottone, then blocks in ShowDialog until a click
' handler records the result and closes the form. The load handler only localizes texts and fixes
' the tab order, and it runs once ShowDialog starts. Which buttons can be clicked depends on the
' stored configuration.
Imports LanleRix.StoredProcedures
Public Class FormSceltaFraDueTipiDiOggettoPerGraficoComposizione

#Region "Variabili interne"
    ''' <summary>
    ''' Result read by ShowDialogConDati after the dialog closes; it starts at NESSUNO and is
    ''' changed only by the three click handlers.
    ''' </summary>
    Private ValoreRitorno_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' The kind shown on each button, kept so that the matching click handler can return it.
    ''' </summary>
    Private TipoOggetto1_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
    Private TipoOggetto2_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
#End Region


    Public Function ShowDialogConDati(ByVal ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix, ByVal TipoOggetto1 As TipoOggettoComposizione, ByVal TipoOggetto2 As TipoOggettoComposizione, ByVal DescrizioneAttività As String) As TipoOggettoComposizione

        Me.ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix
        Me.LabelDescrizioneTipoOggettoDaSelezionare.Text = DescrizioneAttività
        Me.TipoOggetto1_internal = TipoOggetto1
        Me.TipoOggetto2_internal = TipoOggetto2

        ' The buttons must be configured after the configuration is stored, because
        ' ConfiguraBottone reads ConfigurazioneLanleRix_internal to decide whether to disable
        ' them.
        Me.ConfiguraBottone(1, Me.TipoOggetto1_internal)
        Me.ConfiguraBottone(2, Me.TipoOggetto2_internal)

        ' Blocks until a click handler calls Close; closing the window any other way returns the
        ' field's current value, which is NESSUNO on a fresh form.
        Me.ShowDialog()
        Return Me.ValoreRitorno_internal

    End Function

    Private Sub FormSceltaFraTreTipiDiOggetto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Imposta le stringhe globalizzate
        Me.GlobalizzaControlli()

        Me.LabelDescrizioneTipoOggettoDaSelezionare.BackColor = Color.Transparent

        ' Tab order runs first button, second button, then cancel, giving indexes 0, 1 and 2.
        Dim tabulazione As Integer = 0
        Me.ButtonSelezionaTipoOggetto1.TabIndex = tabulazione
        tabulazione += 1
        Me.ButtonSelezionaTipoOggetto2.TabIndex = tabulazione
        tabulazione += 1
        Me.ButtonAnnulla.TabIndex = tabulazione

    End Sub

    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezione_del_tipo_di_oggetto
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Any OrdineBottone other than 1 selects the second button, so 2 and, for example, 5 behave
    ''' alike.
    ''' </summary>
    Private Sub ConfiguraBottone(ByVal OrdineBottone As Short, ByVal TipoOggetto As TipoOggettoComposizione)

        Dim Bottone As Button
        Select Case OrdineBottone
            Case 1
                Bottone = Me.ButtonSelezionaTipoOggetto1
            Case Else
                Bottone = Me.ButtonSelezionaTipoOggetto2
        End Select

        ' Enabled is only ever set to False here, so a button keeps its designer state unless its
        ' kind and the configuration rule it out; for example, TICKET_SUPPORTO is disabled under
        ' STANDARD but left as it is under ENTERPRISE.
        Select Case TipoOggetto
            Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                Bottone.ImageKey = "SERVIZIO_ENTERPRISE"
                Bottone.Text = My.Resources.Servizio_enterprise
                ' Service buttons stay enabled only in the Enterprise configuration, whereas the
                ' kinds below are disabled only in the LanleRixCon configuration.
                If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE Then
                    Bottone.Enabled = False
                End If
            Case TipoOggettoComposizione.POSTAZIONE
                Bottone.ImageKey = "POSTAZIONE"
                Bottone.Text = My.Resources.Postazione
            Case TipoOggettoComposizione.OGGETTO_HARDWARE
                Bottone.ImageKey = "OGGETTO_HARDWARE"
                Bottone.Text = My.Resources.Oggetto_hardware
            Case TipoOggettoComposizione.TICKET_SUPPORTO
                Bottone.ImageKey = "TICKET_SUPPORTO"
                Bottone.Text = My.Resources.Ticket_di_supporto
                If ConfigurazioneLanleRix_internal = StoredProcedures.ConfigurazioneLanleRix.STANDARD Then
                    Bottone.Enabled = False
                End If
            Case TipoOggettoComposizione.CONTRATTO
                Bottone.ImageKey = "CONTRATTO"
                Bottone.Text = My.Resources.Contratto
                If ConfigurazioneLanleRix_internal = StoredProcedures.ConfigurazioneLanleRix.STANDARD Then
                    Bottone.Enabled = False
                End If
            ' Both supplier kinds share the FORNITORE image and differ only in their text and in
            ' the STANDARD check.
            Case TipoOggettoComposizione.FORNITORE_ACQUISTO
                Bottone.ImageKey = "FORNITORE"
                Bottone.Text = My.Resources.Fornitore_di_acquisto
            Case TipoOggettoComposizione.FORNITORE_SUPPORTO
                Bottone.ImageKey = "FORNITORE"
                Bottone.Text = My.Resources.Fornitore_di_supporto
                If ConfigurazioneLanleRix_internal = StoredProcedures.ConfigurazioneLanleRix.STANDARD Then
                    Bottone.Enabled = False
                End If
            ' Unlisted kinds, NESSUNO included, leave the button's image, text and enabled state
            ' untouched.
            Case Else
                Exit Sub
        End Select

    End Sub

    Private Sub ButtonSelezionaTipoOggetto1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto1.Click

        Me.ValoreRitorno_internal = Me.TipoOggetto1_internal
        Me.Close()

    End Sub

    Private Sub ButtonSelezionaTipoOggetto2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto2.Click

        Me.ValoreRitorno_internal = Me.TipoOggetto2_internal
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancelling reports NESSUNO, the same value the caller sees when nothing was chosen.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.ValoreRitorno_internal = TipoOggettoComposizione.NESSUNO
        Me.Close()

    End Sub

End Class
