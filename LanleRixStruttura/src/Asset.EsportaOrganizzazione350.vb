' Builds the SQL for two hardware listings from the node selected in the structure tree, and reads
' a single associated-user SID from the database. The listings are not run here. Each routine
' builds a SELECT list and a matching "select count(*)" query that share the same FROM/WHERE tail.
' It then raises an event with the server, database, timeout, both queries and a status-bar text,
' so the class's handler runs the queries and reports progress. Node data comes from the
' late-bound Tag of the TreeNode, and the user's answers to message boxes or a dialog decide the
' filter. TrovaSIDStringa is the only routine here that opens a connection itself; it reads one
' value and converts it to text.
Imports System
Imports System.Data
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Security.Principal
Imports LanleRix.Forms
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.DBM.FunzioniRentador
Imports LanleRix.IconeHardware.FunzioniRentador
Imports LanleRix.Registry.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.FunzioniRentador
Imports LanleRix.StoredProcedures.Struttura
Imports LanleRix.StoredProcedures.ModelliHardware
Imports LanleRix.StoredProcedures.Hardware
Imports LanleRix.StoredProcedures.DBM.Performed
Imports LanleRix.StoredProcedures.ManutenzioneCDVDDischi
Imports LanleRix.StoredProcedures.FirewallReportStructure
Imports LanleRix.StoredProcedures.Warehouse
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliStampa.GestioneStrutturaNonLocalizzata
Imports LanleRix.ModuliStampa.GestioneStrutturaPostazioni
Imports LanleRix.ModuliStampa.ManutenzioneCDVDDischi
Imports LanleRix.ImageControls.FunzioniRentador
Imports LanleRix.GestioneWarehouse
Imports DormeNix.RemoteMethods
Imports BrariDex.RemoteMethods
Imports LanleRixCon.RemoteMethods
Imports LanleRix.StoredProcedures.FunzioniRentador.GestioneEventi

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

#Region "Accesso dati struttura"

#Region "Eventi"

#Region "Richieste Query"

    'Query per ricavare la struttura organigramma associata ad una Organizzazione

    'Query per ricavare la lista degli accessori disponibili appartenenti ad una categoria 
    'In contenitori di un determinato tipo


#End Region

#End Region

#Region "Routine"

#Region "Routine che richiedono inizializzazione"
    'Inizio Template Eventi Generici RichiestaQuery
    'Grazie a questo sistema, la query viene preparata qui e poi viene fatta una
    'RaiseEvent qui stesso, in modo da mantenere centralizzata la gestione del messaggio 
    'e della connessione col DB
    'Viene gestito anche il conteggio dei record e l'utilizzo di un e solo un Datareader 

    Public Sub EsportaOrganizzazione350(ByRef NodoSelezionato As TreeNode)

        'Dichiarazioni per il conteggio dei record
        Dim QueryOriginale, Filtro, FiltroClausola, TestoBarraPrincipale As String
        ' Holds the count query, which must end with exactly the same FROM/WHERE text as
        ' QueryOriginale so the record count the handler reports matches the rows the listing
        ' returns.
        Dim QueryCount As String
        Dim NomeServer, NomeDataBase As String
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String

        'Tag del nodo selezionato           
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase

        'Recupero organizzazione
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        ' The node's visible text is used only to build the status-bar caption; the filter relies
        ' solely on the GUID read from the Tag.
        DescrizioneOrganizzazione = NodoSelezionato.Text

        ' Asks for confirmation before building a potentially long export. Answering No leaves the
        ' routine with no query built and no event raised.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata + ". " + _
            My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The column order here fixes the column positions in the result set, so any consumer
            ' reading by index depends on it. suser_sname turns the stored Windows SID into a
            ' login name and produces an unnamed column.
            QueryOriginale = "Select Organizzazioni.SIDOrganizzazione,"
            QueryOriginale = QueryOriginale + " Organizzazioni.DescrizioneOrganizzazione,"
            QueryOriginale = QueryOriginale + " Aree.SIDArea,"
            QueryOriginale = QueryOriginale + " Aree.DescrizioneArea,"
            QueryOriginale = QueryOriginale + " Siti.DescrizioneSito,"
            QueryOriginale = QueryOriginale + " Buildings.DescrizioneBuilding,"
            QueryOriginale = QueryOriginale + " Piani.DescrizionePiano,"
            QueryOriginale = QueryOriginale + " Rooms.DescrizioneRoom,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDPostazione,"
            QueryOriginale = QueryOriginale + " Postazioni.MatricolaAziendale,"
            QueryOriginale = QueryOriginale + " Postazioni.DescrizionePostazione,"
            QueryOriginale = QueryOriginale + " Postazioni.Telefono,"
            QueryOriginale = QueryOriginale + " Postazioni.Telefono2,"
            QueryOriginale = QueryOriginale + " Postazioni.TelefonoMobile,"
            QueryOriginale = QueryOriginale + " Postazioni.TelefonoFax,"
            QueryOriginale = QueryOriginale + " Postazioni.TelefonoAbitazione,"
            QueryOriginale = QueryOriginale + " Postazioni.TelefonoAbitazione2,"
            QueryOriginale = QueryOriginale + " Postazioni.EMail,"
            QueryOriginale = QueryOriginale + " Postazioni.Dipartimento,"
            QueryOriginale = QueryOriginale + " suser_sname(Postazioni.SIDUtenteDominioAssociato),"
            QueryOriginale = QueryOriginale + " Postazioni.SIDCentroCosto,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDCentroSubCosto,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDCentroSubSubCosto,"
            QueryOriginale = QueryOriginale + " Postazioni.AttivaAssistenza,"
            QueryOriginale = QueryOriginale + " Postazioni.AttivaAggiornamentoAutomatico,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDFornitoreSupporto,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDContratto,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDPriorità,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDCopertura,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDTipoGruppoSupporto1,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDTipoGruppoSupporto2,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDGruppoSupporto,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDFlag1Postazione,"
            QueryOriginale = QueryOriginale + " Postazioni.NoteFlag1Postazione,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDFlag2Postazione,"
            QueryOriginale = QueryOriginale + " Postazioni.NoteFlag2Postazione,"
            QueryOriginale = QueryOriginale + " Postazioni.SIDFlag3Postazione,"
            QueryOriginale = QueryOriginale + " Postazioni.NoteFlag3Postazione,"
            QueryOriginale = QueryOriginale + " Postazioni.NotePostazione,"
            QueryOriginale = QueryOriginale + " Hardware.SIDTipoHardware,"
            QueryOriginale = QueryOriginale + " TipiHardware.DescrizioneTipoHardware,"
            QueryOriginale = QueryOriginale + " ProduttoriHardware.DescrizioneProduttore,"
            QueryOriginale = QueryOriginale + " ModelliHardware.DescrizioneModello,"
            QueryOriginale = QueryOriginale + " ModelliHardware.PartNumber,"
            QueryOriginale = QueryOriginale + " ModelliHardware.NoteModello,"
            QueryOriginale = QueryOriginale + " Hardware.SIDCentroCosto,"
            QueryOriginale = QueryOriginale + " Hardware.SIDCentroSubCosto,"
            QueryOriginale = QueryOriginale + " Hardware.SIDCentroSubSubCosto,"
            QueryOriginale = QueryOriginale + " Hardware.SIDFornitoreSupporto,"
            QueryOriginale = QueryOriginale + " Hardware.SIDContratto,"
            QueryOriginale = QueryOriginale + " Hardware.SIDPriorità,"
            QueryOriginale = QueryOriginale + " Hardware.SIDCopertura,"
            QueryOriginale = QueryOriginale + " Hardware.SIDTipoGruppoSupporto1,"
            QueryOriginale = QueryOriginale + " Hardware.SIDTipoGruppoSupporto2,"
            QueryOriginale = QueryOriginale + " Hardware.SIDGruppoSupporto,"
            QueryOriginale = QueryOriginale + " Hardware.SIDFornitoreAcquisto,"
            QueryOriginale = QueryOriginale + " Hardware.NumeroBolla,"
            QueryOriginale = QueryOriginale + " Hardware.DataBolla,"
            QueryOriginale = QueryOriginale + " Hardware.DataDecorrenzaGaranzia,"
            QueryOriginale = QueryOriginale + " Hardware.DurataGaranziaMesi,"
            QueryOriginale = QueryOriginale + " Hardware.DescrizioneHardware,"
            QueryOriginale = QueryOriginale + " Hardware.AttivaAssistenza,"
            QueryOriginale = QueryOriginale + " Hardware.AttivaAggiornamentoAutomatico,"
            QueryOriginale = QueryOriginale + " Hardware.DominioWorkgroup,"
            QueryOriginale = QueryOriginale + " Hardware.NomeNetBIOS,"
            QueryOriginale = QueryOriginale + " Hardware.NomeSistemaOperativo,"
            QueryOriginale = QueryOriginale + " Hardware.VersioneSistemaOperativo,"
            QueryOriginale = QueryOriginale + " Hardware.ServicePackSistemaOperativo,"
            QueryOriginale = QueryOriginale + " Hardware.LinguaSistemaOperativo,"
            QueryOriginale = QueryOriginale + " Hardware.RAM,"
            QueryOriginale = QueryOriginale + " Hardware.TipoCPU,"
            QueryOriginale = QueryOriginale + " Hardware.NumeroCPU,"
            QueryOriginale = QueryOriginale + " Hardware.NumeroCore,"
            QueryOriginale = QueryOriginale + " Hardware.NumeroVCPU,"
            QueryOriginale = QueryOriginale + " Hardware.VelocitàCPU,"
            QueryOriginale = QueryOriginale + " Hardware.Matricola,"
            QueryOriginale = QueryOriginale + " Hardware.SerialNumber,"
            QueryOriginale = QueryOriginale + " Hardware.SerialNumber2,"
            QueryOriginale = QueryOriginale + " Hardware.UUID,"
            QueryOriginale = QueryOriginale + " Hardware.VersioneBIOS,"
            QueryOriginale = QueryOriginale + " Hardware.DataBIOS,"
            QueryOriginale = QueryOriginale + " Hardware.PasswordBIOS,"
            QueryOriginale = QueryOriginale + " Hardware.IMEI,"
            QueryOriginale = QueryOriginale + " Hardware.IMEI2,"
            QueryOriginale = QueryOriginale + " Hardware.PUK,"
            QueryOriginale = QueryOriginale + " Hardware.PIN,"
            QueryOriginale = QueryOriginale + " Hardware.MSISDN,"
            QueryOriginale = QueryOriginale + " Hardware.SIDFlag1Hardware,"
            QueryOriginale = QueryOriginale + " Hardware.NoteFlag1Hardware,"
            QueryOriginale = QueryOriginale + " Hardware.SIDFlag2Hardware,"
            QueryOriginale = QueryOriginale + " Hardware.NoteFlag2Hardware,"
            QueryOriginale = QueryOriginale + " Hardware.SIDFlag3Hardware,"
            QueryOriginale = QueryOriginale + " Hardware.NoteFlag3Hardware,"
            QueryOriginale = QueryOriginale + " Hardware.Note"

            ' Only the select list differs between the two queries; the same join chain and where
            ' clause are appended to both below.
            QueryCount = "Select count(*) as NumeroRecord"

            ' Every join is an inner join, so a hardware row is exported only if its workstation
            ' and the full area, site, building, floor and room chain exist, along with its type,
            ' manufacturer and model. Each join repeats SIDOrganizzazione because all these tables
            ' are keyed per organization, with the location keys growing one level at a time.
            Filtro = " from Hardware"
            Filtro = Filtro + " inner join Organizzazioni"
            Filtro = Filtro + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            Filtro = Filtro + " inner join Postazioni"
            Filtro = Filtro + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Filtro = Filtro + "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Filtro = Filtro + " inner join Aree"
            Filtro = Filtro + "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            Filtro = Filtro + "   and Postazioni.SIDArea = Aree.SIDArea)"
            Filtro = Filtro + " inner join Siti"
            Filtro = Filtro + "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            Filtro = Filtro + "   and Postazioni.SIDArea = Siti.SIDArea"
            Filtro = Filtro + "   and Postazioni.SIDSito = Siti.SIDSito)"
            Filtro = Filtro + " inner join Buildings"
            Filtro = Filtro + "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            Filtro = Filtro + "   and Postazioni.SIDArea = Buildings.SIDArea"
            Filtro = Filtro + "   and Postazioni.SIDSito = Buildings.SIDSito"
            Filtro = Filtro + "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            Filtro = Filtro + " inner join Piani"
            Filtro = Filtro + "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            Filtro = Filtro + "   and Postazioni.SIDArea = Piani.SIDArea"
            Filtro = Filtro + "   and Postazioni.SIDSito = Piani.SIDSito"
            Filtro = Filtro + "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            Filtro = Filtro + "   and Postazioni.SIDPiano = Piani.SIDPiano)"
            Filtro = Filtro + " inner join Rooms"
            Filtro = Filtro + "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            Filtro = Filtro + "   and Postazioni.SIDArea = Rooms.SIDArea"
            Filtro = Filtro + "   and Postazioni.SIDSito = Rooms.SIDSito"
            Filtro = Filtro + "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            Filtro = Filtro + "   and Postazioni.SIDPiano = Rooms.SIDPiano"
            Filtro = Filtro + "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            Filtro = Filtro + " inner join TipiHardware"
            Filtro = Filtro + "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Filtro = Filtro + "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
            Filtro = Filtro + " inner join ProduttoriHardware"
            Filtro = Filtro + "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Filtro = Filtro + "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            Filtro = Filtro + "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
            Filtro = Filtro + " inner join ModelliHardware"
            Filtro = Filtro + "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            Filtro = Filtro + "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            Filtro = Filtro + "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            Filtro = Filtro + "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"

            'Si definisce il filtro per l'organizzazione
            FiltroClausola = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"

            ' A second question decides the scope. DefaultButton1 makes Yes the default, which
            ' keeps everything. Only No appends the exclusion of hardware assigned to the
            ' workstation identified by GUID_POSTAZIONE_SCARICO_250.
            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton1, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                'Escluso scarico (da versione data base 1.5.01 in poi)
                FiltroClausola = FiltroClausola + " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
            End If

            'La query di conteggio del numero di record risultanti dalla Select
            'original è data dalla stringa iniziale e dal filtro
            QueryCount = QueryCount + Filtro + FiltroClausola
            ' Both queries now end with the same Filtro + FiltroClausola. The routine finishes by
            ' raising RichiestaQueryEsportaOrganizzazione350 with the server, database,
            ' ConnectionTimeOut_internal, the count query, the data query and the status text, and
            ' the handler is expected to run them in that role.
            QueryOriginale = QueryOriginale + Filtro + FiltroClausola

            'Definizione del testo della barra di stato
            TestoBarraPrincipale = My.Resources.Elenco_oggetti_hardware_per_esportazione_Organizzazione + " " + DescrizioneOrganizzazione

            'Scatena l'evento per effettuare la richiesta al DB
            'Questa routine può essere utilizzata da chiunque,
            'pertanto l'evento avviene nella sua stessa classe e NON sul chiamante
            RaiseEvent RichiestaQueryEsportaOrganizzazione350(NomeServer, _
                                                            NomeDataBase, _
                                                              ConnectionTimeOut_internal, _
                                                            QueryCount, _
                                                            QueryOriginale, _
                                                            TestoBarraPrincipale)
        End If

    End Sub

    ''' <summary>
    ''' Returns the domain user associated with one workstation, as text. It opens its own
    ''' connection, reads Postazioni.SIDUtenteDominioAssociato for the given
    ''' organization/workstation pair, and converts the stored bytes with SP.SIDToString. The result
    ''' is "" when the database cannot be opened, the command fails, no row matches, or the value
    ''' cannot be cast to a byte array.
    ''' </summary>
    Private Function TrovaSIDStringa(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDPostazione As Guid) As String

        'Dichiarazioni per il conteggio dei record
        Dim Sql, SIDString As String
        ' Receives the raw binary SID exactly as stored in the column; its text form comes from
        ' SPSql.SIDToString, not from this method.
        Dim SIDBytes() As Byte

        ' These flags record whether the open and the ExecuteReader call succeeded, so the failure
        ' branches below can return early.
        Dim DBExists, TrovatoRecord As Boolean

        'Oggetti SQL
        Dim LanleRixConnection As SqlConnection
        Dim LanleRixDataReader As SqlDataReader
        Dim LanleRixCommand As SqlCommand

        ' Sets the default result, so every early exit below returns an empty string unless a
        ' value is assigned later.
        TrovaSIDStringa = ""

        'Connessione a LanleRix
        Dim SPSql As New StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The connection string comes from the same SP helper, built with
        ' ConnectionTimeOut_internal, that is used later for SID conversion, so one SP instance
        ' serves both purposes.
        LanleRixConnection = New SqlConnection(SPSql.StringaConnessione(NomeServer, NomeDataBase))

        ' Any exception during Open is swallowed, and the caller can only tell from the empty
        ' result that the database was unreachable.
        Try
            LanleRixConnection.Open()
            DBExists = True
        Catch ex As Exception
            'Non è stato possibile accedere al DB, non si procede oltre
            DBExists = False
        End Try
        If DBExists = False Then

            ' Returns before building the command; the connection was never opened, so there is
            ' nothing to close.
            Return ""

        End If

        ' Unlike the listing queries in this class, this lookup passes both keys as SqlCommand
        ' parameters instead of concatenating them into the text.
        Sql = "Select SIDUtenteDominioAssociato"
        Sql = Sql + " from Postazioni"
        Sql = Sql + " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql = Sql + "   and SIDPostazione = @SIDPostazione"
        LanleRixCommand = New SqlCommand(Sql, LanleRixConnection)
        ' AddWithValue infers the SQL type from the .NET value, so passing Guid values makes both
        ' parameters uniqueidentifier.
        LanleRixCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        LanleRixCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

        ' Failures while executing, such as a missing column or table, are caught here and turned
        ' into the empty result instead of propagating.
        Try
            LanleRixDataReader = LanleRixCommand.ExecuteReader()
            TrovatoRecord = True
        Catch ex As Exception
            TrovatoRecord = False
        End Try
        If TrovatoRecord = False Then

            ' The reader was not created on this path, so only the connection needs closing. Exit
            ' Function returns the "" assigned at the start.
            LanleRixConnection.Close()
            Exit Function

        End If

        ' Only the first row is read. The organization/workstation pair is treated as identifying
        ' a single workstation, and any further rows are ignored.
        With LanleRixDataReader

            ' HasRows distinguishes "no such workstation" (result "") from a row whose value is
            ' present or null.
            If .HasRows Then

                .Read()

                Try

                    ' A DBNull value (no associated user) cannot be cast to Byte(), so the cast
                    ' throws and the Catch below returns "".
                    SIDBytes = CType(.GetValue(0), Byte())

                    'Conversione
                    SIDString = SPSql.SIDToString(SIDBytes)

                    ' Assigning the function name sets the return value without leaving, so the
                    ' reader and the connection below are still closed on this path.
                    TrovaSIDStringa = SIDString

                Catch

                    ' Also covers failures raised inside SIDToString, since the conversion sits in
                    ' the same Try block.
                    TrovaSIDStringa = ""

                End Try

            Else

                ' No Postazioni row matched the two GUIDs.
                TrovaSIDStringa = ""

            End If

            ' The reader is closed before the connection, which the With block guarantees on every
            ' path that reached ExecuteReader successfully.
            .Close()

        End With

        ' Closing here covers the success path and the caught-conversion path; both fall through
        ' to this line.
        LanleRixConnection.Close()

    End Function

    ''' <summary>
    ''' Lists hardware objects whose model is registered as an accessory of a chosen master model,
    ''' limited to workstations whose Contenitore matches a type picked in a dialog. The master
    ''' model comes from the selected tree node, and where it is read depends on the node type. Like
    ''' the export routine, it builds a count query and a data query with a shared tail and raises
    ''' RichiestaQueryHardware250; node types not handled by the Select Case raise nothing.
    ''' </summary>
    Private Sub EnumeraAccessoriDiOggettiHardwareInPostazioniDiTipoSpecifico301()

        Dim NodoSelezionato As TreeNode
        ' Assigning Nothing to an enum variable gives its zero value. The variable is overwritten
        ' from the Tag before it is used.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        ' Read from the node and passed through the event unchanged, so the handler can use the
        ' database version the node belongs to.
        Dim VersioneDataBaseAttuale As Version

        'Dichiarazioni necessarie per le query
        Dim Query, Filtro, FiltroPostazioni, FiltroClausola, FiltroOrder As String
        ' The count query; it receives the same FROM/WHERE as Query but not the ORDER BY, which a
        ' count does not need.
        Dim Sql As String
        Dim NomeServer, NomeDataBase As String

        'Dichiarazioni necessarie tese alla scelta del tipo postazione
        Dim TipoPostazione As Integer = 0
        ' Holds the Contenitore condition built from the dialog's choice, reused in every branch
        ' of the Select Case.
        Dim ClausolaPostazioniScegliTipoPosizione As String = ""
        ' Status-bar caption passed as the last event argument; its wording depends on the node
        ' type.
        Dim Sb As String = ""

        'Tag del nodo selezionato           
        NodoSelezionato = Albero.SelectedNode
        ' Albero.SelectedNode is used directly, so the routine expects a node to be selected;
        ' reading Tag on Nothing would throw here.
        VersioneDataBaseAttuale = NodoSelezionato.Tag.VersioneDataBase
        TipoNodo = NodoSelezionato.Tag.TipoNodo
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase

        ' Fixed prefix of the count query; the branch-specific tail is appended to it later.
        Sql = "Select count(*) as NumeroRecord"

        ' The dialog is shown modally through ShowDialogConDati, which returns the chosen
        ' workstation type as an Integer. The form is disposed as soon as that value is read.
        Dim FormScegliTipoPostazione301 As New FormScegliTipoPostazione301
        TipoPostazione = FormScegliTipoPostazione301.ShowDialogConDati
        FormScegliTipoPostazione301.Dispose()

        ' A value of -1 ends the routine without building any query or raising any event.
        If TipoPostazione <> -1 Then

            ' The select list mixes Hardware columns, the organization description and location
            ' keys from Postazioni, and ends with Postazioni.Contenitore, so the result shows
            ' which workstation type matched. The warranty expiry is computed per row by
            ' dbo.FNWarrantyExpiration and named DataScadenzaGaranzia.
            Query = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
            Query = Query + " Postazioni.SIDArea, Postazioni.SIDSito,"
            Query = Query + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            Query = Query + " Hardware.SIDPostazione, Hardware.SIDHardware,"
            Query = Query + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            Query = Query + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            Query = Query + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            Query = Query + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            Query = Query + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            Query = Query + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware,"
            Query = Query + " Hardware.DataUltimoAggiornamentoAutomatico, "
            Query = Query + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            Query = Query + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            Query = Query + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            Query = Query + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            Query = Query + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            Query = Query + " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            Query = Query + " Hardware.Matricola, Hardware.SerialNumber,"
            Query = Query + " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
            Query = Query + " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
            Query = Query + " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
            Query = Query + " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
            Query = Query + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            Query = Query + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
            Query = Query + " Postazioni.Contenitore"

            ' The integer is appended as a bare numeric literal. For example, TipoPostazione = 2
            ' yields " Postazioni.Contenitore = 2", which each branch adds after "and".
            ClausolaPostazioniScegliTipoPosizione = " Postazioni.Contenitore = " + TipoPostazione.ToString

            ' Rows of ModelliHardwareAccessori pair a model with an accessory model. The join
            ' matches the accessory columns to Hardware's type, manufacturer and model, so each
            ' result row is a physical hardware item of an accessory model. The where clauses
            ' below select the master model through the non-accessory columns.
            Filtro = " from ModelliHardwareAccessori"
            FiltroPostazioni = " inner join Hardware"
            FiltroPostazioni = FiltroPostazioni + "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
            FiltroPostazioni = FiltroPostazioni + "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
            FiltroPostazioni = FiltroPostazioni + "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
            FiltroPostazioni = FiltroPostazioni + "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
            FiltroPostazioni = FiltroPostazioni + " inner join Organizzazioni"
            FiltroPostazioni = FiltroPostazioni + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            FiltroPostazioni = FiltroPostazioni + " inner join Postazioni"
            FiltroPostazioni = FiltroPostazioni + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            FiltroPostazioni = FiltroPostazioni + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            ' All three branches build the same kind of filter and differ only in where the master
            ' model's three GUIDs come from and in the caption. Any other node type falls through
            ' and raises nothing.
            Select Case TipoNodo
                ' For Modello and Hardware nodes, the model GUIDs are read from the node's own
                ' SIDTipoHardware, SIDProduttoreHardware and SIDModelloHardware Tag members.
                Case TipoNodoAlberoStruttura.Modello, TipoNodoAlberoStruttura.Hardware
                    'Passaggio dati necessario in quanto lo schema SQL è lo stesso
                    Dim SIDOrganizzazione, SIDHardware, TipoHardware, ProduttoreHardware, ModelloHardware As Guid
                    ' These Tag reads are late-bound; each member must exist on the Tag object of
                    ' these node types.
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDHardware = NodoSelezionato.Tag.SIDHardware
                    TipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                    ProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
                    ModelloHardware = NodoSelezionato.Tag.SIDModelloHardware
                    'se l'accessorio non è disponibile vuol dire che qualcosa è andato storto
                    'oppure annullato
                    If SIDHardware <> FunzioniRentador.GUID_NULLO AndAlso RecuperaModelloHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, TipoHardware, ProduttoreHardware, ModelloHardware) = False Then
                        ' When SIDHardware is not GUID_NULLO and RecuperaModelloHardware returns
                        ' False, the routine stops without raising the event. When SIDHardware
                        ' equals GUID_NULLO, the call is skipped and the Tag values are used as
                        ' read.
                        Exit Sub
                    End If
                    'Modello selezionato per aggiunta accessorio
                    FiltroClausola = " where ModelliHardwareAccessori.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' The master model is matched through the three non-accessory columns. All
                    ' three, plus the organization, must be equal for a pairing row to qualify.
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDTipoHardware = '" + TipoHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" + ProduttoreHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDModelloHardware = '" + ModelloHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and " + ClausolaPostazioniScegliTipoPosizione
                    ' Rows are ordered by organization description only; rows within one
                    ' organization come back in no specified order.
                    FiltroOrder = " order by Organizzazioni.DescrizioneOrganizzazione"
                    'Il record count della query richiede solo i filtri e la clausola
                    Sql = Sql + Filtro + FiltroPostazioni + FiltroClausola
                    ' Query receives the same filter as Sql plus FiltroOrder, keeping the count
                    ' equal to the number of rows listed.
                    Query = Query + Filtro + FiltroPostazioni + FiltroClausola + FiltroOrder
                    ' The caption combines a localized prefix with the node's display text.
                    Sb = My.Resources.Elenco_accessori_per + " " + NodoSelezionato.Text
                    ' RichiestaQueryHardware250 also takes the database version, which the export
                    ' routine's event does not.
                    RaiseEvent RichiestaQueryHardware250(VersioneDataBaseAttuale, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Sql, Query, Sb)
                ' Same filter for a master-model node, reading the model GUIDs from the node's
                ' SIDTipoHardware, SIDProduttoreHardware and SIDModelloHardware members, with no
                ' RecuperaModelloHardware step.
                Case TipoNodoAlberoStruttura.ModelloMaster
                    'Passaggio dati necessario in quanto lo schema SQL è lo stesso
                    Dim SIDOrganizzazione, ModelloTipoHardware, ModelloProduttoreHardware, ModelloModelloHardware As Guid
                    ' No hardware GUID is read in this branch, since the node stands for a model
                    ' rather than an individual object.
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    ModelloTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                    ModelloProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
                    ModelloModelloHardware = NodoSelezionato.Tag.SIDModelloHardware
                    'Modello selezionato per aggiunta accessorio
                    FiltroClausola = " where ModelliHardwareAccessori.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' Identical structure to the first branch; only the variable names and the
                    ' caption resource differ.
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDTipoHardware = '" + ModelloTipoHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" + ModelloProduttoreHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDModelloHardware = '" + ModelloModelloHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and " + ClausolaPostazioniScegliTipoPosizione
                    FiltroOrder = " order by Organizzazioni.DescrizioneOrganizzazione"
                    'Il record count della query richiede solo i filtri e la clausola
                    Sql = Sql + Filtro + FiltroPostazioni + FiltroClausola
                    ' Appends the shared tail and the ORDER BY, exactly as in the other branches.
                    Query = Query + Filtro + FiltroPostazioni + FiltroClausola + FiltroOrder
                    Sb = My.Resources.Elenco_accessori_per_modello_hardware + " " + NodoSelezionato.Text
                    ' Raised with the same argument order as the other branches, so the handler
                    ' cannot tell which node type produced the queries except through the caption.
                    RaiseEvent RichiestaQueryHardware250(VersioneDataBaseAttuale, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Sql, Query, Sb)
                ' For an individual hardware object, the master model comes from the Tag's *Master
                ' members rather than from its own type, manufacturer and model fields.
                Case TipoNodoAlberoStruttura.OggettoHardware
                    'Estrazione dati
                    Dim SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware As Guid
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    ' Reading the *Master members means the listing shows accessories of the model
                    ' this object belongs to, under which the node sits in the tree.
                    SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardwareMaster
                    SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardwareMaster
                    SIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardwareMaster

                    'Modello selezionato per aggiunta accessorio
                    FiltroClausola = " where ModelliHardwareAccessori.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' Builds the same where clause as the other branches, filled with the master
                    ' GUIDs read above.
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and ModelliHardwareAccessori.SIDModelloHardware = '" + SIDModelloHardware.ToString + "'"
                    FiltroClausola = FiltroClausola + "   and " + ClausolaPostazioniScegliTipoPosizione
                    FiltroOrder = " order by Organizzazioni.DescrizioneOrganizzazione"
                    'Il record count della query richiede solo i filtri e la clausola

                    Sql = Sql + Filtro + FiltroPostazioni + FiltroClausola
                    ' The count and data queries again share Filtro, FiltroPostazioni and
                    ' FiltroClausola; only Query gets the ORDER BY.
                    Query = Query + Filtro + FiltroPostazioni + FiltroClausola + FiltroOrder
                    Sb = My.Resources.Elenco_accessori_per_modello_hardware + " " + NodoSelezionato.Text
                    ' This is the last point where the routine acts. After End Select nothing else
                    ' runs, so for unhandled node types the dialog is shown but no listing
                    ' follows.
                    RaiseEvent RichiestaQueryHardware250(VersioneDataBaseAttuale, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Sql, Query, Sb)

            End Select

        End If

    End Sub


#End Region

#End Region

#End Region

End Class
