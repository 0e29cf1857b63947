' Prepares the search dialog for a structure-tree node, shows it modally and hands the query it
' builds back to the caller. ShowDialogConDati first initialises the form for the server and
' database taken from the node's Tag. It then stores the node, its type and its scope identifiers
' in the form's _internal fields. Next it removes the tab pages that do not fit the product
' configuration and node type, and fills the scope text box. The dialog leaves its results in
' further _internal fields, which are copied into the ByRef arguments, and the TipoRicerca value
' is returned.
Imports LanleRix.StoredProcedures
Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Funzione che permette di selezionare il tipo di ricerca di oggetti LanleRix da fare.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef NodoStruttura As TreeNode, ByVal ConnectionTimeOut As Short, _
                                      ByRef SwSelectWithDistinct As Boolean, _
                                      ByRef StringaFromSQL As String, ByRef StringaJoinSQL As String, ByRef StringaWhereSQL As String, _
                                      ByRef StringaFromSQLFallBackPrimoLivello As String, ByRef StringaJoinSQLFallBackPrimoLivello As String, ByRef StringaWhereSQLFallBackPrimoLivello As String, _
                                      ByRef StringaFromSQLFallBackSecondoLivello As String, ByRef StringaJoinSQLFallBackSecondoLivello As String, ByRef StringaWhereSQLFallBackSecondoLivello As String) As TipoRicerca

        'Faccio l'inizializzazione del form principale della ricerca
        InizializzaFinestra(NodoStruttura.Tag.NomeServer, NodoStruttura.Tag.NomeDataBase, ConnectionTimeOut)

        'Leggo alcuni parametri del nodo della struttura per ottenere il menù di scelta
        NodoStruttura_internal = NodoStruttura
        ' Tag is read late-bound, so it must expose TipoNodo and the SID members below, or a
        ' runtime member error is raised; a node with no Tag fails with a null reference.
        TipoNodo_internal = NodoStruttura.Tag.TipoNodo

        'leggo l'ambito del nodo che mi è stato passato
        SIDOrganizzazioneAmbito_internal = NodoStruttura.Tag.SIDOrganizzazione
        ' The scope identifiers are kept in form fields so that the Risolvi functions here, and
        ' the dialog's own code, work on the same scope.
        SIDGruppoDiServiziAmbito_internal = NodoStruttura.Tag.SIDGruppoDiServizi
        SIDAreaAmbito_internal = NodoStruttura.Tag.SIDArea
        SIDSitoAmbito_internal = NodoStruttura.Tag.SIDSito
        SIDBuildingAmbito_internal = NodoStruttura.Tag.SIDBuilding
        SIDPianoAmbito_internal = NodoStruttura.Tag.SIDPiano
        SIDRoomAmbito_internal = NodoStruttura.Tag.SIDRoom
        SIDPostazioneAmbito_internal = NodoStruttura.Tag.SIDPostazione
        SIDFornitoreAmbito_internal = NodoStruttura.Tag.SIDFornitore


        ' The configuration decides which tab pages exist at all; the node type then removes
        ' further tabs and picks how the scope text is built.
        Select Case ConfigurazioneLanleRix_internal

            Case ConfigurazioneLanleRix.SMALLBUSINESS

                ' Disposing a tab page also takes it out of its TabControl, so the user cannot
                ' choose that kind of search.
                TabPageTicket.Dispose()
                TabPageServiziEnterprise.Dispose()
                TabPageContratti.Dispose()

                Select Case TipoNodo_internal

                    ' Select Case takes the first matching Case, so any node type whose value is
                    ' between 2 and 6 lands here even if a later Case names it.
                    Case 2 To 6
                        TextBoxAmbitoRicerca.Text = My.Resources.Tutto_il_database

                    ' Organisation nodes keep every tab that is left for this configuration.
                    Case TipoNodoAlberoStruttura.NodoOrganizzazione, TipoNodoAlberoStruttura.Organizzazione
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' Location nodes lose the supplier tab, while the scope text is built from the
                    ' organisation-to-postazione identifiers.
                    Case TipoNodoAlberoStruttura.NodoArea, TipoNodoAlberoStruttura.NodoSito, TipoNodoAlberoStruttura.NodoBuilding, TipoNodoAlberoStruttura.NodoPiano, TipoNodoAlberoStruttura.NodoRoom, TipoNodoAlberoStruttura.Sito, TipoNodoAlberoStruttura.Building, TipoNodoAlberoStruttura.Piano, TipoNodoAlberoStruttura.Room
                        TabPageFornitori.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' Below a postazione node the postazioni tab is also removed.
                    Case TipoNodoAlberoStruttura.NodoPostazione
                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                End Select

            ' In this configuration a node type that matches no Case removes only the
            ' enterprise-services tab and leaves the scope text box as it was.
            Case ConfigurazioneLanleRix.STANDARD

                TabPageServiziEnterprise.Dispose()

                Select Case TipoNodo_internal

                    Case 2 To 6
                        TextBoxAmbitoRicerca.Text = My.Resources.Tutto_il_database

                    Case TipoNodoAlberoStruttura.NodoOrganizzazione, TipoNodoAlberoStruttura.Organizzazione
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' For a supplier node only the tabs that remain after removing hardware,
                    ' postazioni and suppliers can be used, and the scope text comes from the
                    ' organisation and supplier identifiers.
                    Case TipoNodoAlberoStruttura.NodoFornitore, TipoNodoAlberoStruttura.Fornitore
                        TabPageHardware.Dispose()
                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoFornitore(SIDOrganizzazioneAmbito_internal, SIDFornitoreAmbito_internal)

                    ' Location nodes here lose the suppliers and contracts tabs, keeping hardware,
                    ' postazioni and ticket searches.
                    Case TipoNodoAlberoStruttura.NodoArea, TipoNodoAlberoStruttura.NodoSito, TipoNodoAlberoStruttura.NodoBuilding, TipoNodoAlberoStruttura.NodoPiano, TipoNodoAlberoStruttura.NodoRoom, TipoNodoAlberoStruttura.Sito, TipoNodoAlberoStruttura.Building, TipoNodoAlberoStruttura.Piano, TipoNodoAlberoStruttura.Room
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' A postazione node additionally loses the postazioni tab, as it does in the
                    ' other configurations.
                    Case TipoNodoAlberoStruttura.NodoPostazione
                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                End Select

            ' In this configuration no tab is removed until the node type is known; the
            ' enterprise-services tab survives only for the whole-database, organisation and
            ' service cases.
            Case ConfigurazioneLanleRix.ENTERPRISE

                Select Case TipoNodo_internal

                    Case 2 To 6
                        TextBoxAmbitoRicerca.Text = My.Resources.Tutto_il_database

                    Case TipoNodoAlberoStruttura.NodoOrganizzazione, TipoNodoAlberoStruttura.Organizzazione
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' A service node keeps only the tabs not listed here, and its scope text comes
                    ' from the organisation and the service group.
                    Case TipoNodoAlberoStruttura.NodoServizio
                        TabPageHardware.Dispose()
                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoServizioEnterprise(SIDOrganizzazioneAmbito_internal, SIDGruppoDiServiziAmbito_internal)

                    ' Supplier nodes keep contracts but lose enterprise services, unlike the
                    ' location nodes below.
                    Case TipoNodoAlberoStruttura.NodoFornitore, TipoNodoAlberoStruttura.Fornitore
                        TabPageHardware.Dispose()
                        TabPagePostazioni.Dispose()
                        TabPageServiziEnterprise.Dispose()
                        TabPageFornitori.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoFornitore(SIDOrganizzazioneAmbito_internal, SIDFornitoreAmbito_internal)

                    ' Location and postazione nodes in this configuration lose enterprise
                    ' services, suppliers and contracts.
                    Case TipoNodoAlberoStruttura.NodoArea, TipoNodoAlberoStruttura.NodoSito, TipoNodoAlberoStruttura.NodoBuilding, TipoNodoAlberoStruttura.NodoPiano, TipoNodoAlberoStruttura.NodoRoom, TipoNodoAlberoStruttura.Sito, TipoNodoAlberoStruttura.Building, TipoNodoAlberoStruttura.Piano, TipoNodoAlberoStruttura.Room
                        TabPageServiziEnterprise.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    Case TipoNodoAlberoStruttura.NodoPostazione
                        TabPagePostazioni.Dispose()
                        TabPageServiziEnterprise.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                End Select

            ' An unrecognised configuration is reported and treated as a cancel, so the dialog is
            ' never shown and the ByRef arguments keep the caller's values.
            Case Else
                MsgBox(My.Resources.La_configurazione_del_database_di_LanleRix_non_è_riconosciuta, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                TipoQueryRicerca_internal = TipoRicerca.PREMUTO_ANNULLA

        End Select

        'Se il bottone non è stato annullato mostro la finestra di ricerca
        If (TipoQueryRicerca_internal <> TipoRicerca.PREMUTO_ANNULLA) Then

            'Per ultimo mostro la finestra di ricerca
            Me.ShowDialog()
            ' An empty FROM clause means no query was built, for example when the dialog was
            ' closed without searching, so the result becomes a cancel. The strings below are
            ' still copied out.
            If StringaFromSQL_internal = "" Then TipoQueryRicerca_internal = TipoRicerca.PREMUTO_ANNULLA

            'leggo tutti i parametri di ricerca dell'ultima query
            SwSelectWithDistinct = SwSelectWithDistinct_internal
            ' The main query comes first; the two fallback levels that follow are separate FROM,
            ' JOIN and WHERE sets for the caller to use when it needs them.
            StringaFromSQL = StringaFromSQL_internal
            StringaJoinSQL = StringaJoinSQL_internal
            StringaWhereSQL = StringaWhereSQL_internal
            ' The first fallback level is copied together, so its FROM, JOIN and WHERE parts
            ' always stay matched.
            StringaFromSQLFallBackPrimoLivello = StringaFromSQLFallBackPrimoLivello_internal
            StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello_internal
            StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello_internal
            ' The second fallback level is copied the same way, after the first.
            StringaFromSQLFallBackSecondoLivello = StringaFromSQLFallBackSecondoLivello_internal
            StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello_internal
            StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello_internal

        End If

        'Ritorno i risultati della function
        ShowDialogConDati = TipoQueryRicerca_internal

    End Function

End Class
