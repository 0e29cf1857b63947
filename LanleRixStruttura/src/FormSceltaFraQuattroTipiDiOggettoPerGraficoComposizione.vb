''' <summary>
''' Lets the user pick one of four composition object types, shown as buttons, and returns the
''' choice or NESSUNO. ShowDialogConDati stores the configuration and the four types in fields,
''' labels and enables each button through ConfiguraBottone, then blocks in ShowDialog. Each choice
''' button's click handler copies its stored type into ValoreRitorno_internal and closes the form,
''' while the cancel button stores NESSUNO. The configuration field must be set before the buttons
''' are configured, because ConfiguraBottone reads it to decide which buttons to disable.
''' </summary>
Public Class FormSceltaFraQuattroTipiDiOggettoPerGraficoComposizione

    Public Function ShowDialogConDati(ByVal ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix, ByVal TipoOggetto1 As TipoOggettoComposizione, ByVal TipoOggetto2 As TipoOggettoComposizione, ByVal TipoOggetto3 As TipoOggettoComposizione, ByVal TipoOggetto4 As TipoOggettoComposizione, ByVal DescrizioneAttività As String) As TipoOggettoComposizione

        ' Assigned first because ConfiguraBottone below reads this field to decide which buttons
        ' to disable.
        ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix
        LabelDescrizioneTipoOggettoDaSelezionare.Text = DescrizioneAttività
        TipoOggetto1_internal = TipoOggetto1
        TipoOggetto2_internal = TipoOggetto2
        TipoOggetto3_internal = TipoOggetto3
        TipoOggetto4_internal = TipoOggetto4

        'configura il bottone 1
        ConfiguraBottone(1, TipoOggetto1_internal)
        'configura il bottone 2
        ConfiguraBottone(2, TipoOggetto2_internal)
        'configura il bottone 3
        ConfiguraBottone(3, TipoOggetto3_internal)
        'configura il bottone 4
        ConfiguraBottone(4, TipoOggetto4_internal)

        ' Reset before showing so that closing the window without pressing any button, for example
        ' from the title bar, returns NESSUNO rather than a choice left from an earlier use of the
        ' same form.
        ValoreRitorno_internal = TipoOggettoComposizione.NESSUNO

        ' Blocks until a click handler calls Close, and only then is the stored choice read. The
        ' Load handler runs during this call, after the buttons have already been configured.
        ShowDialog()
        ShowDialogConDati = ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Sets the localized title and cancel text, then gives the four choice buttons tab positions 0
    ''' to 3 and the cancel button 4, so Tab moves through the choices in order before reaching
    ''' cancel.
    ''' </summary>
    Private Sub FormSceltaFraTreTipiDiOggetto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'globalizza i controlli del form
        GlobalizzaControlli()

        'assegna i tab index ai pulsanti
        Dim TabIndex As Integer = 0
        LabelDescrizioneTipoOggettoDaSelezionare.BackColor = Color.Transparent
        ButtonSelezionaTipoOggetto1.TabIndex = TabIndex
        TabIndex += 1
        ButtonSelezionaTipoOggetto2.TabIndex = TabIndex
        TabIndex += 1
        ButtonSelezionaTipoOggetto3.TabIndex = TabIndex
        TabIndex += 1
        ButtonSelezionaTipoOggetto4.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    Private Sub GlobalizzaControlli()
        Text = My.Resources.Resources.Selezione_del_tipo_di_oggetto
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Holds the selection that ShowDialogConDati reads after the dialog closes. The configuration
    ''' defaults to 0 until ShowDialogConDati sets it.
    ''' </summary>
    Private ValoreRitorno_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO, ConfigurazioneLanleRix_internal As StoredProcedures.ConfigurazioneLanleRix = 0

    ''' <summary>
    ''' Maps OrdineBottone to a button, with any value other than 1, 2 or 3 falling to the fourth,
    ''' then sets its image key and localized text from TipoOggetto. Service enterprise is disabled
    ''' unless the configuration is enterprise, and support ticket and contract are disabled unless
    ''' it is STANDARD or enterprise. A type not listed, such as NESSUNO, leaves the button's image,
    ''' text and state untouched. The method only disables buttons and never sets Enabled back to
    ''' True.
    ''' </summary>
    Private Sub ConfiguraBottone(ByVal OrdineBottone As Short, ByVal TipoOggetto As TipoOggettoComposizione)

        Dim Bottone As Button
        Select Case OrdineBottone
            Case 1 : Bottone = ButtonSelezionaTipoOggetto1
            Case 2 : Bottone = ButtonSelezionaTipoOggetto2
            Case 3 : Bottone = ButtonSelezionaTipoOggetto3
            Case Else : Bottone = ButtonSelezionaTipoOggetto4
        End Select

        Select Case TipoOggetto
            Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE
                Bottone.ImageKey = "SERVIZIO_ENTERPRISE"
                Bottone.Text = My.Resources.Resources.Servizio_enterprise
                If ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.enterprise Then
                    Bottone.Enabled = False
                End If
            Case TipoOggettoComposizione.POSTAZIONE
                Bottone.ImageKey = "POSTAZIONE"
                Bottone.Text = My.Resources.Resources.Postazione
            Case TipoOggettoComposizione.OGGETTO_HARDWARE
                Bottone.ImageKey = "OGGETTO_HARDWARE"
                Bottone.Text = My.Resources.Resources.Oggetto_hardware
            Case TipoOggettoComposizione.TICKET_SUPPORTO
                Bottone.ImageKey = "TICKET_SUPPORTO"
                Bottone.Text = My.Resources.Resources.Ticket_di_supporto
                If (ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.STANDARD) And (ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.enterprise) Then
                    Bottone.Enabled = False
                End If
            Case TipoOggettoComposizione.CONTRATTO
                Bottone.ImageKey = "CONTRATTO"
                Bottone.Text = My.Resources.Resources.Contratto
                If (ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.STANDARD) And (ConfigurazioneLanleRix_internal <> StoredProcedures.ConfigurazioneLanleRix.enterprise) Then
                    Bottone.Enabled = False
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Types shown on the four buttons, kept so that each click handler can return the type
    ''' matching its button.
    ''' </summary>
    Private TipoOggetto1_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO, TipoOggetto2_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO, TipoOggetto3_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO, TipoOggetto4_internal As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
    Private Sub ButtonSelezionaTipoOggetto1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto1.Click

        ' For example, if TipoOggetto1 was POSTAZIONE, clicking the first button makes
        ' ShowDialogConDati return POSTAZIONE.
        ValoreRitorno_internal = TipoOggetto1_internal
        Me.Close()

    End Sub

    Private Sub ButtonSelezionaTipoOggetto2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto2.Click

        ValoreRitorno_internal = TipoOggetto2_internal
        Me.Close()

    End Sub

    Private Sub ButtonSelezionaTipoOggetto3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto3.Click

        ValoreRitorno_internal = TipoOggetto3_internal
        Me.Close()

    End Sub

    Private Sub ButtonSelezionaTipoOggetto4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelezionaTipoOggetto4.Click

        ValoreRitorno_internal = TipoOggetto4_internal
        Me.Close()

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' Set explicitly to NESSUNO so that cancelling returns the same value as closing the
        ' window.
        ValoreRitorno_internal = TipoOggettoComposizione.NESSUNO
        Me.Close()

    End Sub
End Class
