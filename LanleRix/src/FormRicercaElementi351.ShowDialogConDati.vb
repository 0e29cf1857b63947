' Sets up and runs a modal search dialog limited to one node of a structure tree, then returns the
' SQL fragments the dialog built to the caller through ByRef parameters. The node's Tag supplies
' the server and database for InizializzaFinestra, the node type and the SID keys that define the
' search scope, and all of them are stored in form fields. The database configuration and the node
' type decide which tab pages are disposed and how TextBoxAmbitoRicerca describes the scope before
' the dialog opens. After the dialog closes, the fields the form left behind are copied out and
' the search type field is returned.
Imports LanleRix.StoredProcedures
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.DBM
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports LanleRix.ImageControls.SwkButtonImage
Imports LanleRix.Forms

Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Returns the search type held at the end, or PREMUTO_ANNULLA when the configuration is not
    ''' recognised or the dialog leaves no FROM clause. The main, first fallback and second fallback
    ''' From/Join/Where triples, and SwSelectWithDistinct, are written only when the dialog is
    ''' shown; otherwise the caller's variables keep the values passed in. The incoming value of
    ''' SwSelectWithDistinct is never read.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef NodoStruttura As TreeNode, ByVal ConnectionTimeOut As Short, ByRef SwSelectWithDistinct As Boolean, ByRef StringaFromSQL As String, ByRef StringaJoinSQL As String, ByRef StringaWhereSQL As String, ByRef StringaFromSQLFallBackPrimoLivello As String, ByRef StringaJoinSQLFallBackPrimoLivello As String, ByRef StringaWhereSQLFallBackPrimoLivello As String, ByRef StringaFromSQLFallBackSecondoLivello As String, ByRef StringaJoinSQLFallBackSecondoLivello As String, ByRef StringaWhereSQLFallBackSecondoLivello As String) As TipoRicerca

        ' Tag is Object, so these members are bound at run time. A Tag without them throws
        ' MissingMemberException, and a Nothing node throws NullReferenceException. This call runs
        ' before the Select below, which reads ConfigurazioneLanleRix_internal even though this
        ' method never assigns it.
        InizializzaFinestra(NodoStruttura.Tag.NomeServer, NodoStruttura.Tag.NomeDataBase, ConnectionTimeOut)

        ' The field is set only after InizializzaFinestra has run, so that call cannot read this
        ' node through the field.
        NodoStruttura_internal = NodoStruttura


        ' TipoNodo_internal drives the inner Select below, which decides which tab pages are
        ' disposed and how the scope text is built.
        TipoNodo_internal = NodoStruttura.Tag.TipoNodo

        ' Every scope level is copied whatever the node type, but each resolver below receives
        ' only its own subset; for example, RisolviStringaAmbitoFornitore gets just the
        ' organisation and supplier SIDs.
        SIDOrganizzazioneAmbito_internal = NodoStruttura.Tag.SIDOrganizzazione
        SIDGruppoDiServiziAmbito_internal = NodoStruttura.Tag.SIDGruppoDiServizi
        SIDAreaAmbito_internal = NodoStruttura.Tag.SIDArea
        SIDSitoAmbito_internal = NodoStruttura.Tag.SIDSito
        SIDBuildingAmbito_internal = NodoStruttura.Tag.SIDBuilding
        SIDPianoAmbito_internal = NodoStruttura.Tag.SIDPiano
        SIDRoomAmbito_internal = NodoStruttura.Tag.SIDRoom
        SIDPostazioneAmbito_internal = NodoStruttura.Tag.SIDPostazione
        SIDFornitoreAmbito_internal = NodoStruttura.Tag.SIDFornitore

        ' Each configuration may dispose a fixed set of pages first and then trim more by node
        ' type. Disposing a TabPage removes it from its TabControl, so the dialog does not offer
        ' that category.
        Select Case ConfigurazioneLanleRix_internal
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                ' In this configuration the Ticket, enterprise-service and contract pages are
                ' removed whatever node was picked.
                TabPageTicket.Dispose()
                TabPageServiziEnterprise.Dispose()
                TabPageContratti.Dispose()
                ' Node types not listed here, such as a supplier node, match no case: the scope
                ' text is left unchanged and only the three pages above are gone.
                Select Case TipoNodo_internal
                    ' Root and group nodes narrow nothing, so the text box shows the all-database
                    ' resource string and no further page is removed.
                    Case TipoNodoAlberoStruttura.NodoRoot, _
                        TipoNodoAlberoStruttura.NodoCategoriaPostazioni_IN_DB_MODELLO, _
                        TipoNodoAlberoStruttura.NodoGruppoServizi, _
                        TipoNodoAlberoStruttura.NodoGruppoFornitori, _
                        TipoNodoAlberoStruttura.NodoGruppoContratti

                        TextBoxAmbitoRicerca.Text = My.Resources.Tutto_il_database

                    ' Organisation nodes keep every remaining page and use the same location
                    ' resolver as the area-to-room nodes below.
                    Case TipoNodoAlberoStruttura.NodoOrganizzazione, TipoNodoAlberoStruttura.Organizzazione

                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' Worked case: a NodoRoom here also loses the supplier page, so of the pages
                    ' named in this method only Hardware and Postazioni remain.
                    Case TipoNodoAlberoStruttura.NodoArea, _
                        TipoNodoAlberoStruttura.NodoSito, _
                        TipoNodoAlberoStruttura.NodoBuilding, _
                        TipoNodoAlberoStruttura.NodoPiano, _
                        TipoNodoAlberoStruttura.NodoRoom, _
                        TipoNodoAlberoStruttura.Sito, TipoNodoAlberoStruttura.Building, TipoNodoAlberoStruttura.Piano, TipoNodoAlberoStruttura.Room

                        TabPageFornitori.Dispose()

                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' A workstation node also loses the Postazioni page, so of the named pages
                    ' only Hardware remains in this configuration.
                    Case TipoNodoAlberoStruttura.NodoPostazione

                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()

                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                End Select

            ' Only the enterprise-service page is removed up front, so Ticket and Contratti stay
            ' unless the node type drops them.
            Case ConfigurazioneLanleRix.STANDARD
                TabPageServiziEnterprise.Dispose()
                Select Case TipoNodo_internal
                    Case TipoNodoAlberoStruttura.NodoRoot, _
                        TipoNodoAlberoStruttura.NodoCategoriaPostazioni_IN_DB_MODELLO, _
                        TipoNodoAlberoStruttura.NodoGruppoServizi, _
                        TipoNodoAlberoStruttura.NodoGruppoFornitori, _
                        TipoNodoAlberoStruttura.NodoGruppoContratti

                        TextBoxAmbitoRicerca.Text = My.Resources.Tutto_il_database

                    Case TipoNodoAlberoStruttura.NodoOrganizzazione, TipoNodoAlberoStruttura.Organizzazione

                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' For a supplier scope, Ticket and Contratti are the only named pages left,
                    ' and the text is built from the organisation and supplier SIDs alone.
                    Case TipoNodoAlberoStruttura.NodoFornitore, TipoNodoAlberoStruttura.Fornitore


                        TabPageHardware.Dispose()
                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoFornitore(SIDOrganizzazioneAmbito_internal, SIDFornitoreAmbito_internal)

                    ' Location nodes lose the supplier and contract pages here, which leaves
                    ' Hardware, Postazioni and Ticket among the named pages.
                    Case TipoNodoAlberoStruttura.NodoArea, _
                        TipoNodoAlberoStruttura.NodoSito, _
                        TipoNodoAlberoStruttura.NodoBuilding, _
                        TipoNodoAlberoStruttura.NodoPiano, _
                        TipoNodoAlberoStruttura.NodoRoom, _
                        TipoNodoAlberoStruttura.Sito, TipoNodoAlberoStruttura.Building, TipoNodoAlberoStruttura.Piano, TipoNodoAlberoStruttura.Room

                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' A workstation node in this configuration keeps only Hardware and Ticket
                    ' among the named pages.
                    Case TipoNodoAlberoStruttura.NodoPostazione

                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                End Select

            ' Nothing is disposed up front here, so every page removal depends only on the node
            ' type.
            Case ConfigurazioneLanleRix.ENTERPRISE
                Select Case TipoNodo_internal

                    Case TipoNodoAlberoStruttura.NodoRoot, _
                        TipoNodoAlberoStruttura.NodoCategoriaPostazioni_IN_DB_MODELLO, _
                        TipoNodoAlberoStruttura.NodoGruppoServizi, _
                        TipoNodoAlberoStruttura.NodoGruppoFornitori, _
                        TipoNodoAlberoStruttura.NodoGruppoContratti

                        TextBoxAmbitoRicerca.Text = My.Resources.Tutto_il_database

                    Case TipoNodoAlberoStruttura.NodoOrganizzazione, TipoNodoAlberoStruttura.Organizzazione

                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' An enterprise-service node keeps only Ticket and ServiziEnterprise among the
                    ' named pages, and its scope text comes from the organisation and
                    ' service-group SIDs.
                    Case TipoNodoAlberoStruttura.NodoServizioEnterprise

                        TabPageHardware.Dispose()
                        TabPagePostazioni.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoServizioEnterprise(SIDOrganizzazioneAmbito_internal, SIDGruppoDiServiziAmbito_internal)

                    ' A supplier node keeps Ticket and Contratti, the same result as in STANDARD,
                    ' but it must also drop ServiziEnterprise because that page was not removed
                    ' earlier in this configuration.
                    Case TipoNodoAlberoStruttura.NodoFornitore, TipoNodoAlberoStruttura.Fornitore

                        TabPageHardware.Dispose()
                        TabPagePostazioni.Dispose()
                        TabPageServiziEnterprise.Dispose()
                        TabPageFornitori.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoFornitore(SIDOrganizzazioneAmbito_internal, SIDFornitoreAmbito_internal)

                    Case TipoNodoAlberoStruttura.NodoArea, _
                        TipoNodoAlberoStruttura.NodoSito, _
                        TipoNodoAlberoStruttura.NodoBuilding, _
                        TipoNodoAlberoStruttura.NodoPiano, _
                        TipoNodoAlberoStruttura.NodoRoom, _
                        TipoNodoAlberoStruttura.Sito, TipoNodoAlberoStruttura.Building, TipoNodoAlberoStruttura.Piano, TipoNodoAlberoStruttura.Room

                        TabPageServiziEnterprise.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' Worked case: ENTERPRISE with NodoPostazione disposes Postazioni,
                    ' ServiziEnterprise, Fornitori and Contratti, which leaves Hardware and Ticket
                    ' of the named pages.
                    Case TipoNodoAlberoStruttura.NodoPostazione

                        TabPagePostazioni.Dispose()
                        TabPageServiziEnterprise.Dispose()
                        TabPageFornitori.Dispose()
                        TabPageContratti.Dispose()
                        TextBoxAmbitoRicerca.Text = RisolviStringaAmbitoOggettoHardwareOPostazione(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

                    ' These hardware and document nodes match a case with an empty body, so no
                    ' page is disposed and TextBoxAmbitoRicerca keeps whatever text it already
                    ' had.
                    Case TipoNodoAlberoStruttura.NodoGruppoHardware, _
                        TipoNodoAlberoStruttura.NodoOggettoHardware, _
                        TipoNodoAlberoStruttura.NodoDocumentoOggettoHardware, _
                        TipoNodoAlberoStruttura.NodoDocumentoPostazione

                End Select

            Case Else
                ' Any other configuration value shows a critical message and marks the result as
                ' cancelled, and the test below uses that mark to skip the dialog.
                MsgBox(My.Resources.La_configurazione_del_database_di_LanleRix_non_è_riconosciuta, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TipoQueryRicerca_internal = TipoRicerca.PREMUTO_ANNULLA

        End Select

        ' The dialog and all copying are skipped whenever the field holds PREMUTO_ANNULLA, whether
        ' it was set just above or was already there before this call.
        If TipoQueryRicerca_internal <> TipoRicerca.PREMUTO_ANNULLA Then
            ' ShowDialog blocks until the form closes, so the _internal fields read below hold
            ' whatever the form left in them at that moment.
            ShowDialog()
            ' An empty FROM clause turns the result into a cancel, whatever search type the form
            ' set. The copies below still run, so the caller gets the strings together with
            ' PREMUTO_ANNULLA.
            If StringaFromSQL_internal = "" Then TipoQueryRicerca_internal = TipoRicerca.PREMUTO_ANNULLA
            SwSelectWithDistinct = SwSelectWithDistinct_internal

            StringaFromSQL = StringaFromSQL_internal
            StringaJoinSQL = StringaJoinSQL_internal
            StringaWhereSQL = StringaWhereSQL_internal

            ' The first and second fallback levels are copied as separate triples, and this method
            ' does not check whether they are empty.
            StringaFromSQLFallBackPrimoLivello = StringaFromSQLFallBackPrimoLivello_internal
            StringaJoinSQLFallBackPrimoLivello = StringaJoinSQLFallBackPrimoLivello_internal
            StringaWhereSQLFallBackPrimoLivello = StringaWhereSQLFallBackPrimoLivello_internal

            StringaFromSQLFallBackSecondoLivello = StringaFromSQLFallBackSecondoLivello_internal
            StringaJoinSQLFallBackSecondoLivello = StringaJoinSQLFallBackSecondoLivello_internal
            StringaWhereSQLFallBackSecondoLivello = StringaWhereSQLFallBackSecondoLivello_internal

        End If

        ' The returned value is the last one assigned: by Case Else, by the empty-FROM test, or by
        ' the form during ShowDialog.
        Return TipoQueryRicerca_internal

    End Function
 
End Class
