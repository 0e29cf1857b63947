' Reloads one station row of the grid from the database and drives the grid's mouse, column-order
' and context-menu behaviour for this station list form. LeggiRigaTabellaPostazioni builds a query
' for a single station id and reads the record by walking reader ordinals in the order of the
' visible columns. It passes the rebuilt object to AggiungiOModificaRigaTabellaPostazioni for the
' same grid row. The mouse handlers set the row selection and turn menu items on or off; the
' Opening handler then relabels items by selection count and rebuilds the "merge with" and layout
' submenus. Column reordering and layout saving both write through TabellaPostazioni_internal.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms

Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Re-reads the station shown at grid row NumeroRiga and rebuilds it into an
    ''' OggettoPostazione351. The reader is consumed by position: ordinals 0–2 are always
    ''' organisation GUID, organisation description and station GUID. After that, each visible
    ''' column moves the ordinal on by its own field count. If the connection, the query or the read
    ''' fails, or no record comes back, the method returns without touching the row.
    ''' </summary>
    Public Sub LeggiRigaTabellaPostazioni(NumeroRiga As Integer)

        Dim MyDataReader As SqlClient.SqlDataReader = Nothing
        Dim MyConnection As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        ' Set by any failure while opening the connection or running the query. Every later step
        ' checks it, so one failure skips the rest quietly.
        Dim SwErrore As Boolean = False
        Dim Ordine As Short
        ' Current reader ordinal. It is advanced before each read, so after the three fixed fields
        ' it points at 2 and the first column-specific read uses 3.
        Dim OrdineInterno As Integer = 0
        ' These four flags mark groups of grid columns that share one block of reader fields. The
        ' first visible column of a group reads the whole block and clears the flag. Later columns
        ' of the same group then read nothing and do not move the ordinal.
        Dim SwPrimaPassataDataModifica As Boolean = True
        Dim SwPrimaPassataCentroCosto As Boolean = True
        Dim SwPrimaPassataContratto As Boolean = True
        Dim SwPrimaPassataGruppoSupporto As Boolean = True
        Dim PostazioneSelezionata As PuntatoreOggettoPostazione
        Dim OggettoPostazione As OggettoPostazione351

        ' An index that is negative or past the last row makes the whole method a no-op.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then
            ' The row's Tag holds the pointer object. Its organisation and station ids seed the
            ' result before the query runs.
            PostazioneSelezionata = GrigliaDatiVB.Rows(NumeroRiga).Tag
            OggettoPostazione.SIDOrganizzazione = PostazioneSelezionata.SIDOrganizzazione
            OggettoPostazione.SIDPostazione = PostazioneSelezionata.SIDPostazione
            CaricaStringheSQLTabellaPostazioni()
            ' The select, from and join fragments come from CaricaStringheSQLTabellaPostazioni,
            ' called just above, and a filter on the single station id is added at the end. The
            ' select list must place its fields in the same order as the ordinal walk below, or
            ' every later Get call reads the wrong column.
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & " where Postazioni.SIDPostazione = '" & OggettoPostazione.SIDPostazione.ToString & "'"

            ' The connection string is built from this form's server and database names.
            MyConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                MyConnection.Open()
            Catch ex As Exception
                SwErrore = True
                ' The exception is not reported or rethrown. Only SwErrore records that the open
                ' failed.
                ex.Message.ToString()
            End Try

            If SwErrore = False Then
                MyCommand = New SqlClient.SqlCommand(StringaQuerySQL_internal, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    ex.Message.ToString()
                End Try
                If SwErrore = False Then
                    ' Reader and connection are closed below, in that order, on every path that
                    ' reaches them.
                    With MyDataReader
                        If .HasRows Then
                            ' Only the first record is read, since the filter targets one station
                            ' id.
                            .Read()
                            ' The flags and ordinal are reset here as well as at declaration, so
                            ' the walk always starts from the same state.
                            SwPrimaPassataDataModifica = True
                            SwPrimaPassataCentroCosto = True
                            SwPrimaPassataContratto = True
                            SwPrimaPassataGruppoSupporto = True
                            OrdineInterno = 0
                            ' The three fixed leading fields are read without checking column
                            ' visibility, so every query must begin with them.
                            OggettoPostazione.SIDOrganizzazione = .GetGuid(OrdineInterno)
                            OrdineInterno = OrdineInterno + 1
                            OggettoPostazione.DescrizioneOrganizzazione = .GetString(OrdineInterno).Trim
                            OrdineInterno = OrdineInterno + 1
                            OggettoPostazione.SIDPostazione = .GetGuid(OrdineInterno)

                            ' The loop follows column display order, not column index, so the
                            ' ordinal sequence depends on the current column layout. Hidden or
                            ' undefined positions are skipped and consume no reader field.
                            For Ordine = TabellaPostazioni_internal.PRIMA_COLONNA To TabellaPostazioni_internal.ULTIMA_COLONNA
                                If TabellaPostazioni_internal.ColonnaPerOrdine(Ordine) IsNot Nothing AndAlso TabellaPostazioni_internal.ColonnaPerOrdine(Ordine).SwMostraColonna = True Then
                                    Select Case TabellaPostazioni_internal.ColonnaPerOrdine(Ordine).IndiceColonna
                                        ' The area, site, building, floor and room descriptions,
                                        ' and the organisation description, take no field at this
                                        ' point, so their cases do nothing and the ordinal stays
                                        ' where it is.
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
                                        ' This case reads two consecutive fields, description then
                                        ' station type GUID. Example: with ordinal at 2, the
                                        ' description comes from 3 and the type GUID from 4,
                                        ' leaving the ordinal at 4.
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE,
                                                IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.DescrizionePostazione = .GetString(OrdineInterno).Trim
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SIDTipoPostazione = .GetGuid(OrdineInterno)
                                        ' The login and date columns share one two-field block,
                                        ' date first and then login. Only the first of these
                                        ' columns in display order reads the block.
                                        Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaPostazioni.DATA_MODIFICA
                                            If SwPrimaPassataDataModifica Then
                                                SwPrimaPassataDataModifica = False
                                                OrdineInterno += 1
                                                Try
                                                    ' A date that cannot be read, such as a database
                                                    ' null, falls back to ModuloInizio.DATA_DUMMY
                                                    ' instead of stopping the load.
                                                    OggettoPostazione.DataModifica = .GetDateTime(OrdineInterno)
                                                Catch ex As Exception
                                                    OggettoPostazione.DataModifica = ModuloInizio.DATA_DUMMY
                                                End Try
                                                OrdineInterno += 1
                                                Try
                                                    OggettoPostazione.LoginOperatoreModifica = .GetString(OrdineInterno).Trim
                                                Catch ex As Exception
                                                    ' The fallback login depends on the date. If a real
                                                    ' date was read, the login gets a placeholder; if
                                                    ' the date is also the dummy, it stays empty.
                                                    If OggettoPostazione.DataModifica <> ModuloInizio.DATA_DUMMY Then
                                                        OggettoPostazione.LoginOperatoreModifica = "---\---"
                                                    Else
                                                        OggettoPostazione.LoginOperatoreModifica = ""
                                                    End If
                                                End Try
                                            End If
                                        Case IndiceColonnaTabellaPostazioni.TELEFONO
                                            ' Each single-field case below moves the ordinal on by
                                            ' one and reads one value. Example: with TELEFONO then
                                            ' EMAIL visible right after the fixed fields, the
                                            ' phone is read from ordinal 3 and the e-mail from 4.
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.Telefono = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.EMAIL
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.EMail = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                                            OrdineInterno = OrdineInterno + 1
                                            ' Unlike most string fields here, an unreadable
                                            ' associated domain user becomes an empty string, so
                                            ' the load carries on.
                                            Try
                                                OggettoPostazione.UtenteDominioAssociato = .GetString(OrdineInterno).Trim
                                            Catch ex As Exception
                                                OggettoPostazione.UtenteDominioAssociato = ""
                                            End Try
                                        Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.NotePostazione = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.Telefono2 = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.TelefonoAbitazione = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.TelefonoAbitazione2 = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.TelefonoMobile = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.TelefonoFax = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO,
                                                IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO,
                                                IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                                            ' The three cost-centre columns share one three-field
                                            ' block of GUIDs, read in the order centre,
                                            ' sub-centre, sub-sub-centre. Example: with ordinal at
                                            ' 5, they come from 6, 7 and 8. A second visible
                                            ' cost-centre column then adds nothing.
                                            If SwPrimaPassataCentroCosto Then
                                                SwPrimaPassataCentroCosto = False
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDCentroCosto = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDCentroSubCosto = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDCentroSubSubCosto = .GetGuid(OrdineInterno)
                                            End If
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SIDFlag1Postazione = .GetGuid(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.NoteFlag1Postazione = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SIDFlag2Postazione = .GetGuid(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.NoteFlag2Postazione = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SIDFlag3Postazione = .GetGuid(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.NoteFlag3Postazione = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.AttivaAssistenza = .GetBoolean(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO,
                                            IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO,
                                            IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA,
                                            IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
                                            ' Supplier, contract, priority and coverage share one
                                            ' four-field block of GUIDs, read once by whichever of
                                            ' those columns comes first in display order.
                                            If SwPrimaPassataContratto Then
                                                SwPrimaPassataContratto = False
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDFornitoreSupporto = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDContratto = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDPriorità = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDCopertura = .GetGuid(OrdineInterno)
                                            End If
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO,
                                                IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO,
                                                IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
                                            ' The two support-group types and the support group
                                            ' share one three-field block of GUIDs, read once like
                                            ' the other grouped blocks.
                                            If SwPrimaPassataGruppoSupporto Then
                                                SwPrimaPassataGruppoSupporto = False
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDTipoGruppoSupporto1 = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDTipoGruppoSupporto2 = .GetGuid(OrdineInterno)
                                                OrdineInterno = OrdineInterno + 1
                                                OggettoPostazione.SIDGruppoSupporto = .GetGuid(OrdineInterno)
                                            End If
                                        Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.AttivaAggiornamentoAutomatico = .GetBoolean(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                                            OrdineInterno = OrdineInterno + 1
                                            ' No fallback is caught here, unlike DataModifica. A
                                            ' null in this field raises an exception out of the
                                            ' method.
                                            OggettoPostazione.DataUltimoAggiornamentoAutomatico = .GetDateTime(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.Dipartimento = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SIDPostazioneManager = .GetGuid(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.MatricolaAziendale = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.SWPUBLIC
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SwPublic = .GetBoolean(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.PREFISSO
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.Prefisso = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.RUOLO
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.Ruolo = .GetString(OrdineInterno).Trim
                                        Case IndiceColonnaTabellaPostazioni.DATA_SCADENZA_ELEMENTO
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.DataScadenzaElemento = .GetDateTime(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.SW_POSTAZIONE_PREDEFINITA
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SwPostazionePredefinita = .GetBoolean(OrdineInterno)
                                        Case IndiceColonnaTabellaPostazioni.SIP
                                            OrdineInterno = OrdineInterno + 1
                                            OggettoPostazione.SIP = .GetString(OrdineInterno).Trim
                                    End Select
                                End If
                            Next
                            ' The rebuilt object replaces or adds the data for the same grid row
                            ' index that was passed in.
                            AggiungiOModificaRigaTabellaPostazioni(NumeroRiga, OggettoPostazione)
                        End If
                        .Close()
                    End With
                    ' The reader reference is cleared once the reader has been closed.
                    MyDataReader = Nothing
                End If
                MyConnection.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A double click on a data row opens the station taken from the first selected row's Tag. A
    ''' double click on the header row (RowIndex -1) only runs the base handler.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        If e.RowIndex >= 0 Then
            MostraOggettoPostazione(GrigliaDatiVB.SelectedRows(0).Tag)
        End If

    End Sub

    ''' <summary>
    ''' After the base handler runs, a click that lands on no child control of the grid disables
    ''' every row-specific item. Refresh and the column/layout items stay enabled, because they do
    ''' not need a selected station.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        Dim PuntoClick As Point

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        PuntoClick.X = e.X
        PuntoClick.Y = e.Y
        If GrigliaDatiVB.GetChildAtPoint(PuntoClick) Is Nothing Then
            MenuStripPostazioniProprietà.Enabled = False
            MenuStripPostazioniTrova.Enabled = False
            MenuStripPostazioniEstrai.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            MenuStripPostazioniAggiorna.Enabled = True
            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniColonneGestisci.Enabled = True
            MenuStripPostazioniColonneLayout.Enabled = True
            MenuStripPostazioniColonneLayoutSalva.Enabled = True
            MenuStripPostazioniColonneLayoutApplica.Enabled = True
            MenuStripPostazioniColonneLayoutElimina.Enabled = True
            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniUscita.Enabled = False
            MenuStripPostazioniApriChiamata.Enabled = False
            MenuStripPostazioniElimina.Enabled = False
        End If

    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        If e.RowIndex >= 0 Then
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ' A right click on a row that is not already selected clears the whole selection
                ' first, unless Ctrl is held. The test compares for exactly Ctrl, so Ctrl combined
                ' with another modifier also clears the selection.
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False AndAlso Control.ModifierKeys <> Keys.Control Then
                    For I = 0 To GrigliaDatiVB.Rows.Count - 1
                        GrigliaDatiVB.Rows(I).Selected = False
                    Next
                End If
                ' A right click always ends with the clicked row selected, so the context menu
                ' acts on it. A left click leaves selection to the grid.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If

            ' With exactly one selected row, every item is enabled, including the single-station
            ' ones such as properties, find and export.
            If GrigliaDatiVB.SelectedRows.Count = 1 Then
                MenuStripPostazioniProprietà.Enabled = True
                MenuStripPostazioniTrova.Enabled = True
                MenuStripPostazioniEstrai.Enabled = True
                MenuStripPostazioniEsporta.Enabled = True
                MenuStripPostazioniEsportaPostazione.Enabled = True
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = True
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = True
                MenuStripPostazioniEsportaQuery.Enabled = True
                MenuStripPostazioniEsportaQuerySalva.Enabled = True
                MenuStripPostazioniEsportaQueryInviaA.Enabled = True
                MenuStripPostazioniAggiorna.Enabled = True
                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniColonneGestisci.Enabled = True
                MenuStripPostazioniColonneLayout.Enabled = True
                MenuStripPostazioniColonneLayoutSalva.Enabled = True
                MenuStripPostazioniColonneLayoutApplica.Enabled = True
                MenuStripPostazioniColonneLayoutElimina.Enabled = True
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniUscita.Enabled = True
                MenuStripPostazioniApriChiamata.Enabled = True
                MenuStripPostazioniElimina.Enabled = True
            Else
                ' With several rows (or none) selected, the single-station items are disabled.
                ' Extract, move, exit, open-ticket and delete stay enabled, since they work on a
                ' set of rows.
                MenuStripPostazioniProprietà.Enabled = False
                MenuStripPostazioniTrova.Enabled = False
                MenuStripPostazioniEstrai.Enabled = True
                MenuStripPostazioniEsporta.Enabled = False
                MenuStripPostazioniEsportaPostazione.Enabled = False
                MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
                MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
                MenuStripPostazioniEsportaQuery.Enabled = False
                MenuStripPostazioniEsportaQuerySalva.Enabled = False
                MenuStripPostazioniEsportaQueryInviaA.Enabled = False
                MenuStripPostazioniAggiorna.Enabled = True
                MenuStripPostazioniColonne.Enabled = True
                MenuStripPostazioniColonneGestisci.Enabled = True
                MenuStripPostazioniColonneLayout.Enabled = True
                MenuStripPostazioniColonneLayoutSalva.Enabled = True
                MenuStripPostazioniColonneLayoutApplica.Enabled = True
                MenuStripPostazioniColonneLayoutElimina.Enabled = True
                MenuStripPostazioniTrasferisci.Enabled = True
                MenuStripPostazioniUscita.Enabled = True
                MenuStripPostazioniApriChiamata.Enabled = True
                MenuStripPostazioniElimina.Enabled = True
            End If
        Else
            ' A mouse down outside the data rows, such as on a header, gives the same enablement
            ' as a click on empty grid space.
            MenuStripPostazioniProprietà.Enabled = False
            MenuStripPostazioniTrova.Enabled = False
            MenuStripPostazioniEstrai.Enabled = False
            MenuStripPostazioniEsporta.Enabled = False
            MenuStripPostazioniEsportaPostazione.Enabled = False
            MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            MenuStripPostazioniEsportaQuery.Enabled = False
            MenuStripPostazioniEsportaQuerySalva.Enabled = False
            MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            MenuStripPostazioniAggiorna.Enabled = True
            MenuStripPostazioniColonne.Enabled = True
            MenuStripPostazioniColonneGestisci.Enabled = True
            MenuStripPostazioniColonneLayout.Enabled = True
            MenuStripPostazioniColonneLayoutSalva.Enabled = True
            MenuStripPostazioniColonneLayoutApplica.Enabled = True
            MenuStripPostazioniColonneLayoutElimina.Enabled = True
            MenuStripPostazioniTrasferisci.Enabled = False
            MenuStripPostazioniUscita.Enabled = False
            MenuStripPostazioniApriChiamata.Enabled = False
            MenuStripPostazioniElimina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' After the base handler runs, every column's current DisplayIndex is copied into the table by
    ''' column name, and the order is written out at once. Reordering is therefore persisted on each
    ''' move. The write passes an empty name, whereas the layout save handler passes the chosen
    ''' layout name.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)

        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        For I = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaPostazioni_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(I).Name, GrigliaDatiVB.Columns(I).DisplayIndex)
        Next

        TabellaPostazioni_internal.ScriviChiaveOrdineColonne("")

    End Sub

    Private Sub ContextMenuStripPostazioni_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripPostazioni.Opening

        ' The configuration is read from the database each time the menu opens. The SMALLBUSINESS
        ' configuration hides the open-ticket item together with its adjacent filler item.
        If LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
            MenuStripPostazioniApriChiamata.Visible = False
            MenuStripPostazioniFiller3.Visible = False
        Else
            MenuStripPostazioniApriChiamata.Visible = True
            MenuStripPostazioniFiller3.Visible = True
        End If

        ' Labels are rebuilt only when rows are selected; otherwise they keep their previous text.
        ' Each label is resource verb + " " + count + " " + lowercased noun.
        If GrigliaDatiVB.RowCount > 0 AndAlso GrigliaDatiVB.SelectedRows.Count > 0 Then
            MenuStripPostazioniEstrai.Text = My.Resources.Resources.Estrai
            MenuStripPostazioniEstrai.Text += " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
            MenuStripPostazioniTrasferisci.Text = My.Resources.Resources.Sposta
            MenuStripPostazioniTrasferisci.Text += " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
            MenuStripPostazioniUscita.Text = My.Resources.Resources.Sposta_in_uscita
            MenuStripPostazioniUscita.Text += " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "
            MenuStripPostazioniApriChiamata.Text = My.Resources.Resources.Apri
            MenuStripPostazioniApriChiamata.Text += " " & CStr(GrigliaDatiVB.SelectedRows.Count) & " "

            ' The noun follows the count. Two or more rows take the plural resource, and one row
            ' takes the singular. Example: with 3 rows selected, the extract label ends in " 3 "
            ' followed by the lowercased plural station resource.
            If GrigliaDatiVB.SelectedRows.Count > 1 Then
                MenuStripPostazioniEstrai.Text = MenuStripPostazioniEstrai.Text & My.Resources.Resources.Postazioni.ToLower
                MenuStripPostazioniTrasferisci.Text = MenuStripPostazioniTrasferisci.Text & My.Resources.Resources.Postazioni.ToLower
                MenuStripPostazioniUscita.Text = MenuStripPostazioniUscita.Text & My.Resources.Resources.Postazioni.ToLower
                MenuStripPostazioniApriChiamata.Text = MenuStripPostazioniApriChiamata.Text & My.Resources.Resources.Tickets.ToLower
            Else
                MenuStripPostazioniEstrai.Text = MenuStripPostazioniEstrai.Text & My.Resources.Resources.Postazione.ToLower
                MenuStripPostazioniTrasferisci.Text = MenuStripPostazioniTrasferisci.Text & My.Resources.Resources.Postazione.ToLower
                MenuStripPostazioniUscita.Text = MenuStripPostazioniUscita.Text & My.Resources.Resources.Postazione.ToLower
                MenuStripPostazioniApriChiamata.Text = MenuStripPostazioniApriChiamata.Text & My.Resources.Resources.Ticket.ToLower
            End If
        End If

        'Carica menu Unisci con
        CaricaSottomenuUnisciCon()

        'Carica menu Layout
        CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Offers a "merge with" entry for each other open MDI child that points at the same server and
    ''' database and uses the same query type. Server and database are compared after trimming,
    ''' ignoring case. The item starts disabled and is enabled only once a match is found.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuUnisciCon()

        Dim MenuItem As ToolStripMenuItem
        Dim Primo As Boolean
        Dim Form As FormMDIChildGenerico

        Primo = False
        MenuStripPostazioniUnisciCon.Enabled = False

        For Each ChildForm As FormMDIChildGenerico In ModuloInizio.FinestraMDIMain_global.MdiChildren
            Form = ChildForm
            ' Window handles are compared so this form never lists itself.
            If Form.Handle <> Me.Handle Then
                If Form.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper And Form.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper And Form.TipoQuery = Me.TipoQuerySQL_internal Then
                    If Primo = False Then
                        Primo = True
                        MenuStripPostazioniUnisciCon.Enabled = True
                        ' The drop-down is cleared only when the first match is found, so the list
                        ' is rebuilt from scratch each time at least one form matches.
                        MenuStripPostazioniUnisciCon.DropDownItems.Clear()
                    End If
                    MenuItem = MenuStripPostazioniUnisciCon.DropDownItems.Add(Form.Text)
                    ' The item's Tag keeps the target form's window handle for
                    ' MenuUnisciCon_Click.
                    MenuItem.Tag = Form.Handle
                    AddHandler MenuItem.Click, AddressOf MenuUnisciCon_Click
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the apply and delete layout submenus from the sub-key names under the layouts
    ''' registry key of the current user. Each sub-key name is one saved layout. If the key is
    ''' missing or has no sub-keys, both submenus are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        Dim key As Microsoft.Win32.RegistryKey

        'Carica menu layouts
        'Legge le sottochiavi e crea i subitem del menu

        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)
        If key IsNot Nothing Then
            Dim ChiaviSot As String() = key.GetSubKeyNames
            If ChiaviSot.Length > 0 Then
                MenuStripPostazioniColonneLayoutApplica.Enabled = True
                MenuStripPostazioniColonneLayoutElimina.Enabled = True
                ' Both submenus are cleared and refilled from the same name list, so apply and
                ' delete always offer the same layouts.
                MenuStripPostazioniColonneLayoutApplica.DropDownItems.Clear()
                For Each Chiave In ChiaviSot
                    Dim MenuItem = MenuStripPostazioniColonneLayoutApplica.DropDownItems.Add(Chiave)
                    AddHandler MenuItem.Click, AddressOf MenuLayoutApplica_Click
                Next
                MenuStripPostazioniColonneLayoutElimina.DropDownItems.Clear()
                For Each Chiave In ChiaviSot
                    Dim MenuItem = MenuStripPostazioniColonneLayoutElimina.DropDownItems.Add(Chiave)
                    AddHandler MenuItem.Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                MenuStripPostazioniColonneLayoutApplica.Enabled = False
                MenuStripPostazioniColonneLayoutElimina.Enabled = False
            End If
            ' The key is opened with write access and closed here once the names have been read.
            key.Close()
        Else
            MenuStripPostazioniColonneLayoutApplica.Enabled = False
            MenuStripPostazioniColonneLayoutElimina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Asks for a layout name and saves the current column visibility and column order under it. An
    ''' existing name is overwritten only after the user confirms.
    ''' </summary>
    Private Sub MenuStripPostazioniLayoutSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniColonneLayoutSalva.Click

        Dim FormNomeLayout As New FormInserimentoNomeLayout
        Dim Nome As String
        Dim Risp As DialogResult

        Nome = ""
        ' Nome is handed to the naming dialog and then used as the layout key. If the dialog is
        ' cancelled, nothing is saved.
        If FormNomeLayout.ShowDialogConDati(Nome) = DialogResult.OK Then
            If TabellaPostazioni_internal.LayoutGiàPresente(Nome) Then
                Risp = MsgBox(My.Resources.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
            Else
                ' A new name needs no confirmation, so the reply is set to Yes to reach the save
                ' directly.
                Risp = DialogResult.Yes
            End If
            If Risp = DialogResult.Yes Then
                ' Visibility and order are both written under the same name, so applying the
                ' layout later restores both.
                TabellaPostazioni_internal.ScriviChiaveMostraColonne(Nome)
                TabellaPostazioni_internal.ScriviChiaveOrdineColonne(Nome)
                MsgBox(My.Resources.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            End If
        End If

    End Sub

End Class
