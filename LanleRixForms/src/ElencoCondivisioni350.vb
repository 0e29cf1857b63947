' Shows, in a grid, the workstations a record is shared with, in one of two modes: the shares
' stored in the database for one call, or an in-memory cache of shares that the host later reads
' back as XML. The host picks the mode by calling CaricaDatiChiamata or CaricaDatiCacheOggetti,
' which store the connection and key values in fields, and then calls CaricaListaCondivisioni to
' fill the grid. The add, remove and view methods check the current mode and then read the
' selected row's Tag to get the workstation SID. In call mode they run stored procedures and
' reload from the database; in cache mode they edit the cache and rebuild the grid from it. Any
' load failure replaces the grid with a single red error row.
Imports System.Data.SqlClient
Imports System.Security.Principal

Public Class ElencoCondivisioni350

    ''' <summary>
    ''' Set by the first call to InizializzaControlloComune; afterwards, mode, server, database,
    ''' timeout and modules are never reassigned for the life of the control.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Default used only until InizializzaControlloComune copies the caller's timeout here.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    ''' <summary>
    ''' Chooses which branch every public add, remove and load method takes; a method called for the
    ''' other mode shows the wrong-list-type message instead.
    ''' </summary>
    Private TipoListaCorrente_internal As TipoListaCondivisioni
    'Parametri chiamata
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer

    ''' <summary>
    ''' Column names are used later to find each column's index when writing cells, so the same
    ''' constant must be used when the column is built and when it is addressed.
    ''' </summary>
    Private Const NOME_COLONNA_ERRORE As String = "Errore"
    Private Const NOME_COLONNA_DESCRIZIONE_POSTAZIONE As String = "DescrizionePostazione"
    Private Const NOME_COLONNA_OPERATORE As String = "Operatore"
    Private Const NOME_COLONNA_DATA_MODIFICA As String = "DataModifica"
    ''' <summary>
    ''' Column objects are created once and then removed and re-added on every grid rebuild, so
    ''' their settings are reapplied each time in the header methods.
    ''' </summary>
    Private ColonnaErrore As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaOperatore As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDataModifica As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Cleared by the first Paint, so the one-time autosize happens only after the control is
    ''' actually drawn.
    ''' </summary>
    Private SwPrimaVisualizzazione As Boolean = True
    ''' <summary>
    ''' In-memory share list for cache mode; add and remove change only this object, and
    ''' CacheCondivisioniXML serializes it for the host.
    ''' </summary>
    Private CacheOggettiCondivisione_internal As New OggettoListaCondivisioni

    ''' <summary>
    ''' Raised before and after each stored procedure call so the host can show and hide a wait
    ''' cursor; the control does no cursor handling itself.
    ''' </summary>
    Public Event MostraClessidra()
    Public Event NascondiClessidra()

    'Moduli
    Private LogiXSP_internal As StoredProcedures.SP
    Private Icone_internal As IconeHardware.Icone
    ''' <summary>
    ''' Created at field initialization instead of during init because the constructor already
    ''' builds the header, which reads the date format from it.
    ''' </summary>
    Private ChiaviRegistro_internal As New Registry.ChiaviRegistro
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Builds the empty column header at construction time, so the grid has its columns before any
    ''' data is loaded.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AggiungiTestataTabellaCondivisioni()

    End Sub

    ''' <summary>
    ''' Sets up everything the two modes share; because of the guard only the first caller's mode
    ''' and connection values take effect.
    ''' </summary>
    Private Sub InizializzaControlloComune(ByVal TipoLista As TipoListaCondivisioni,
                                           ByVal NomeServer As String, ByVal NomeDatabase As String,
                                           ByVal ConnectionTimeOut As Short)

        ' A second Carica* call with another mode, server or timeout is ignored here, while the
        ' mode-specific method that follows still overwrites the key fields.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            'Imposto la flag di inizializzazione a true
            SwControlloInizializzato_internal = True
            TipoListaCorrente_internal = TipoLista
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            'Moduli
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut_internal)
            Icone_internal = New IconeHardware.Icone
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        End If

    End Sub

    ''' <summary>
    ''' Cache mode needs only the organization, used for workstation lookups and icon resolution.
    ''' </summary>
    Private Sub InizializzaControllo_CacheOggetti(ByVal SIDOrganizzazione As Guid)

        'Carico i membri con il tipo corrente
        SIDOrganizzazione_internal = SIDOrganizzazione

    End Sub

    ''' <summary>
    ''' These values are copied on every call, unlike the common settings, so calling again switches
    ''' the listed call.
    ''' </summary>
    Private Sub InizializzaControllo_Chiamata(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid,
                                              ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)

        'Carico i membri con il tipo corrente
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

    End Sub

    ''' <summary>
    ''' Only stores settings and does not touch the grid; the host must call CaricaListaCondivisioni
    ''' afterwards to show data.
    ''' </summary>
    Public Sub CaricaDatiCacheOggetti(ByVal NomeServer As String, ByVal NomeDatabase As String,
                                      ByVal ConnectionTimeOut As Short,
                                      ByVal SIDOrganizzazione As Guid)

        ' The mode passed here fixes TipoListaCorrente_internal only when this is the first
        ' initialization.
        InizializzaControlloComune(TipoListaCondivisioni.LISTA_CONDIVISIONI_CACHE_OGGETTI,
                                   NomeServer, NomeDatabase, ConnectionTimeOut)

        InizializzaControllo_CacheOggetti(SIDOrganizzazione)

    End Sub

    ''' <summary>
    ''' Call-mode counterpart of CaricaDatiCacheOggetti; the grid is still loaded separately through
    ''' CaricaListaCondivisioni.
    ''' </summary>
    Public Sub CaricaDatiChiamata(ByVal NomeServer As String, ByVal NomeDatabase As String,
                                  ByVal ConnectionTimeOut As Short,
                                  ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid,
                                  ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)

        InizializzaControlloComune(TipoListaCondivisioni.LISTA_CONDIVISIONI_CHIAMATA,
                                   NomeServer, NomeDatabase, ConnectionTimeOut)

        InizializzaControllo_Chiamata(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Adds a share to the current call in three steps: pick a workstation, enter a note and
    ''' privacy flag, then run the stored procedure and reload from the database.
    ''' </summary>
    Public Sub AggiungiCondivisioneAChiamata()

        Select Case TipoListaCorrente_internal
            Case TipoListaCondivisioni.LISTA_CONDIVISIONI_CHIAMATA

                Dim FRicercaPostazione As New FormRicercaPostazione
                Dim FInserimentoWorkInfo As New FormInserimentoWorkinfo350
                Dim SIDPostazione As Guid
                Dim TestoNote As String = ""
                Dim SwPrivato As Boolean = False

                ' The search dialog returns GUID_NULLO when nothing is chosen, and the whole
                ' operation then stops quietly.
                SIDPostazione = FRicercaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)

                If SIDPostazione <> ModuloFunzioni.GUID_NULLO Then
                    ' If the work-info dialog returns False, nothing is written; TestoNote and
                    ' SwPrivato are then sent to the procedure exactly as they are after the
                    ' dialog.
                    If FInserimentoWorkInfo.ShowDialogConDati(TestoNote, SwPrivato, False) Then
                        'Seleziono clessidra
                        RaiseEvent MostraClessidra()
                        ' Success is not returned by this call; it is read afterwards from
                        ' ErroreProcedura and DescrizioneErrore on the same module instance.
                        LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAggiungiCondivisione_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal,
                                                                                               SIDTipoChiamata_internal, AnnoRiferimento_internal,
                                                                                               NumeroChiamata_internal, SIDPostazione, TestoNote, SwPrivato)
                        'Deseleziono clessidra
                        RaiseEvent NascondiClessidra()
                        ' The grid is reloaded only on success, so after a failure the grid still
                        ' shows the old list next to the error message.
                        If Not LogiXSP_internal.ErroreProcedura Then
                            'Ho aggiornato il database: ricarico la griglia
                            CaricaCondivisioniChiamata()
                            MsgBox(My.Resources.La_condivisione_è_stata_aggiunta_correttamente, vbInformation + vbOKOnly, My.Resources.Attenzione)
                        Else
                            MsgBox(LogiXSP_internal.DescrizioneErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If

            Case Else
                MsgBox(My.Resources.Il_tipo_della_lista_è_errato, vbCritical + vbOKOnly, My.Resources.Attenzione)

        End Select

    End Sub

    ''' <summary>
    ''' Adds a workstation to the in-memory cache only; the lookup dialog is opened with the stored
    ''' connection fields, not with this method's arguments.
    ''' </summary>
    Public Sub AggiungiCondivisioneACacheOggetti(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid)

        If TipoListaCorrente_internal = TipoListaCondivisioni.LISTA_CONDIVISIONI_CACHE_OGGETTI Then

            Dim FRicercaPostazione As New FormRicercaPostazione
            Dim SIDPostazione As Guid
            Dim OggCondivisione As OggettoCondivisione
            Dim SwPostazionePresente As Boolean = False
            Dim Condivisione As OggettoCondivisione

            SIDPostazione = FRicercaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)
            If SIDPostazione <> ModuloFunzioni.GUID_NULLO Then
                ' A new share is stamped with the current Windows account name and the local time;
                ' these are the operator and date later shown for it.
                OggCondivisione = New OggettoCondivisione(SIDPostazione, WindowsIdentity.GetCurrent.Name, Date.Now)
                'Controllo se la postazione è già stata selezionata
                For Each Condivisione In CacheOggettiCondivisione_internal.ListaCondivisioni
                    If Condivisione.SIDPostazione = OggCondivisione.SIDPostazione Then
                        SwPostazionePresente = True
                        Exit For
                    End If
                Next Condivisione
                If SwPostazionePresente Then
                    MsgBox(My.Resources.L_utente_selezionato_è_già_presente_nell_elenco, vbCritical + vbOKOnly, My.Resources.Attenzione)
                Else
                    'La chiave non è presente: accodo la condivisione
                    CacheOggettiCondivisione_internal.AggiungiCondivisione(OggCondivisione)
                    CaricaCondivisioniDaCacheOggetti()
                End If
            End If

        Else
            MsgBox(My.Resources.Il_tipo_della_lista_è_errato, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the current mode; if neither mode is set, nothing happens and no message is
    ''' shown.
    ''' </summary>
    Public Sub EliminaAutorizzazioneSelezionata()

        Select Case TipoListaCorrente_internal
            Case TipoListaCondivisioni.LISTA_CONDIVISIONI_CHIAMATA
                EliminaAutorizzazioneSelezionataDaChiamata()

            Case TipoListaCondivisioni.LISTA_CONDIVISIONI_CACHE_OGGETTI
                EliminaAutorizzazioneSelezionataDaCacheOggetti()

        End Select

    End Sub

    ''' <summary>
    ''' Removes the selected share from the call in the database, after a yes/no confirmation and a
    ''' work-info dialog, then reloads the grid on success.
    ''' </summary>
    Private Sub EliminaAutorizzazioneSelezionataDaChiamata()

        If TipoListaCorrente_internal = TipoListaCondivisioni.LISTA_CONDIVISIONI_CHIAMATA Then
            'Instanzio la form di inserimento testo note e work-info
            Dim FInserimentoWorkinfo As New FormInserimentoWorkinfo350
            Dim CondivisioneSelezionata As OggettoCondivisione
            Dim TestoNote As String = ""
            Dim SwPrivato As Boolean = False

            ' An empty grid, including the single error row shown after a failed load, has nothing
            ' to remove.
            If GrigliaDati.Rows.Count > 0 Then
                If GrigliaDati.CurrentRow.Index >= 0 Then
                    'Recupero il SID dell'oggetto selezionato
                    CondivisioneSelezionata = GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag
                    If MsgBox(My.Resources.Confermi_l_eliminazione_dell_autorizzazione, vbQuestion + vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                        If FInserimentoWorkinfo.ShowDialogConDati(TestoNote, SwPrivato, False) Then
                            RaiseEvent MostraClessidra()
                            ' Same pattern as adding: clock events around the call, then
                            ' ErroreProcedura decides between reload and error message.
                            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataRimuoviCondivisione_ASYNC(NomeServer_internal, NomeDataBase_internal,
                                                                                                  SIDOrganizzazione_internal,
                                                                                                  SIDTipoChiamata_internal, AnnoRiferimento_internal,
                                                                                                  NumeroChiamata_internal, CondivisioneSelezionata.SIDPostazione,
                                                                                                  TestoNote, SwPrivato)
                            'Deseleziono clessidra
                            RaiseEvent NascondiClessidra()
                            If Not LogiXSP_internal.ErroreProcedura Then
                                'Ho aggiornato il database: ricarico la griglia
                                CaricaCondivisioniChiamata()
                                MsgBox(My.Resources.La_condivisione_è_stata_rimossa_correttamente, vbInformation + vbOKOnly, My.Resources.Attenzione)
                            Else
                                MsgBox(LogiXSP_internal.DescrizioneErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                            End If
                        End If
                    End If

                End If
            End If

        Else
            MsgBox(My.Resources.Il_tipo_della_lista_è_errato, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected workstation from the cache only; no database write takes place and no
    ''' work-info dialog is shown.
    ''' </summary>
    Private Sub EliminaAutorizzazioneSelezionataDaCacheOggetti()

        If TipoListaCorrente_internal = TipoListaCondivisioni.LISTA_CONDIVISIONI_CACHE_OGGETTI Then
            Dim Condivisione As OggettoCondivisione
            Dim CondivisioneSelezionata As OggettoCondivisione

            If GrigliaDati.Rows.Count > 0 Then
                If GrigliaDati.CurrentRow.Index >= 0 Then
                    'Recupero il SID dell'oggetto selezionato
                    CondivisioneSelezionata = GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag
                    If MsgBox(My.Resources.Confermi_l_eliminazione_dell_autorizzazione, vbQuestion + vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                        ' The cache is searched for a match before removal, so the success message
                        ' appears only when the SID is really present.
                        For Each Condivisione In CacheOggettiCondivisione_internal.ListaCondivisioni
                            If Condivisione.SIDPostazione = CondivisioneSelezionata.SIDPostazione Then
                                ' Exit For follows straight after the removal, so the loop never
                                ' goes on enumerating a list that has just changed.
                                CacheOggettiCondivisione_internal.RimuoviCondivisione(CondivisioneSelezionata.SIDPostazione)
                                MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, vbInformation + vbOKOnly, My.Resources.Attenzione)
                                Exit For
                            End If
                        Next Condivisione
                        ' The grid is rebuilt even if no match was found, which brings it back in
                        ' line with the cache.
                        CaricaCondivisioniDaCacheOggetti()
                    End If
                End If
            End If
        Else
            MsgBox(My.Resources.Il_tipo_della_lista_è_errato, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Opens the detail card of the selected workstation; its organization, domain, office and
    ''' department are looked up first, because the card needs the full position.
    ''' </summary>
    Public Sub VisualizzaAutorizzazioneSelezionata()

        Dim Condivisione As OggettoCondivisione
        Dim FormSchedaPostazione As New FormSchedaPostazione351
        Dim SIDOrganizzazione As Guid
        Dim SIDDominio As Guid
        Dim SIDUfficio As Guid
        Dim SIDReparto As Guid
        Dim SIDPostazione As Guid
        Dim Errore As String = ""

        If GrigliaDati.Rows.Count > 0 Then
            If GrigliaDati.CurrentRow.Index >= 0 Then
                Condivisione = GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag
                ' Fills the five position SIDs and Errore through its arguments; on False the card
                ' is not opened and Errore is shown.
                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                                  SIDOrganizzazione_internal, Condivisione.SIDPostazione,
                                                                  SIDOrganizzazione, SIDDominio,
                                                                  SIDUfficio, SIDReparto, SIDPostazione, Errore) Then
                    FormSchedaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                       SIDOrganizzazione, SIDDominio, SIDUfficio, SIDReparto, SIDPostazione, Condivisione.SIDPostazione)
                Else
                    MsgBox(Errore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Public refresh entry point: reloads from the database in call mode and from the cache in
    ''' cache mode.
    ''' </summary>
    Public Sub CaricaListaCondivisioni()

        Select Case TipoListaCorrente_internal
            Case TipoListaCondivisioni.LISTA_CONDIVISIONI_CHIAMATA
                CaricaCondivisioniChiamata()

            Case TipoListaCondivisioni.LISTA_CONDIVISIONI_CACHE_OGGETTI
                CaricaCondivisioniDaCacheOggetti()

        End Select

    End Sub

    ''' <summary>
    ''' Loads the call's shares from the database. It tries up to three queries in turn and shows
    ''' either the rows of the first that runs or the last error.
    ''' </summary>
    Private Sub CaricaCondivisioniChiamata()

        If TipoListaCorrente_internal = TipoListaCondivisioni.LISTA_CONDIVISIONI_CHIAMATA Then
            Dim IndiceCampoCorrente As Integer
            Dim Conn As SqlConnection
            Dim Cmd As SqlCommand
            Dim Reader As SqlDataReader
            Dim SwErrore As Boolean
            Dim MessaggioErrore As String = ""
            Dim StringaSql As String = ""
            Dim StringaSqlTicketsAssignedToMyGroups As String = ""
            Dim StringaSqlTicketsAssignedToMe As String = ""
            Dim SIDPostazione As Guid
            Dim SIDTipoPostazione As Guid
            Dim DescrizionePostazione As String = ""
            Dim DescrizioneTipoPostazione As String = ""
            Dim DescrizioneOperatore As String
            Dim DataModifica As Date

            ' The connection string is built by the stored-procedure module from the stored server
            ' and database, so both modes connect the same way.
            Conn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Conn.Open()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' If the connection cannot be opened, no query is tried and the grid shows the error
            ' row.
            If Not SwErrore Then
                ' First query: the base share table joined to Postazioni, returning workstation
                ' SID, workstation type, description, creator login name through suser_sname, and
                ' creation date.
                StringaSql = "Select StoricoChiamateCondivisioni.SIDPostazione, Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione,"
                StringaSql &= "   suser_sname(StoricoChiamateCondivisioni.SIDOperatoreCreazione), StoricoChiamateCondivisioni.DataCreazione"
                StringaSql &= " from StoricoChiamateCondivisioni"
                StringaSql &= " inner join Postazioni"
                StringaSql &= "   on StoricoChiamateCondivisioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StringaSql &= "   and StoricoChiamateCondivisioni.SIDPostazione = Postazioni.SIDPostazione"
                StringaSql &= " where StoricoChiamateCondivisioni.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSql &= "   and StoricoChiamateCondivisioni.SIDTipoChiamata = @SIDTipoChiamata"
                StringaSql &= "   and StoricoChiamateCondivisioni.AnnoRiferimento = @AnnoRiferimento"
                StringaSql &= "   and StoricoChiamateCondivisioni.NumeroChiamata = @NumeroChiamata"
                StringaSql &= " order by Postazioni.DescrizionePostazione"

                ' Second query: the same five columns in the same order, read from the shares view
                ' of calls assigned to the user's groups.
                StringaSqlTicketsAssignedToMyGroups = "Select VWListOfTicketsAssignedToMyGroupsShares.SIDPostazione, Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione,"
                StringaSqlTicketsAssignedToMyGroups &= "   suser_sname(VWListOfTicketsAssignedToMyGroupsShares.SIDOperatoreCreazione), VWListOfTicketsAssignedToMyGroupsShares.DataCreazione"
                StringaSqlTicketsAssignedToMyGroups &= " from VWListOfTicketsAssignedToMyGroupsShares"
                StringaSqlTicketsAssignedToMyGroups &= " inner join Postazioni"
                StringaSqlTicketsAssignedToMyGroups &= "   on VWListOfTicketsAssignedToMyGroupsShares.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StringaSqlTicketsAssignedToMyGroups &= "   and VWListOfTicketsAssignedToMyGroupsShares.SIDPostazione = Postazioni.SIDPostazione"
                StringaSqlTicketsAssignedToMyGroups &= " where VWListOfTicketsAssignedToMyGroupsShares.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSqlTicketsAssignedToMyGroups &= "   and VWListOfTicketsAssignedToMyGroupsShares.SIDTipoChiamata = @SIDTipoChiamata"
                StringaSqlTicketsAssignedToMyGroups &= "   and VWListOfTicketsAssignedToMyGroupsShares.AnnoRiferimento = @AnnoRiferimento"
                StringaSqlTicketsAssignedToMyGroups &= "   and VWListOfTicketsAssignedToMyGroupsShares.NumeroChiamata = @NumeroChiamata"
                StringaSqlTicketsAssignedToMyGroups &= " order by Postazioni.DescrizionePostazione"


                ' Third query: the same five columns, read from the shares view of calls assigned
                ' to the current user.
                StringaSqlTicketsAssignedToMe = "Select VWListOfTicketsAssignedToMeShares.SIDPostazione, Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione,"
                StringaSqlTicketsAssignedToMe &= "   suser_sname(VWListOfTicketsAssignedToMeShares.SIDOperatoreCreazione), VWListOfTicketsAssignedToMeShares.DataCreazione"
                StringaSqlTicketsAssignedToMe &= " from VWListOfTicketsAssignedToMeShares"
                StringaSqlTicketsAssignedToMe &= " inner join Postazioni"
                StringaSqlTicketsAssignedToMe &= "   on VWListOfTicketsAssignedToMeShares.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StringaSqlTicketsAssignedToMe &= "   and VWListOfTicketsAssignedToMeShares.SIDPostazione = Postazioni.SIDPostazione"
                StringaSqlTicketsAssignedToMe &= " where VWListOfTicketsAssignedToMeShares.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSqlTicketsAssignedToMe &= "   and VWListOfTicketsAssignedToMeShares.SIDTipoChiamata = @SIDTipoChiamata"
                StringaSqlTicketsAssignedToMe &= "   and VWListOfTicketsAssignedToMeShares.AnnoRiferimento = @AnnoRiferimento"
                StringaSqlTicketsAssignedToMe &= "   and VWListOfTicketsAssignedToMeShares.NumeroChiamata = @NumeroChiamata"
                StringaSqlTicketsAssignedToMe &= " order by Postazioni.DescrizionePostazione"

                ' The four parameters are added again for each command because every fallback
                ' query is a new SqlCommand.
                Cmd = New SqlCommand(StringaSql, Conn)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
                Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                Try
                    Reader = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                ' Fallback chain: only if the base-table query fails is the group view tried, and
                ' only if that fails the personal view. MessaggioErrore keeps the last failure, so
                ' after three failures the grid shows the third query's error.
                If SwErrore Then
                    SwErrore = False
                    Cmd = New SqlCommand(StringaSqlTicketsAssignedToMyGroups, Conn)
                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
                    Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                    Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                    Try
                        Reader = Cmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If SwErrore Then
                        SwErrore = False
                        Cmd = New SqlCommand(StringaSqlTicketsAssignedToMe, Conn)
                        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                        Cmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
                        Cmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                        Cmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                        Try
                            Reader = Cmd.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            MessaggioErrore = ex.Message
                        End Try
                    End If
                End If

                ' The header is rebuilt only once a reader exists, so the previous content stays
                ' until data is ready, or is replaced by the error row.
                If Not SwErrore Then
                    AggiungiTestataTabellaCondivisioni()
                    ' itera attraverso le righe selezionate.
                    With Reader
                        If .HasRows Then
                            ' itera il DataReader per l'estrazione dei dati.
                            While (.Read())
                                'Riazzero l'indice di colonna
                                IndiceCampoCorrente = 0
                                ' Positions 0 to 4 are workstation SID, workstation type SID,
                                ' description, creator name and creation date; all three queries
                                ' must keep this order.
                                SIDPostazione = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                SIDTipoPostazione = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizionePostazione = .GetString(IndiceCampoCorrente).Trim
                                IndiceCampoCorrente += 1
                                ' Position 3 is the suser_sname result, shown as the operator
                                ' text. GetString throws on a NULL value, for example when the
                                ' name cannot be resolved, and the placeholder text is shown
                                ' instead.
                                Try
                                    DescrizioneTipoPostazione = .GetString(IndiceCampoCorrente).Trim
                                Catch ex As Exception
                                    DescrizioneTipoPostazione = "---\---"
                                End Try
                                IndiceCampoCorrente += 1
                                ' The creation date goes to the date column, where it is formatted
                                ' with the short date-time format set in the header.
                                DataModifica = .GetDateTime(IndiceCampoCorrente)
                                AggiungiRigaTabellaCondivisioni(SIDPostazione, SIDTipoPostazione, DescrizionePostazione,
                                                                DescrizioneTipoPostazione, DataModifica)
                            End While
                        End If
                        'Chiudo il data-reader
                        .Close()
                    End With
                Else
                    ' The error row reports a failure of all three queries, while a failed
                    ' connection is reported by the outer Else.
                    AggiungiTestataAccessoNegato(MessaggioErrore)
                End If
                'Chiudo la connessione
                Conn.Close()
            Else
                AggiungiTestataAccessoNegato(MessaggioErrore)
            End If

        Else
            MsgBox(My.Resources.Il_tipo_della_lista_è_errato, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the cache. Operator and date come from the cache, while type and
    ''' description are read live from Postazioni, one query per share.
    ''' </summary>
    Public Sub CaricaCondivisioniDaCacheOggetti()

        If TipoListaCorrente_internal = TipoListaCondivisioni.LISTA_CONDIVISIONI_CACHE_OGGETTI Then
            Dim Cmd As SqlCommand
            Dim StringaSql As String = ""
            Dim Reader As SqlDataReader = Nothing
            Dim MessaggioErrore As String = ""
            Dim Conn As SqlConnection
            Dim SwErrore As Boolean
            Dim Condivisione As OggettoCondivisione
            Dim SIDPostazione As Guid
            Dim SIDTipoPostazione As Guid
            Dim DescrizionePostazione As String = ""
            Dim DescrizioneOperatore As String = ""
            Dim DataModifica As Date = ModuloFunzioni.DATA_DUMMY

            'Ridisegno l'elenco dei permessi in base alla cache
            AggiungiTestataTabellaCondivisioni()
            'Apro la connessione
            Conn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' When the connection cannot be opened, the grid shows the error row instead.
            Try
                Conn.Open()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                ' Shares are shown in cache order; unlike call mode there is no ORDER BY, since
                ' each share is a separate single-row query.
                For Each Condivisione In CacheOggettiCondivisione_internal.ListaCondivisioni
                    SIDPostazione = Condivisione.SIDPostazione
                    DescrizioneOperatore = Condivisione.Operatore
                    DataModifica = Condivisione.DataOperazione
                    StringaSql = "Select SIDTipoPostazione, DescrizionePostazione"
                    StringaSql &= " from Postazioni"
                    StringaSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSql &= "   and SIDPostazione = @SIDPostazione"

                    Cmd = New SqlCommand(StringaSql, Conn)
                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Cmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                    ' Reset for every share so that one failed lookup does not skip the later
                    ' ones.
                    SwErrore = False
                    Try
                        ' A failed lookup leaves only that share out of the grid, and its error
                        ' is shown.
                        Reader = Cmd.ExecuteReader()
                    Catch ex As Exception
                        MessaggioErrore = ex.Message
                        SwErrore = True
                    End Try
                    If Not SwErrore Then
                        With Reader
                            ' A workstation that is no longer in Postazioni still gets a row, with
                            ' GUID_NULLO as type and an empty description, so it stays visible and
                            ' can be removed.
                            If .HasRows Then
                                'Postazione ancora esistente: salvo il tipo per la grafica
                                .Read()
                                SIDTipoPostazione = .GetGuid(0)
                                DescrizionePostazione = Trim(.GetString(1))
                            Else
                                'La postazione risulta eliminata
                                SIDTipoPostazione = ModuloFunzioni.GUID_NULLO
                                DescrizionePostazione = ""
                            End If
                            'Chiudo il data-reader
                            .Close()
                        End With
                        ' In cache mode the operator column shows the account stored in the cache,
                        ' not a name from the database.
                        AggiungiRigaTabellaCondivisioni(SIDPostazione, SIDTipoPostazione, DescrizionePostazione, DescrizioneOperatore, DataModifica)
                    Else
                        ' Each failed lookup opens its own message box, so several failures give
                        ' several boxes during one rebuild.
                        MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                    End If
                Next Condivisione
                'Chiudo la connessione
                Conn.Close()
            Else
                AggiungiTestataAccessoNegato(MessaggioErrore)
            End If
        Else
            MsgBox(My.Resources.Il_tipo_della_lista_è_errato, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Replaces every column with a single error column holding one red row with a
    ''' forbidden-workstation icon, then disables the grid.
    ''' </summary>
    Private Sub AggiungiTestataAccessoNegato(ByVal StringaErrore As String)

        Dim IndiceRigaCorrente As Integer
        Dim IconeHardware As New IconeHardware.Icone
        Dim Cella As ImageControls.DataGridViewImageAndTextCell

        'Azzero la griglia
        GrigliaDati.Columns.Clear()
        GrigliaDati.Rows.Clear()
        ColonnaErrore.ValueType = "".GetType
        ColonnaErrore.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaErrore.HeaderText = My.Resources.Errore
        ColonnaErrore.Name = NOME_COLONNA_ERRORE
        ColonnaErrore.Visible = True
        ColonnaErrore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaErrore.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaErrore)

        ' Rows.Add with no arguments returns the index of the new row, used to address its single
        ' cell.
        IndiceRigaCorrente = GrigliaDati.Rows.Add()
        With GrigliaDati.Rows(IndiceRigaCorrente)
            Cella = GrigliaDati(GrigliaDati.Columns.Item(NOME_COLONNA_ERRORE).Index, IndiceRigaCorrente)
            Cella.Style.ForeColor = Color.Red
            Cella.Testo = StringaErrore
            ' A local Icone instance is used here instead of Icone_internal, so the error row can
            ' be drawn even before initialization.
            Cella.Immagine = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_POSTAZIONE_VIETATA)
        End With

        GrigliaDati.AutoResizeColumns()
        ' The disabled grid stops selection of the error row; only
        ' AggiungiTestataTabellaCondivisioni enables it again.
        GrigliaDati.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears the grid and re-adds the three data columns in a fixed order: description, operator,
    ''' modification date. It is called before every load and re-enables the grid.
    ''' </summary>
    Private Sub AggiungiTestataTabellaCondivisioni()

        GrigliaDati.Columns.Clear()
        GrigliaDati.Rows.Clear()

        ColonnaDescrizionePostazione.ValueType = "".GetType
        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePostazione.HeaderText = My.Resources.Descrizione
        ColonnaDescrizionePostazione.Name = NOME_COLONNA_DESCRIZIONE_POSTAZIONE
        ColonnaDescrizionePostazione.Visible = True
        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaDescrizionePostazione)


        ColonnaOperatore.ValueType = "".GetType
        ColonnaOperatore.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaOperatore.HeaderText = My.Resources.Operatore
        ColonnaOperatore.Name = NOME_COLONNA_OPERATORE
        ColonnaOperatore.Visible = True
        ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOperatore.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaOperatore)

        ColonnaDataModifica.ValueType = "".GetType
        ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaDataModifica.HeaderText = My.Resources.Data_modifica
        ColonnaDataModifica.Name = NOME_COLONNA_DATA_MODIFICA
        ' The date display format is read from the registry helper on each rebuild, so a changed
        ' setting shows on the next reload.
        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro_internal.FormatoDataOraBreve
        ColonnaDataModifica.Visible = True
        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaDataModifica)

        ' Autosizing the empty header fits the columns to their header texts until rows arrive.
        GrigliaDati.AutoResizeColumns()
        GrigliaDati.AutoResizeRows()
        GrigliaDati.Enabled = True

    End Sub

    ''' <summary>
    ''' Appends one share row; the description cell gets an icon chosen by workstation type, and the
    ''' row's Tag carries the workstation SID for the selection-based methods.
    ''' </summary>
    Private Sub AggiungiRigaTabellaCondivisioni(ByVal SIDPostazione As Guid, ByVal SIDTipoPostazione As Guid, ByVal DescrizionePostazione As String, ByVal DescrizioneOperatore As String,
                                                ByVal DataModifica As Date)

        Dim Cella As ImageControls.DataGridViewImageAndTextCell
        Dim IndiceRiga As Integer

        'Aggiungo la riga base
        IndiceRiga = GrigliaDati.Rows.Add
        'Eventuale info aggiuntiva
        GrigliaDati.Rows(IndiceRiga).Tag = New OggettoCondivisione(SIDPostazione, Nothing, Nothing)
        '-- Postazione --
        Cella = GrigliaDati(GrigliaDati.Columns.Item(NOME_COLONNA_DESCRIZIONE_POSTAZIONE).Index, IndiceRiga)
        Cella.Testo = DescrizionePostazione
        ' The icon code is resolved for each row through the server, database, organization and
        ' type SID, so a GUID_NULLO type from a deleted workstation is also resolved here.
        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal,
                                                                                                  SIDOrganizzazione_internal, SIDTipoPostazione))

        '-- Operatore --
        Cella = GrigliaDati(GrigliaDati.Columns.Item(NOME_COLONNA_OPERATORE).Index, IndiceRiga)
        ' Every operator cell gets the same fixed operator icon; only the text changes.
        Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)
        Cella.Testo = DescrizioneOperatore

        '-- Data modifica
        GrigliaDati(GrigliaDati.Columns.Item(NOME_COLONNA_DATA_MODIFICA).Index, IndiceRiga).Value = DataModifica

        ' Resizing after every row keeps the layout right as rows arrive, at the cost of one
        ' autosize pass per row.
        GrigliaDati.AutoResizeRows()
        GrigliaDati.AutoResizeColumns()

    End Sub

    ''' <summary>
    ''' Autosizes once, on the first paint, because sizes computed before the control is first shown
    ''' may not match its final layout.
    ''' </summary>
    Private Sub ElencoCondivisioni_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If SwPrimaVisualizzazione Then
            SwPrimaVisualizzazione = False
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid covering the whole control, anchored at the top-left corner, whenever the
    ''' control is resized.
    ''' </summary>
    Private Sub ElencoCondivisioni_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        'Top
        GrigliaDati.Top = 0
        'Left  
        GrigliaDati.Left = 0
        'Width
        GrigliaDati.Width = Me.Width
        'Height
        GrigliaDati.Height = Me.Height
    End Sub

    Private Sub ElencoCondivisioni_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub GrigliaDati_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick

    End Sub

    Private Sub GrigliaDati_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellDoubleClick

    End Sub

    ''' <summary>
    ''' Serializes the current cache for the host; it reflects only what add and remove have done in
    ''' cache mode and is not read from the database.
    ''' </summary>
    Public ReadOnly Property CacheCondivisioniXML As XElement
        Get
            Return CacheOggettiCondivisione_internal.ToXElement()
        End Get
    End Property

End Class
