Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports System.IO
Imports LanleRix.Registry


''' <summary>
''' Tab of public documents for one enterprise service; the list loads on the first render after
''' each CaricaDati, not when data is set.
''' </summary>
Public Class ControlloServizioEnterpriseEreditatoDocumentiPubblici350

    Private SIDGruppoDiServizi_internal As Guid

    Private SIDServizioEnterprise_internal As Guid

    ''' <summary>
    ''' Carica i dati delle postazione corrente nella finestra di dettaglio
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoDiServizi As Guid, ByVal SIDServizioEnterprise As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' The in-loading flag stays set until every SID is stored, so a render cannot start with
        ' half of them.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        ' Clearing this makes the next render reload the list for the new SIDs, even if an earlier
        ' service was already shown.
        SwControlloRenderizzato_inherited = False
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDGruppoDiServizi_internal = SIDGruppoDiServizi
        SIDServizioEnterprise_internal = SIDServizioEnterprise

        'Non e' possibile procedere se non si e' scelto un servizio Enterprise
        If SIDServizioEnterprise_internal = GUID_NULLO Then

            ' With no service chosen the control is disabled, but loading and any pending render
            ' still go ahead.
            ControlloAbilitato = False

        End If

        SwControlloInCaricamento_inherited = False

        ' A render asked for before data arrived is held and run here, once the data is in place.
        If SwControlloDaRenderizzare_inherited = True Then

            RenderizzaControllo()

        End If

    End Sub

    ''' <summary>
    ''' Renderizza il controllo 
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()
        SwControlloInCaricamento_inherited = True

        ' Before CaricaDati runs, only the "not initialised" label shows and no database call is
        ' made.
        If SwDatiCaricati_inherited = False Then

            LabelControlloNonInizializzato.Visible = True

        Else

            LabelControlloNonInizializzato.Visible = False

            If SwControlloRenderizzato_inherited = False Then

                ' Set before loading, so later renders skip the query until CaricaDati is called
                ' again.
                SwControlloRenderizzato_inherited = True

                If SwDebug = True Then

                    MsgBox("Render! " & Name)

                End If

                ElencoDocumenti.CaricaDocumentiPubbliciServizioEnterprise(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)

            End If

        End If

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Imposta il focus iniziale nel controllo
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()

        MyBase.SetFocusIniziale()

        ElencoDocumenti.Focus()

    End Sub

    ''' <summary>
    '''  Routine evento innescata al caricamento del controllo
    ''' </summary>
    ''' <param name="sender">Il controllo che ha generato l'evento</param>
    ''' <param name="e">Gli argomenti relativi all'evento generato</param>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()
        ' Replaces the designer's coloured background with a transparent one at runtime.
        LabelDescrizioneTabellaDocumenti.BackColor = Color.Transparent

        ' Sets the tab order to list, add, refresh, delete (0 to 3), overriding the designer's
        ' values 83 and 90 to 92.
        Dim ProgressivoTabIndex As Int32 = 0

        ElencoDocumenti.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1

        ButtonAggiungiDocumento.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1

        ButtonAggiornaListaDocumenti.TabIndex = ProgressivoTabIndex
        ProgressivoTabIndex = ProgressivoTabIndex + 1

        ButtonEliminaDocumento.TabIndex = ProgressivoTabIndex


    End Sub

    ''' <summary>
    '''  Globalizza i controlli grafici e traduce gli stessi nella lingua corrente
    ''' </summary>
    Private Sub GlobalizzaControlli()

        LabelDescrizioneTabellaDocumenti.Text = My.Resources.Lista_dei_documenti_pubblici_allegati

    End Sub

    ''' <summary>
    ''' Pulsante che consente di aggiungere un documento ad un servizio Enterprise
    ''' </summary>
    ''' <param name="sender">Il controllo che ha generato l'evento</param>
    ''' <param name="e">Gli argomenti relativi all'evento generato</param>
    Private Sub ButtonAggiungiDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumento.Click

        ElencoDocumenti.AggiungiDocumentoPubblicoAServizioEnterprise(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDGruppoDiServizi_internal, SIDServizioEnterprise_internal)

    End Sub

    ''' <summary>
    ''' Pulsante che consente di aggiornare la lista dei file allegati al servizio
    ''' </summary>
    ''' <param name="sender">Il controllo che ha generato l'evento</param>
    ''' <param name="e">Gli argomenti relativi all'evento generato</param>
    Private Sub ButtonAggiornaListaDocumenti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiornaListaDocumenti.Click

        ElencoDocumenti.AggiornaListaDocumenti()

    End Sub

    ''' <summary>
    ''' Pulsante che consente di eliminare un documento da un servizio enterprise
    ''' </summary>
    ''' <param name="sender">Il controllo che ha generato l'evento</param>
    ''' <param name="e">Gli argomenti relativi all'evento generato</param>
    Private Sub ButtonEliminaDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumento.Click

        ElencoDocumenti.EliminaDocumentoPubblicoSelezionatoDaServizioEnterprise()

    End Sub

End Class
