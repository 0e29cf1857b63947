' Handles four context-menu commands for the asset tree Albero: browsing transfers, sending an
' item out, and listing transfer history for a Postazione or a Hardware item. Each handler reads
' Albero.SelectedNode. The node's Tag is read late-bound and supplies the node type, server,
' database and the identifier chain from organization down to hardware. Each handler then branches
' on the node type, and node types not listed in a Select Case do nothing. Transfers and
' write-offs go through modal dialogs that receive the identifier chain. The history commands run
' no SQL: they build a count query and a records query with the same filter and pass both to the
' host through events.
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Imports LanleRix.Struttura.ImportaDati

Partial Public Class Asset
    Inherits UserControl

#Region "Incapsulare dei campi, Eventi"

#End Region


#Region "Incapsulare dei Controlli"

#End Region


#Region "Gestori degli Eventi"

    ''' <summary>
    ''' Requires a selected node whose Tag exposes TipoNodo, NomeServer, NomeDataBase and the SID
    ''' members read below; they are resolved late-bound at run time. The browse form is created
    ''' before the branch and disposed after it, so it is released even when the node is neither
    ''' Postazione nor Hardware and no dialog opens.
    ''' </summary>
    Private Sub CTMenuStripAssetTrasferisci_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) _
                                                  Handles CTMenuStripAssetTrasferisci.Click

        ' Processes the window messages already queued before any modal dialog opens, so pending
        ' repaints of the menu and tree run first.
        System.Windows.Forms.Application.DoEvents()

        Dim NomeServer As String
        Dim NomeDataBase As String

        ' Only the identifiers relevant to the node type get filled. The others keep Guid.Empty;
        ' for example, SID_Hd stays empty in the Postazione branch.
        Dim SID_Org As Guid
        Dim SID_Are As Guid
        Dim SID_Sit As Guid
        Dim SID_Bui As Guid
        Dim SID_Piano As Guid
        Dim SID_Room As Guid
        Dim SID_Hd As Guid
        Dim SID_Pos As Guid

        Dim FormTrasfSfoglia As New FormTrasferimentiSfogliaStruttura

        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoPassato As New TipoNodoAlberoStruttura


        NodoSelezionato = Albero.SelectedNode
        TipoNodoPassato = NodoSelezionato.Tag.TipoNodo
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase

        Select Case TipoNodoPassato
            Case TipoNodoAlberoStruttura.Postazione
                SID_Org = NodoSelezionato.Tag.SIDOrganizzazione
                SID_Are = NodoSelezionato.Tag.SIDArea
                SID_Sit = NodoSelezionato.Tag.SIDSito
                SID_Bui = NodoSelezionato.Tag.SIDBuilding
                SID_Piano = NodoSelezionato.Tag.SIDPiano
                SID_Room = NodoSelezionato.Tag.SIDRoom
                SID_Pos = NodoSelezionato.Tag.SIDPostazione

                ' Opens the browse dialog in TRASFERISCI_POSTAZIONE mode with the full location
                ' chain. GUID_NULLO fills the slot where the Hardware branch passes the parent
                ' Postazione, and the Postazione's own SID takes the last slot, where the Hardware
                ' branch passes the hardware SID.
                FormTrasfSfoglia.ShowDialogConDati(Me, _
                                                   NomeServer, _
                                                   NomeDataBase, _
                                                   ConnectionTimeOut_internal, _
                                                   SID_Org, _
                                                   TipoRicerca.TRASFERISCI_POSTAZIONE, _
                                                   SID_Are, _
                                                   SID_Sit, _
                                                   SID_Bui, _
                                                   SID_Piano, _
                                                   SID_Room, _
                                                   GUID_NULLO, _
                                                   SID_Pos)

            Case TipoNodoAlberoStruttura.Hardware
                SID_Org = NodoSelezionato.Tag.SIDOrganizzazione
                SID_Are = NodoSelezionato.Tag.SIDArea
                SID_Sit = NodoSelezionato.Tag.SIDSito
                SID_Bui = NodoSelezionato.Tag.SIDBuilding
                SID_Piano = NodoSelezionato.Tag.SIDPiano
                SID_Room = NodoSelezionato.Tag.SIDRoom
                SID_Pos = NodoSelezionato.Tag.SIDPostazione
                SID_Hd = NodoSelezionato.Tag.SIDHardware

                ' Same call in TRASFERISCI_HARDWARE mode. Here the parent Postazione replaces
                ' GUID_NULLO and the hardware SID goes last. Neither branch uses the dialog's
                ' return value.
                FormTrasfSfoglia.ShowDialogConDati(Me, _
                                                   NomeServer, _
                                                   NomeDataBase, _
                                                   ConnectionTimeOut_internal, _
                                                   SID_Org, _
                                                   TipoRicerca.TRASFERISCI_HARDWARE, _
                                                   SID_Are, _
                                                   SID_Sit, _
                                                   SID_Bui, _
                                                   SID_Piano, _
                                                   SID_Room, _
                                                   SID_Pos, _
                                                   SID_Hd)
        End Select
        ' Reached on every path, including node types that opened no dialog.
        FormTrasfSfoglia.Dispose()


    End Sub

    ''' <summary>
    ''' Asks for confirmation, then opens a causal dialog that receives the item's source room (and,
    ''' for hardware, its source Postazione) plus a fixed destination chain. Only when that dialog
    ''' returns OK does it call MostraPostazione or MostraHardware, and it passes them the
    ''' destination identifiers.
    ''' </summary>
    Private Sub CTMenuStripAssetScarica_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles CTMenuStripAssetScarica.Click

        System.Windows.Forms.Application.DoEvents()

        Dim NodoSelezionato As New TreeNode
        Dim TipoNodoPassato As New TipoNodoAlberoStruttura

        Dim NomeServer As String
        Dim NomeDataBase As String

        Dim SID_Org As Guid
        Dim SID_Are As Guid
        Dim SID_Sit As Guid
        Dim SID_Bui As Guid
        Dim SID_Pia As Guid

        Dim SID_Ubi_Room_Da As Guid
        Dim SID_Ubi_Pos_Da As Guid
        Dim SID_Ubi_Are_A As Guid
        Dim SID_Ubi_Sit_A As Guid
        Dim SID_Ubi_Bui_A As Guid
        Dim SID_Ubi_Pia_A As Guid
        Dim SID_Ubi_Room_A As Guid
        Dim SID_Ubi_Pos_A As Guid

        Dim SID_Pos As Guid
        Dim SID_Hd As Guid


        NodoSelezionato = Albero.SelectedNode
        TipoNodoPassato = NodoSelezionato.Tag.TipoNodo
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ' Organization through floor come from the node in both branches. They are the fixed,
        ' unchanging part of the chain sent to the causal dialog.
        SID_Org = NodoSelezionato.Tag.SIDOrganizzazione
        SID_Are = NodoSelezionato.Tag.SIDArea
        SID_Sit = NodoSelezionato.Tag.SIDSito
        SID_Bui = NodoSelezionato.Tag.SIDBuilding
        SID_Pia = NodoSelezionato.Tag.SIDPiano

        ' Destination area, site, building and floor are GUID_SISTEMA for both node types, so they
        ' are set once before branching. Only the destination room and Postazione differ below.
        SID_Ubi_Are_A = GUID_SISTEMA
        SID_Ubi_Sit_A = GUID_SISTEMA
        SID_Ubi_Bui_A = GUID_SISTEMA
        SID_Ubi_Pia_A = GUID_SISTEMA

        Select Case TipoNodoPassato

            Case TipoNodoAlberoStruttura.Postazione

                ' Created before the confirmation, so the single Dispose after the inner Select
                ' releases it whether the user answers Yes or No.
                Dim FormTrasfCausale As New FormTrasferisciPostazioneCausale

                Select Case MsgBox(My.Resources.Confermi_l_uscita_di_questa_postazione, _
                                   MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                   My.Resources.Attenzione)

                    Case MsgBoxResult.Yes

                        SID_Ubi_Room_Da = NodoSelezionato.Tag.SIDRoom
                        ' A Postazione always goes to GUID_ROOM_USCITA. SID_Ubi_Pos_Da and
                        ' SID_Ubi_Pos_A are not used in this branch, because a Postazione sits
                        ' directly under a room.
                        SID_Ubi_Room_A = GUID_ROOM_USCITA
                        SID_Pos = NodoSelezionato.Tag.SIDPostazione

                        ' The dialog gets the source room and the destination chain. Any result
                        ' other than OK leaves the tree unrefreshed.
                        Select Case FormTrasfCausale.ShowDialogConDati(NomeServer, _
                                                                       NomeDataBase, _
                                                                       ConnectionTimeOut_internal, _
                                                                       NodoSelezionato, _
                                                                       SID_Org, _
                                                                       SID_Are, _
                                                                       SID_Sit, _
                                                                       SID_Bui, _
                                                                       SID_Pia, _
                                                                       SID_Ubi_Room_Da, _
                                                                       SID_Ubi_Are_A, _
                                                                       SID_Ubi_Sit_A, _
                                                                       SID_Ubi_Bui_A, _
                                                                       SID_Ubi_Pia_A, _
                                                                       SID_Ubi_Room_A, _
                                                                       SID_Pos)

                            Case DialogResult.OK

                                ' Called with the destination identifiers, not the source ones, so
                                ' it receives the same target chain the dialog was given.
                                MostraPostazione(NomeServer, _
                                                 NomeDataBase, _
                                                 SID_Org, _
                                                 SID_Ubi_Are_A, _
                                                 SID_Ubi_Sit_A, _
                                                 SID_Ubi_Bui_A, _
                                                 SID_Ubi_Pia_A, _
                                                 SID_Ubi_Room_A, _
                                                 SID_Pos)

                        End Select

                End Select
                FormTrasfCausale.Dispose()

            Case TipoNodoAlberoStruttura.Hardware

                ' Same pattern as the Postazione branch: created before the question and disposed
                ' after it whatever the answer.
                Dim FormTrasfCausale As New FormTrasferisciHardwareCausale

                Select Case MsgBox(My.Resources.Confermi_lo_scaricamento_di_questo_oggetto, _
                                   MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                   My.Resources.Attenzione)
                    Case MsgBoxResult.Yes

                        SID_Ubi_Room_Da = NodoSelezionato.Tag.SIDRoom
                        SID_Ubi_Pos_Da = NodoSelezionato.Tag.SIDPostazione

                        ' For hardware the destination room is GUID_SISTEMA and the destination
                        ' Postazione is GUID_POSTAZIONE_SCARICO_250. This makes every level of the
                        ' destination chain GUID_SISTEMA except the Postazione.
                        SID_Ubi_Room_A = GUID_SISTEMA
                        SID_Ubi_Pos_A = GUID_POSTAZIONE_SCARICO_250

                        SID_Hd = NodoSelezionato.Tag.SIDHardware

                        ' Unlike the Postazione dialog, this one also gets the source and
                        ' destination Postazione, because hardware sits one level below a room.
                        Select Case FormTrasfCausale.ShowDialogConDati(NomeServer, _
                                                                       NomeDataBase, _
                                                                       ConnectionTimeOut_internal, _
                                                                       NodoSelezionato, _
                                                                       SID_Org, _
                                                                       SID_Are, _
                                                                       SID_Sit, _
                                                                       SID_Bui, _
                                                                       SID_Pia, _
                                                                       SID_Ubi_Room_Da, _
                                                                       SID_Ubi_Pos_Da, _
                                                                       SID_Ubi_Are_A, _
                                                                       SID_Ubi_Sit_A, _
                                                                       SID_Ubi_Bui_A, _
                                                                       SID_Ubi_Pia_A, _
                                                                       SID_Ubi_Room_A, _
                                                                       SID_Ubi_Pos_A, _
                                                                       SID_Hd)

                            Case DialogResult.OK

                                ' As with the Postazione branch, the refresh uses the destination
                                ' chain, here ending with GUID_POSTAZIONE_SCARICO_250 and the
                                ' hardware SID.
                                MostraHardware(NomeServer, _
                                               NomeDataBase, _
                                               SID_Org, _
                                               SID_Ubi_Are_A, _
                                               SID_Ubi_Sit_A, _
                                               SID_Ubi_Bui_A, _
                                               SID_Ubi_Pia_A, _
                                               SID_Ubi_Room_A, _
                                               SID_Ubi_Pos_A, _
                                               SID_Hd)
                        End Select

                End Select
                FormTrasfCausale.Dispose()

        End Select

    End Sub


    ''' <summary>
    ''' Builds a transfer-history listing over PostazioniStoricoTrasferimenti. A Room node needs a
    ''' confirmation and takes an optional date range, and it lists every transfer into or out of
    ''' that room. A Postazione node lists only that Postazione's transfers, with no date range. The
    ''' queries are raised through an event rather than executed here.
    ''' </summary>
    Private Sub CTMenuStripAssetElencoTrasferimentiDiPostazioni_Click(ByVal sender As System.Object, _
                                                                      ByVal e As System.EventArgs) Handles CTMenuStripAssetElencoTrasferimentiDiPostazioni.Click

        System.Windows.Forms.Application.DoEvents()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim VersioneDB As Version

        Dim SID_Org As Guid
        Dim SID_Pos As Guid
        Dim SID_ROOM As Guid


        Dim TipoNodoPassato As New TipoNodoAlberoStruttura
        Dim NodoSelezionato As New TreeNode

        Dim queryRecords As String
        Dim queryCount As String
        Dim query1 As String
        Dim queryOrdinamento As String
        ' Collects the optional date conditions. Each one starts with " and", so it can be
        ' appended straight after the WHERE clause in query1. It gets no initial value before &=;
        ' Visual Basic treats the Nothing string as empty, so with no dates chosen it adds
        ' nothing.
        Dim queryAppoggio As String
        Dim Titolo As String

        ' One date dialog is reused for the start date and the end date, and it is disposed at the
        ' end whichever branch ran.
        Dim FinestraInserimentoData As New FormInserimentoData
        Dim DataAppoggio As Date
        Dim Anno As String = ""
        Dim Mese As String = ""
        Dim Giorno As String = ""

        ' queryCount and queryRecords start as SELECT ... FROM prefixes and then get the same
        ' WHERE clause and date conditions, so the count matches the rows returned. Only the
        ' records query gets the ORDER BY.
        queryRecords = "Select SIDOrganizzazione, SIDPostazione, DataModifica,"
        queryRecords &= " SIDRoomDa, SIDRoomA, CausaleTrasferimento,"
        ' suser_sname converts the stored operator SID into a SQL Server login name in the result
        ' set.
        queryRecords &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        queryRecords &= " from PostazioniStoricoTrasferimenti"

        queryCount = "Select count(*) as NumeroRecord"
        queryCount &= " from PostazioniStoricoTrasferimenti"

        NodoSelezionato = Albero.SelectedNode

        TipoNodoPassato = NodoSelezionato.Tag.TipoNodo
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        VersioneDB = NodoSelezionato.Tag.VersioneDataBase
        SID_Org = NodoSelezionato.Tag.SIDOrganizzazione

        Select Case TipoNodoPassato

            Case TipoNodoAlberoStruttura.Room

                Select Case MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, _
                                   MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                   My.Resources.Attenzione)
                    Case MsgBoxResult.Yes

                        ' DATA_DUMMY serves as the sentinel. If DataAppoggio still equals it after
                        ' the dialog, no start bound is added.
                        DataAppoggio = DATA_DUMMY

                        ' If this returns False, the command ends with no event. The end-date
                        ' dialog appears only after the start-date dialog returns True.
                        If FinestraInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, _
                                                                     DateTimePickerFormat.Custom, _
                                                                     FormatoDataBreve_internal, _
                                                                     "", _
                                                                     DataAppoggio) Then
                            If DataAppoggio <> DATA_DUMMY Then
                                ' Zero-padding: month 3 gives "003", whose last two characters are
                                ' "03", and day 7 likewise gives "07". A four-digit year passes
                                ' unchanged. The parts form an ODBC date literal { d 'yyyy-mm-dd'
                                ' } used as an inclusive lower bound.
                                Anno = Strings.Right("0000" & CStr(DataAppoggio.Year), 4)
                                Mese = Strings.Right("00" & CStr(DataAppoggio.Month), 2)
                                Giorno = Strings.Right("00" & CStr(DataAppoggio.Day), 2)
                                queryAppoggio &= " and DataModifica >= { d '" & Anno & "-" & Mese & "-" & Giorno & "' }"
                            End If
                            ' Resets to the sentinel, so a start date left in DataAppoggio is not
                            ' taken for a chosen end date.
                            DataAppoggio = DATA_DUMMY

                            If FinestraInserimentoData.ShowDialogConDati(My.Resources.Data_finale, _
                                                                         DateTimePickerFormat.Custom, _
                                                                         FormatoDataBreve_internal, _
                                                                         "", _
                                                                         DataAppoggio) Then
                                If DataAppoggio <> DATA_DUMMY Then
                                    Anno = Strings.Right("0000" & CStr(DataAppoggio.Year), 4)
                                    Mese = Strings.Right("00" & CStr(DataAppoggio.Month), 2)
                                    Giorno = Strings.Right("00" & CStr(DataAppoggio.Day), 2)
                                    ' The upper bound is "before the day after the chosen date".
                                    ' This keeps every time of day on the end date, which a
                                    ' comparison against the bare date would drop after midnight.
                                    queryAppoggio &= " and DataModifica < dateadd(day, 1, { d '" & Anno & "-" & Mese & "-" & Giorno & "' })"
                                End If

                                SID_ROOM = NodoSelezionato.Tag.SIDRoom
                                ' Matches transfers where the room is either the source or the
                                ' destination. The parentheses keep the OR from overriding the
                                ' organization filter and the date conditions appended after it.
                                query1 = " where SIDOrganizzazione = '" & SID_Org.ToString & "'"
                                query1 &= "  and (SIDRoomDa = '" & SID_ROOM.ToString & "'"
                                query1 &= "  or SIDRoomA = '" & SID_ROOM.ToString & "')"
                                ' The order matters: query1 brings the WHERE keyword, so the "
                                ' and" date conditions must follow it.
                                queryCount = queryCount & query1 & queryAppoggio
                                queryOrdinamento = " order by DataModifica"
                                queryRecords = queryRecords & query1 & queryAppoggio & queryOrdinamento
                                Titolo = My.Resources.Elenco_trasferimenti_di_postazioni_per_room & " " & NodoSelezionato.Text

                                ' This event also carries VersioneDB; the per-Postazione event
                                ' below does not.
                                RaiseEvent RichiestaQueryTrasferimentiPostazionePerRoom(NomeServer, _
                                                                                        NomeDataBase, _
                                                                                        VersioneDB, _
                                                                                        ConnectionTimeOut_internal, _
                                                                                        queryCount, _
                                                                                        queryRecords, _
                                                                                        Titolo)
                            End If
                        End If
                End Select

            ' No confirmation or date range here. The list is filtered only by organization and
            ' this Postazione.
            Case TipoNodoAlberoStruttura.Postazione

                SID_Pos = NodoSelezionato.Tag.SIDPostazione
                query1 = " where SIDOrganizzazione = '" & SID_Org.ToString & "'"
                query1 &= "  and SIDPostazione = '" & SID_Pos.ToString & "'"
                queryCount = queryCount & query1
                queryOrdinamento = " order by DataModifica"
                queryRecords = queryRecords & query1 & queryOrdinamento
                Titolo = My.Resources.Elenco_trasferimenti_per_postazione & " " & NodoSelezionato.Text

                RaiseEvent RichiestaQueryTrasferimentiPostazione(NomeServer, _
                                                                 NomeDataBase, _
                                                                 ConnectionTimeOut_internal, _
                                                                 queryCount, _
                                                                 queryRecords, _
                                                                 Titolo)
        End Select
        ' Reached after either branch, and also when the user declines or cancels a date dialog.
        FinestraInserimentoData.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a transfer-history listing over StoricoTrasferimenti. A Hardware node lists that
    ''' item's moves directly. Sistema and Postazione nodes need a confirmation, take an optional
    ''' date range, and list all hardware moved into or out of the node's Postazione. As in the
    ''' Postazione listing, a count query and a records query with the same filter are passed on
    ''' through events.
    ''' </summary>
    Private Sub CTMenuStripAssetElencoTrasferimentiDiOggetti_Click(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) Handles CTMenuStripAssetElencoTrasferimentiDiOggetti.Click

        System.Windows.Forms.Application.DoEvents()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim VersioneDB As Version

        Dim SID_Org As Guid
        Dim SID_Hd As Guid
        Dim SID_Pos As Guid


        Dim TipoNodoPassato As New TipoNodoAlberoStruttura
        Dim NodoSelezionato As New TreeNode

        Dim queryRecords As String
        Dim queryCount As String
        Dim query1 As String
        Dim queryOrdinamento As String
        Dim queryAppoggio As String
        Dim Titolo As String

        Dim FinestraInserimentoData As New FormInserimentoData
        Dim DataAppoggio As Date
        Dim Anno As String = ""
        Dim Mese As String = ""
        Dim Giorno As String = ""


        ' Same scheme as the Postazione listing: both queries share the WHERE clause and any date
        ' conditions, and only the records query is ordered by DataModifica.
        queryRecords = "Select SIDOrganizzazione, SIDHardware, DataModifica,"
        queryRecords &= " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento,"
        queryRecords &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        queryRecords &= " from StoricoTrasferimenti"

        queryCount = "Select count(*) as NumeroRecord"
        queryCount &= " from StoricoTrasferimenti"

        NodoSelezionato = Albero.SelectedNode

        TipoNodoPassato = NodoSelezionato.Tag.TipoNodo
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ' Read for every node type, but passed only in the per-Postazione event.
        VersioneDB = NodoSelezionato.Tag.VersioneDataBase
        SID_Org = NodoSelezionato.Tag.SIDOrganizzazione


        Select Case TipoNodoPassato

            ' No confirmation or date range here. The filter is organization plus this hardware
            ' SID.
            Case TipoNodoAlberoStruttura.Hardware

                SID_Hd = NodoSelezionato.Tag.SIDHardware
                query1 = " where SIDOrganizzazione = '" & SID_Org.ToString & "'"
                query1 &= "  and SIDHardware = '" & SID_Hd.ToString & "'"
                queryCount = queryCount & query1
                queryOrdinamento = " order by DataModifica"
                queryRecords = queryRecords & query1 & queryOrdinamento
                Titolo = My.Resources.Elenco_trasferimenti_per_oggetto_hardware & " " & NodoSelezionato.Text

                RaiseEvent RichiestaQueryTrasferimentiHardware(NomeServer, _
                                                               NomeDataBase, _
                                                               ConnectionTimeOut_internal, _
                                                               queryCount, _
                                                               queryRecords, _
                                                               Titolo)


            ' Sistema and Postazione nodes share one path. Both read Tag.SIDPostazione for the
            ' filter below.
            Case TipoNodoAlberoStruttura.Sistema, _
                 TipoNodoAlberoStruttura.Postazione

                Select Case MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, _
                                   MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                   My.Resources.Attenzione)
                    Case MsgBoxResult.Yes

                        ' DATA_DUMMY is the sentinel again: a date dialog that leaves it unchanged
                        ' adds no bound.
                        DataAppoggio = DATA_DUMMY

                        If FinestraInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DataAppoggio) Then
                            If DataAppoggio <> DATA_DUMMY Then
                                Anno = Strings.Right("0000" & CStr(DataAppoggio.Year), 4)
                                Mese = Strings.Right("00" & CStr(DataAppoggio.Month), 2)
                                Giorno = Strings.Right("00" & CStr(DataAppoggio.Day), 2)
                                queryAppoggio &= " and DataModifica >= { d '" & Anno & "-" & Mese & "-" & Giorno & "' }"
                            End If
                            ' Reset, so the start date is not taken for the end date.
                            DataAppoggio = DATA_DUMMY

                            If FinestraInserimentoData.ShowDialogConDati(My.Resources.Data_finale, 8, FormatoDataBreve_internal, "", DataAppoggio) Then
                                If DataAppoggio <> DATA_DUMMY Then
                                    ' Same padding as above; for example, day 7 gives "07".
                                    Anno = Strings.Right("0000" & CStr(DataAppoggio.Year), 4)
                                    Mese = Strings.Right("00" & CStr(DataAppoggio.Month), 2)
                                    Giorno = Strings.Right("00" & CStr(DataAppoggio.Day), 2)
                                    ' Exclusive bound on the following day, so the whole chosen
                                    ' end day is included.
                                    queryAppoggio &= " and DataModifica < dateadd(day, 1, { d '" & Anno & "-" & Mese & "-" & Giorno & "' })"
                                End If

                                SID_Pos = NodoSelezionato.Tag.SIDPostazione
                                query1 = " where SIDOrganizzazione = '" & SID_Org.ToString & "'"
                                ' Either direction of movement matches. The parentheses keep the
                                ' OR inside the organization and date filters.
                                query1 &= "  and (SIDPostazioneDa = '" & SID_Pos.ToString & "'"
                                query1 &= "  or SIDPostazioneA = '" & SID_Pos.ToString & "')"
                                queryCount = queryCount & query1 & queryAppoggio
                                queryOrdinamento = " order by DataModifica"
                                queryRecords = queryRecords & query1 & queryAppoggio & queryOrdinamento
                                Titolo = My.Resources.Elenco_trasferimenti_di_oggetti_hardware_per_postazione & " " & NodoSelezionato.Text

                                ' Raised only when both date dialogs returned True; either bound
                                ' may still be missing if left at the sentinel.
                                RaiseEvent RichiestaQueryTrasferimentiHardwarePerPostazione(NomeServer, _
                                                                                            NomeDataBase, _
                                                                                            VersioneDB, _
                                                                                            ConnectionTimeOut_internal, _
                                                                                            queryCount, _
                                                                                            queryRecords, _
                                                                                            Titolo)
                            End If
                        End If
                End Select
        End Select
        ' Reached after every branch, including declined confirmations and cancelled date dialogs.
        FinestraInserimentoData.Dispose()
    End Sub

#End Region
End Class
