Imports System.Data.SqlClient
Partial Public Class ApriChiamata250
    Inherits System.Windows.Forms.UserControl

#Region "Campi"
    ''' <summary>
    ''' True for the whole of ApriChiamata_Load and for the short spans where a handler reselects an
    ''' item itself. The contract, priority and coverage selection handlers test it first and do
    ''' nothing while it is set, so programmatic SelectedIndex changes neither start queries nor
    ''' re-enter the handler that is running. The fault, flag and support-group handlers do not test
    ''' it.
    ''' </summary>
    Private FinestraInCaricamento As Boolean
    Private NomeServer As String
    Private NomeDataBase As String
    ''' <summary>
    ''' Stored by CaricaDati and passed to every StoredProcedures.SP instance that the methods of
    ''' this control create before they build a connection string.
    ''' </summary>
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Compared against version 3.0.0 in CambiaScadenzeChiamata to decide whether the response and
    ''' fix limit functions receive the reference year and an extra 0 argument right after the
    ''' organization id.
    ''' </summary>
    Private VersioneDataBase As Version
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    ''' <summary>
    ''' Read from the Organizzazioni row in CaricaDati as a smallint. CambiaScadenzeChiamata writes
    ''' it into the two limit-function calls when the database version is 3.0.0 or higher.
    ''' </summary>
    Public AnnoRiferimentoCorrente As Integer
    ''' <summary>
    ''' When this is False and AnnoRiferimentoCorrente is behind the calendar year, CaricaDati shows
    ''' a warning box; when it is True no warning appears, whatever the stored year.
    ''' </summary>
    Private ModificaAnnoRiferimentoAutomaticamente As Boolean

    Private SospensioneAmministrativa As Boolean
    Private NoteSospensioneAmministrativa As String
    Private BloccoAmministrativo As Boolean
    Private NoteBloccoAmministrativo As String

    ''' <summary>
    ''' The location chain (area, site, building, floor, room, workstation) is filled from the
    ''' Postazioni row. Each id is then used, together with all ids above it, as the key for its own
    ''' description query. When the workstation cannot be read, every id is set to GUID_NULLO.
    ''' </summary>
    Private SIDArea As Guid
    Private DescrizioneArea As String
    Private SIDSito As Guid
    Private DescrizioneSito As String
    Private SIDBuilding As Guid
    Private DescrizioneBuilding As String
    Private SIDPiano As Guid
    Private DescrizionePiano As String
    Private SIDRoom As Guid
    Private DescrizioneRoom As String
    Private SIDPostazione As Guid
    Private DescrizionePostazione As String
    ''' <summary>
    ''' Only Telefono and EMail receive values, both from the workstation row; they are also copied
    ''' into the contact text boxes as the default contact phone and address.
    ''' </summary>
    Private Telefono As String
    Private Telefono2 As String
    Private TelefonoMobile As String
    Private TelefonoFax As String
    Private TelefonoAbitazione As String
    Private TelefonoAbitazione2 As String
    Private EMail As String
    ''' <summary>
    ''' Identifies the item the call is being prepared for. It keys the Hardware query, goes to
    ''' every deadline function as the last id and is handed to Icone to build the hardware node
    ''' text.
    ''' </summary>
    Private SIDHardware As Guid
    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    ''' <summary>
    ''' The warranty end is computed as this start plus DurataGaranziaMesi months. With 0 months the
    ''' end equals the start, so the item counts as under warranty only when the start lies after
    ''' today.
    ''' </summary>
    Private DataDecorrenzaGaranzia As Date
    Private DurataGaranziaMesi As Integer


    ''' <summary>
    ''' Public copies of the three contact text boxes, kept current by their TextChanged handlers:
    ''' trimmed, and for the e-mail also lowercased.
    ''' </summary>
    Public NomeContatto As String
    Public TelefonoContatto As String
    Public EMailContatto As String

    Private SIDTipoHardware As Guid
    ''' <summary>
    ''' Image index returned by Icone for the hardware type. It is used directly as the index of the
    ''' hardware tree node, unlike the location nodes, which look their index up by key.
    ''' </summary>
    Private TipoIcona As Integer
    Private DescrizioneTipoHardware As String

    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String

    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    ''' <summary>
    ''' Starts as the hardware's contract, follows the contract list while the user changes it, and
    ''' falls back to SIDContrattoIniziale whenever reading the new contract's data fails.
    ''' </summary>
    Public SIDContratto As Guid
    Private DescrizioneContratto As String
    ''' <summary>
    ''' Holds the contract kind that selects the label text: 0 no expiry, 1 expiry on
    ''' DataScadenzaContratto, 2 ticket-based with NumeroTicketUsati compared to NumeroTicketMax.
    ''' Any other value leaves LabelTipoContratto unchanged.
    ''' </summary>
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    ''' <summary>
    ''' For a type 2 contract the ticket allowance is used up once NumeroTicketUsati reaches
    ''' NumeroTicketMax, for example 10 used of 10 gives the red message, while 3 of 10 shows "3 ...
    ''' 10" in black.
    ''' </summary>
    Private NumeroTicketMax As Integer
    Private NumeroTicketUsati As Integer

    ''' <summary>
    ''' Public priority id. It starts as the hardware's priority, is replaced by the selected list
    ''' tag, and becomes GUID_NULLO when the priority minutes cannot be read.
    ''' </summary>
    Public SIDPriorità As Guid
    Private DescrizionePriorità As String
    ''' <summary>
    ''' Minutes shown in LabelMinutiResponse1 and LabelMinutiFix1. They are set to 0 when the
    ''' matching priority row is missing or unreadable.
    ''' </summary>
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    ''' <summary>
    ''' Public coverage id. It also selects which coverage periods DisegnaGrafico draws.
    ''' </summary>
    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String

    ''' <summary>
    ''' Set from the selected fault item's tag by ImageComboTipiGuasto_SelectedIndexChanged. The
    ''' loading loop in CaricaDatiIniziali_MULTILANGUAGE also passes each read row's id through it.
    ''' </summary>
    Public SIDGuasto As Guid
    Private DescrizioneGuasto As String
    Public NoteGuasto As String

    ''' <summary>
    ''' Each flag id is set from its list's selected tag by the matching handler. The loading loops
    ''' use these fields as scratch for each row read, the same way as SIDGuasto.
    ''' </summary>
    Public SIDFlag1 As Guid
    Private DescrizioneFlag1 As String
    Public NoteFlag1 As String
    Public SIDFlag2 As Guid
    Private DescrizioneFlag2 As String
    Public NoteFlag2 As String
    Public SIDFlag3 As Guid
    Private DescrizioneFlag3 As String
    Public NoteFlag3 As String

    ''' <summary>
    ''' Starts as the hardware's support group and then follows the support-group list; it keys the
    ''' operator query that fills GridOperatori.
    ''' </summary>
    Public SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    ''' <summary>
    ''' Scratch values for the operator currently being written into GridOperatori; SIDOperatore
    ''' ends up as the row Tag.
    ''' </summary>
    Private SIDOperatore As Guid
    Private LoginOperatore As String
    Private DescrizioneOperatore As String

    ''' <summary>
    ''' Snapshot of contract, priority and coverage taken right after the Hardware row is read.
    ''' ImageComboContratti_SelectedIndexChanged restores all three from here when the data of a
    ''' newly chosen contract cannot be read.
    ''' </summary>
    Private SIDContrattoIniziale As Guid
    Private SIDPrioritàIniziale As Guid
    Private SIDCoperturaIniziale As Guid
    ''' <summary>
    ''' Supplies the shared ImageListDinamica used by the tree and by every list item, the image
    ''' keys, the hardware node text and the icon index for a hardware type.
    ''' </summary>
    Private Icone As New IconeHardware.Icone
    ''' <summary>
    ''' Row index returned by GridOperatori.Rows.Add; together with the column names it addresses
    ''' each cell of the newly added operator row.
    ''' </summary>
    Private UltimaRiga As Integer
    Private NuovaRiga As DataGridViewRow
    Private Cella As DataGridViewCell
    ''' <summary>
    ''' Defaults to True but is always overwritten by the AvvisaSeInGaranzia argument of CaricaDati;
    ''' when True, a still valid warranty also produces an information box.
    ''' </summary>
    Private SwAvvisaSeOggettoInGaranzia As Boolean = True
    Private SwInserimentoTelefonoViaComboBox As Boolean
    ''' <summary>
    ''' Format strings from the host, applied with Format$: the long date one for the warranty and
    ''' contract expiry labels, the long date-time one for the deadline labels and for the contract
    ''' labels redrawn after a contract change.
    ''' </summary>
    Private FormatoDataOraLunga As String
    Private FormatoDataLunga As String
#End Region

#Region "Metodi pubblici"

#Region "Funzioni Utilità"
    ''' <summary>
    ''' Raised only from CaricaDatiIniziali_MULTILANGUAGE, when the fault-type query fails. The
    ''' control itself only disables the fault list; anything else is left to the handler the host
    ''' attaches.
    ''' </summary>
    Public Event DisabilitaAperturaChiamata()
    ''' <summary>
    ''' Stores the connection settings and host choices, opens one connection and reads, in order,
    ''' the organization's reference year, the hardware row, the workstation row and then the area,
    ''' site, building, floor and room descriptions. It finally builds the tree from organization
    ''' down to the hardware node. If the connection cannot be opened, the whole body is skipped
    ''' without a message and the tree stays empty. Each later query failure only marks its own
    ''' level as denied.
    ''' </summary>
    Public Sub CaricaDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByVal AvvisaSeInGaranzia As Boolean, ByVal LongDateTimeFormat As String, ByVal LongDateFormat As String)
        Dim Connessione As SqlConnection
        Dim Comando As sqlClient.sqlCommand
        Dim Riga As sqlClient.sqlDataReader
        Dim Query As String
        Dim ErroreRilevato As Boolean
        Dim ErroreRilevatoFacoltativo As Boolean
        Dim Erroremsg As String

        ' Each flag turns on when its level's query fails; the tree code below then gives that
        ' node the _VIETATA/_VIETATO image and red text in place of the normal image and black
        ' text.
        Dim AreaVietata As Boolean = False
        Dim SitoVietato As Boolean = False
        Dim BuildingVietato As Boolean = False
        Dim PianoVietato As Boolean = False
        Dim RoomVietata As Boolean = False
        Dim PostazioneVietata As Boolean = False

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat

        ' The helper is only used here to obtain the connection string for NomeServer and
        ' NomeDataBase.
        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        'Pongo la variabile SIDOrganizzazione ereditandola dalla Form principale
        SIDOrganizzazione = Organizzazione

        'Pongo la variabile SIDHardware ereditandola dalla Form principale
        SIDHardware = Hardware

        'Pongo la variabile SwAvvisaSeOggettoInGaranzia ereditandola dalla Form principale
        SwAvvisaSeOggettoInGaranzia = AvvisaSeInGaranzia

        'Creo e apro la connessione
        Connessione = New SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
        ' An open failure sets ErroreRilevato and skips everything below it; the message is stored
        ' in Erroremsg but never shown.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreRilevato = True
            Erroremsg = ex.Message
        End Try

        If ErroreRilevato = False Then
            'Leggo l'anno di riferimento. Se l'anno corrente è superiore a quello presente in DB
            'e la modifica automatica non è attiva, mostro un messaggio di avviso
            Query = "Select ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente"
            Query = Query & " from Organizzazioni"
            ' The organization id is written into the SQL text as a quoted GUID string; every
            ' query in this control builds its WHERE clause the same way, apart from the two
            ' operator counts, which use a parameter.
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comando = New sqlClient.sqlCommand(Query, Connessione)
            Try
                ' A failure here only skips the reference-year check. The hardware step resets the
                ' flag before running its own query, so the steps that follow still run.
                Riga = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                ' The typed getters need non-null values of matching SQL types: a bit for the
                ' first column and a smallint for the year; a NULL or a different type makes them
                ' throw.
                With Riga
                    If .HasRows = True Then
                        .Read()
                        ModificaAnnoRiferimentoAutomaticamente = .GetBoolean(0)
                        AnnoRiferimentoCorrente = .GetInt16(1)
                        ' For example, a stored year one behind the current calendar year with
                        ' automatic change off gives the warning. A stored year equal to or ahead
                        ' of the calendar year, or automatic change on, gives none. The message
                        ' only advises; loading continues either way.
                        If (AnnoRiferimentoCorrente < DatePart(DateInterval.Year, Date.Today)) And ModificaAnnoRiferimentoAutomaticamente = False Then
                            MsgBox(My.Resources.Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazione_è_ancora_il & " " & CStr(AnnoRiferimentoCorrente) & ". " & My.Resources.Si_consiglia_di_modificare_questo_valore_prima_di_proseguire, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                    End If
                    ' Closing each reader before the next ExecuteReader matters because a
                    ' SqlConnection without multiple active result sets allows one open reader at
                    ' a time; without this, the next command on Connessione would throw.
                    .Close()
                End With
            End If

            'Passo 1 : Lettura degli attributi dell'hardware
            ErroreRilevatoFacoltativo = False
            ' Reads twelve columns in a fixed order that the getters below rely on. If no row
            ' matches, every hardware field keeps its previous value, so SIDPostazione stays
            ' unchanged and the workstation query that follows finds nothing.
            Query = "Select DescrizioneHardware, SIDPostazione, NomeNetBIOS, DataDecorrenzaGaranzia,"
            Query = Query & " DurataGaranziaMesi, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            Query = Query & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto"
            Query = Query & " from Hardware"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            Comando = New SqlClient.SqlCommand(Query, Connessione)
            Try
                Riga = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                Dim DataScadenzaGaranzia As Date
                With Riga
                    If .HasRows = True Then
                        .Read()
                        DescrizioneHardware = Trim(.GetString(0))
                        SIDPostazione = .GetGuid(1)
                        NomeNetBIOS = Trim(.GetString(2))
                        DataDecorrenzaGaranzia = .GetDateTime(3)
                        ' GetByte requires a tinyint column, so the warranty length lies in the
                        ' range 0 to 255 months.
                        DurataGaranziaMesi = .GetByte(4)
                        SIDTipoHardware = .GetGuid(5)
                        SIDProduttoreHardware = .GetGuid(6)
                        SIDModelloHardware = .GetGuid(7)
                        SIDContratto = .GetGuid(8)
                        SIDPriorità = .GetGuid(9)
                        SIDCopertura = .GetGuid(10)
                        SIDGruppoSupporto = .GetGuid(11)

                        ' DateAdd by months gives the end date, for example a 24-month warranty
                        ' ends two years after DataDecorrenzaGaranzia. The strict comparison below
                        ' means that an end date equal to today is already shown as expired.
                        DataScadenzaGaranzia = DateAdd(DateInterval.Month, DurataGaranziaMesi, DataDecorrenzaGaranzia)
                        If DataScadenzaGaranzia > Date.Today Then
                            'Hardware in garanzia
                            LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format$(DataScadenzaGaranzia, FormatoDataLunga)
                            LabelGaranzia.ForeColor = Color.Red
                        Else
                            'Garanzia scaduta
                            If DurataGaranziaMesi > 0 Then
                                ' An expired warranty shows its end date only when a length was
                                ' configured; with 0 months it shows the plain Garanzia_scaduta
                                ' text, because the computed "end" would just be the start date.
                                LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format$(DataScadenzaGaranzia, FormatoDataLunga)
                            Else
                                LabelGaranzia.Text = My.Resources.Garanzia_scaduta
                            End If
                            LabelGaranzia.ForeColor = Color.Black
                        End If

                        ' The pop-up is separate from the label: it appears only when the warranty
                        ' is still running and the host asked for the warning through
                        ' AvvisaSeInGaranzia.
                        If DataScadenzaGaranzia > Date.Today And SwAvvisaSeOggettoInGaranzia = True Then
                            MsgBox(My.Resources.Oggetto_hardware_in_garanzia_fino_a & " " & Format$(DataScadenzaGaranzia, FormatoDataLunga), MsgBoxStyle.Information, My.Resources.Attenzione)
                        End If
                    End If
                    .Close()
                End With
            End If

            ' Taken whatever the outcome of the hardware query, so on a failed or empty read the
            ' snapshot holds the values these fields had before, which are empty GUIDs on a first
            ' call.
            SIDContrattoIniziale = SIDContratto
            SIDPrioritàIniziale = SIDPriorità
            SIDCoperturaIniziale = SIDCopertura

            'Passo 2 : Lettura degli attributi della postazione. Se è ad accesso vietato, l'oggetto postazione dovrebbe comparire vietato.
            Query = "Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding,"
            ' The workstation row provides the whole location chain in one read, so the level
            ' queries below need no joins; each of them reuses these ids as its key.
            Query = Query & " SIDPiano, SIDRoom, Telefono, EMail"
            Query = Query & " from Postazioni"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
            Comando = New sqlClient.sqlCommand(Query, Connessione)
            Try
                Riga = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With Riga
                    If .HasRows = True Then
                        .Read()
                        DescrizionePostazione = Trim(.GetString(0))
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                        Telefono = Trim(.GetString(6))
                        EMail = Trim(.GetString(7))

                        'settaggio automatico delle informazioni di riferimento del contatto
                        TextBoxNomeContatto.Text = DescrizionePostazione
                        ' Filling the text boxes fires their TextChanged handlers, which copy the
                        ' trimmed values into NomeContatto, TelefonoContatto and EMailContatto, so
                        ' the host sees the workstation data as the default contact.
                        TextBoxTelefonoContatto.Text = Telefono
                        TextBoxEMailContatto.Text = EMail
                    End If
                    .Close()
                End With
            Else
                'Se si è venute a creare condizioni in cui la postazione non è accessibile in lettura, significa
                'che è vietata. Pertanto, per forza di cosa, vietati saranno anche l'area, il sito, il building,
                'il piano e la room
                PostazioneVietata = True
                ' The workstation node is labelled ACCESSO_NEGATO, while the levels above it get
                ' non_recuperabile further down, because their ids could not be read at all.
                DescrizionePostazione = My.Resources.ACCESSO_NEGATO
                SIDArea = GUID_NULLO
                SIDSito = GUID_NULLO
                SIDBuilding = GUID_NULLO
                SIDPiano = GUID_NULLO
                SIDRoom = GUID_NULLO
                TextBoxNomeContatto.Text = ""
                TextBoxTelefonoContatto.Text = ""
                TextBoxEMailContatto.Text = ""
            End If

            ' This branch runs only if the workstation query succeeded, so
            ' ErroreRilevatoFacoltativo is already False for the area query and is reset only
            ' before the later levels. Each level failure marks just that level as denied and the
            ' following levels are still queried.
            If PostazioneVietata = False Then 'SE LA POSTAZIONE NON E' VIETATA....

                'Carico la descrizione dell'area
                Query = "Select DescrizioneArea"
                Query = Query & " from Aree"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Each level is looked up with the full key path down to itself; for example the
                ' room query filters on organization, area, site, building, floor and room
                ' together, so a room id stored under a different floor returns no row.
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Comando = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        If .HasRows = True Then
                            .Read()
                            ' When no row matches, the description keeps its previous value, which
                            ' is an empty reference on a first call, and the node is then drawn
                            ' with the normal image but no text.
                            DescrizioneArea = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    'Se l'accesso viene negato, l'area viene segnata come vietata
                    AreaVietata = True
                    DescrizioneArea = My.Resources.ACCESSO_NEGATO
                End If

                'Carico la descrizione del sito
                ErroreRilevatoFacoltativo = False
                Query = "Select DescrizioneSito"
                Query = Query & " from Siti"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                ' Site, building, floor and room follow the same pattern as the area: reset the
                ' optional-error flag, query with the cumulative key, read at most one row, and on
                ' failure set the level's Vietato flag and the ACCESSO_NEGATO text.
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Comando = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        If .HasRows = True Then
                            .Read()
                            DescrizioneSito = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    'Se l'accesso viene negato, il sito viene segnato come vietato
                    SitoVietato = True
                    DescrizioneSito = My.Resources.ACCESSO_NEGATO
                End If

                'Carico la descrizione del building
                ErroreRilevatoFacoltativo = False
                Query = "Select DescrizioneBuilding"
                Query = Query & " from Buildings"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                Comando = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        If .HasRows = True Then
                            .Read()
                            DescrizioneBuilding = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    'Se l'accesso viene negato, il building viene segnato come vietato
                    BuildingVietato = True
                    DescrizioneBuilding = My.Resources.ACCESSO_NEGATO
                End If

                'Carico la descrizione del piano
                ErroreRilevatoFacoltativo = False
                Query = "Select DescrizionePiano"
                Query = Query & " from Piani"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                Query = Query & "   and SIDPiano = '" & SIDPiano.ToString & "'"
                Comando = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        If .HasRows = True Then
                            .Read()
                            DescrizionePiano = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    'Se l'accesso viene negato, il piano viene segnato come vietato
                    PianoVietato = True
                    DescrizionePiano = My.Resources.ACCESSO_NEGATO
                End If

                'Carico la descrizione della stanza
                ErroreRilevatoFacoltativo = False
                Query = "Select DescrizioneRoom"
                Query = Query & " from Rooms"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                Query = Query & "   and SIDPiano = '" & SIDPiano.ToString & "'"
                Query = Query & "   and SIDRoom = '" & SIDRoom.ToString & "'"
                Comando = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        If .HasRows = True Then
                            .Read()
                            DescrizioneRoom = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    'Se l'accesso viene negato, la stanza viene segnata come vietata
                    RoomVietata = True
                    DescrizioneRoom = My.Resources.ACCESSO_NEGATO
                End If

                ' The connection is closed in both branches before the tree is built, because the
                ' tree code uses only the fields already read; the hardware node text and icon
                ' come from the Icone helper.
                Connessione.Close()
            Else 'SE LA POSTAZIONE E' VIETATA
                ' Closing the connection here also releases the workstation reader, which is still
                ' open when the query succeeded but the flag was already raised before it.
                Connessione.Close()
                'Se accesso vietato, la descrizione viene sostituita dalla dicitura NON_RECUPERABILE
                DescrizioneArea = My.Resources.non_recuperabile
                DescrizioneSito = My.Resources.non_recuperabile
                DescrizioneBuilding = My.Resources.non_recuperabile
                DescrizionePiano = My.Resources.non_recuperabile
                DescrizioneRoom = My.Resources.non_recuperabile
            End If
            'Ricostruisco ad albero l'intera organizzazione
            Dim AlberoOrganizzazione As TreeNode

            'Radice : IMMAGINE_ORGANIZZAZIONE
            AlberoOrganizzazione = New TreeNode
            ' The root node shows DescrizioneOrganizzazione with the organization image.
            ' ImageIndex and SelectedImageIndex are both set so the icon does not change when the
            ' node is selected.
            AlberoOrganizzazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
            AlberoOrganizzazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
            AlberoOrganizzazione.Text = DescrizioneOrganizzazione
            ' Albero is not cleared first, so every call of CaricaDati adds another root next to
            ' the existing ones.
            Albero.Nodes.Add(AlberoOrganizzazione)
            AlberoOrganizzazione.Expand()

            'Area: IMMAGINE_AREA
            Dim NodoArea As TreeNode
            'Scarico l'hardware e i nodi superiori solo se l'area non è "Carico/scarico"
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                ' Runs when SIDArea differs from GUID_SISTEMA: it builds area, site, building,
                ' floor, room and workstation as a straight chain. Otherwise the workstation is
                ' compared with GUID_POSTAZIONE_CARICO to decide between a single Carico node and
                ' a single Scarico node under the root.
                NodoArea = New TreeNode
                ' Every level picks its image and colour from its own Vietato flag; the
                ' description text was already set to ACCESSO_NEGATO or non_recuperabile when the
                ' level could not be read.
                If AreaVietata = False Then
                    NodoArea.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA)
                    NodoArea.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA)
                    NodoArea.ForeColor = Color.Black
                Else
                    NodoArea.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA_VIETATA)
                    NodoArea.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA_VIETATA)
                    NodoArea.ForeColor = Color.Red
                End If
                NodoArea.Text = DescrizioneArea
                AlberoOrganizzazione.Nodes.Add(NodoArea)
                AlberoOrganizzazione.Expand()
                ' AlberoOrganizzazione is moved to the node just added, so each next node becomes
                ' its child and, once the chain is complete, the variable points at the deepest
                ' node, under which the hardware node is attached.
                AlberoOrganizzazione = NodoArea

                'Sito: IMMAGINE_SITO
                Dim NodoSito As TreeNode
                NodoSito = New TreeNode
                If SitoVietato = False Then
                    NodoSito.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO)
                    NodoSito.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO)
                    NodoSito.ForeColor = Color.Black
                Else
                    NodoSito.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO_VIETATO)
                    NodoSito.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO_VIETATO)
                    NodoSito.ForeColor = Color.Red
                End If
                NodoSito.Text = DescrizioneSito
                AlberoOrganizzazione.Nodes.Add(NodoSito)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoSito

                'Building: IMMAGINE_BUILDING
                Dim NodoBuilding As TreeNode
                NodoBuilding = New TreeNode
                If BuildingVietato = False Then
                    NodoBuilding.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING)
                    NodoBuilding.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING)
                    NodoBuilding.ForeColor = Color.Black
                Else
                    NodoBuilding.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING_VIETATO)
                    NodoBuilding.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING_VIETATO)
                    NodoBuilding.ForeColor = Color.Red
                End If
                NodoBuilding.Text = DescrizioneBuilding
                AlberoOrganizzazione.Nodes.Add(NodoBuilding)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoBuilding

                'Piano: IMMAGINE_PIANO
                Dim NodoPiano As TreeNode
                NodoPiano = New TreeNode
                If PianoVietato = False Then
                    NodoPiano.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO)
                    NodoPiano.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO)
                    NodoPiano.ForeColor = Color.Black
                Else
                    NodoPiano.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO_VIETATO)
                    NodoPiano.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO_VIETATO)
                    NodoPiano.ForeColor = Color.Red
                End If
                NodoPiano.Text = DescrizionePiano
                AlberoOrganizzazione.Nodes.Add(NodoPiano)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoPiano

                'Stanza: IMMAGINE_STANZA
                Dim NodoRoom As TreeNode
                NodoRoom = New TreeNode
                If RoomVietata = False Then
                    NodoRoom.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM)
                    NodoRoom.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM)
                    NodoRoom.ForeColor = Color.Black
                Else
                    NodoRoom.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM_VIETATA)
                    NodoRoom.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM_VIETATA)
                    NodoRoom.ForeColor = Color.Red
                End If
                NodoRoom.Text = DescrizioneRoom
                AlberoOrganizzazione.Nodes.Add(NodoRoom)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoRoom

                'Postazione: IMMAGINE_POSTAZIONE
                Dim NodoPostazione As TreeNode
                NodoPostazione = New TreeNode
                ' When the workstation could not be read this branch still runs if GUID_NULLO
                ' differs from GUID_SISTEMA; the upper levels then show non_recuperabile with
                ' normal black nodes, because only PostazioneVietata is set, and only this node
                ' turns red.
                If PostazioneVietata = False Then
                    NodoPostazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE)
                    NodoPostazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE)
                    NodoPostazione.ForeColor = Color.Black
                Else
                    NodoPostazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoPostazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoPostazione.ForeColor = Color.Red
                End If
                NodoPostazione.Text = DescrizionePostazione
                AlberoOrganizzazione.Nodes.Add(NodoPostazione)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoPostazione

            ElseIf SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                'Giacenza (Carico): Le postazione di carico ha il SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom tutti settati a NULLO
                Dim NodoCarico As TreeNode
                ' For the carico or scarico workstation the location levels are skipped and a
                ' single node sits directly under the organization, so the hardware node becomes
                ' its child.
                NodoCarico = New TreeNode
                NodoCarico.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARICO)
                NodoCarico.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARICO)
                NodoCarico.Text = My.Resources.Carico
                AlberoOrganizzazione.Nodes.Add(NodoCarico)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoCarico
            Else
                'Scarico: Le postazione di scarico ha il SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom tutti settati a NULLO
                Dim NodoScarico As TreeNode
                ' Reached when the area equals GUID_SISTEMA and the workstation is not
                ' GUID_POSTAZIONE_CARICO.
                NodoScarico = New TreeNode
                NodoScarico.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SCARICO)
                NodoScarico.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SCARICO)
                NodoScarico.Text = My.Resources.Scarico
                AlberoOrganizzazione.Nodes.Add(NodoScarico)
                AlberoOrganizzazione.Expand()
                AlberoOrganizzazione = NodoScarico
            End If

            'Hardware : [IMMAGINE BASATA SUL SIDTIPOHARDWARE]
            Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
            ' The node text is read from Icone.StringaHardwareCorrente, after
            ' GeneraStringaEstesaDescrizioneOggettoHardware has been called just above for the
            ' same organization and hardware.
            Dim NodoHardware As TreeNode
            NodoHardware = New TreeNode
            ' The icon index depends on SIDTipoHardware from the hardware row; if that row was not
            ' read, the type id is still its earlier value.
            TipoIcona = Icone.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
            NodoHardware.SelectedImageIndex = TipoIcona
            NodoHardware.ImageIndex = TipoIcona
            ' Added under whatever node AlberoOrganizzazione points to at this moment: the
            ' workstation, the Carico node or the Scarico node.
            NodoHardware.Text = Icone.StringaHardwareCorrente
            AlberoOrganizzazione.Nodes.Add(NodoHardware)
            AlberoOrganizzazione.Expand()
        End If
    End Sub

    Private Sub ApriChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag stays raised until the end of this handler, so the SelectedIndex assignments
        ' made while the lists are filled do not start the contract, priority or coverage queries.
        ' Albero also receives Icone.ImageListDinamica here, the list that the image indexes set
        ' by CaricaDati refer to.
        FinestraInCaricamento = True

        ' Translation runs first so that the tab texts, labels and calendar template images exist
        ' before the lists are filled and before DisegnaGrafico clones those images.
        Call GlobalizzaControlli()

        'Reimposto le tabpage ordinandole come appaiono nella finestra
        TabControlAperturaChiamata.TabPages(0) = TabPageGenerale
        ' Writing each page back by index fixes the tab order to General, Fault, Flag, SLA,
        ' Support groups.
        TabControlAperturaChiamata.TabPages(1) = TabPageGuasto
        TabControlAperturaChiamata.TabPages(2) = TabPageFlag
        TabControlAperturaChiamata.TabPages(3) = TabPageSLA
        TabControlAperturaChiamata.TabPages(4) = TabPageGruppiSupporto

        'Imposto le immagini dell'albero
        Albero.ImageList = Icone.ImageListDinamica

        'Tolgo la colorazione chiara a tutte le label
        LabelNomeContatto.BackColor = System.Drawing.SystemColors.Control
        ' Each listed label is given the standard control background colour, so it blends with the
        ' form.
        LabelTelefonoContatto.BackColor = System.Drawing.SystemColors.Control
        LabelEMailContatto.BackColor = System.Drawing.SystemColors.Control
        LabelGuasto.BackColor = System.Drawing.SystemColors.Control
        LabelNoteGuasto.BackColor = System.Drawing.SystemColors.Control
        LabelFlag1.BackColor = System.Drawing.SystemColors.Control
        LabelFlag2.BackColor = System.Drawing.SystemColors.Control
        LabelFlag3.BackColor = System.Drawing.SystemColors.Control
        LabelContratto.BackColor = System.Drawing.SystemColors.Control
        LabelTipoPriorità.BackColor = System.Drawing.SystemColors.Control
        LabelTipoCopertura.BackColor = System.Drawing.SystemColors.Control
        LabelMinutiResponse2.BackColor = System.Drawing.SystemColors.Control
        LabelMinutiFix2.BackColor = System.Drawing.SystemColors.Control
        LabelGruppiSupporto.BackColor = System.Drawing.SystemColors.Control
        LabelPartenzaTimer1.BackColor = System.Drawing.SystemColors.Control
        LabelLimiteAssegnazione1.BackColor = System.Drawing.SystemColors.Control
        LabelLimiteChiusura1.BackColor = System.Drawing.SystemColors.Control

        ' Clearing the note boxes also resets the public note fields through their TextChanged
        ' handlers whenever the boxes held text.
        TextBoxNoteGuasto.Text = ""
        TextBoxNoteFlag1.Text = ""
        TextBoxNoteFlag2.Text = ""
        TextBoxNoteFlag3.Text = ""

        ' Tab order is assigned by counting up: the contact name, phone, e-mail and the e-mail
        ' button get 0 to 3, fault and its note 4 and 5, the three flag pairs 6 to 11, contract,
        ' priority and coverage 12 to 14, and the support group 15.
        Dim CountTabIndex As Integer = 0
        TextBoxNomeContatto.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        TextBoxTelefonoContatto.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        TextBoxEMailContatto.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ButtonInviaEMail.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1


        ImageComboTipiGuasto.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        TextBoxNoteGuasto.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1

        ImageComboTipiFlag1.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        TextBoxNoteFlag1.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ImageComboTipiFlag2.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        TextBoxNoteFlag2.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ImageComboTipiFlag3.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        TextBoxNoteFlag3.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1

        ImageComboContratti.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ImageComboTipiPriorità.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1
        ImageComboTipiCopertura.TabIndex = CountTabIndex
        CountTabIndex = CountTabIndex + 1

        ImageComboGruppiSupporto.TabIndex = CountTabIndex

        ' The database loading is skipped inside the designer. The lists are filled first because
        ' their loading selects the hardware's contract, priority and coverage; the deadlines are
        ' then computed from the same SIDs.
        If Me.DesignMode = False Then
            Call CaricaDatiIniziali_MULTILANGUAGE()
            Call CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
        End If
        ' From here on, user changes to the contract, priority and coverage lists reach their
        ' handlers.
        FinestraInCaricamento = False
    End Sub
#End Region

#End Region

#Region "Metodi privati"

    'This function will traslate user interface
    Public Sub GlobalizzaControlli()
        'Dapprima traslo le pagine di tabcontrol che appaiono in fase di design
        TabPageGenerale.Text = My.Resources.Generale
        ' Sets every visible caption from My.Resources, so the texts follow the resource culture
        ' the application runs under. It also loads the calendar images: PictureBoxGraficoNascosto
        ' keeps a clean template and PictureBoxGraficoNascostoVietato a denied one, and
        ' DisegnaGrafico clones one of them before each drawing.
        TabPageGuasto.Text = My.Resources.Guasto
        TabPageFlag.Text = My.Resources.Flag
        TabPageSLA.Text = My.Resources.SLA
        TabPageGruppiSupporto.Text = My.Resources.Gruppi_supporto

        'Dapprima traslo le label che appaiono in fase di design
        LabelNomeContatto.Text = My.Resources.Nome_contatto
        LabelEMailContatto.Text = My.Resources.eMail
        LabelTelefonoContatto.Text = My.Resources.Telefono


        GroupBoxScadenze.Text = My.Resources.Scadenze
        LabelPartenzaTimer1.Text = My.Resources.Partenza_timer
        LabelLimiteAssegnazione1.Text = My.Resources.Limite_response
        LabelLimiteChiusura1.Text = My.Resources.Limite_fix

        LabelGuasto.Text = My.Resources.Guasto
        LabelNoteGuasto.Text = My.Resources.Note_guasto

        LabelFlag1.Text = My.Resources.Flag1
        LabelFlag2.Text = My.Resources.Flag2
        LabelFlag3.Text = My.Resources.Flag3

        LabelContratto.Text = My.Resources.Contratto
        LabelTipoPriorità.Text = My.Resources.Priorità
        LabelTipoCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix

        ' The visible chart starts as the same calendar image as the hidden template; each redraw
        ' replaces it with a fresh clone, so rectangles never pile up across coverage changes.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
    End Sub

    ''' <summary>
    ''' Fills all selection lists over one connection, in order: fault types, the three flag lists,
    ''' contracts, priorities and coverages of the hardware's contract, the coverage chart, and
    ''' support groups. Each list gets a fixed "undefined" entry tagged GUID_SISTEMA first, and its
    ''' query excludes GUID_SISTEMA so that entry is not repeated. When a query fails, the list
    ''' falls back to a denied entry and is disabled. If the connection cannot be opened, nothing is
    ''' filled and no message appears.
    ''' </summary>
    Private Sub CaricaDatiIniziali_MULTILANGUAGE()
        'Rispetto a quella originale, questa funziona riterna VIETATI anche gli oggetti vietati

        'Carico le liste delle scelte possibili negli attributi della chiamata
        Dim IndiceRiga As Integer
        ' Seleziona remembers the list index of the entry matching the hardware's value, while
        ' IndiceRiga counts the entries added; each block resets both, and the list is pointed at
        ' Seleziona at the end of that block.
        Dim Seleziona As Integer
        Dim Connessione As SqlConnection
        Dim Query As String
        Dim ErroreRilevato As Boolean
        Dim Erroremsg As String

        Dim SIDContrattoLetto As Guid
        Dim TipoContrattoLetto As Byte
        Dim ScadenzaContrattoLetto As Date
        Dim NumeroTicketUsatiLetto As Integer
        Dim NumeroTicketMaxLetto As Integer

        Dim SIDPrioritàLetta As Guid
        Dim MinutiResponseLetto As Integer
        Dim MinutiFixLetto As Integer

        Dim SIDCoperturaLetta As Guid

        Dim SIDGruppoSupportoLetto As Guid

        ' Same connection string source as CaricaDati; this connection stays open through every
        ' block and is closed only at the end of the successful branch.
        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        'Creo e apro la connessione
        Connessione = New SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreRilevato = True
            Erroremsg = ex.Message
        End Try

        If ErroreRilevato = False Then
            'TIPI GUASTI SELEZIONABILI

            Dim Icona As New ImageControls.ImageControlItem
            ' Every fault item uses the IMMAGINE_GUASTO image taken by key from the shared image
            ' list; the denied variant uses IMMAGINE_GUASTO_VIETATO.
            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)

            'La voce "Guasto non definito" compare sempre
            Icona.Text = My.Resources.Guasto_non_definito
            ' GUID_SISTEMA is the tag of the "undefined" fault, so selecting it stores
            ' GUID_SISTEMA in SIDGuasto through the selection handler.
            Icona.Tag = GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(Icona)

            Dim ErroreRilevatoFacoltativo As Boolean

            'Tutti gli altri tipi guasto
            Query = "Select SIDGuasto, DescrizioneGuasto"
            Query = Query & " from TipiGuasto"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Excluding GUID_SISTEMA keeps the fixed "undefined" entry from appearing a second
            ' time among the ordered rows.
            Query = Query & "   and SIDGuasto <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneGuasto"
            Dim ComandoTipiGuasto As New sqlClient.sqlCommand(Query, Connessione)
            Dim MieInfoTipiGuasto As sqlClient.sqlDataReader
            Try
                MieInfoTipiGuasto = ComandoTipiGuasto.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoTipiGuasto
                    If .HasRows = True Then
                        Do While .Read
                            ' Each row's id and description pass through the class fields before
                            ' being copied into a new list item; the item Tag carries the id that
                            ' the selection handler later stores.
                            SIDGuasto = .GetGuid(0)
                            DescrizioneGuasto = Trim(.GetString(1))

                            Icona = New ImageControls.ImageControlItem
                            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)
                            Icona.Text = DescrizioneGuasto
                            Icona.Tag = SIDGuasto
                            ImageComboTipiGuasto.AddItem(Icona)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Unlike the flag lists, this list is not cleared, so it keeps the "undefined"
                ' entry at index 0 followed by the denied entry tagged GUID_NULLO, and it is
                ' disabled.
                Icona = New ImageControls.ImageControlItem
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO_VIETATO)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = GUID_NULLO
                ImageComboTipiGuasto.AddItem(Icona)
                ImageComboTipiGuasto.Enabled = False
                ' Fault types are the only list whose failure is also reported to the host through
                ' the event.
                RaiseEvent DisabilitaAperturaChiamata()
            End If
            ' Index 0 is the "undefined" fault in both outcomes, so a new call starts with no
            ' fault type chosen.
            ImageComboTipiGuasto.SelectedIndex = 0

            'TIPI FLAG1 SELEZIONABILI
            Icona = New ImageControls.ImageControlItem
            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            Icona.Text = My.Resources.Flag_non_definito
            Icona.Tag = GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(Icona)
            'Tutti gli altri tipi-flag1
            Query = "Select SIDFlag1, DescrizioneFlag1"
            Query = Query & " from TipiFlag1"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDFlag1 <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneFlag1"
            ' The optional-error flag is reset before each flag list so that a failure of one list
            ' does not carry over to the next.
            ErroreRilevatoFacoltativo = False
            Dim ComandoTipiFlag1 As New sqlClient.sqlCommand(Query, Connessione)
            Dim MieInfoTipiFlag1 As sqlClient.sqlDataReader
            Try
                MieInfoTipiFlag1 = ComandoTipiFlag1.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoTipiFlag1
                    If .HasRows = True Then
                        Do While .Read
                            ' Rows come back ordered by description, after the fixed "undefined"
                            ' entry that already sits at index 0.
                            SIDFlag1 = .GetGuid(0)
                            DescrizioneFlag1 = Trim(.GetString(1))

                            Icona = New ImageControls.ImageControlItem
                            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                            Icona.Text = DescrizioneFlag1
                            Icona.Tag = SIDFlag1
                            ImageComboTipiFlag1.AddItem(Icona)
                        Loop
                    End If
                    .Close()
                End With
            Else
                'Se flag non accessibili, viene svuotata completamente la combo e viene aggiunta unica  occorrenza "Flag vietato"
                ImageComboTipiFlag1.Clear()
                ' On failure the list is emptied and left with one disabled denied entry tagged
                ' GUID_SISTEMA, so the flag keeps the system value.
                Icona = New ImageControls.ImageControlItem
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = GUID_SISTEMA
                ImageComboTipiFlag1.AddItem(Icona)
                ImageComboTipiFlag1.Enabled = False
            End If
            ' Index 0 is the "undefined" flag or, after a failure, the single denied entry.
            ImageComboTipiFlag1.SelectedIndex = 0

            'TIPI FLAG2 SELEZIONABILI
            Icona = New ImageControls.ImageControlItem
            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            Icona.Text = My.Resources.Flag_non_definito
            Icona.Tag = GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(Icona)
            'Tutti gli altri tipi-flag2
            Query = "Select SIDFlag2, DescrizioneFlag2"
            Query = Query & " from TipiFlag2"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDFlag2 <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneFlag2"
            ' Flags 2 and 3 repeat the flag 1 pattern against their own tables and lists.
            ErroreRilevatoFacoltativo = False
            Dim ComandoTipiFlag2 As New sqlClient.sqlCommand(Query, Connessione)
            Dim MieInfoTipiFlag2 As sqlClient.sqlDataReader
            Try
                MieInfoTipiFlag2 = ComandoTipiFlag2.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoTipiFlag2
                    If .HasRows = True Then
                        Do While .Read
                            SIDFlag2 = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))

                            Icona = New ImageControls.ImageControlItem
                            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                            Icona.Text = DescrizioneFlag2
                            Icona.Tag = SIDFlag2
                            ImageComboTipiFlag2.AddItem(Icona)
                        Loop
                    End If
                    .Close()
                End With
            Else
                'Se flag non accessibili, viene svuotata completamente la combo e viene aggiunta unica  occorrenza "Flag vietato"
                ImageComboTipiFlag2.Clear()
                Icona = New ImageControls.ImageControlItem
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = GUID_SISTEMA
                ImageComboTipiFlag2.AddItem(Icona)
                ImageComboTipiFlag2.Enabled = False
            End If
            ImageComboTipiFlag2.SelectedIndex = 0


            'TIPI FLAG3 SELEZIONABILI
            Icona = New ImageControls.ImageControlItem
            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            Icona.Text = My.Resources.Flag_non_definito
            Icona.Tag = GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(Icona)
            'Tutti gli altri tipi-flag3
            Query = "Select SIDFlag3, DescrizioneFlag3"
            Query = Query & " from TipiFlag3"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDFlag3 <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneFlag3"
            ErroreRilevatoFacoltativo = False
            Dim ComandoTipiFlag3 As New sqlClient.sqlCommand(Query, Connessione)
            Dim MieInfoTipiFlag3 As sqlClient.sqlDataReader
            Try
                MieInfoTipiFlag3 = ComandoTipiFlag3.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoTipiFlag3
                    If .HasRows = True Then
                        Do While .Read
                            SIDFlag3 = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))

                            Icona = New ImageControls.ImageControlItem
                            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                            Icona.Text = DescrizioneFlag3
                            Icona.Tag = SIDFlag3
                            ImageComboTipiFlag3.AddItem(Icona)
                        Loop
                    End If
                    .Close()
                End With
            Else
                'Se flag non accessibili, viene svuotata completamente la combo e viene aggiunta unica  occorrenza "Flag vietato"
                ImageComboTipiFlag3.Clear()
                Icona = New ImageControls.ImageControlItem
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = GUID_SISTEMA
                ImageComboTipiFlag3.AddItem(Icona)
                ImageComboTipiFlag3.Enabled = False
            End If
            ImageComboTipiFlag3.SelectedIndex = 0

            'Non ho contratti caricati e non ho permessi per leggerli
            ErroreRilevatoFacoltativo = False
            ' Contracts are read in two queries: first the system contract alone, then all others
            ' by description. IndiceRiga is moved past the first query's slot so that the second
            ' query's entries are numbered from 1.
            Seleziona = 0
            IndiceRiga = 0

            Query = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            Query = Query & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Query = Query & " from Contratti"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The system contract is looked up by its fixed id under the current organization;
            ' when it is readable and present it becomes entry 0.
            Query = Query & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'" 'Posso leggere uno e uno solo contratto e questo deve essere quello speciale di sistema
            Dim Comando1 As New sqlClient.sqlCommand(Query, Connessione)
            Dim MieInfoContratti1 As sqlClient.sqlDataReader
            Try
                MieInfoContratti1 = Comando1.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoContratti1
                    If .HasRows = True Then
                        .Read()
                        SIDContrattoLetto = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        TipoContrattoLetto = .GetByte(2)
                        ScadenzaContrattoLetto = .GetDateTime(3)
                        NumeroTicketUsatiLetto = .GetInt32(4)
                        NumeroTicketMaxLetto = .GetInt32(5)

                        Icona = New ImageControls.ImageControlItem
                        Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
                        Icona.Text = DescrizioneContratto

                        Icona.Tag = SIDContrattoLetto
                        ImageComboContratti.AddItem(Icona)

                        ' When the hardware's contract is the system contract, entry 0 becomes the
                        ' selection and its type, expiry and ticket counters are kept for the
                        ' label below.
                        If SIDContrattoLetto = SIDContratto Then
                            Seleziona = IndiceRiga
                            'Variabili necessarie ad indicare le label che devono comparire sotto
                            TipoContratto = TipoContrattoLetto
                            DataScadenzaContratto = ScadenzaContrattoLetto
                            NumeroTicketUsati = NumeroTicketUsatiLetto
                            NumeroTicketMax = NumeroTicketMaxLetto
                        End If
                    End If
                    .Close()
                End With
            Else
                'Se contratti non accessibili, viene aggiunta l'occorrenza "Contratto vietato"
                Icona = New ImageControls.ImageControlItem
                ' The denied entry carries the hardware's SIDContratto as its tag, so the contract
                ' id is kept even though its data could not be read; the flag stays raised, so the
                ' second contract query and the contract-type label below are skipped.
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = SIDContratto
                ImageComboContratti.AddItem(Icona)
                ' The denied entry is the only one, so it is selected and the list is disabled.
                ImageComboContratti.SelectedIndex = 0 'seleziono il primo (nonchè unico elemento)
                ImageComboContratti.Enabled = False
            End If

            ' Runs only if the system contract could be read; every other contract of the
            ' organization follows in description order.
            If ErroreRilevatoFacoltativo = False Then
                ' Moves past slot 0, which belongs to the system contract.
                IndiceRiga = IndiceRiga + 1
                Query = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                Query = Query & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Query = Query & " from Contratti"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Excluding GUID_SISTEMA keeps the system contract from being listed twice.
                Query = Query & "   and SIDContratto <> '" & GUID_SISTEMA.ToString & "'"
                Query = Query & " order by DescrizioneContratto"
                Dim Comando2 As New sqlClient.sqlCommand(Query, Connessione)
                Dim MieInfoContratti2 As sqlClient.sqlDataReader
                Try
                    MieInfoContratti2 = Comando2.ExecuteReader
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With MieInfoContratti2
                        If .HasRows = True Then
                            Do While .Read
                                SIDContrattoLetto = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContrattoLetto = .GetByte(2)
                                ScadenzaContrattoLetto = .GetDateTime(3)
                                NumeroTicketUsatiLetto = .GetInt32(4)
                                NumeroTicketMaxLetto = .GetInt32(5)

                                Icona = New ImageControls.ImageControlItem
                                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
                                Icona.Text = DescrizioneContratto

                                Icona.Tag = SIDContrattoLetto
                                ImageComboContratti.AddItem(Icona)

                                ' The entry whose id matches the hardware's contract becomes the
                                ' selection, and its kind, expiry and ticket counters drive the
                                ' label below; for example a match on the third row read sets
                                ' Seleziona to 3.
                                If SIDContrattoLetto = SIDContratto Then
                                    Seleziona = IndiceRiga
                                    'Variabili necessarie a settare le label che devono gestire
                                    TipoContratto = TipoContrattoLetto
                                    DataScadenzaContratto = ScadenzaContrattoLetto
                                    NumeroTicketUsati = NumeroTicketUsatiLetto
                                    NumeroTicketMax = NumeroTicketMaxLetto
                                End If
                                IndiceRiga = IndiceRiga + 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    'Se contratti non accessibili, viene svuotata completamente la combo e viene aggiunta unica  occorrenza "Contratto vietato"
                    ImageComboContratti.Clear()
                    Icona = New ImageControls.ImageControlItem
                    Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    Icona.Text = My.Resources.ACCESSO_NEGATO
                    Icona.Tag = SIDContratto
                    ImageComboContratti.AddItem(Icona)
                    ImageComboContratti.SelectedIndex = 0 'seleziono il primo (nonchè unico elemento)
                    ImageComboContratti.Enabled = False

                End If

                ' FinestraInCaricamento is still True here, so selecting the hardware's contract
                ' does not run ImageComboContratti_SelectedIndexChanged.
                ImageComboContratti.SelectedIndex = Seleziona 'seleziono di default il contratto dell'hardware
            End If

            ' If no row matched the hardware's contract, the contract fields keep their earlier
            ' values; on a first load TipoContratto is 0, which shows the "no expiry" text.
            If ErroreRilevatoFacoltativo = False Then
                ' Type 0 never expires, so the text is fixed and black.
                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                If TipoContratto = 1 Then
                    ' Only the date part is compared, so a contract expiring today is still shown
                    ' as active; an expiry before today is red.
                    If DataScadenzaContratto.Date < Date.Today Then
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format$(DataScadenzaContratto, FormatoDataLunga)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format$(DataScadenzaContratto, FormatoDataLunga)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If TipoContratto = 2 Then
                    ' For example 3 tickets used of 10 gives "3 ... 10" in black, while 10 of 10
                    ' or more gives the red "tickets finished" text.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & CStr(NumeroTicketUsati) & " " & My.Resources.ticket_su & " " & CStr(NumeroTicketMax)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                ' Reached when either contract query failed; the label then shows ACCESSO_NEGATO
                ' in red, whatever the contract type.
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
            End If


            'Non ho priorità caricate e non ho permessi per leggerle
            ErroreRilevatoFacoltativo = False
            ' Priorities are read for the hardware's contract only: first the system priority,
            ' then the others by description. The entry matching SIDPriorità is selected and
            ' supplies the minutes.
            Seleziona = 0
            IndiceRiga = 0
            'Priorità NON DEFINITA
            Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            Query = Query & " from ContrattiTipiPriorità"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            ' The system priority of this contract, read on its own so that it sits at index 0
            ' ahead of the ordered entries.
            Query = Query & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
            Comando1 = New sqlClient.sqlCommand(Query, Connessione)
            Try
                MieInfoContratti1 = Comando1.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoContratti1
                    If .HasRows = True Then
                        .Read()
                        SIDPrioritàLetta = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' GetInt16 requires the minute columns to be smallint, which bounds each
                        ' value to 32767.
                        MinutiResponseLetto = .GetInt16(2)
                        MinutiFixLetto = .GetInt16(3)

                        Icona = New ImageControls.ImageControlItem
                        Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                        Icona.Text = DescrizionePriorità
                        Icona.Tag = SIDPrioritàLetta
                        ImageComboTipiPriorità.AddItem(Icona)

                        ' Minutes are taken only from the row matching the hardware's priority;
                        ' when no row matches, MinutiResponse and MinutiFix keep their current
                        ' values.
                        If SIDPrioritàLetta = SIDPriorità Then
                            Seleziona = IndiceRiga
                            MinutiResponse = MinutiResponseLetto
                            MinutiFix = MinutiFixLetto
                        End If
                        IndiceRiga = IndiceRiga + 1
                    End If
                    .Close()
                End With
            Else
                'Priorità non definita non accessibile. No permission case. 
                Icona = New ImageControls.ImageControlItem
                ' The denied entry keeps the hardware's priority id as tag, so SIDPriorità is not
                ' lost; the minutes become 0 and the second query is skipped.
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(Icona)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False

                ' Zero minutes are what the labels show for a priority that cannot be read.
                MinutiResponse = 0
                MinutiFix = 0
            End If


            ' The full priority list is read only if the system priority query succeeded.
            If ErroreRilevatoFacoltativo = False Then
                'Tutte le priorità
                Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                Query = Query & " from ContrattiTipiPriorità"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Query = Query & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                Query = Query & " order by DescrizionePriorità"
                Comando1 = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    MieInfoContratti1 = Comando1.ExecuteReader
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With MieInfoContratti1
                        If .HasRows = True Then
                            Do While .Read
                                SIDPrioritàLetta = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponseLetto = .GetInt16(2)
                                MinutiFixLetto = .GetInt16(3)

                                Icona = New ImageControls.ImageControlItem
                                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                                Icona.Text = DescrizionePriorità
                                Icona.Tag = SIDPrioritàLetta
                                ImageComboTipiPriorità.AddItem(Icona)

                                If SIDPrioritàLetta = SIDPriorità Then
                                    Seleziona = IndiceRiga
                                    MinutiResponse = MinutiResponseLetto
                                    MinutiFix = MinutiFixLetto
                                End If
                                IndiceRiga = IndiceRiga + 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiPriorità.Clear()
                    Icona = New ImageControls.ImageControlItem
                    Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                    Icona.Text = My.Resources.ACCESSO_NEGATO
                    Icona.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(Icona)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                    MinutiResponse = 0
                    MinutiFix = 0
                End If

                ' Runs with FinestraInCaricamento raised, so the priority handler does not re-read
                ' the minutes; those come from the loop above.
                ImageComboTipiPriorità.SelectedIndex = Seleziona 'seleziono di default la priorità contrattuale dell'hardware
            End If

            ' The labels show the minutes of the selected priority, for example a matching row
            ' with 240 and 480 prints "240" and "480"; a denied priority prints "0" and "0".
            LabelMinutiResponse1.Text = CStr(MinutiResponse)
            LabelMinutiFix1.Text = CStr(MinutiFix)

            'Non ho coperture caricate e non ho permessi per leggerle
            ErroreRilevatoFacoltativo = False
            ' Coverages repeat the priority pattern for the hardware's contract: system coverage
            ' first, then the rest by description, with the entry matching SIDCopertura selected.
            Seleziona = 0
            IndiceRiga = 0
            'Copertura NON DEFINITA
            Query = "Select SIDCopertura, DescrizioneCopertura"
            Query = Query & " from ContrattiTipiCopertura"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Query = Query & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
            Comando1 = New sqlClient.sqlCommand(Query, Connessione)
            Try
                MieInfoContratti1 = Comando1.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoContratti1
                    If .HasRows = True Then
                        .Read()
                        SIDCoperturaLetta = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))

                        Icona = New ImageControls.ImageControlItem
                        Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                        Icona.Text = DescrizioneCopertura
                        Icona.Tag = SIDCoperturaLetta
                        ImageComboTipiCopertura.AddItem(Icona)

                        ' Coverage entries carry no extra values; only the index of the match is
                        ' remembered.
                        If SIDCoperturaLetta = SIDCopertura Then
                            Seleziona = IndiceRiga
                        End If
                        IndiceRiga = IndiceRiga + 1
                    End If
                    .Close()
                End With
            Else
                'Copertura non definita non accessibile. No permission case. 
                Icona = New ImageControls.ImageControlItem
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                ' The denied entry keeps the hardware's coverage id as tag and the list is
                ' disabled.
                Icona.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(Icona)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If

            ' The remaining coverages are read only if the system coverage query succeeded.
            If ErroreRilevatoFacoltativo = False Then
                'Tutte le coperture
                Query = "Select SIDCopertura, DescrizioneCopertura"
                Query = Query & " from ContrattiTipiCopertura"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Query = Query & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                Query = Query & " order by DescrizioneCopertura"
                Comando1 = New sqlClient.sqlCommand(Query, Connessione)
                Try
                    MieInfoContratti1 = Comando1.ExecuteReader
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With MieInfoContratti1
                        If .HasRows = True Then
                            Do While .Read
                                SIDCoperturaLetta = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                Icona = New ImageControls.ImageControlItem
                                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                                Icona.Text = DescrizioneCopertura
                                Icona.Tag = SIDCoperturaLetta
                                ImageComboTipiCopertura.AddItem(Icona)

                                If SIDCoperturaLetta = SIDCopertura Then
                                    Seleziona = IndiceRiga
                                End If
                                IndiceRiga = IndiceRiga + 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiCopertura.Clear()
                    Icona = New ImageControls.ImageControlItem
                    Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                    Icona.Text = My.Resources.ACCESSO_NEGATO
                    Icona.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(Icona)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If

                ' FinestraInCaricamento is raised, so the coverage handler does not redraw here;
                ' the chart is drawn once just below.
                ImageComboTipiCopertura.SelectedIndex = Seleziona 'seleziono di default la copertura contrattuale dell'hardware
            End If

            ' The flag is reset before the support groups; DisegnaGrafico itself opens a separate
            ' connection while this one stays open.
            ErroreRilevatoFacoltativo = False
            ' Draws the periods of the hardware's coverage, whatever the outcome of the coverage
            ' list queries.
            Call DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

            'Non ho gruppi caricati e non ho permessi per leggerli
            Seleziona = 0
            ' Support groups do not depend on the contract. The fixed "undefined" group is entry 0
            ' and is also the selection when the hardware's group is GUID_SISTEMA.
            IndiceRiga = 0
            'Carico i gruppi di supporto appartenenti all'organizzazione
            'Gruppo NON DEFINITO
            Icona = New ImageControls.ImageControlItem
            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Icona.Text = My.Resources.Gruppo_di_supporto_non_definito
            Icona.Tag = GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(Icona)
            ' Checked before the query so that a hardware item without a group still selects the
            ' "undefined" entry.
            If SIDGruppoSupporto = GUID_SISTEMA Then
                Seleziona = IndiceRiga
            End If
            IndiceRiga = IndiceRiga + 1

            'Tutti gli altri gruppi
            Query = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            Query = Query & " from GruppiSupporto"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Excluding GUID_SISTEMA prevents a second "undefined" group among the ordered rows.
            Query = Query & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneGruppoSupporto"
            Dim ComandoGruppiSupporto As New sqlClient.sqlCommand(Query, Connessione)
            Dim MieInfoGruppiSupporto As sqlClient.sqlDataReader
            Try
                MieInfoGruppiSupporto = ComandoGruppiSupporto.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfoGruppiSupporto
                    If .HasRows = True Then
                        Do While .Read
                            SIDGruppoSupportoLetto = .GetGuid(0)
                            DescrizioneGruppoSupporto = Trim(.GetString(1))

                            Icona = New ImageControls.ImageControlItem
                            Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            Icona.Text = DescrizioneGruppoSupporto

                            Icona.Tag = SIDGruppoSupportoLetto
                            ImageComboGruppiSupporto.AddItem(Icona)

                            ' A separate scratch variable keeps SIDGruppoSupporto holding the
                            ' hardware's group while the rows are compared with it.
                            If SIDGruppoSupportoLetto = SIDGruppoSupporto Then
                                Seleziona = IndiceRiga
                            End If
                            IndiceRiga = IndiceRiga + 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' On failure the list holds a single disabled denied entry tagged with the current
                ' group id.
                ImageComboGruppiSupporto.Clear()
                Icona = New ImageControls.ImageControlItem
                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                Icona.Text = My.Resources.ACCESSO_NEGATO
                Icona.Tag = SIDGruppoSupporto
                ImageComboGruppiSupporto.AddItem(Icona)
                ImageComboGruppiSupporto.SelectedIndex = 0
                ImageComboGruppiSupporto.Enabled = False
            End If
            ' After a failure Seleziona is still 0, since only the check before the query could
            ' have set it; this assignment has no FinestraInCaricamento guard around it, and the
            ' support-group handler does not test the flag either, so when the list raises
            ' SelectedIndexChanged it fills GridOperatori during loading too.
            ImageComboGruppiSupporto.SelectedIndex = Seleziona

            'Chiudo la connessione
            Connessione.Close()
        End If
    End Sub


    ''' <summary>
    ''' Computes the call's opening time and its response and fix limits in one SELECT of three
    ''' scalar database functions, each given organization, contract, coverage, priority, hardware
    ''' and the current time, then writes the three results into the deadline labels. An open
    ''' failure returns silently; a query failure shows the error text and puts ACCESSO_NEGATO in
    ''' all three labels.
    ''' </summary>
    Private Sub CambiaScadenzeChiamata( _
        ByVal Organizzazione As Guid, _
        ByVal Contratto As Guid, _
        ByVal Priorità As Guid, _
        ByVal Copertura As Guid, _
        ByVal Hardware As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As sqlClient.sqlCommand
        Dim Query As String = ""
        Dim MsgErrore As String = ""

        'Variabili per il caricamento dei dati
        Dim MieInfo As SqlClient.SqlDataReader

        'Variabili contenenti dove andranno a finire i dati calcolati
        Dim TimerPartenza As DateTime
        Dim TimerLimiteResponse As DateTime
        Dim TimerLimiteFix As DateTime

        'Variabili contenenti la configurazione della chiamata riferita all'ora attuale
        Dim Anno As String = ""
        Dim Mese As String = ""
        Dim Giorno As String = ""
        Dim Ora As String = ""
        Dim Minuto As String = ""

        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        'Prendo la data-ora attuale 
        Dim DataOraAttuale As DateTime
        ' The current time is read once, so all three functions receive the same instant.
        DataOraAttuale = Date.Now
        ' Each part is zero-padded to a fixed width, for example 9:05 gives Ora "09" and Minuto
        ' "05", and seconds are always written as 00.000, so a call at 9:05:47 is computed from
        ' 09:05:00.
        Anno = Microsoft.VisualBasic.Right("0000" & Year(DataOraAttuale), 4)
        Mese = Microsoft.VisualBasic.Right("00" & Month(DataOraAttuale), 2)
        Giorno = Microsoft.VisualBasic.Right("00" & DateAndTime.Day(DataOraAttuale), 2)
        Ora = Microsoft.VisualBasic.Right("00" & Hour(DataOraAttuale), 2)
        Minuto = Microsoft.VisualBasic.Right("00" & Minute(DataOraAttuale), 2)

        'Preparo la Query e calcolo tutte e tre le date importanti
        Query = "Select dbo.FNDateOpen('" & Organizzazione.ToString & "',"
        Query = Query & " '" & Contratto.ToString & "',"
        Query = Query & " '" & Copertura.ToString & "',"
        Query = Query & " '" & Priorità.ToString & "',"
        Query = Query & " '" & Hardware.ToString & "',"
        ' The ODBC { ts '...' } escape gives SQL Server an unambiguous year-month-day
        ' hour:minute:second literal, independent of the session's date format.
        Query = Query & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuto & ":00.000' }) as DataAperturaRicalcolata,"

        Query = Query & "dbo.FNDateResponseLimit('" & Organizzazione.ToString & "',"
        ' From database version 3.0.0, for example 3.0.0 or 3.1, the limit functions take the
        ' reference year and a 0 after the organization id; below that, for example 2.9, they are
        ' called without these two arguments.
        If VersioneDataBase >= New Version(3, 0, 0) Then
            Query = Query & CStr(AnnoRiferimentoCorrente) & ", 0,"
        End If
        Query = Query & " '" & Contratto.ToString & "',"
        Query = Query & " '" & Copertura.ToString & "',"
        Query = Query & " '" & Priorità.ToString & "',"
        Query = Query & " '" & Hardware.ToString & "',"
        Query = Query & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuto & ":00.000' }) as DataResponseLimiteIpotetica,"

        Query = Query & "dbo.FNDateFixLimit('" & Organizzazione.ToString & "',"
        If VersioneDataBase >= New Version(3, 0, 0) Then
            Query = Query & CStr(AnnoRiferimentoCorrente) & ", 0,"
        End If
        Query = Query & " '" & Contratto.ToString & "',"
        Query = Query & " '" & Copertura.ToString & "',"
        Query = Query & " '" & Priorità.ToString & "',"
        Query = Query & " '" & Hardware.ToString & "',"
        Query = Query & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuto & ":00.000' }) as DataFixLimiteIpotetica"


        'Creo e apro la connessione
        Connessione = New SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))

        ' An open failure skips the query and leaves the three labels as they were.
        Dim ErroreRilevatoDareFoglio As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreRilevatoDareFoglio = True
            MsgErrore = ex.Message
        End Try
        If ErroreRilevatoDareFoglio = False Then

            'Leggo i dati del database
            Comando = New sqlClient.sqlCommand(Query, Connessione)
            Dim ErroreRilevatoFacoltativo As Boolean
            Try
                MieInfo = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                MsgErrore = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With MieInfo
                    ' If the SELECT returns no row, the three timers stay at the DateTime default
                    ' value and that value is what gets formatted into the labels.
                    If .HasRows = True Then
                        .Read()
                        TimerPartenza = .GetDateTime(0)
                        TimerLimiteResponse = .GetDateTime(1)
                        TimerLimiteFix = .GetDateTime(2)
                    End If
                    .Close()
                End With
                'Scrivo i dati letti nelle label
                LabelPartenzaTimer2.Text = Format$(TimerPartenza, FormatoDataOraLunga)
                ' All three deadlines are shown with the long date-time format supplied by the
                ' host.
                LabelLimiteAssegnazione2.Text = Format$(TimerLimiteResponse, FormatoDataOraLunga)
                LabelLimiteChiusura2.Text = Format$(TimerLimiteFix, FormatoDataOraLunga)

            Else
                ' Only a query failure shows the database error message, unlike the other methods,
                ' which keep it silent.
                MsgBox(MsgErrore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                LabelPartenzaTimer2.Text = My.Resources.ACCESSO_NEGATO
                LabelLimiteAssegnazione2.Text = My.Resources.ACCESSO_NEGATO
                LabelLimiteChiusura2.Text = My.Resources.ACCESSO_NEGATO
            End If
            'Chiudo la connessione
            Connessione.Close()
        End If
    End Sub

#Region "LISTENER degli eventi sui controlli al fine della gestione degli eventi"

    ''' <summary>
    ''' Node texts come from the database and from Icone, so in-place editing of labels is always
    ''' cancelled.
    ''' </summary>
    Private Sub Albero_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit
        'La modifica delle etichette dei nodi non è consentita
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Cancelling every collapse keeps the path from organization down to the hardware fully
    ''' visible.
    ''' </summary>
    Private Sub Albero_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeCollapse
        'Evento bloccato. Non è possibile collassare un oggetto dell'albero.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Re-reads the response and fix minutes for the selected priority under the current contract,
    ''' shows them, and recomputes the deadlines. A missing row gives 0 minutes; a read failure
    ''' replaces the list with one disabled denied entry and sets SIDPriorità to GUID_NULLO. The
    ''' deadlines are recomputed even if the connection could not be opened.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As sqlClient.sqlCommand
        Dim Riga As sqlClient.sqlDataReader
        Dim Query As String
        Dim ErroreRilevato As Boolean
        Dim Erroremsg As String

        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        ' Skipped during Load and during reselection made by other handlers.
        If FinestraInCaricamento = False Then
            ' Needs a selected item whose Tag holds a Guid; every item added by this control is
            ' tagged with one.
            Me.SIDPriorità = CType(ImageComboTipiPriorità.SelectedItem.Tag, Guid)

            'Creo e apro la connessione
            Connessione = New SqlClient.SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreRilevato = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevato = False Then
                ' The minutes depend on the contract as well as on the priority, so the key
                ' includes SIDContratto.
                Query = "Select MinutiResponse, MinutiFix"
                Query = Query & " from ContrattiTipiPriorità"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Query = Query & "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                Comando = New SqlClient.SqlCommand(Query, Connessione)

                Dim ErroreRilevatoFacoltativo As Boolean
                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        If .HasRows = True Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            ' A priority that does not exist under the current contract shows 0
                            ' minutes.
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    'Negato l'accesso alla densa informazione delle priorità, automaticamente mi viene negato
                    'anche l'accesso in lettura ai minuti di risposta e fix
                    Dim IconaVietata As New ImageControls.ImageControlItem
                    ' GUID_NULLO replaces the priority id, so the deadlines computed below use
                    ' that value.
                    IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                    SIDPriorità = GUID_NULLO
                    IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                    IconaVietata.Tag = SIDPriorità
                    ' The flag is raised around the list rebuild so that selecting the denied
                    ' entry does not re-enter this handler.
                    FinestraInCaricamento = True
                    ImageComboTipiPriorità.Clear()
                    ImageComboTipiPriorità.AddItem(IconaVietata)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    FinestraInCaricamento = False
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If
                ' The labels are refreshed in both outcomes, with 0 after a failure.
                LabelMinutiResponse1.Text = CStr(MinutiResponse)
                LabelMinutiFix1.Text = CStr(MinutiFix)

                'Chiudo la connessione
                Connessione.Close()

            End If
            ' Runs after SIDPriorità is final, so the new deadlines use the priority just chosen
            ' or GUID_NULLO after a failure.
            Call CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
        End If
    End Sub

    ''' <summary>
    ''' A coverage change redraws the weekly chart and recomputes the deadlines; both use
    ''' SIDCopertura, which is set first.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDCopertura = CType(ImageComboTipiCopertura.SelectedItem.Tag, Guid)

            ' The chart uses SIDContratto as well, so it always shows the periods of the coverage
            ' under the current contract.
            Call DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
            Call CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.LostFocus
    End Sub

    ''' <summary>
    ''' Fills GridOperatori with the operators of the selected support group, each with its count of
    ''' open and of suspended assigned calls. It has no FinestraInCaricamento guard, so it also runs
    ''' when the list is filled during loading. Columns are created on the first run only; later
    ''' runs just empty the rows.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        Dim Connessione As SqlConnection
        Dim Comando As sqlClient.sqlCommand
        Dim Riga As sqlClient.sqlDataReader
        Dim Query As String
        Dim ErroreRilevato As Boolean
        Dim Erroremsg As String

        Dim LoginCol As New DataGridViewTextBoxColumn
        Dim DescrizioneCol As New DataGridViewTextBoxColumn
        Dim AperteCol As New DataGridViewTextBoxColumn
        Dim SospeseCol As New DataGridViewTextBoxColumn


        Dim Connessione2 As sqlClient.sqlConnection
        Dim Comando2 As sqlClient.sqlCommand
        Dim Riga2 As sqlClient.sqlDataReader
        Dim Query2 As String

        Dim ErroreOperazione As Boolean
        Dim ErroreLetturaChiamate As Boolean
        Dim ChiamateAperte As Long
        Dim ChiamateSospese As Long

        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        'Carico l'identificazione del gruppo di supporto che ho selezionato
        SIDGruppoSupporto = CType(ImageComboGruppiSupporto.SelectedItem.Tag, Guid)

        'Leggo l'identificazione degli operatori assegnati a questo gruppo di supporto
        If GridOperatori.Columns.Count = 0 Then
            ' Columns are created only when the grid has none and each gets a Name (Login,
            ' Operatore, ChiamateAperte, ChiamateSospese) by which cells are found later, so the
            ' column order does not matter to the rest of the code.
            With LoginCol
                .ValueType = "".GetType
                ' FontStyle.Regular is 0, so OR-ing it keeps the grid font's style unchanged,
                ' while OR-ing FontStyle.Bold adds bold to whatever style the grid font already
                ' has.
                .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
                .HeaderText = My.Resources.Login
                .Name = "Login"
                .Visible = True
            End With
            Try
                GridOperatori.Columns.Add(LoginCol)
            Catch ex As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            With DescrizioneCol
                .ValueType = "".GetType
                .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                .HeaderText = My.Resources.Operatore
                .Name = "Operatore"
                .Visible = True
            End With
            Try
                GridOperatori.Columns.Add(DescrizioneCol)
            Catch ex As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            With AperteCol
                .ValueType = "".GetType
                .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                .DefaultCellStyle.ForeColor = Color.Red
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .HeaderText = My.Resources.Aperte
                .Name = "ChiamateAperte"
                .Visible = True
            End With
            Try
                GridOperatori.Columns.Add(AperteCol)
            Catch ex As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            With SospeseCol
                .ValueType = "".GetType
                .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                .DefaultCellStyle.ForeColor = Color.Blue
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .HeaderText = My.Resources.Sospese
                .Name = "ChiamateSospese"
                .Visible = True
            End With
            Try
                GridOperatori.Columns.Add(SospeseCol)
            Catch ex As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        Else
            'Se le colonne esistono già, svuoto la griglia
            GridOperatori.Rows.Clear()
        End If

        'Creo e apro la connessione per leggere gli operatori assegnati al gruppo
        Connessione = New SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
        ' An open failure only sets ErroreRilevato; the grid then keeps its columns but receives
        ' no rows, and no message is shown.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreRilevato = True
            Erroremsg = ex.Message
        End Try

        'Creo e apro una seconda connessione per verificare l'attribuzione di chiamate assegnate e/o sospese
        'al singolo operatore
        Connessione2 = New sqlClient.sqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
        ' A second connection is needed because the operator reader stays open on the first one
        ' while the two count queries run for each operator, and a connection allows only one open
        ' reader at a time.
        Try
            Connessione2.Open()
        Catch ex As Exception
            ErroreOperazione = True
            Erroremsg = ex.Message
        End Try

        ' Operators are listed only when the first connection opened; the second connection's
        ' state affects only the counts.
        If ErroreRilevato = False Then
            'Compongo la query per la lettura degli operatori attribuiti al gruppo
            Query = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore, DescrizioneOperatore"
            ' suser_sname turns the stored SIDOperatoreNT into a login name; for a SID it cannot
            ' resolve it returns NULL.
            Query = Query & " from GruppiSupportoOperatori"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            Query = Query & " order by DescrizioneOperatore"
            Comando = New sqlClient.sqlCommand(Query, Connessione)

            'Leggo gli operatori attribuiti
            Dim ErroreRilevatoFacoltativo As Boolean
            Try
                ' A failure here empties the grid and writes one denied row, as the Else branch
                ' below shows.
                Riga = Comando.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                With Riga
                    If .HasRows = True Then
                        Do While .Read
                            'Leggo gli attributi degli operatori
                            SIDOperatore = .GetGuid(0)
                            ' GetString throws on NULL, which happens when suser_sname cannot
                            ' resolve the SID; the operator is then still listed with the
                            ' placeholder login and its description.
                            Try
                                LoginOperatore = Trim(.GetString(1))
                            Catch ex As Exception
                                'Eventuale utenza di cui non posso leggere il login, viene cmq
                                'riportata con SID e descrizione
                                LoginOperatore = "---\---"
                            End Try
                            ' The description column must be non-null, because no fallback
                            ' protects this read.
                            DescrizioneOperatore = Trim(.GetString(2))


                            ' Counts are read only when the second connection is open; otherwise
                            ' both columns show 0.
                            If ErroreOperazione = False Then

                                ' Both counts are reset for each operator so values from the
                                ' previous row cannot leak into this one.
                                ErroreLetturaChiamate = False
                                ChiamateAperte = 0
                                ChiamateSospese = 0
                                'Compongo la query di ricerca con la quale verifico il numero di chiamate aperte dall'operatore
                                Query2 = "Select count(*) as ChiamateAssegnateAperte"
                                ' Open calls are those assigned and not yet closed; the suspended
                                ' count below uses a suspension date in place of the assignment
                                ' date, so a call that is both assigned and suspended counts in
                                ' both columns.
                                Query2 = Query2 & " from StoricoChiamate"
                                Query2 = Query2 & " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                Query2 = Query2 & " and DataChiusura is null"
                                Query2 = Query2 & " and DataAssegnazione is not null"
                                Comando2 = New sqlClient.sqlCommand(Query2, Connessione2)
                                ' The login goes in as a parameter and is compared with the login
                                ' resolved from SIDOperatoreAssegnato; an operator shown with the
                                ' placeholder login matches no calls and gets 0.
                                Comando2.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)

                                Try
                                    Riga2 = Comando2.ExecuteReader
                                Catch ex As Exception
                                    ErroreLetturaChiamate = True
                                    Erroremsg = ex.Message
                                End Try
                                If ErroreLetturaChiamate = False Then
                                    With Riga2
                                        If .HasRows = True Then
                                            .Read()
                                            ' count(*) returns an int, so GetInt32 fits; the value
                                            ' is then widened into the Long counters.
                                            ChiamateAperte = .GetInt32(0)
                                        End If
                                        .Close()
                                    End With
                                End If

                                ErroreLetturaChiamate = False
                                'Compongo la query di ricerca con la quale verifico il numero di chiamate sospese dall'operatore
                                Query2 = "Select count(*) as ChiamateAssegnateSospese"
                                Query2 = Query2 & " from StoricoChiamate"
                                Query2 = Query2 & " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                Query2 = Query2 & " and DataChiusura is null"
                                ' The same query shape as the open count, differing only in the
                                ' date column tested.
                                Query2 = Query2 & " and DataSospensione is not null"
                                Comando2 = New sqlClient.sqlCommand(Query2, Connessione2)
                                Comando2.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)

                                Try
                                    Riga2 = Comando2.ExecuteReader
                                Catch ex As Exception
                                    ErroreLetturaChiamate = True
                                    Erroremsg = ex.Message
                                End Try
                                If ErroreLetturaChiamate = False Then
                                    With Riga2
                                        If .HasRows = True Then
                                            .Read()
                                            ChiamateSospese = .GetInt32(0)
                                        End If
                                        .Close()
                                    End With
                                End If

                            End If

                            GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
                            Try
                                ' Rows.Add returns the index of the new row, which then addresses
                                ' both the row object and its cells.
                                UltimaRiga = GridOperatori.Rows.Add
                            Catch ex As Exception
                                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)

                            'Scrivo le informazioni dell'operatore nelle celle della riga
                            'Operatore
                            Cella = GridOperatori.Item(GridOperatori.Columns.Item("Operatore").Index, UltimaRiga)
                            ' Cells are reached through the column names set when the columns were
                            ' created, so each value lands in its own column whatever the display
                            ' order.
                            Cella.Value = DescrizioneOperatore
                            'Login
                            Cella = GridOperatori.Item(GridOperatori.Columns.Item("Login").Index, UltimaRiga)
                            Cella.Value = LoginOperatore
                            'Chiamate aperte
                            Cella = GridOperatori.Item(GridOperatori.Columns.Item("ChiamateAperte").Index, UltimaRiga)
                            Cella.Value = ChiamateAperte
                            'Chiamate sospese
                            Cella = GridOperatori.Item(GridOperatori.Columns.Item("ChiamateSospese").Index, UltimaRiga)
                            Cella.Value = ChiamateSospese

                            ' The row Tag holds the operator's SID, the identifier kept with each
                            ' row.
                            NuovaRiga.Tag = SIDOperatore
                        Loop
                    End If
                    .Close()
                End With
            Else
                'Nessun operatore può essere letto e quindi attribuito
                GridOperatori.Rows.Clear()
                ' After a failed operator read, the grid is disabled and shows a single bold
                ' ACCESSO_NEGATO row; the support-group list is disabled as well.
                GridOperatori.Enabled = False

                'Operazioni per scrivere la label
                UltimaRiga = GridOperatori.Rows.Add
                NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)
                NuovaRiga.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)

                Cella = GridOperatori.Item(GridOperatori.Columns.Item("Operatore").Index, UltimaRiga)
                Cella.Value = My.Resources.ACCESSO_NEGATO

                'Disattivo il gruppo di supporto. Nessun accesso alle risorse assegnate
                ImageComboGruppiSupporto.Enabled = False

            End If
        End If

        ' These column objects belong to the grid only on the first run, when they were added to
        ' it; on later runs they are new objects outside the grid, so the grid's existing columns
        ' keep their earlier sizing.
        LoginCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DescrizioneCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        AperteCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        SospeseCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        'Chiudo la connessione
        Connessione.Close()
        ' Both connections are closed even when one of them never opened; Close on an unopened
        ' SqlConnection does nothing.
        Connessione2.Close()
    End Sub

    ''' <summary>
    ''' Draws the coverage periods of one contract and coverage as filled rectangles on a copy of
    ''' the calendar template: one column per weekday, with the vertical axis mapping minutes of the
    ''' day from y 15 to y 83. A query failure shows the denied template and disables the coverage
    ''' list; an open failure leaves the current image unchanged.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As sqlClient.sqlCommand
        Dim Riga As sqlClient.sqlDataReader

        Dim Query As String

        Dim ErroreRilevato As Boolean
        Dim Erroremsg As String

        'Variabili necessarie per disegnare i rettangoli
        Dim MargineSuperiore As Long
        Dim MargineSinistro As Integer
        Dim x1, x2 As Long
        Dim y1, y2 As Long
        Dim GiornoSettimana As Byte
        Dim Ora1, Ora2 As Date
        Dim Minuti1, Minuti2 As Single
        Dim FattoreMinuti As Double
        Dim Minutidiora As Single

        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        'Creo e apro la connessione
        Connessione = New SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))


        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreRilevato = True
            Erroremsg = ex.Message
        End Try
        If ErroreRilevato = False Then
            'Imposto le variabili per il disegno grafico
            MargineSuperiore = 15
            ' The drawing area spans from y 15 for minute 0 to y 83 for minute 1440; each day
            ' column starts 22 pixels after the previous one, at x 43 for the first day, and is 11
            ' pixels wide.
            Dim MargineInferiore As Long = 83
            MargineSinistro = 43
            Dim Distanza2 As Integer = 22
            Dim Distanza3 As Integer = 11
            ' Pixels per minute: 68 / 1440 is about 0.0472, so one hour is about 2.8 pixels.
            FattoreMinuti = (MargineInferiore - MargineSuperiore) / 1440.0

            'Compongo la query per la lettura dei rettangoli
            Query = "Select GiornoDellaSettimana, OraInizio, OraFine"
            Query = Query & " from ContrattiTipiCoperturaPeriodi"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & Contratto.ToString & "'"
            Query = Query & "   and SIDCopertura = '" & Copertura.ToString & "'"
            ' Ordering by weekday and start time draws the periods column by column from the top
            ' down; overlapping periods are simply painted over each other.
            Query = Query & " order by GiornoDellaSettimana, OraInizio"
            Comando = New sqlClient.sqlCommand(Query, Connessione)

            'Leggo le coperture attribuite al contratto
            Dim ErroreRilevatoFacoltativo As Boolean
            Try
                Riga = Comando.ExecuteReader
            Catch ex As Exception
                ErroreRilevatoFacoltativo = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevatoFacoltativo = False Then
                'Azzero il controbox reimpostando l'immagine originale
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                ' The clean template is cloned so that rectangles from an earlier coverage
                ' disappear and the template itself is never painted on.
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                ' The old image is disposed only after the PictureBox points at the new one, so
                ' the control never holds a disposed image.
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With Riga
                    If .HasRows = True Then
                        Do While .Read
                            ' GetByte requires a tinyint weekday; only the time part of the two
                            ' DateTime columns is used.
                            GiornoSettimana = .GetByte(0)
                            Ora1 = .GetDateTime(1)
                            Ora2 = .GetDateTime(2)

                            Minuti1 = (Ora1.Hour * 60) + Ora1.Minute
                            Minuti2 = (Ora2.Hour * 60) + Ora2.Minute
                            ' An end of 00:00 that differs from the start means the end of the
                            ' day, so it becomes 1440 and the bar reaches the bottom margin at 83.
                            If (Ora2 <> Ora1) And Minuti2 = 0 Then
                                ' A period with equal start and end at midnight keeps 0 and comes
                                ' out as a one-pixel line at y 15.
                                Minuti2 = 1440
                            End If
                            ' Example of a weekday 3 period from 08:00 to 18:00: minute 480 maps
                            ' to 480 * 68 / 1440 + 15, about 37.67, and minute 1080 to 51 + 15 =
                            ' 66.
                            Minutidiora = (Minuti1 * FattoreMinuti) + MargineSuperiore
                            Minuti2 = (Minuti2 * FattoreMinuti) + MargineSuperiore

                            ' For weekday 3, x1 = 43 + 2 * 22 = 87 and x2 = 98; CLng rounds y1
                            ' from 37.67 to 38, so the rectangle spans x 87–98 and y 38–66.
                            x1 = MargineSinistro + ((GiornoSettimana - 1) * Distanza2)
                            y1 = CLng(Minutidiora)
                            x2 = MargineSinistro + ((GiornoSettimana - 1) * Distanza2) + Distanza3
                            y2 = CLng(Minuti2)


                            ' The rectangle goes straight into the bitmap shown by
                            ' PictureBoxGrafico, with a magenta fill and a black border.
                            DisegnaRettangolo(PictureBoxGrafico.Image, x1, y1, x2, y2, Color.Magenta, Color.Black)
                        Loop
                    End If
                    .Close()
                End With


            Else
                ' A failed coverage-period read disables the coverage list and shows the denied
                ' calendar template instead of the chart.
                ImageComboTipiCopertura.Enabled = False
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
            End If

            'Chiudo la connessione
            Connessione.Close()
        End If

    End Sub

    ''' <summary>
    ''' Paints an axis-aligned rectangle pixel by pixel with both corners included: points on
    ''' columns x1 and x2 or on rows y1 and y2 get ColoreEsterno, the rest ColoreInterno. The four
    ''' branches only let either corner order work. For x 87–98 and y 38–66 it paints 12 by 29
    ''' pixels. SetPixel throws for coordinates outside the bitmap.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        Dim x, y As Long

        ' When y1 equals y2 the Else branch draws a single row, all in the border colour, since
        ' every pixel lies on y1.
        If y1 < y2 Then
            'Disegno dall'alto verso il basso
            For y = y1 To y2
                If x1 < x2 Then
                    For x = x1 To x2
                        'Comprendo di tutte i lati
                        If x = x1 Or x = x2 Then
                            ' Pixels on a vertical edge are tested first; the horizontal-edge test
                            ' only covers the remaining inner columns.
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If
                    Next
                Else
                    For x = x2 To x1
                        'Comprendo di tutte i lati
                        If x = x1 Or x = x2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            'Disegno partendo da y2 verso y1
            For y = y2 To y1
                ' Same per-pixel rule as the branch above, with the rows walked from y2 up to y1.
                If x1 < x2 Then
                    For x = x1 To x2
                        'Tutti i lati
                        If x = x1 Or x = x2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If

                    Next
                Else
                    For x = x2 To x1
                        'Tutti i lati
                        If x = x1 Or x = x2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If

                    Next
                End If
            Next



        End If
    End Sub


    ''' <summary>
    ''' Each text box keeps its public field in step on every keystroke, trimmed of leading and
    ''' trailing spaces.
    ''' </summary>
    Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged
        NomeContatto = Trim$(TextBoxNomeContatto.Text)
    End Sub

    Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged
        TelefonoContatto = Trim$(TextBoxTelefonoContatto.Text)
    End Sub

    Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged
        ' The e-mail is lowercased as well as trimmed, so for example " Name@Host " is stored as
        ' "name@host".
        EMailContatto = Trim$(LCase(TextBoxEMailContatto.Text))
    End Sub

    Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
        ' No FinestraInCaricamento guard: SIDGuasto follows every selection, including the
        ' SelectedIndex = 0 set while the list is loaded.
        SIDGuasto = CType(ImageComboTipiGuasto.SelectedItem.Tag, Guid)
    End Sub

    Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged
        NoteGuasto = Trim$(TextBoxNoteGuasto.Text)
    End Sub

    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
        ' Each flag handler stores its list's selected tag the same way, with no loading guard.
        SIDFlag1 = CType(ImageComboTipiFlag1.SelectedItem.Tag, Guid)
    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
        SIDFlag2 = CType(ImageComboTipiFlag2.SelectedItem.Tag, Guid)
    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
        SIDFlag3 = CType(ImageComboTipiFlag3.SelectedItem.Tag, Guid)
    End Sub

    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        ' Note fields are trimmed copies of their text boxes, updated on every change.
        NoteFlag1 = Trim$(TextBoxNoteFlag1.Text)
    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        NoteFlag2 = Trim$(TextBoxNoteFlag2.Text)
    End Sub

    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        NoteFlag3 = Trim$(TextBoxNoteFlag3.Text)
    End Sub

    ''' <summary>
    ''' Rebuilds the priority and coverage lists for a newly chosen contract and updates the
    ''' contract-type label; the system priority and the system coverage become the new SIDPriorità
    ''' and SIDCopertura. If any read fails, the contract, priority and coverage fall back to the
    ''' values read for the hardware, the original contract is reselected under the guard, both
    ''' lists become single disabled denied entries, and the contract list is disabled. At the end
    ''' both lists are set to index 0.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As sqlClient.sqlCommand
        Dim Riga As sqlClient.sqlDataReader
        Dim Query As String
        Dim ErroreRilevato As Boolean
        Dim Erroremsg As String
        Dim IdCopertura2 As Guid
        Dim IdPriorità2 As Guid
        Dim SelezionaItem As Integer

        Dim GestoreSP As New StoredProcedures.SP(ConnectionTimeOut)

        ' Skipped while Load fills the contract list and while this handler reselects a contract.
        If FinestraInCaricamento = False Then
            ' Needs a selected item whose Tag holds a Guid; the denied entries also carry one.
            Me.SIDContratto = CType(ImageComboContratti.SelectedItem.Tag, Guid)

            'Svuoto le combo delle priorità e delle coperture
            ImageComboTipiPriorità.Clear()
            ' Both lists are emptied before the new contract's entries are added, so no entry of
            ' the previous contract remains.
            ImageComboTipiCopertura.Clear()

            'Riabilito le combo
            ImageComboTipiPriorità.Enabled = True
            ' Lists disabled by an earlier denial are enabled again, since the new contract may be
            ' readable.
            ImageComboTipiCopertura.Enabled = True

            'Creo e apro la connessione
            Connessione = New SqlClient.SqlConnection(GestoreSP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreRilevato = True
                Erroremsg = ex.Message
            End Try
            If ErroreRilevato = False Then

                ' The contract-type label is recomputed from the chosen contract; unlike the
                ' initial load, the expiry here is formatted with the long date-time format.
                Query = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Query = Query & " from Contratti"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Comando = New SqlClient.SqlCommand(Query, Connessione)

                Dim ErroreRilevatoFacoltativo As Boolean

                Try
                    Riga = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoFacoltativo = True
                    Erroremsg = ex.Message
                End Try
                If ErroreRilevatoFacoltativo = False Then
                    With Riga
                        ' When the contract row is missing, the label keeps its previous text
                        ' while the lists are still reloaded.
                        If .HasRows = True Then
                            .Read()
                            TipoContratto = .GetByte(0)
                            DataScadenzaContratto = .GetDateTime(1)
                            NumeroTicketUsati = .GetInt32(2)
                            NumeroTicketMax = .GetInt32(3)

                            If TipoContratto = 0 Then
                                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                            If TipoContratto = 1 Then
                                If DataScadenzaContratto.Date < Date.Today Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format$(DataScadenzaContratto, FormatoDataOraLunga)
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format$(DataScadenzaContratto, FormatoDataOraLunga)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                            If TipoContratto = 2 Then
                                If NumeroTicketUsati >= NumeroTicketMax Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & CStr(NumeroTicketUsati) & " " & My.Resources.ticket_su & " " & CStr(NumeroTicketMax)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    'Accesso negato al cambio contratto. 
                    SIDContratto = SIDContrattoIniziale
                    ' The snapshot taken in CaricaDati brings back the hardware's priority and
                    ' coverage along with its contract.
                    SIDPriorità = SIDPrioritàIniziale
                    SIDCopertura = SIDCoperturaIniziale

                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red

                    Dim IconaVietata As New ImageControls.ImageControlItem
                    IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                    IconaVietata.Tag = SIDContratto
                    ' The denied entry is appended at the end and selected; raising
                    ' FinestraInCaricamento around the selection keeps this handler from running
                    ' again.
                    ImageComboContratti.AddItem(IconaVietata)
                    FinestraInCaricamento = True
                    ImageComboContratti.SelectedIndex = ImageComboContratti.Items.Count - 1
                    FinestraInCaricamento = False
                    ImageComboContratti.Enabled = False

                    'Poichè non ho potuto cambiare contratto, non posso cambiare priorità. Reimposto
                    'Anche la priorità che viene vietata alla modifica. 
                    ImageComboTipiPriorità.Clear()
                    ' Without contract data the priority and coverage of the original contract are
                    ' shown as single disabled denied entries.
                    IconaVietata = New ImageControls.ImageControlItem
                    IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                    IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                    IconaVietata.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(IconaVietata)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                    'Copertura non modificabile
                    ImageComboTipiCopertura.Clear()
                    IconaVietata = New ImageControls.ImageControlItem
                    IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                    IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                    IconaVietata.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(IconaVietata)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If

                ' The new contract's priorities and coverages are read only if the contract row
                ' was readable.
                If ErroreRilevatoFacoltativo = False Then

                    'Priorità NON DEFINITA
                    Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' The system priority of the new contract is read first so that it becomes
                    ' entry 0 of the rebuilt list.
                    Query = Query & " from ContrattiTipiPriorità"
                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    Query = Query & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
                    Comando = New SqlClient.SqlCommand(Query, Connessione)
                    Try
                        Riga = Comando.ExecuteReader
                    Catch ex As Exception
                        ErroreRilevatoFacoltativo = True
                        Erroremsg = ex.Message
                    End Try
                    If ErroreRilevatoFacoltativo = False Then
                        With Riga
                            If .HasRows = True Then
                                .Read()
                                ' The system priority becomes the current priority and its minutes
                                ' become the shown minutes, so with the new contract the call
                                ' starts from the system priority.
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)
                                Dim Icona As New ImageControls.ImageControlItem
                                Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                                Icona.Text = DescrizionePriorità
                                Icona.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(Icona)
                            End If
                            .Close()
                        End With

                    Else
                        'Negato l'accesso alla densa informazione delle priorità, automaticamente mi viene negato
                        'anche l'accesso in lettura ai minuti di risposta e fix
                        'Ripristino la priorità selezionata nel caso il cambio contratto non sia andato a buon fine
                        SIDContratto = SIDContrattoIniziale
                        ' Restoring the snapshot undoes the partial change, so contract, priority
                        ' and coverage again match the hardware's data.
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale
                        FinestraInCaricamento = True
                        ' The original contract is found by comparing each item's tag text with
                        ' SIDContratto; the flag around the loop keeps these reselections from
                        ' re-entering the handler.
                        Dim NumItemImageComboContratti As Integer = ImageComboContratti.Items.Count - 1
                        ' The loop keeps going after a match, so if several items carry the same
                        ' tag the last one stays selected.
                        For SelezionaItem = 0 To NumItemImageComboContratti
                            If ImageComboContratti.Items.Item(SelezionaItem).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = SelezionaItem
                            End If
                        Next
                        FinestraInCaricamento = False

                        ' Priority and coverage are replaced by disabled denied entries and the
                        ' minutes are set to 0.
                        ImageComboTipiPriorità.Clear()
                        Dim IconaVietata As New ImageControls.ImageControlItem
                        IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                        IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                        IconaVietata.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(IconaVietata)
                        ImageComboTipiPriorità.Enabled = False

                        MinutiResponse = 0
                        MinutiFix = 0

                        'Copertura non modificabile
                        ImageComboTipiCopertura.Clear()
                        IconaVietata = New ImageControls.ImageControlItem
                        IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                        IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                        IconaVietata.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(IconaVietata)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                    'Tutte le priorità attribuite al contratto
                    Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' All other priorities of the new contract, by description; they follow the
                    ' system priority entry.
                    Query = Query & " from ContrattiTipiPriorità"
                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    Query = Query & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                    Query = Query & " order by DescrizionePriorità"
                    Comando = New sqlClient.sqlCommand(Query, Connessione)
                    Try
                        Riga = Comando.ExecuteReader
                    Catch ex As Exception
                        ErroreRilevatoFacoltativo = True
                        Erroremsg = ex.Message
                    End Try
                    If ErroreRilevatoFacoltativo = False Then
                        With Riga
                            If .HasRows = True Then
                                Do While .Read
                                    ' A separate variable keeps SIDPriorità set to the system
                                    ' priority while the other rows are listed.
                                    IdPriorità2 = .GetGuid(0)
                                    DescrizionePriorità = Trim(.GetString(1))
                                    Dim Icona As New ImageControls.ImageControlItem
                                    Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                                    Icona.Text = DescrizionePriorità
                                    Icona.Tag = IdPriorità2
                                    ImageComboTipiPriorità.AddItem(Icona)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        'Ripristino la priorità selezionata nel caso il cambio contratto non sia andato a buon fine
                        SIDContratto = SIDContrattoIniziale
                        ' Same restore-and-deny steps as after a failed system priority read.
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale
                        FinestraInCaricamento = True
                        Dim NumItemImageComboContratti As Integer = ImageComboContratti.Items.Count - 1
                        For SelezionaItem = 0 To NumItemImageComboContratti
                            If ImageComboContratti.Items.Item(SelezionaItem).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = SelezionaItem
                            End If
                        Next
                        FinestraInCaricamento = False


                        ImageComboTipiPriorità.Clear()
                        Dim IconaVietata As New ImageControls.ImageControlItem
                        IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                        IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                        IconaVietata.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(IconaVietata)
                        ImageComboTipiPriorità.Enabled = False

                        MinutiResponse = 0
                        MinutiFix = 0

                        'Copertura non modificabile
                        ImageComboTipiCopertura.Clear()
                        IconaVietata = New ImageControls.ImageControlItem
                        IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                        IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                        IconaVietata.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(IconaVietata)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                    ' The minute labels and the coverage list are updated only if both priority
                    ' reads succeeded.
                    If ErroreRilevatoFacoltativo = False Then
                        ' The labels show the system priority's minutes, or the earlier values if
                        ' that row was missing.
                        LabelMinutiResponse1.Text = CStr(MinutiResponse)
                        LabelMinutiFix1.Text = CStr(MinutiFix)

                        'Copertura NON DEFINITA
                        Query = "Select SIDCopertura, DescrizioneCopertura"
                        Query = Query & " from ContrattiTipiCopertura"
                        Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        Query = Query & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
                        Comando = New SqlClient.SqlCommand(Query, Connessione)
                        Try
                            Riga = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreRilevatoFacoltativo = True
                            Erroremsg = ex.Message
                        End Try
                        If ErroreRilevatoFacoltativo = False Then
                            With Riga
                                If .HasRows = True Then
                                    .Read()
                                    ' The system coverage becomes SIDCopertura and entry 0 of the
                                    ' rebuilt list.
                                    SIDCopertura = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    Dim Icona As New ImageControls.ImageControlItem
                                    Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                                    Icona.Text = DescrizioneCopertura
                                    Icona.Tag = SIDCopertura
                                    ImageComboTipiCopertura.AddItem(Icona)

                                    ' The chart is redrawn for the system coverage while this
                                    ' reader is still open; DisegnaGrafico uses its own
                                    ' connection, so the open reader does not block it.
                                    Call DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

                                End If
                                .Close()
                            End With

                        Else
                            'Ripristino la priorità selezionata nel caso il cambio contratto non sia andato a buon fine
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale
                            FinestraInCaricamento = True
                            Dim NumItemImageComboContratti As Integer = ImageComboContratti.Items.Count - 1
                            For SelezionaItem = 0 To NumItemImageComboContratti
                                If ImageComboContratti.Items.Item(SelezionaItem).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = SelezionaItem
                                End If
                            Next
                            FinestraInCaricamento = False


                            ImageComboTipiPriorità.Clear()
                            Dim IconaVietata As New ImageControls.ImageControlItem
                            IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                            IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                            IconaVietata.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(IconaVietata)
                            ImageComboTipiPriorità.Enabled = False

                            MinutiResponse = 0
                            MinutiFix = 0

                            'Copertura non modificabile
                            ImageComboTipiCopertura.Clear()
                            IconaVietata = New ImageControls.ImageControlItem
                            IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                            IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                            IconaVietata.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(IconaVietata)
                            ImageComboTipiCopertura.Enabled = False
                            ImageComboContratti.Enabled = False
                        End If

                        'Tutte le coperture
                        Query = "Select SIDCopertura, DescrizioneCopertura"
                        Query = Query & " from ContrattiTipiCopertura"
                        Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        Query = Query & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                        Query = Query & " order by DescrizioneCopertura"
                        Comando = New sqlClient.sqlCommand(Query, Connessione)
                        Try
                            Riga = Comando.ExecuteReader
                        Catch ex As Exception
                            ErroreRilevatoFacoltativo = True
                            Erroremsg = ex.Message
                        End Try
                        If ErroreRilevatoFacoltativo = False Then
                            With Riga
                                If .HasRows = True Then
                                    Do While .Read
                                        ' A separate variable keeps SIDCopertura set to the system
                                        ' coverage while the remaining coverages are listed.
                                        IdCopertura2 = .GetGuid(0)
                                        DescrizioneCopertura = Trim(.GetString(1))

                                        Dim Icona As New ImageControls.ImageControlItem
                                        Icona.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                                        Icona.Text = DescrizioneCopertura
                                        Icona.Tag = IdCopertura2
                                        ImageComboTipiCopertura.AddItem(Icona)
                                    Loop
                                End If
                                .Close()
                            End With
                        Else
                            'Ripristino la priorità selezionata nel caso il cambio contratto non sia andato a buon fine
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale
                            FinestraInCaricamento = True
                            Dim NumItemImageComboContratti As Integer = ImageComboContratti.Items.Count - 1
                            For SelezionaItem = 0 To NumItemImageComboContratti
                                If ImageComboContratti.Items.Item(SelezionaItem).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = SelezionaItem
                                End If
                            Next
                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            Dim IconaVietata As New ImageControls.ImageControlItem
                            IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                            IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                            IconaVietata.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(IconaVietata)
                            ImageComboTipiPriorità.Enabled = False

                            MinutiResponse = 0
                            MinutiFix = 0

                            'Copertura non modificabile
                            ImageComboTipiCopertura.Clear()
                            IconaVietata = New ImageControls.ImageControlItem
                            IconaVietata.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                            IconaVietata.Text = My.Resources.ACCESSO_NEGATO
                            IconaVietata.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(IconaVietata)
                            ImageComboTipiCopertura.Enabled = False
                            ImageComboContratti.Enabled = False
                        End If
                    End If
                End If

                'Chiudo la connessione
                Connessione.Close()
            End If

            ' Points both lists at their first entry; where the list raises SelectedIndexChanged,
            ' the priority and coverage handlers, which run since FinestraInCaricamento is False
            ' here, store those tags and refresh minutes, chart and deadlines.
            ImageComboTipiPriorità.SelectedIndex = 0
            ImageComboTipiCopertura.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Uses the text box content, trimmed, not the lowercased EMailContatto field.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        'Avvio del client di posta predefinito verso l'indirizzo del contatto
        If Trim$(TextBoxEMailContatto.Text) <> "" Then
            ' Starting a mailto: URI opens the address in whatever program the system has
            ' registered for mailto links.
            System.Diagnostics.Process.Start("mailto:" & Trim$(TextBoxEMailContatto.Text))
        End If
    End Sub
#End Region

    Private Sub ImageComboGruppiSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    Private Sub ImageComboContratti_Load(sender As Object, e As EventArgs) Handles ImageComboContratti.Load

    End Sub

    Private Sub ImageComboTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub

    Private Sub ImageComboTipiCopertura_Load(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    Private Sub ImageComboTipiFlag1_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1.Load

    End Sub

#End Region

End Class
