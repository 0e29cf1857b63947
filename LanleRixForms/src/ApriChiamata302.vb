' Prepares the opening of a support call for one hardware item. CaricaDati reads from SQL Server
' the organization, the hardware, its workstation and the workstation's chain of places. It fills
' the contact fields and the location tree, and stores in fields the connection settings and the
' hardware's contract, priority, coverage and support group. The Load handler then uses those
' fields to fill the fault, flag, contract, priority, coverage and support-group combos and to
' compute the call deadlines, so CaricaDati has to run before the form loads. Selection and text
' handlers copy the user's choices into the public fields; changing contract, priority or coverage
' re-queries the database, redraws the weekly coverage chart and recomputes the deadlines, while
' FinestraInCaricamento keeps those three handlers quiet whenever the code itself fills or
' reselects their combos. A failed query is shown in place as an ACCESSO_NEGATO entry with a
' forbidden icon and a disabled control, not as an exception.
Imports System.Drawing.Color
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.ModuloFunzioni
Imports LanleRix.IconeHardware


Partial Public Class ApriChiamata302

    ' Nomi delle variabili condivise con gli altri Module e Form esterni
    Public AnnoRiferimentoCorrente As Integer
    ''' <summary>
    ''' Set by the TextChanged handler of TextBoxNomeContatto as the trimmed box text. Like the
    ''' other public fields below, it is how the user's entries leave the form, because nothing here
    ''' writes them to the database.
    ''' </summary>
    Public NomeContatto As String
    ''' <summary>
    ''' Follows TextBoxTelefonoContatto, trimmed. It changes when the user types and also when
    ''' ComboBoxTelefonoContatto writes a stored number into the box, because setting Text raises
    ''' TextChanged.
    ''' </summary>
    Public TelefonoContatto As String
    Public EMailContatto As String
    ''' <summary>
    ''' Starts as the contract stored on the hardware record and is replaced by the Tag of the
    ''' chosen contract. When a contract query fails, ImageComboContratti_SelectedIndexChanged puts
    ''' back SIDContrattoIniziale.
    ''' </summary>
    Public SIDContratto As Guid
    ''' <summary>
    ''' Starts as the hardware's own priority. A contract change sets it to the contract's
    ''' GUID_SISTEMA priority row, and the priority combo handler sets it to GUID_NULLO when its
    ''' query fails. It is the priority argument passed to CambiaScadenzeChiamata.
    ''' </summary>
    Public SIDPriorità As Guid
    ''' <summary>
    ''' Starts as the hardware's own coverage. It selects which ContrattiTipiCoperturaPeriodi rows
    ''' DisegnaGrafico draws, and it is also an argument of the deadline functions in
    ''' CambiaScadenzeChiamata.
    ''' </summary>
    Public SIDCopertura As Guid
    ''' <summary>
    ''' Assigned from the Tag of the selected fault type. Index 0 of the fault combo is the
    ''' GUID_SISTEMA "not defined" entry, or a GUID_NULLO denied entry when the list could not be
    ''' read.
    ''' </summary>
    Public SIDGuasto As Guid
    Public NoteGuasto As String
    ''' <summary>
    ''' Same scheme as SIDGuasto, for the first flag list. Its denied entry carries GUID_SISTEMA, so
    ''' a failed read leaves this field equal to the not-defined value.
    ''' </summary>
    Public SIDFlag1 As Guid
    Public NoteFlag1 As String
    Public SIDFlag2 As Guid
    Public NoteFlag2 As String
    Public SIDFlag3 As Guid
    Public NoteFlag3 As String
    ''' <summary>
    ''' Starts as the hardware's support group and is then taken from the group combo. Each change
    ''' refills GridOperatori with that group's operators.
    ''' </summary>
    Public SIDGruppoSupporto As Guid

    ' Nomi delle variabili locali al Form
    Private FinestraInCaricamento As Boolean


    ' Variabili relative al database remoto (IdentificativoParco)
    Private NomeServer As String
    ''' <summary>
    ''' Together with NomeServer, this is passed to SP.StringaConnessione by every method that
    ''' queries the database. Each method opens and closes its own SqlConnection instead of sharing
    ''' one.
    ''' </summary>
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    ''' <summary>
    ''' Decides the argument list of the deadline functions in CambiaScadenzeChiamata: from 3.0.0
    ''' on, the year and a 0 are inserted after the organization.
    ''' </summary>
    Private VersioneDataBase As Version

    ' Variabili relative al database di appartenenza (Organizzazione)
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    ''' <summary>
    ''' Read from Organizzazioni and used only to decide whether to warn that
    ''' AnnoRiferimentoCorrente is older than the current year.
    ''' </summary>
    Private ModificaAnnoRiferimentoAutomaticamente As Boolean
    Private SospensioneAmministrativa As Boolean
    Private NoteSospensioneAmministrativa As String
    Private BloccoAmministrativo As Boolean
    Private NoteBloccoAmministrativo As String

    ' Variabili di appartenenza Fisica (Area, Sito, Building, Piano, Room, Stanza, Postazione, Cliente)
    Private SIDArea As Guid, DescrizioneArea As String
    ''' <summary>
    ''' Each place level keeps its ID for the next, narrower query and its description for the tree
    ''' node. A denied level holds the ACCESSO_NEGATO text instead of a description.
    ''' </summary>
    Private SIDSito As Guid, DescrizioneSito As String
    Private SIDBuilding As Guid, DescrizioneBuilding As String
    Private SIDPiano As Guid, DescrizionePiano As String
    Private SIDRoom As Guid, DescrizioneRoom As String
    Private SIDPostazione As Guid, DescrizionePostazione As String
    ''' <summary>
    ''' These workstation numbers are used twice: they are formatted into the phone combo items as
    ''' "label -&gt; number", and ComboBoxTelefonoContatto_SelectedIndexChanged rebuilds the same
    ''' strings to find which number was picked. They must not change between the two.
    ''' </summary>
    Private Telefono As String
    Private Telefono2 As String, TelefonoMobile As String
    Private TelefonoFax As String
    Private TelefonoAbitazione As String, TelefonoAbitazione2 As String
    Private EMail As String

    ' Variabili karatteristiche dell'Hardware
    Private SIDHardware As Guid, DescrizioneHardware As String
    Private NomeNetBIOS As String
    ''' <summary>
    ''' Warranty start and length in months. CaricaDati adds the months to the start to get the end
    ''' date that drives LabelGaranzia and the optional warning box.
    ''' </summary>
    Private DataDecorrenzaGaranzia As DateTime
    Private DurataGaranziaMesi As Integer
    ''' <summary>
    ''' TipoIcona is an index into Icone.ImageListDinamica for the hardware node. It comes from
    ''' CodiceIconaDinamicaPerSIDTipoHardware, not from the tree's image keys.
    ''' </summary>
    Private SIDTipoHardware As Guid, TipoIcona As Integer, DescrizioneTipoHardware As String
    Private SIDProduttoreHardware As Guid, DescrizioneProduttore As String
    Private SIDModelloHardware As Guid, DescrizioneModello As String

    ' Varibili relative al Contratto
    Private SIDContrattoIniziale As Guid, DescrizioneContratto As String
    ''' <summary>
    ''' Selects the text of LabelTipoContratto. Type 0 has no expiry, type 1 is checked against
    ''' DataScadenzaContratto, and type 2 compares NumeroTicketUsati with NumeroTicketMax; any other
    ''' value leaves the label unchanged.
    ''' </summary>
    Private TipoContratto As Byte
    Private DataScadenzaContratto As DateTime
    ''' <summary>
    ''' Ticket counts of the current contract, read as 32-bit integers. When used is greater than or
    ''' equal to max, a type 2 contract is shown in red as exhausted.
    ''' </summary>
    Private NumeroTicketMax As Integer, NumeroTicketUsati As Integer

    ' Variabili relative alle Scadenze
    Private SIDPrioritàIniziale As Guid, DescrizionePriorità As String
    ''' <summary>
    ''' Response and fix minutes of the selected priority, shown in LabelMinutiResponse1 and
    ''' LabelMinutiFix1. They are set to 0 when the priority row is missing or denied.
    ''' </summary>
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    ' Variabili relative alla tipologia di copertura
    Private SIDCoperturaIniziale As Guid, DescrizioneCopertura As String

    ' Variabili relative a guasti e flag
    Private DescrizioneGuasto As String
    Private DescrizioneFlag1 As String, DescrizioneFlag2 As String, DescrizioneFlag3 As String

    ' Variabili relative al gruppo di supporto
    Private DescrizioneGruppoSupporto As String

    ' Variabili relative all'Operatore
    Private SIDOperatore As Guid
    Private LoginOperatore As String
    Private DescrizioneOperatore As String

    ' Tabelle di elementi grafici
    Private Icone As New Icone

    ' Nomi delle variabili generiche
    Private UltimaRiga As Integer
    ''' <summary>
    ''' Shared scratch objects for filling GridOperatori. They hold the row just added and the cell
    ''' being written.
    ''' </summary>
    Private NuovaRiga As DataGridViewRow
    Private Cella As DataGridViewCell
    ''' <summary>
    ''' Defaults to True but is overwritten by the AvvisaSeInGaranzia argument of CaricaDati. When
    ''' True, a warranty still in force also raises an information message box.
    ''' </summary>
    Private SwAvvisaSeOggettoInGaranzia As Boolean = True
    Private SwInserimentoTelefonoViaComboBox As Boolean

    ' Formati di data
    Private FormatoDataOraLunga As String
    Private FormatoDataLunga As String


    ' -------------------------------------------------------------------------
    ' OGGETTO : Evento di abbattimento ApriCHiamata in seguito a notifica 
    '           derivante dalle fattispecie di regola client->DisabilitaAperturaChiamata
    '           o client>>DisabilitaRisoluzioneKnownError
    ' -------------------------------------------------------------------------
    Public Event DisabilitaAperturaChiamata()


    ' -------------------------------------------------------------------------
    ' OGGETTO : Metodo per la visualizzazione dei dati del Hardware selezionato
    ' PARAMETRI SIMBOLICI :
    '           Server = Nome del Server che ospita il data base
    '           DataBase = Nome del Data base
    '           ConnTimeOut Timeout della connessione
    '           VersioneDB Versione del data base
    '           Organizzazione Identificativo della Organizzazione di appartenenza
    '           Hardware Identificativo dell'Hardware
    '           AvvisaSeInGaranzia = Compare un Messaggio che avvisa della garanzia
    '           LongDateTimeFormat Stringa del formato di data/ora lungo
    '           LongDateFormat Stringa del formato di data lungo
    Public Sub CaricaDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal VersioneDB As Version, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByVal AvvisaSeInGaranzia As Boolean, ByVal LongDateTimeFormat As String, ByVal LongDateFormat As String)

        ' Nomi delle variabili locali
        Dim Connessione As SqlConnection, Comando As SqlCommand, Lettore As SqlDataReader = Nothing
        ' ErroreFatale stops everything when the connection cannot be opened. ErroreComando marks
        ' a failed ExecuteReader and chooses the denied branch of each step; it is reset to False
        ' before most of the later queries.
        Dim Query As String, ErroreFatale, ErroreComando As Boolean
        Dim NodoSuperiore, NuovoNodo As TreeNode, DataGaranzia As DateTime
        ' One flag per place level, set when that level's query fails. The tree then draws the
        ' level with its _VIETATA/_VIETATO icon in red instead of the normal icon in black.
        Dim AreaInibita As Boolean = False, SitoInibito As Boolean = False, BuildingInibito As Boolean = False
        Dim PianoInibito As Boolean = False, RoomInibito As Boolean = False, PostazioneInibita As Boolean = False

        ' Caricamento delle variabili proprie
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat

        ' Caricamento delle variabili generale
        Dim SPRentador As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware
        SwAvvisaSeOggettoInGaranzia = AvvisaSeInGaranzia


        ' Caricamento dati dell'Organizzazione e dell'Hardware
        Connessione = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreFatale = True
        End Try
        ' Every query below runs on this one connection, one after another. Each reader must be
        ' closed before the next ExecuteReader, because a SqlConnection allows only one open
        ' reader unless the connection string enables MARS.
        If Not ErroreFatale Then

            ' Recupero dei dati dalla Organizzazione
            Query = "Select ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente"
            Query = Query & " from Organizzazioni"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        ' Read by ordinal with typed getters, so the column order of the SELECT
                        ' and the column types (bit and smallint) must stay as written.
                        ModificaAnnoRiferimentoAutomaticamente = .GetBoolean(0)
                        AnnoRiferimentoCorrente = .GetInt16(1)
                        ' Warns, without blocking, when the reference year is behind today's year
                        ' and the organization does not update it automatically. A year one behind
                        ' gives the warning, while an equal year or automatic updating gives none.
                        If AnnoRiferimentoCorrente < DatePart(DateInterval.Year, Date.Today) And Not ModificaAnnoRiferimentoAutomaticamente Then
                            MsgBox(My.Resources.Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazione_è_ancora_il & " " & AnnoRiferimentoCorrente & ". " & My.Resources.Si_consiglia_di_modificare_questo_valore_prima_di_proseguire, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                    End If
                    ' Closing here frees the connection for the hardware query. If ExecuteReader
                    ' failed, Lettore still holds its earlier value and is not touched.
                    .Close()
                End With
            End If

            ' Recupero dei dati dell'Hardware
            ErroreComando = False
            ' Both the organization and the hardware ID are matched, so hardware that belongs to
            ' another organization returns no rows. In that case none of the fields below are
            ' refreshed.
            Query = "Select DescrizioneHardware, SIDPostazione, NomeNetBIOS, DataDecorrenzaGaranzia," & _
                    " DurataGaranziaMesi, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware," & _
                    " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto" & _
                    " from Hardware"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDHardware = '" & SIDHardware.ToString & "'"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        ' Columns are read by position, in SELECT order. The text columns are
                        ' passed to GetString, so they have to be non-NULL.
                        DescrizioneHardware = Trim(.GetString(0))
                        SIDPostazione = .GetGuid(1)
                        NomeNetBIOS = Trim(.GetString(2))
                        DataDecorrenzaGaranzia = .GetDateTime(3)
                        ' GetByte means the warranty length column is a byte-sized column, so
                        ' DurataGaranziaMesi stays in 0 to 255.
                        DurataGaranziaMesi = .GetByte(4)
                        SIDTipoHardware = .GetGuid(5)
                        SIDProduttoreHardware = .GetGuid(6)
                        SIDModelloHardware = .GetGuid(7)
                        SIDContratto = .GetGuid(8)
                        SIDPriorità = .GetGuid(9)
                        SIDCopertura = .GetGuid(10)
                        SIDGruppoSupporto = .GetGuid(11)
                        ' DateAdd by months keeps the day of month when it can and clamps it
                        ' otherwise. A start on 10 March with 24 months ends on 10 March two years
                        ' later, and a start on 31 January with 1 month ends on the last day of
                        ' February.
                        DataGaranzia = DateAdd(DateInterval.Month, DurataGaranziaMesi, DataDecorrenzaGaranzia)
                        ' Date.Today is midnight, so an end date of today at 00:00 counts as
                        ' expired, while any later time today still counts as under warranty.
                        If DataGaranzia > Date.Today Then
                            LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataGaranzia, FormatoDataOraLunga)
                            LabelGaranzia.ForeColor = Drawing.Color.Red
                        Else
                            ' With a length of 0 months the end date equals the start date, so the
                            ' label omits the date and only says the warranty has expired. A
                            ' positive length prints the end date.
                            If DurataGaranziaMesi > 0 Then
                                LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataGaranzia, FormatoDataOraLunga)
                            Else
                                LabelGaranzia.Text = My.Resources.Garanzia_scaduta
                            End If
                            LabelGaranzia.ForeColor = Drawing.Color.Black
                        End If
                        ' Uses the same test as the label above, so the message box appears only
                        ' for hardware under warranty, and only when CaricaDati was asked to warn.
                        If Date.Compare(DataGaranzia, Date.Today) > 0 And SwAvvisaSeOggettoInGaranzia Then
                            MsgBox(My.Resources.Oggetto_hardware_in_garanzia_fino_a & " " & Format(DataGaranzia, FormatoDataOraLunga), MsgBoxStyle.Information, My.Resources.Attenzione)
                        End If
                    End If
                    ' Termine della Lettura
                    .Close()
                End With
            End If
            ' Snapshot of the hardware's own contract, priority and coverage.
            ' ImageComboContratti_SelectedIndexChanged puts these back when a query for a newly
            ' chosen contract fails. If the hardware row was not read, the snapshot holds whatever
            ' the fields held before, Guid.Empty on the first call.
            SIDContrattoIniziale = SIDContratto
            SIDPrioritàIniziale = SIDPriorità
            SIDCoperturaIniziale = SIDCopertura

            ' Recupero dei dati della Postazione
            Query = "Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding," & _
                    " SIDPiano, SIDRoom, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail"
            ' SIDPostazione comes from the hardware row just read; this query gives the
            ' workstation's description, its place IDs and its contact numbers.
            Query = Query & " from Postazioni"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        DescrizionePostazione = Trim(.GetString(0))
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                        ' The six numbers and the e-mail are trimmed. A number that is blank after
                        ' trimming is left out of the phone combo below.
                        Telefono = Trim(.GetString(6))
                        Telefono2 = Trim(.GetString(7))
                        TelefonoMobile = Trim(.GetString(8))
                        TelefonoFax = Trim(.GetString(9))
                        TelefonoAbitazione = Trim(.GetString(10))
                        TelefonoAbitazione2 = Trim(.GetString(11))
                        EMail = Trim(.GetString(12))

                        ' Visualizzazione delle variabili
                        TextBoxNomeContatto.Text = DescrizionePostazione
                        TextBoxTelefonoContatto.Text = ""
                        TextBoxEMailContatto.Text = EMail

                        ' Riempimento della ComboBox dei Telefoni del Contatto
                        ComboBoxTelefonoContatto.Items.Clear()
                        ComboBoxTelefonoContatto.Items.Add(My.Resources.Nuovo_numero)
                        If Trim(Telefono) <> "" Then ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono & " -> " & Telefono)
                        If Trim(Telefono2) <> "" Then ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono2 & " -> " & Telefono2)
                        If Trim(TelefonoMobile) <> "" Then ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_mobile & " -> " & TelefonoMobile)
                        If Trim(TelefonoFax) <> "" Then ComboBoxTelefonoContatto.Items.Add(My.Resources.Fax & " -> " & TelefonoFax)
                        If Trim(TelefonoAbitazione) <> "" Then ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione & " -> " & TelefonoAbitazione)
                        If Trim(TelefonoAbitazione2) <> "" Then ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione2 & " -> " & TelefonoAbitazione2)
                        ' Selecting Nuovo_numero runs the combo's handler, which clears the phone
                        ' box and enables it for typing.
                        ComboBoxTelefonoContatto.SelectedIndex = 0
                    End If
                    .Close()
                End With
            Else
                ' The workstation query failed: its node is marked denied and every place ID is
                ' set to GUID_NULLO. The contact fields are emptied, and the phone combo keeps
                ' only Nuovo_numero.
                PostazioneInibita = True
                DescrizionePostazione = My.Resources.ACCESSO_NEGATO
                SIDArea = GUID_NULLO
                SIDSito = GUID_NULLO
                SIDBuilding = GUID_NULLO
                SIDPiano = GUID_NULLO
                SIDRoom = GUID_NULLO
                TextBoxNomeContatto.Text = ""
                TextBoxTelefonoContatto.Text = ""
                ComboBoxTelefonoContatto.Items.Clear()
                ComboBoxTelefonoContatto.Items.Add(My.Resources.Nuovo_numero)
                ComboBoxTelefonoContatto.SelectedIndex = 0
                TextBoxEMailContatto.Text = ""
            End If

            ' Recupero delle descrizioni rentador
            If Not PostazioneInibita Then

                ' Recupero dei dati dalla Area
                Query = "Select DescrizioneArea"
                ' Each level is looked up with the IDs of all the levels above it, so a site is
                ' found only under its own area, a building only under its own area and site, and
                ' so on down to the room.
                Query = Query & " from Aree"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            ' With no matching row the description keeps its earlier value, which
                            ' is Nothing the first time, and the node is drawn as allowed.
                            DescrizioneArea = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    AreaInibita = True
                    DescrizioneArea = My.Resources.ACCESSO_NEGATO
                End If
                ' Cleared after every level so that one denied level does not mark the next ones
                ' as denied; each level's query decides its own state.
                ErroreComando = False

                ' Recupero dei dati dal Sito
                Query = "Select DescrizioneSito"
                Query = Query & " from Siti"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            DescrizioneSito = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    SitoInibito = True
                    DescrizioneSito = My.Resources.ACCESSO_NEGATO
                End If
                ErroreComando = False

                ' Recupero dei dati dal Building
                Query = "Select DescrizioneBuilding"
                Query = Query & " from Buildings"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            DescrizioneBuilding = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    BuildingInibito = True
                    DescrizioneBuilding = My.Resources.ACCESSO_NEGATO
                End If
                ErroreComando = False

                ' Recupero dei dati dal Piano
                Query = "Select DescrizionePiano"
                Query = Query & " from Piani"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                Query = Query & "   and SIDPiano = '" & SIDPiano.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            DescrizionePiano = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    PianoInibito = True
                    DescrizionePiano = My.Resources.ACCESSO_NEGATO
                End If
                ErroreComando = False

                ' Recupero dei dati della Room
                Query = "Select DescrizioneRoom"
                Query = Query & " from Rooms"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDArea = '" & SIDArea.ToString & "'"
                Query = Query & "   and SIDSito = '" & SIDSito.ToString & "'"
                Query = Query & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                Query = Query & "   and SIDPiano = '" & SIDPiano.ToString & "'"
                Query = Query & "   and SIDRoom = '" & SIDRoom.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            DescrizioneRoom = Trim(.GetString(0))
                        End If
                        .Close()
                    End With
                Else
                    RoomInibito = True
                    DescrizioneRoom = My.Resources.ACCESSO_NEGATO
                End If
                ' The connection is closed in both branches, so the tree building below works only
                ' from the fields already read.
                Connessione.Close()
            Else
                ' Reached when the workstation itself was denied. The place queries are skipped
                ' and every level is described as non_recuperabile.
                DescrizioneArea = My.Resources.non_recuperabile
                DescrizioneSito = My.Resources.non_recuperabile
                DescrizioneBuilding = My.Resources.non_recuperabile
                DescrizionePiano = My.Resources.non_recuperabile
                DescrizioneRoom = My.Resources.non_recuperabile
                Connessione.Close()
            End If

            'Caricamento degli elementi fisici nel TreeView
            NodoSuperiore = New TreeNode
            ' The tree is one chain: each new node is added under NodoSuperiore and then becomes
            ' NodoSuperiore. The root shows DescrizioneOrganizzazione, which CaricaDati does not
            ' assign.
            NodoSuperiore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
            NodoSuperiore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
            NodoSuperiore.Text = DescrizioneOrganizzazione
            Albero.Nodes.Add(NodoSuperiore)
            NodoSuperiore.Expand()
            ' The IDs are compared as strings. When the area is anything but GUID_SISTEMA the full
            ' chain from area down to workstation is drawn; otherwise the whole chain is replaced
            ' by one Carico or Scarico node.
            If SIDArea.ToString <> GUID_SISTEMA.ToString Then
                NuovoNodo = New TreeNode
                If Not AreaInibita Then
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA)
                    NuovoNodo.ForeColor = Color.Black
                Else
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA_VIETATA)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA_VIETATA)
                    NuovoNodo.ForeColor = Color.Red
                End If
                NuovoNodo.Text = DescrizioneArea
                NodoSuperiore.Nodes.Add(NuovoNodo)
                NodoSuperiore.Expand()
                ' From here on the newly added node is the parent for the next level, so area,
                ' site, building, floor, room and workstation are nested in that order.
                NodoSuperiore = NuovoNodo
                NuovoNodo = New TreeNode
                If Not SitoInibito Then
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO)
                    NuovoNodo.ForeColor = Color.Black
                Else
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO_VIETATO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO_VIETATO)
                    NuovoNodo.ForeColor = Color.Red
                End If
                NuovoNodo.Text = DescrizioneSito
                NodoSuperiore.Nodes.Add(NuovoNodo)
                NodoSuperiore.Expand()
                NodoSuperiore = NuovoNodo
                NuovoNodo = New TreeNode
                If Not BuildingInibito Then
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING)
                    NuovoNodo.ForeColor = Color.Black
                Else
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING_VIETATO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING_VIETATO)
                    NuovoNodo.ForeColor = Color.Red
                End If
                NuovoNodo.Text = DescrizioneBuilding
                NodoSuperiore.Nodes.Add(NuovoNodo)
                NodoSuperiore.Expand()
                NodoSuperiore = NuovoNodo
                NuovoNodo = New TreeNode
                If Not PianoInibito Then
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO)
                    NuovoNodo.ForeColor = Color.Black
                Else
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO_VIETATO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO_VIETATO)
                    NuovoNodo.ForeColor = Color.Red
                End If
                NuovoNodo.Text = DescrizionePiano
                NodoSuperiore.Nodes.Add(NuovoNodo)
                NodoSuperiore.Expand()
                NodoSuperiore = NuovoNodo
                NuovoNodo = New TreeNode
                If Not RoomInibito Then
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM)
                    NuovoNodo.ForeColor = Color.Black
                Else
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM_VIETATA)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM_VIETATA)
                    NuovoNodo.ForeColor = Color.Red
                End If
                NuovoNodo.Text = DescrizioneRoom
                NodoSuperiore.Nodes.Add(NuovoNodo)
                NodoSuperiore.Expand()
                NodoSuperiore = NuovoNodo
                NuovoNodo = New TreeNode
                If Not PostazioneInibita Then
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE)
                    NuovoNodo.ForeColor = Color.Black
                Else
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                    NuovoNodo.ForeColor = Color.Red
                End If
                NuovoNodo.Text = DescrizionePostazione
                NodoSuperiore.Nodes.Add(NuovoNodo)
                NodoSuperiore.Expand()
                NodoSuperiore = NuovoNodo
            Else
                ' With an area equal to GUID_SISTEMA, the workstation ID picks the node:
                ' GUID_POSTAZIONE_CARICO gives a Carico node, and any other value gives a Scarico
                ' node.
                If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                    ' Rappresentazione del punto di carico
                    NuovoNodo = New TreeNode
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARICO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARICO)
                    NuovoNodo.Text = My.Resources.Carico
                    NodoSuperiore.Nodes.Add(NuovoNodo)
                    NodoSuperiore.Expand()
                    NodoSuperiore = NuovoNodo
                Else
                    ' Rappresentazione del punto di scarico
                    NuovoNodo = New TreeNode
                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SCARICO)
                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SCARICO)
                    NuovoNodo.Text = My.Resources.Scarico
                    NodoSuperiore.Nodes.Add(NuovoNodo)
                    NodoSuperiore.Expand()
                    NodoSuperiore = NuovoNodo
                End If
            End If

            ' Gestione dei molteplici TipoIcona e DescrizioneTipoHardware
            Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
            NuovoNodo = New TreeNode
            ' The icon for the hardware node is looked up from its type through Icone, and its
            ' index is used directly as ImageIndex in the shared ImageListDinamica.
            TipoIcona = Icone.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
            NuovoNodo.SelectedImageIndex = TipoIcona
            NuovoNodo.ImageIndex = TipoIcona
            ' StringaHardwareCorrente is filled by the
            ' GeneraStringaEstesaDescrizioneOggettoHardware call above, so that call must come
            ' first. The hardware node is the leaf under the workstation or the Carico or Scarico
            ' node.
            NuovoNodo.Text = Icone.StringaHardwareCorrente
            NodoSuperiore.Nodes.Add(NuovoNodo)
            NodoSuperiore.Expand()

        End If
    End Sub


    ''' <summary>
    ''' Keeps FinestraInCaricamento True for its whole run, so the contract, priority and coverage
    ''' handlers ignore the selections made while their combos are filled. The fault, flag and
    ''' support-group handlers do not test the flag, so they still run during loading.
    ''' </summary>
    Private Sub ApriChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Variabili utilizzate all'interno della procedura
        Dim Contatore As Integer

        ' Impostazione delle variabili di sessione
        FinestraInCaricamento = True

        ' Globalizzazione dei controlli della Form
        GlobalizzaControlli()
        ' Puts the five pages back into fixed positions 0 to 4, so the tab order is general,
        ' fault, flags, SLA, support groups.
        TabControlAperturaChiamata.TabPages.Item(0) = TabPageGenerale
        TabControlAperturaChiamata.TabPages.Item(1) = TabPageGuasto
        TabControlAperturaChiamata.TabPages.Item(2) = TabPageFlag
        TabControlAperturaChiamata.TabPages.Item(3) = TabPageSLA
        TabControlAperturaChiamata.TabPages.Item(4) = TabPageGruppiSupporto

        ' Inizializzazione dei controlli della form
        Albero.ImageList = Icone.ImageListDinamica
        LabelNomeContatto.BackColor = SystemColors.Control
        LabelTelefonoContatto.BackColor = SystemColors.Control
        LabelEMailContatto.BackColor = SystemColors.Control
        LabelGuasto.BackColor = SystemColors.Control
        LabelNoteGuasto.BackColor = SystemColors.Control
        LabelFlag1.BackColor = SystemColors.Control
        LabelFlag2.BackColor = SystemColors.Control
        LabelFlag3.BackColor = SystemColors.Control
        LabelContratto.BackColor = SystemColors.Control
        LabelTipoPriorità.BackColor = SystemColors.Control
        LabelTipoCopertura.BackColor = SystemColors.Control
        LabelMinutiResponse2.BackColor = SystemColors.Control
        LabelMinutiFix2.BackColor = SystemColors.Control
        LabelGruppiSupporto.BackColor = SystemColors.Control
        LabelPartenzaTimer1.BackColor = SystemColors.Control
        LabelLimiteAssegnazione1.BackColor = SystemColors.Control
        LabelLimiteChiusura1.BackColor = SystemColors.Control

        ' Inizializzazione delle textbox
        TextBoxNoteGuasto.Text = ""
        TextBoxNoteFlag1.Text = ""
        TextBoxNoteFlag2.Text = ""
        TextBoxNoteFlag3.Text = ""

        ' Definizione dell'Ordine dei tasti di Tabulazione
        Contatore = 0
        ' Tab order is numbered with a running counter: the contact controls get 0 to 4, fault 5
        ' and 6, flags 7 to 12, contract, priority and coverage 13 to 15, and the support-group
        ' combo 16.
        TextBoxNomeContatto.TabIndex = Contatore
        Contatore += 1
        ComboBoxTelefonoContatto.TabIndex = Contatore
        Contatore += 1
        TextBoxTelefonoContatto.TabIndex = Contatore
        Contatore += 1
        TextBoxEMailContatto.TabIndex = Contatore
        Contatore += 1
        ButtonInviaEMail.TabIndex = Contatore
        Contatore += 1

        ImageComboTipiGuasto.TabIndex = Contatore
        Contatore += 1
        TextBoxNoteGuasto.TabIndex = Contatore
        Contatore += 1

        ImageComboTipiFlag1.TabIndex = Contatore
        Contatore += 1
        TextBoxNoteFlag1.TabIndex = Contatore
        Contatore += 1
        ImageComboTipiFlag2.TabIndex = Contatore
        Contatore += 1
        TextBoxNoteFlag2.TabIndex = Contatore
        Contatore += 1
        ImageComboTipiFlag3.TabIndex = Contatore
        Contatore += 1
        TextBoxNoteFlag3.TabIndex = Contatore
        Contatore += 1

        ImageComboContratti.TabIndex = Contatore
        Contatore += 1
        ImageComboTipiPriorità.TabIndex = Contatore
        Contatore += 1
        ImageComboTipiCopertura.TabIndex = Contatore
        Contatore += 1

        ImageComboGruppiSupporto.TabIndex = Contatore

        ' In the designer no database is opened. At run time the combos are filled first, then the
        ' deadlines are computed from the hardware's contract, priority and coverage, which the
        ' silenced handlers have not changed.
        If Not DesignMode Then
            ' Lettura dei dati iniziali
            CaricaDatiIniziali_MULTILANGUAGE()

            ' Riempimento delle scadenze
            CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
        End If

        ' Termine dell'inizializzazione dei dati
        FinestraInCaricamento = False

    End Sub

    ' -------------------------------------------------------------
    ' OGGETTO : Esegue la globalizzazione dei controlli della Form
    Public Sub GlobalizzaControlli()
        ' Sets every visible text from My.Resources, so the form follows the current UI culture.
        ' Load calls it before anything else is filled.
        TabPageGenerale.Text = My.Resources.Generale
        TabPageGuasto.Text = My.Resources.Guasto
        TabPageFlag.Text = My.Resources.Flag
        TabPageSLA.Text = My.Resources.SLA
        TabPageGruppiSupporto.Text = My.Resources.Gruppi_supporto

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
        ' PictureBoxGraficoNascosto and PictureBoxGraficoNascostoVietato hold the empty and the
        ' forbidden calendar. DisegnaGrafico clones one of them into PictureBoxGrafico before
        ' drawing, so these templates themselves are never drawn on.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
    End Sub


    ' ------------------------------------------------------------------------------
    ' OGGETTO : Esegue la lettura dei dati principali riguardanti la Apertura della
    '           Chiamata
    Private Sub CaricaDatiIniziali_MULTILANGUAGE()
        ' Variabili utilizzate nella procedura
        Dim Connessione As SqlConnection, Comando As SqlCommand
        ' One connection serves every list below, in order: faults, three flag lists, contracts,
        ' priorities, coverages, the chart and support groups. Each reader is closed before the
        ' next query runs.
        Dim Lettore As SqlDataReader = Nothing
        Dim Query As String, ErroreFatale, ErroreComando As Boolean
        ' Per-row values are read into these locals. They are copied into the contract fields only
        ' for the row whose ID equals SIDContratto.
        Dim Contratto As Guid, TipoContrattoLetto As Byte, DataScadenzaLetta As DateTime, _
            TicketUsatiLetti, TicketMaxLetti As Integer
        Dim Priorità As Guid, MinutiMassimiResponse, MinutiMassimiFix As Integer
        Dim Copertura, GruppoSupporto As Guid
        Dim Contatore As Integer

        ' Variabili relative all'ImageComboBox
        Dim NuovoItem As LanleRix.ImageControls.ImageControlItem
        Dim PosizioneNelCombo As Integer

        Dim SPRentador As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' Lettura dei TipoGuasto dei TipoFlag e degli Enti
        Connessione = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
        ' When Open fails, the whole body is skipped and every combo stays empty, with no message.
        Try
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreFatale = True
        End Try
        If Not ErroreFatale Then

            ' Recupero dei dati del Guasto Non Definito e dei dati dei Tipi Guasto
            NuovoItem = New LanleRix.ImageControls.ImageControlItem
            ' A "not defined" entry tagged GUID_SISTEMA goes first. The query then excludes that
            ' ID, so the entry is not listed twice, and the real types follow sorted by
            ' description.
            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO)
            NuovoItem.Text = My.Resources.Guasto_non_definito
            NuovoItem.Tag = GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(NuovoItem)

            ' Recupero dei dati del Tipo Guasto
            Query = "Select SIDGuasto, DescrizioneGuasto"
            Query = Query & " from TipiGuasto"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDGuasto <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneGuasto"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        Do While .Read
                            ' The public SIDGuasto is used as the loop variable, so after the loop
                            ' it holds the last row read. The fault combo's handler sets it from
                            ' the selected item's Tag.
                            SIDGuasto = .GetGuid(0)
                            DescrizioneGuasto = Trim(.GetString(1))

                            ' Inserimento del Tipo Guasto allavalorizzazione corretta
                            NuovoItem = New LanleRix.ImageControls.ImageControlItem
                            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO)
                            NuovoItem.Text = DescrizioneGuasto
                            NuovoItem.Tag = SIDGuasto
                            ImageComboTipiGuasto.AddItem(NuovoItem)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' On failure the denied entry is appended after the not-defined one and the combo
                ' is disabled. Unlike the flag lists, the combo is not cleared here, so index 0
                ' stays the not-defined entry.
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO_VIETATO)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = GUID_NULLO
                ImageComboTipiGuasto.AddItem(NuovoItem)
                ImageComboTipiGuasto.Enabled = False
                ' The failure of the fault list is the only place in this form that raises
                ' DisabilitaAperturaChiamata.
                RaiseEvent DisabilitaAperturaChiamata()
            End If
            ImageComboTipiGuasto.SelectedIndex = 0

            ' Recupero dei dati del Flag Non Definito e dei dati dei Tipi Flag (UltimoLivello)
            NuovoItem = New LanleRix.ImageControls.ImageControlItem
            ' Flag1 follows the fault pattern: a GUID_SISTEMA not-defined entry, then the other
            ' flags sorted by description, with index 0 selected at the end.
            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
            NuovoItem.Text = My.Resources.Flag_non_definito
            NuovoItem.Tag = GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(NuovoItem)

            ' Recupero dei dati del Tipo Flag1
            ErroreComando = False
            ' As with faults, SIDFlag1 serves as the loop variable and is brought back in line
            ' with the selection by the Flag1 handler.
            Query = "Select SIDFlag1, DescrizioneFlag1"
            Query = Query & " from TipiFlag1"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDFlag1 <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneFlag1"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        Do While .Read
                            SIDFlag1 = .GetGuid(0)
                            DescrizioneFlag1 = Trim(.GetString(1))

                            ' Inserimento del Tipo Flag1
                            NuovoItem = New LanleRix.ImageControls.ImageControlItem
                            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                            NuovoItem.Text = DescrizioneFlag1
                            NuovoItem.Tag = SIDFlag1
                            ImageComboTipiFlag1.AddItem(NuovoItem)
                        Loop
                    End If
                    .Close()
                End With
            Else

                ' ACCESSO NEGATO
                ImageComboTipiFlag1.Clear()
                ' Here the list is cleared first, so the denied entry, tagged GUID_SISTEMA, is the
                ' only item, and selecting index 0 leaves SIDFlag1 at GUID_SISTEMA. No event is
                ' raised for flags.
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = GUID_SISTEMA
                ImageComboTipiFlag1.AddItem(NuovoItem)
                ImageComboTipiFlag1.Enabled = False
            End If
            ' Flag2 and Flag3 below repeat the Flag1 steps on their own tables and combos.
            ImageComboTipiFlag1.SelectedIndex = 0

            ' Recupero dei dati del Flag Non Definito e dei dati dei Tipi Flag (UltimoLivello)
            NuovoItem = New LanleRix.ImageControls.ImageControlItem
            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
            NuovoItem.Text = My.Resources.Flag_non_definito
            NuovoItem.Tag = GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(NuovoItem)

            ' Recupero dei dati del Tipo Flag2
            ErroreComando = False
            Query = "Select SIDFlag2, DescrizioneFlag2"
            Query = Query & " from TipiFlag2"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDFlag2 <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneFlag2"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        Do While .Read
                            SIDFlag2 = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))

                            ' Inserimento del Tipo Flag2
                            NuovoItem = New LanleRix.ImageControls.ImageControlItem
                            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                            NuovoItem.Text = DescrizioneFlag2
                            NuovoItem.Tag = SIDFlag2
                            ImageComboTipiFlag2.AddItem(NuovoItem)
                        Loop
                    End If
                    .Close()
                End With
            Else

                ' ACCESSO NEGATO
                ImageComboTipiFlag2.Clear()
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = GUID_SISTEMA
                ImageComboTipiFlag2.AddItem(NuovoItem)
                ImageComboTipiFlag2.Enabled = False
            End If
            ImageComboTipiFlag2.SelectedIndex = 0

            ' Recupero dei dati del Flag Non Definito e dei dati dei Tipi Flag (UltimoLivello)
            NuovoItem = New LanleRix.ImageControls.ImageControlItem
            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
            NuovoItem.Text = My.Resources.Flag_non_definito
            NuovoItem.Tag = GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(NuovoItem)

            ' Recupero dei dati del Tipo Flag3
            ErroreComando = False
            Query = "Select SIDFlag3, DescrizioneFlag3"
            Query = Query & " from TipiFlag3"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDFlag3 <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneFlag3"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        Do While .Read
                            SIDFlag3 = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))

                            ' Inserimento del Tipo Flag3
                            NuovoItem = New LanleRix.ImageControls.ImageControlItem
                            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                            NuovoItem.Text = DescrizioneFlag3
                            NuovoItem.Tag = SIDFlag3
                            ImageComboTipiFlag3.AddItem(NuovoItem)
                        Loop
                    End If
                    .Close()
                End With
            Else

                ' ACCESSO NEGATO
                ImageComboTipiFlag3.Clear()
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = GUID_SISTEMA
                ImageComboTipiFlag3.AddItem(NuovoItem)
                ImageComboTipiFlag3.Enabled = False
            End If
            ImageComboTipiFlag3.SelectedIndex = 0

            ' Recupero dei dati del Contratto Non Definito e dei dati dei Contratti
            ErroreComando = False
            PosizioneNelCombo = 0
            Contatore = 0
            Query = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            Query = Query & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Query = Query & " from Contratti"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Equality with GUID_SISTEMA returns at most the one system contract row; it becomes
            ' item 0 if it exists.
            Query = Query & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Contratto = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        TipoContrattoLetto = .GetByte(2)
                        DataScadenzaLetta = .GetDateTime(3)
                        TicketUsatiLetti = .GetInt32(4)
                        TicketMaxLetti = .GetInt32(5)

                        ' Aggiunta dei dati nella ComboBox
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO)
                        NuovoItem.Text = DescrizioneContratto
                        NuovoItem.Tag = Contratto
                        ImageComboContratti.AddItem(NuovoItem)
                        ' Only the matching row copies its type, expiry and ticket counts into the
                        ' fields used for LabelTipoContratto. If no row matches, the fields keep
                        ' their defaults and type 0 wins.
                        If Contratto = SIDContratto Then
                            PosizioneNelCombo = Contatore
                            TipoContratto = TipoContrattoLetto
                            DataScadenzaContratto = DataScadenzaLetta
                            NumeroTicketUsati = TicketUsatiLetti
                            NumeroTicketMax = TicketMaxLetti
                        End If
                    End If
                    .Close()
                End With
            Else
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = SIDContratto
                ImageComboContratti.AddItem(NuovoItem)
                ImageComboContratti.SelectedIndex = 0
                ImageComboContratti.Enabled = False
            End If
            ' The second pass runs only when the first query succeeded, and it starts Contatore at
            ' 1, the slot after the system contract.
            If Not ErroreComando Then
                ' Definizione del corretto testo della Scadenza Contratto
                Contatore += 1

                ' Recupero dei dati dei Contratti
                Query = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                ' Besides ID and description, all contract columns are read so that the type,
                ' expiry and tickets of whichever row matches SIDContratto can be kept.
                Query = Query & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Query = Query & " from Contratti"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto <> '" & GUID_SISTEMA.ToString & "'"
                Query = Query & " order by DescrizioneContratto"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            Do While .Read()
                                Contratto = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContrattoLetto = .GetByte(2)
                                DataScadenzaLetta = .GetDateTime(3)
                                TicketUsatiLetti = .GetInt32(4)
                                TicketMaxLetti = .GetInt32(5)

                                ' Aggiunta dei dati nella ComboBox
                                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO)
                                NuovoItem.Text = DescrizioneContratto
                                NuovoItem.Tag = Contratto
                                ImageComboContratti.AddItem(NuovoItem)
                                ' For example, system contract at 0 and sorted contracts A, B, C
                                ' at 1, 2, 3: if the hardware has contract B, PosizioneNelCombo
                                ' becomes 2.
                                If Contratto = SIDContratto Then
                                    PosizioneNelCombo = Contatore
                                    TipoContratto = TipoContrattoLetto
                                    DataScadenzaContratto = DataScadenzaLetta
                                    NumeroTicketUsati = TicketUsatiLetti
                                    NumeroTicketMax = TicketMaxLetti
                                End If
                                Contatore += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboContratti.Clear()
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDContratto
                    ImageComboContratti.AddItem(NuovoItem)
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False
                End If
                ' Chooses the hardware's contract in the list; FinestraInCaricamento is still
                ' True, so the contract handler does not reload priorities and coverages here.
                ImageComboContratti.SelectedIndex = PosizioneNelCombo
            End If


            ' Aggiornamento della scadenza del Contratto Corrente
            If Not ErroreComando Then
                ' The three type tests are independent Ifs, and only types 0, 1 and 2 write the
                ' label. ErroreComando is the flag of the last contract query, so a failure there
                ' shows ACCESSO_NEGATO instead.
                If TipoContratto = 0 Then 'Contratto senza Scadenza
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                If TipoContratto = 1 Then 'Contratto a Tempo con Scadenza
                    ' Only the date parts are compared, so a contract that expires today is still
                    ' shown as active; it turns red from the next day.
                    If Date.Compare(DataScadenzaContratto.Date, Date.Today) < 0 Then
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If TipoContratto = 2 Then 'Contratto a consumo
                    ' For example, 10 tickets used out of 10 gives the red "tickets exhausted"
                    ' text, while 9 out of 10 shows the usage text with the numbers 9 and 10.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
            End If


            ' Visualizzazione della Priorità Non Definita
            ErroreComando = False
            PosizioneNelCombo = 0
            Contatore = 0
            Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            Query = Query & " from ContrattiTipiPriorità"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Query = Query & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Priorità = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' The minutes columns are read with GetInt16, so they are smallint in the
                        ' database. They become the displayed minutes only for the priority that
                        ' equals SIDPriorità.
                        MinutiMassimiResponse = .GetInt16(2)
                        MinutiMassimiFix = .GetInt16(3)

                        ' Aggiunta dei dati nella ComboBox
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                        NuovoItem.Text = DescrizionePriorità
                        NuovoItem.Tag = Priorità
                        ImageComboTipiPriorità.AddItem(NuovoItem)
                        If Priorità = SIDPriorità Then
                            PosizioneNelCombo = Contatore
                            MinutiResponse = MinutiMassimiResponse
                            MinutiFix = MinutiMassimiFix
                        End If
                        Contatore += 1
                    End If
                    .Close()
                End With
            Else
                ' On a denied priority the combo holds only the denied entry, tagged with the
                ' current SIDPriorità, and both minute values are 0.
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(NuovoItem)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False
                MinutiResponse = 0
                MinutiFix = 0
            End If
            ' The second priority pass and its selection of PosizioneNelCombo run only when the
            ' first query succeeded.
            If Not ErroreComando Then
                ' Definizione del corretto testo della Scadenza Priorità

                ' Recupero dei dati delle Priorità
                Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                Query = Query & " from ContrattiTipiPriorità"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Query = Query & "   and SIDPriorità <> '" & SIDContratto.ToString & "'"
                Query = Query & " order by DescrizionePriorità"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            Do While .Read()
                                Priorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiMassimiResponse = .GetInt16(2)
                                MinutiMassimiFix = .GetInt16(3)

                                ' Aggiunta dei dati nella ComboBox
                                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                                NuovoItem.Text = DescrizionePriorità
                                NuovoItem.Tag = Priorità
                                ImageComboTipiPriorità.AddItem(NuovoItem)
                                If Priorità = SIDPriorità Then
                                    PosizioneNelCombo = Contatore
                                    MinutiResponse = MinutiMassimiResponse
                                    MinutiFix = MinutiMassimiFix
                                End If
                                Contatore += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiPriorità.Clear()
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(NuovoItem)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If
                ' Selects the hardware's priority while FinestraInCaricamento is True, so the
                ' priority handler neither re-reads the minutes nor recomputes the deadlines here.
                ImageComboTipiPriorità.SelectedIndex = PosizioneNelCombo
            End If

            ' The labels show the minutes copied from the matching priority row, or 0 after a
            ' denied query. If no row matched, they keep the values the fields already had.
            LabelMinutiResponse1.Text = MinutiResponse
            LabelMinutiFix1.Text = MinutiFix


            ' Visualizzazione della Copertura Non Definita
            ErroreComando = False
            PosizioneNelCombo = 0
            Contatore = 0
            Query = "Select SIDCopertura, DescrizioneCopertura"
            Query = Query & " from ContrattiTipiCopertura"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Query = Query & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Copertura = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))

                        ' Aggiunta dei dati nella ComboBox
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                        NuovoItem.Text = DescrizioneCopertura
                        NuovoItem.Tag = Copertura
                        ImageComboTipiCopertura.AddItem(NuovoItem)
                        ' For example, not-defined coverage at 0 and sorted coverages X and Y at 1
                        ' and 2: if the hardware's coverage is Y, PosizioneNelCombo ends at 2.
                        If Copertura = SIDCopertura Then
                            PosizioneNelCombo = Contatore
                        End If
                        Contatore += 1
                    End If
                    .Close()
                End With
            Else
                ' A denied coverage leaves one disabled entry tagged with the current
                ' SIDCopertura. The chart below is still drawn for that ID.
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(NuovoItem)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If

            If Not ErroreComando Then
                ' Definizione del corretto testo della Scadenza Copertura

                ' Recupero dei dati delle Coperture
                Query = "Select SIDCopertura, DescrizioneCopertura"
                Query = Query & " from ContrattiTipiCopertura"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Query = Query & "   and SIDCopertura <> '" & SIDContratto.ToString & "'"
                Query = Query & " order by DescrizioneCopertura"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            Do While .Read()
                                Copertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                ' Aggiunta dei dati nella ComboBox
                                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                NuovoItem.Text = DescrizioneCopertura
                                NuovoItem.Tag = Copertura
                                ImageComboTipiCopertura.AddItem(NuovoItem)
                                If Copertura = SIDCopertura Then
                                    PosizioneNelCombo = Contatore
                                End If
                                Contatore += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiCopertura.Clear()
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(NuovoItem)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
                ImageComboTipiCopertura.SelectedIndex = PosizioneNelCombo
            End If


            ' Disegno del Grafico
            ErroreComando = False
            ' The chart is drawn once here for the hardware's coverage. Later it is redrawn by the
            ' coverage handler and by a contract change.
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)


            ' Determinazione della porzione del Gruppi di Supporto
            PosizioneNelCombo = 0
            Contatore = 0

            ' Inserimento del Gruppo Supporto non definito
            NuovoItem = New LanleRix.ImageControls.ImageControlItem
            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            NuovoItem.Text = My.Resources.Gruppo_di_supporto_non_definito
            NuovoItem.Tag = GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(NuovoItem)
            ' The not-defined entry is compared directly because it is added by code and does not
            ' come from a query.
            If SIDGruppoSupporto = GUID_SISTEMA Then
                PosizioneNelCombo = Contatore
            End If
            Contatore += 1

            ' Recupero dei dati degli Gruppi di Supporto
            Query = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            Query = Query & " from GruppiSupporto"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Excluding GUID_SISTEMA keeps a system group row in the table from appearing a second
            ' time after the code-made entry.
            Query = Query & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
            Query = Query & " order by DescrizioneGruppoSupporto"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        Do While .Read()
                            GruppoSupporto = .GetGuid(0)
                            DescrizioneGruppoSupporto = Trim(.GetString(1))

                            ' Aggiunta dei dati nella ComboBox
                            NuovoItem = New LanleRix.ImageControls.ImageControlItem
                            NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            NuovoItem.Text = DescrizioneGruppoSupporto
                            NuovoItem.Tag = GruppoSupporto
                            ImageComboGruppiSupporto.AddItem(NuovoItem)
                            If GruppoSupporto = SIDGruppoSupporto Then
                                PosizioneNelCombo = Contatore
                            End If
                            Contatore += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' On failure the list is cleared, so the only item is a disabled denied entry
                ' tagged with the current SIDGruppoSupporto.
                ImageComboGruppiSupporto.Clear()
                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoItem.Tag = SIDGruppoSupporto
                ImageComboGruppiSupporto.AddItem(NuovoItem)
                ImageComboGruppiSupporto.SelectedIndex = 0
                ImageComboGruppiSupporto.Enabled = False
            End If
            ' The support-group handler does not test FinestraInCaricamento, so this selection
            ' fills GridOperatori during Load.
            ImageComboGruppiSupporto.SelectedIndex = PosizioneNelCombo

            ' Chiusura del Data Base
            Connessione.Close()
        End If
    End Sub


    ' ---------------------------------
    ' OGGETTO : Calcola e visualizza le scadenze della chiamata
    Private Sub CambiaScadenzeChiamata(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, ByVal Hardware As Guid)
        ' Definizione delle variabili locali
        Dim Connessione As SqlConnection, Comando As SqlCommand
        ' Builds a single SELECT that calls three database functions with the same contract,
        ' coverage, priority, hardware and current time. It shows the returned start,
        ' response-limit and fix-limit times in the three labels.
        Dim Lettore As SqlDataReader = Nothing
        Dim Query As String = ""
        Dim ErroreFatale, ErroreComando As Boolean
        Dim Stringa As String = "", Anno As String = "", Mese As String = "", Giorno As String = ""
        Dim PartenzaTimer, LimiteAssegnazione, LimiteChiusura As Date

        Dim SPRentador As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' Ricerca della Data e Ora correnti
        Dim DateTimeAttuale As Date
        Dim Ore As String = "", Minuti As String = ""
        ' The current time is split into zero-padded parts so it can go into an ODBC timestamp
        ' literal. Seconds are always written as 00, so the time passed is accurate to the minute.
        DateTimeAttuale = Date.Now
        ' Padding then taking the rightmost digits gives fixed widths. For example, 9:05 on the
        ' 3rd of July gives "07", "03", "09" and "05", and the literal becomes { ts 'YYYY-07-03
        ' 09:05:00.000' }.
        Anno = Microsoft.VisualBasic.Right("0000" & Year(DateTimeAttuale), 4)
        Mese = Microsoft.VisualBasic.Right("00" & Month(DateTimeAttuale), 2)
        Giorno = Microsoft.VisualBasic.Right("00" & DateAndTime.Day(DateTimeAttuale), 2)
        Ore = Microsoft.VisualBasic.Right("00" & Hour(DateTimeAttuale), 2)
        Minuti = Microsoft.VisualBasic.Right("00" & Minute(DateTimeAttuale), 2)

        ' Composizione delle Query che restituiscono le varie date temporali per:
        ' - Creazione
        ' - Assegnazione
        ' - Chiusura 
        Query = "Select dbo.FNDateOpen('" & Organizzazione.ToString & "',"
        ' All three functions get their arguments in the order organization, contract, coverage,
        ' priority, hardware, time. Coverage comes before priority, the reverse of this method's
        ' parameter order.
        Query = Query & " '" & Contratto.ToString & "',"
        Query = Query & " '" & Copertura.ToString & "',"
        Query = Query & " '" & Priorità.ToString & "',"
        Query = Query & " '" & Hardware.ToString & "',"
        Query = Query & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ore & ":" & Minuti & ":00.000' }) as DataAperturaRicalcolata,"
        Query = Query & "dbo.FNDateResponseLimit('" & Organizzazione.ToString & "',"
        ' From database version 3.0.0 the two limit functions take the reference year and a
        ' literal 0 after the organization; FNDateOpen never gets them. For version 3.1 the call
        ' starts FNDateResponseLimit('org', year, 0, 'contract', ...).
        If VersioneDataBase >= New Version(3, 0, 0) Then
            Query = Query & AnnoRiferimentoCorrente & ", 0,"
        End If
        Query = Query & " '" & Contratto.ToString & "',"
        Query = Query & " '" & Copertura.ToString & "',"
        Query = Query & " '" & Priorità.ToString & "',"
        Query = Query & " '" & Hardware.ToString & "',"
        Query = Query & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ore & ":" & Minuti & ":00.000' }) as DataResponseLimiteIpotetica,"
        Query = Query & "dbo.FNDateFixLimit('" & Organizzazione.ToString & "',"
        If VersioneDataBase >= New Version(3, 0, 0) Then
            Query = Query & AnnoRiferimentoCorrente & ", 0,"
        End If
        Query = Query & " '" & Contratto.ToString & "',"
        Query = Query & " '" & Copertura.ToString & "',"
        Query = Query & " '" & Priorità.ToString & "',"
        Query = Query & " '" & Hardware.ToString & "',"
        Query = Query & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ore & ":" & Minuti & ":00.000' }) as DataFixLimiteIpotetica"

        ' Recupero delle date alle quali verranno assegnate le scadenze
        Connessione = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
        ' An Open failure saves its message in Stringa but shows nothing and leaves the labels
        ' unchanged; only a failing query reaches the message box below.
        Try
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreFatale = True
            Stringa = EccezioneSQL.Message
        End Try
        If Not ErroreFatale Then
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
                Stringa = EccezioneSQL.Message
            End Try
            If Not ErroreComando Then
                With Lettore
                    ' If no row comes back, the three dates keep the default Date value and are
                    ' formatted into the labels as is.
                    If .HasRows Then
                        .Read()
                        PartenzaTimer = .GetDateTime(0)
                        LimiteAssegnazione = .GetDateTime(1)
                        LimiteChiusura = .GetDateTime(2)
                    End If
                    .Close()
                End With

                ' Esposizione delle date nell'apposita etichetta
                LabelPartenzaTimer2.Text = Format(PartenzaTimer, FormatoDataOraLunga)
                ' All three dates use the long date-time format passed to CaricaDati.
                LabelLimiteAssegnazione2.Text = Format(LimiteAssegnazione, FormatoDataOraLunga)
                LabelLimiteChiusura2.Text = Format(LimiteChiusura, FormatoDataOraLunga)
            Else
                ' A failing query shows the server's error text once, and all three labels read
                ' ACCESSO_NEGATO.
                MsgBox(Stringa, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                LabelPartenzaTimer2.Text = My.Resources.ACCESSO_NEGATO
                LabelLimiteAssegnazione2.Text = My.Resources.ACCESSO_NEGATO
                LabelLimiteChiusura2.Text = My.Resources.ACCESSO_NEGATO
            End If
            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancels every label edit, so the location tree is read-only.
    ''' </summary>
    Private Sub Albero_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Cancels every collapse, so the expanded chain built by CaricaDati stays open.
    ''' </summary>
    Private Sub Albero_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeCollapse
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Reacts to a user's change of priority: it reads the new response and fix minutes for the
    ''' current contract, updates the minute labels, and recomputes the deadlines. It does nothing
    ''' while FinestraInCaricamento is True.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        ' Tabella delle variabili
        Dim Connessione As SqlConnection, Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim Query As String, ErroreFatale, ErroreComando As Boolean

        ' Valorizzazione della variabile locale
        Dim NuovoItem As LanleRix.ImageControls.ImageControlItem

        ' Acquisizione della Priorità selezionata
        Dim SPGenerici As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' The flag is True during Load and whenever code sets SelectedIndex itself; that keeps
        ' this handler from re-reading data for selections the code makes.
        If Not FinestraInCaricamento Then
            ' SelectedItem.Tag is an Object converted implicitly to Guid. Every item added to this
            ' combo carries a Guid tag.
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            ' Recupero dei dati
            Connessione = New SqlConnection(SPGenerici.StringaConnessione(NomeServer, NomeDataBase))
            Try
                Connessione.Open()
            Catch EccezioneSQL As Exception
                ErroreFatale = True
            End Try
            If Not ErroreFatale Then
                ' Both the organization and the current contract are matched, so the minutes come
                ' from the priority as defined for that contract.
                Query = "Select MinutiResponse, MinutiFix"
                Query = Query & " from ContrattiTipiPriorità"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Query = Query & "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            ' A priority with no row for this contract gets 0 response and 0 fix
                            ' minutes.
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    ' On failure the priority becomes GUID_NULLO and the combo is replaced by a
                    ' single disabled denied entry.
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    SIDPriorità = GUID_NULLO
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.Clear()
                    ImageComboTipiPriorità.AddItem(NuovoItem)
                    ' The flag is raised around the programmatic selection so that it does not
                    ' come back into this handler; it is dropped again right after.
                    FinestraInCaricamento = True
                    ImageComboTipiPriorità.SelectedIndex = 0
                    FinestraInCaricamento = False
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
                Connessione.Close()
            End If
            ' Runs whenever the form is not loading, even after a failure, so the deadlines always
            ' reflect the current SIDPriorità, GUID_NULLO included.
            CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
        End If
    End Sub

    ''' <summary>
    ''' A user's change of coverage redraws the weekly chart and recomputes the deadlines with the
    ''' new coverage; nothing happens while the form is loading.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        ' Acquisizione della Copertura selezionata
        If Not FinestraInCaricamento Then
            ' As with priorities, the item's Tag is the coverage Guid.
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag

            '' Recupero dei dati
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
            CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.LostFocus

    End Sub


    ''' <summary>
    ''' Lists the operators of the chosen support group in GridOperatori, with each operator's login
    ''' and counts of open and suspended calls. It runs on every selection, including the one made
    ''' during Load.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        ' Definizione delle variabili locali e dei dati generici
        Dim Connessione As SqlConnection, Comando As SqlCommand, Lettore As SqlDataReader = Nothing
        Dim Query As String, ErroreFatale, ErroreComando As Boolean
        Dim ColonnaLogin As New DataGridViewTextBoxColumn()
        Dim ColonnaOperatore As New DataGridViewTextBoxColumn()
        Dim ColonnaChiamateAperte As New DataGridViewTextBoxColumn()
        Dim ColonnaChiamateSospese As New DataGridViewTextBoxColumn()
        ' Variabili locali alla seconda connessione
        Dim ConnessioneChiamate As SqlConnection
        Dim ComandoChiamate As SqlCommand
        Dim LettoreChiamate As SqlDataReader = Nothing
        Dim QueryChiamate As String
        Dim ErroreFataleChiamate As Boolean, ErroreQueryChiamate As Boolean
        Dim ChiamateAssegnateAperte, ChiamateAssegnateSospese As Long

        ' Caricamento degli elementi
        Dim SPRentador As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' The group is taken from the selected item on every call, with no FinestraInCaricamento
        ' check.
        SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag


        ' Inserimento delle colonne nella griglia
        If GridOperatori.Columns.Count = 0 Then
            ColonnaLogin.ValueType = New String("").GetType
            ColonnaLogin.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
            ColonnaLogin.HeaderText = My.Resources.Login
            ColonnaLogin.Name = "Login"
            ColonnaLogin.Visible = True
            ' A column that cannot be added produces a critical message box, and the method goes
            ' on with the remaining columns.
            Try
                GridOperatori.Columns.Add(ColonnaLogin)
            Catch EccezioneSQL As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ColonnaOperatore.ValueType = New String("").GetType
            ColonnaOperatore.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
            ColonnaOperatore.HeaderText = My.Resources.Operatore
            ColonnaOperatore.Name = "Operatore"
            ColonnaOperatore.Visible = True
            Try
                GridOperatori.Columns.Add(ColonnaOperatore)
            Catch EccezioneSQL As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ColonnaChiamateAperte.ValueType = New String("").GetType
            ColonnaChiamateAperte.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
            ColonnaChiamateAperte.DefaultCellStyle.ForeColor = Color.Red
            ColonnaChiamateAperte.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaChiamateAperte.HeaderText = My.Resources.Aperte
            ColonnaChiamateAperte.Name = "ChiamateAperte"
            ColonnaChiamateAperte.Visible = True
            Try
                GridOperatori.Columns.Add(ColonnaChiamateAperte)
            Catch EccezioneSQL As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ColonnaChiamateSospese.ValueType = New String("").GetType
            ColonnaChiamateSospese.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
            ColonnaChiamateSospese.DefaultCellStyle.ForeColor = Color.Blue
            ColonnaChiamateSospese.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ColonnaChiamateSospese.HeaderText = My.Resources.Sospese
            ColonnaChiamateSospese.Name = "ChiamateSospese"
            ColonnaChiamateSospese.Visible = True
            Try
                GridOperatori.Columns.Add(ColonnaChiamateSospese)
            Catch EccezioneSQL As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        Else
            ' Cancellazione dei campi precedenti
            GridOperatori.Rows.Clear()
        End If


        ' Recupero dei dati dell'Operatore
        Connessione = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreFatale = True
        End Try
        ' Apertura della seconda connessione
        ConnessioneChiamate = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneChiamate.Open()
        Catch EccezioneSQL As Exception
            ErroreFataleChiamate = True
        End Try
        ' When the first connection fails, the grid keeps its columns but gets no rows, and no
        ' message is shown.
        If Not ErroreFatale Then
            ' suser_sname turns the stored Windows SID into a login name. The same function is
            ' applied to SIDOperatoreAssegnato in the count queries, so the two sides match by
            ' login name.
            Query = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore, DescrizioneOperatore"
            Query = Query & " from GruppiSupportoOperatori"
            Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Query = Query & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            Query = Query & " order by DescrizioneOperatore"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then
                With Lettore
                    If .HasRows Then
                        Do While .Read
                            SIDOperatore = .GetGuid(0)
                            ' suser_sname returns NULL for a SID the server cannot resolve, and
                            ' GetString then throws; the placeholder "---\---" is used instead.
                            Try
                                LoginOperatore = Trim(.GetString(1))
                            Catch ecc As Exception
                                LoginOperatore = "---\---"
                            End Try
                            DescrizioneOperatore = Trim(.GetString(2))


                            ' Recupero delle chiamate aperte dall'operatore
                            ChiamateAssegnateAperte = 0
                            ChiamateAssegnateSospese = 0
                            ' When the second connection failed, both counts stay 0 for every
                            ' operator.
                            If Not ErroreFataleChiamate Then
                                ErroreQueryChiamate = False
                                QueryChiamate = "Select count(*) as ChiamateAssegnateAperte"
                                QueryChiamate &= " from StoricoChiamate"
                                ' Open calls are assigned and not closed; the later query counts
                                ' suspended and not closed. A call that is both assigned and
                                ' suspended is counted in both columns.
                                QueryChiamate &= " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                QueryChiamate &= " and DataChiusura is null"
                                QueryChiamate &= " and DataAssegnazione is not null"
                                ComandoChiamate = New SqlCommand(QueryChiamate, ConnessioneChiamate)
                                ComandoChiamate.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                Try
                                    LettoreChiamate = ComandoChiamate.ExecuteReader
                                Catch EccezioneSQL As Exception
                                    ErroreQueryChiamate = True
                                End Try
                                If Not ErroreQueryChiamate Then
                                    With LettoreChiamate
                                        If .HasRows Then
                                            .Read()
                                            ' count(*) returns an int, read with GetInt32. A
                                            ' failing count query leaves that count at 0.
                                            ChiamateAssegnateAperte = .GetInt32(0)
                                        End If
                                        .Close()
                                    End With
                                End If

                                ' Recupero delle chiamate sospese dall'operatore
                                ErroreQueryChiamate = False
                                ' Uses the same login parameter as the open-call count, on a new
                                ' command over the second connection.
                                QueryChiamate = "Select count(*) as ChiamateAssegnateSospese"
                                QueryChiamate &= " from StoricoChiamate"
                                QueryChiamate &= " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                QueryChiamate &= " and DataChiusura is null"
                                QueryChiamate &= " and DataSospensione is not null"
                                ComandoChiamate = New SqlCommand(QueryChiamate, ConnessioneChiamate)
                                ComandoChiamate.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                Try
                                    LettoreChiamate = ComandoChiamate.ExecuteReader
                                Catch EccezioneSQL As Exception
                                    ErroreQueryChiamate = True
                                End Try
                                If Not ErroreQueryChiamate Then
                                    With LettoreChiamate
                                        If .HasRows Then
                                            .Read()
                                            ChiamateAssegnateSospese = .GetInt32(0)
                                        End If
                                        .Close()
                                    End With
                                End If
                            End If

                            ' Aggiunta delle righe nella griglia
                            GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
                            Try
                                ' Rows.Add returns the index of the new row, which is then used to
                                ' address its cells by column name.
                                UltimaRiga = GridOperatori.Rows.Add
                            Catch EccezioneSQL As Exception
                                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            ' NuovaRiga.Tag gets the operator's ID below, so a row can be traced
                            ' back to its operator without the text columns.
                            NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)
                            Cella = GridOperatori.Item(GridOperatori.Columns("Operatore").Index, UltimaRiga)
                            Cella.Value = DescrizioneOperatore
                            Cella = GridOperatori.Item(GridOperatori.Columns("Login").Index, UltimaRiga)
                            Cella.Value = LoginOperatore
                            Cella = GridOperatori.Item(GridOperatori.Columns("ChiamateAperte").Index, UltimaRiga)
                            Cella.Value = ChiamateAssegnateAperte
                            Cella = GridOperatori.Item(GridOperatori.Columns("ChiamateSospese").Index, UltimaRiga)
                            Cella.Value = ChiamateAssegnateSospese
                            NuovaRiga.Tag = SIDOperatore
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' A denied operator query leaves one bold row whose operator cell reads
                ' ACCESSO_NEGATO. The grid and the group combo are both disabled.
                GridOperatori.Rows.Clear()
                GridOperatori.Enabled = False
                UltimaRiga = GridOperatori.Rows.Add
                NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)
                NuovaRiga.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                Cella = GridOperatori.Item(GridOperatori.Columns("Operatore").Index, UltimaRiga)
                Cella.Value = My.Resources.ACCESSO_NEGATO
                ImageComboGruppiSupporto.Enabled = False
            End If
        End If
        ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColonnaLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColonnaChiamateAperte.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColonnaChiamateSospese.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ' Both connections are closed here whichever branch ran.
        Connessione.Close()
        ConnessioneChiamate.Close()
    End Sub

    ' OGGETTO : disegna il grafico settimanale di occupazione di risorse
    '           (coerente con le risorse).
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        ' Definizione delle variabili locali e dei dati generici
        Dim Connessione As SqlConnection, Comando As SqlCommand
        ' Redraws PictureBoxGrafico from a fresh copy of the empty calendar. Each coverage period
        ' becomes a magenta rectangle in its weekday column, placed vertically by start and end
        ' minute.
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreFatale, ErroreComando As Boolean, Query As String
        Dim TipoGiorno As Byte
        Dim OraInizio, OraFine As Date
        Dim Offset, PercScala As Long, OffsetX As Single, ScalaX As Double, _
            MinutiInizio, MinutiFine As Single
        Dim xRettangoloInizio, xRettangoloFine, yRettangoloInizio, yRettangoloFine As Long
        Dim MarginePosizioneX, MargineX As Integer, _
            DistanzaVerticaleSeteContani As Integer

        Dim SPRentador As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)


        ' Recupero delle Informazioni
        Connessione = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreFatale = True
        End Try
        If Not ErroreFatale Then

            ' Valorizzazione delle grandezze di riferimento nel grafico
            Offset = 15
            PercScala = 83
            MarginePosizioneX = 43
            MargineX = 22
            DistanzaVerticaleSeteContani = 11
            ' ScalaX is 68 pixels over 1440 minutes, about 0.0472 pixels per minute. Each hour
            ' moves the bar about 2.83 pixels down.
            ScalaX = (PercScala - Offset) / 1440

            ' Selezione dei Periodi della Copertura del Contratto
            Query = "Select GiornoDellaSettimana, OraInizio, OraFine"
            ' Periods come ordered by weekday and start time, one rectangle per row; overlapping
            ' periods are drawn one over another.
            Query = Query & " from ContrattiTipiCoperturaPeriodi"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & Contratto.ToString & "'"
            Query = Query & "   and SIDCopertura = '" & Copertura.ToString & "'"
            Query = Query & " order by GiornoDellaSettimana, OraInizio"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreComando = True
            End Try
            If Not ErroreComando Then

                ' Cancellazione del grafico precedente
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                ' The displayed image is replaced by a clone of the empty template before the old
                ' one is disposed, so the PictureBox never points at a disposed image and the
                ' template stays clean.
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
                With Lettore
                    If .HasRows Then
                        Do While .Read
                            TipoGiorno = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)
                            ' Only hour and minute of the stored times are used, so a period from
                            ' 08:30 to 12:00 becomes minute 510 to minute 720.
                            MinutiInizio = OraInizio.Hour * 60 + OraInizio.Minute
                            MinutiFine = OraFine.Hour * 60 + OraFine.Minute
                            ' A period ending at 00:00 gives minute 0 and would be drawn back up
                            ' towards the top of the column. When OraFine differs from OraInizio,
                            ' 00:00 is read as 1440, the bottom of the day. The comparison uses
                            ' the full DateTime, so only an end value equal to the start value
                            ' stays at 0.
                            If Date.Compare(OraFine, OraInizio) <> 0 And MinutiFine = 0 Then
                                MinutiFine = 1440
                            End If
                            ' Minutes become pixels: 08:00 gives 480 × 0.0472 + 15 ≈ 37.67, and
                            ' 17:00 gives 1020 × 0.0472 + 15 ≈ 63.17. MinutiFine is reused to hold
                            ' the pixel value.
                            OffsetX = MinutiInizio * ScalaX + Offset
                            MinutiFine = MinutiFine * ScalaX + Offset
                            ' The weekday byte picks the column. Day 1 spans x 43 to 54 and day 3
                            ' spans 87 to 98, so the day value is expected to start at 1.
                            xRettangoloInizio = MarginePosizioneX + (TipoGiorno - 1) * MargineX
                            ' CLng rounds to the nearest integer, with halves going to the even
                            ' one, so 37.67 becomes 38 and 63.17 becomes 63.
                            yRettangoloInizio = CLng(OffsetX)
                            xRettangoloFine = MarginePosizioneX + (TipoGiorno - 1) * MargineX + DistanzaVerticaleSeteContani
                            yRettangoloFine = CLng(MinutiFine)
                            ' Draws straight into the bitmap shown by PictureBoxGrafico, with a
                            ' black border and a magenta fill.
                            DisegnaRettangolo(PictureBoxGrafico.Image, xRettangoloInizio, yRettangoloInizio, xRettangoloFine, yRettangoloFine, Color.Magenta, Color.Black)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' When the periods cannot be read, the coverage combo is disabled and the
                ' forbidden calendar is shown instead of bars.
                ImageComboTipiCopertura.Enabled = False
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
            End If

            ' Chiusura delle connessioni
            Connessione.Close()
        End If
    End Sub

    ' ------------------------------------------------------
    ' Oggetto: esegue il disegno dei rettangoli nel grafico
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, _
                                  ByVal x1 As Long, _
                                  ByVal y1 As Long, _
                                  ByVal x2 As Long, _
                                  ByVal y2 As Long, _
                                  ByRef ColoreInterno As Color, _
                                  ByRef ColoreEsterno As Color)
        ' Fills a rectangle pixel by pixel, with both corners included and their order free. The
        ' four branches always walk from the smaller to the larger coordinate on each axis.
        Dim Contatorey As Long, Contatorex As Long
        ' When y1 equals y2 this branch still runs a single row, and every pixel of that row gets
        ' the border colour.
        If y1 < y2 Then
            ' Il rettangolo parte con y1 più piccola rispetto a quella di y2
            For Contatorey = y1 To y2
                ' Equal x values fall to the other branch and give a one-pixel column drawn all in
                ' the border colour.
                If x1 < x2 Then
                    ' Il rettangolo parte con x1 più piccola rispetto a quella di x2
                    For Contatorex = x1 To x2
                        ' Pixels on the first or last column or row get ColoreEsterno, all others
                        ' ColoreInterno. For x 43 to 54 and y 38 to 63 that is 12 × 26 pixels with
                        ' a 10 × 24 fill.
                        If Contatorex = x1 Or Contatorex = x2 Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        ElseIf (Contatorey = y1 Or Contatorey = y2) Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreInterno)
                        End If
                    Next
                Else
                    ' Il rettangolo parte con x2 più piccola rispetto a quella di x1
                    For Contatorex = x2 To x1
                        If Contatorex = x1 Or Contatorex = x2 Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        ElseIf (Contatorey = y1 Or Contatorey = y2) Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            ' Il rettangolo parte con y2 più piccola o uguale rispetto a quella di y1
            For Contatorey = y2 To y1
                If x1 < x2 Then
                    ' Il rettangolo parte con x1 più piccola rispetto a quella di x2
                    For Contatorex = x1 To x2
                        If Contatorex = x1 Or Contatorex = x2 Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        ElseIf (Contatorey = y1 Or Contatorey = y2) Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreInterno)
                        End If
                    Next
                Else
                    ' Il rettangolo parte con x2 più piccola rispetto a quella di x1
                    For Contatorex = x2 To x1
                        If Contatorex = x1 Or Contatorex = x2 Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        ElseIf (Contatorey = y1 Or Contatorey = y2) Then
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Contatorex, Contatorey, ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the contact name into the public field, trimmed, on every change, including the
    ''' prefill made by CaricaDati.
    ''' </summary>
    Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged
        NomeContatto = Trim(TextBoxNomeContatto.Text)
    End Sub

    ''' <summary>
    ''' Also runs when the phone combo writes a stored number into the box, so TelefonoContatto
    ''' follows both typing and combo picks.
    ''' </summary>
    Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged
        TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)
    End Sub

    ''' <summary>
    ''' Copies the number behind the chosen item into the phone box. It finds it by rebuilding each
    ''' "label -&gt; number" string and comparing it with the item text.
    ''' </summary>
    Private Sub ComboBoxTelefonoContatto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxTelefonoContatto.SelectedIndexChanged
        ' Variabili locali
        Dim TelefonoInserito As String

        ' The box is disabled first and re-enabled only for Nuovo_numero, so stored numbers cannot
        ' be edited, while a new number can be typed.
        SwInserimentoTelefonoViaComboBox = True
        TextBoxTelefonoContatto.Enabled = False
        TelefonoInserito = ComboBoxTelefonoContatto.SelectedItem.ToString
        ' An item that matches none of the rebuilt strings changes nothing, so the box stays
        ' disabled with its previous text.
        If TelefonoInserito = My.Resources.Nuovo_numero Then
            TextBoxTelefonoContatto.Text = ""
            TextBoxTelefonoContatto.Enabled = True
        ElseIf TelefonoInserito = My.Resources.Telefono & " -> " & Telefono Then
            TextBoxTelefonoContatto.Text = Telefono
        ElseIf TelefonoInserito = My.Resources.Telefono2 & " -> " & Telefono2 Then
            TextBoxTelefonoContatto.Text = Telefono2
        ElseIf TelefonoInserito = My.Resources.Telefono_mobile & " -> " & TelefonoMobile Then
            TextBoxTelefonoContatto.Text = TelefonoMobile
        ElseIf TelefonoInserito = My.Resources.Fax & " -> " & TelefonoFax Then
            TextBoxTelefonoContatto.Text = TelefonoFax
        ElseIf TelefonoInserito = My.Resources.Telefono_abitazione & " -> " & TelefonoAbitazione Then
            TextBoxTelefonoContatto.Text = TelefonoAbitazione
        ElseIf TelefonoInserito = My.Resources.Telefono_abitazione2 & " -> " & TelefonoAbitazione2 Then
            TextBoxTelefonoContatto.Text = TelefonoAbitazione2
        End If
    End Sub

    ''' <summary>
    ''' Lower-casing and trimming happen on every keystroke; the text box keeps what was typed.
    ''' </summary>
    Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged
        EMailContatto = Trim(LCase(TextBoxEMailContatto.Text))
    End Sub

    ''' <summary>
    ''' No loading check here, so this also fires while the list is being filled and when Load
    ''' selects index 0.
    ''' </summary>
    Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
        SIDGuasto = ImageComboTipiGuasto.SelectedItem.Tag
    End Sub

    Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged
        NoteGuasto = Trim(TextBoxNoteGuasto.Text)
    End Sub

    ''' <summary>
    ''' The three flag handlers only copy the selected Tag into their public field, just like the
    ''' fault handler.
    ''' </summary>
    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
        SIDFlag1 = ImageComboTipiFlag1.SelectedItem.Tag
    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
        SIDFlag2 = ImageComboTipiFlag2.SelectedItem.Tag
    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
        SIDFlag3 = ImageComboTipiFlag3.SelectedItem.Tag
    End Sub

    ''' <summary>
    ''' Each note field keeps the trimmed text of its box.
    ''' </summary>
    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        NoteFlag1 = Trim(TextBoxNoteFlag1.Text)
    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        NoteFlag2 = Trim(TextBoxNoteFlag2.Text)
    End Sub

    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        NoteFlag3 = Trim(TextBoxNoteFlag3.Text)
    End Sub

    ''' <summary>
    ''' Reloads everything that depends on the contract: the contract label, the priorities with
    ''' their minutes, the coverages and the chart. When a query fails, it goes back to the
    ''' hardware's original contract, priority and coverage.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        ' Definizione delle variabili locali
        Dim Connessione As SqlConnection, Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim Query As String, ErroreFatale, ErroreComando As Boolean
        Dim Priorità, Copertura As Guid
        Dim c As Integer
        Dim NuovoItem As LanleRix.ImageControls.ImageControlItem

        'Caricamento delle Coperture e delle risorse
        Dim SPRentador As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        ' Ignored while loading or while code reselects the contract, which it does under
        ' FinestraInCaricamento.
        If Not FinestraInCaricamento Then
            ' The contract chosen is taken before the dependent lists are cleared and re-enabled.
            SIDContratto = ImageComboContratti.SelectedItem.Tag

            ' Reset dello stato dei componenti proprio del Contratto
            ImageComboTipiPriorità.Clear()
            ImageComboTipiCopertura.Clear()
            ImageComboTipiPriorità.Enabled = True
            ImageComboTipiCopertura.Enabled = True

            Connessione = New SqlConnection(SPRentador.StringaConnessione(NomeServer, NomeDataBase))
            Try
                Connessione.Open()
            Catch EccezioneSQL As Exception
                ErroreFatale = True
            End Try
            If Not ErroreFatale Then
                ' The same label rules as in CaricaDatiIniziali_MULTILANGUAGE, applied to the
                ' newly chosen contract.
                Query = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Query = Query & " from Contratti"
                Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Comando = New SqlCommand(Query, Connessione)
                Try
                    Lettore = Comando.ExecuteReader
                Catch EccezioneSQL As Exception
                    ErroreComando = True
                End Try
                If Not ErroreComando Then
                    With Lettore
                        If .HasRows Then
                            .Read()
                            TipoContratto = .GetByte(0)
                            DataScadenzaContratto = .GetDateTime(1)
                            NumeroTicketUsati = .GetInt32(2)
                            NumeroTicketMax = .GetInt32(3)
                            ' If the contract row is missing, none of the three branches runs and
                            ' the label keeps its previous text.
                            If TipoContratto = 0 Then 'Contratto senza Scadenza
                                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                            If TipoContratto = 1 Then 'Contratto a Tempo con Scadenza
                                If Date.Compare(DataScadenzaContratto.Date, Date.Today) < 0 Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                            If TipoContratto = 2 Then 'Contratto a consumo
                                If NumeroTicketUsati >= NumeroTicketMax Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    ' Failure: the three IDs go back to the values saved by CaricaDati. A denied
                    ' entry tagged with the original contract is appended to the contract list and
                    ' selected.
                    SIDContratto = SIDContrattoIniziale
                    SIDPriorità = SIDPrioritàIniziale
                    SIDCopertura = SIDCoperturaIniziale
                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red

                    ' Se si verifica un errore
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDContratto
                    ImageComboContratti.AddItem(NuovoItem)
                    ' The last item is selected with the flag raised, so this handler does not run
                    ' again on its own change; all three combos are then disabled.
                    FinestraInCaricamento = True
                    ImageComboContratti.SelectedIndex = ImageComboContratti.Items.Count - 1
                    FinestraInCaricamento = False
                    ImageComboContratti.Enabled = False
                    ImageComboTipiPriorità.Clear()
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(NuovoItem)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                    ImageComboTipiCopertura.Clear()
                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                    NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                    NuovoItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(NuovoItem)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If

                ' Unlike the first load, a contract change makes the contract's GUID_SISTEMA
                ' priority current. Its ID goes into SIDPriorità and its minutes become the
                ' displayed minutes.
                If Not ErroreComando Then
                    ' Sequenza eseguita all'atto della Modifica del Contratto

                    ' Visualizzazione della Priorità Non Definita
                    Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' The GUID_SISTEMA priority row of the new contract becomes item 0 when it
                    ' exists.
                    Query = Query & " from ContrattiTipiPriorità"
                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    Query = Query & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
                    Comando = New SqlCommand(Query, Connessione)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch EccezioneSQL As Exception
                        ErroreComando = True
                    End Try
                    If Not ErroreComando Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                ' The public priority and the minutes are set directly from the
                                ' row, without waiting for the priority handler.
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)

                                ' Aggiunta dei dati nella ComboBox
                                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                                NuovoItem.Text = DescrizionePriorità
                                NuovoItem.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(NuovoItem)
                            End If
                            .Close()
                        End With
                    Else
                        ' Se si verifica un errore
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale
                        FinestraInCaricamento = True
                        ' The loop checks every item, so when the same tag appears more than once
                        ' the last match is selected.
                        For c = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(c).Tag.ToString = SIDContratto.ToString Then _
                                ImageComboContratti.SelectedIndex = c
                        Next
                        FinestraInCaricamento = False
                        ImageComboTipiPriorità.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(NuovoItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0
                        ImageComboTipiCopertura.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(NuovoItem)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                    ' Recupero dei dati delle Priorità
                    Query = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' The other priorities of the contract follow in description order; their
                    ' minutes are not read here, because the priority handler reads them when one
                    ' is chosen.
                    Query = Query & " from ContrattiTipiPriorità"
                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    Query = Query & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                    Query = Query & " order by DescrizionePriorità"
                    Comando = New SqlCommand(Query, Connessione)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch EccezioneSQL As Exception
                        ErroreComando = True
                    End Try
                    If Not ErroreComando Then
                        With Lettore
                            If .HasRows Then
                                Do While .Read()
                                    Priorità = .GetGuid(0)
                                    DescrizionePriorità = Trim(.GetString(1))

                                    ' Aggiunta dei dati nella ComboBox
                                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                                    NuovoItem.Text = DescrizionePriorità
                                    NuovoItem.Tag = Priorità
                                    ImageComboTipiPriorità.AddItem(NuovoItem)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        ' Se si verifica un errore
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale
                        FinestraInCaricamento = True
                        For c = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(c).Tag.ToString = SIDContratto.ToString Then _
                                ImageComboContratti.SelectedIndex = c
                        Next
                        FinestraInCaricamento = False
                        ImageComboTipiPriorità.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(NuovoItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0
                        ImageComboTipiCopertura.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(NuovoItem)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If
                End If

                ' Coverages are loaded only when the priority steps succeeded, and the minute
                ' labels are refreshed first.
                If Not ErroreComando Then
                    LabelMinutiResponse1.Text = MinutiResponse
                    LabelMinutiFix1.Text = MinutiFix

                    ' Visualizzazione della Copertura Non Definita
                    Query = "Select SIDCopertura, DescrizioneCopertura"
                    Query = Query & " from ContrattiTipiCopertura"
                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    Query = Query & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
                    Comando = New SqlCommand(Query, Connessione)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch EccezioneSQL As Exception
                        ErroreComando = True
                    End Try
                    If Not ErroreComando Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                ' The GUID_SISTEMA coverage becomes current and item 0, and the
                                ' chart is redrawn for it only when that row exists.
                                SIDCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                ' Aggiunta dei dati nella ComboBox
                                NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                NuovoItem.Text = DescrizioneCopertura
                                NuovoItem.Tag = SIDCopertura
                                ImageComboTipiCopertura.AddItem(NuovoItem)
                                '' Recupero dei dati
                                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                            End If
                            .Close()
                        End With
                    Else
                        ' Se si verifica un errore
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale
                        FinestraInCaricamento = True
                        For c = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(c).Tag.ToString = SIDContratto.ToString Then _
                                ImageComboContratti.SelectedIndex = c
                        Next
                        FinestraInCaricamento = False
                        ImageComboTipiPriorità.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(NuovoItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0
                        ImageComboTipiCopertura.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(NuovoItem)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                    ' Recupero dei dati delle Coperture
                    Query = "Select SIDCopertura, DescrizioneCopertura"
                    Query = Query & " from ContrattiTipiCopertura"
                    Query = Query & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query = Query & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    ' The other coverages follow in description order; the chart is redrawn for
                    ' them later, by the coverage handler.
                    Query = Query & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                    Query = Query & " order by DescrizioneCopertura"
                    Comando = New SqlCommand(Query, Connessione)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch EccezioneSQL As Exception
                        ErroreComando = True
                    End Try
                    If Not ErroreComando Then
                        With Lettore
                            If .HasRows Then
                                Do While .Read()
                                    Copertura = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    ' Aggiunta dei dati nella ComboBox
                                    NuovoItem = New LanleRix.ImageControls.ImageControlItem
                                    NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                    NuovoItem.Text = DescrizioneCopertura
                                    NuovoItem.Tag = Copertura
                                    ImageComboTipiCopertura.AddItem(NuovoItem)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        ' Se si verifica un errore
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale
                        FinestraInCaricamento = True
                        For c = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(c).Tag.ToString = SIDContratto.ToString Then _
                                ImageComboContratti.SelectedIndex = c
                        Next
                        FinestraInCaricamento = False
                        ImageComboTipiPriorità.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(NuovoItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0
                        ImageComboTipiCopertura.Clear()
                        NuovoItem = New LanleRix.ImageControls.ImageControlItem
                        NuovoItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                        NuovoItem.Text = My.Resources.ACCESSO_NEGATO
                        NuovoItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(NuovoItem)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If
                End If
                ' The connection is closed before the two lists get their selection.
                Connessione.Close()
            End If
            ' Selects the first priority and coverage with FinestraInCaricamento False. If
            ' SelectedIndexChanged fires, the priority handler re-reads the minutes and recomputes
            ' the deadlines, and the coverage handler redraws the chart and recomputes them again.
            ImageComboTipiPriorità.SelectedIndex = 0
            ImageComboTipiCopertura.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Opens the shell's default mail handler with a "mailto:" link built from the contact e-mail.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        ' Variabili locali
        Dim eMailName As String

        ' Caricamento del controllo
        eMailName = "mailto:" & Trim(TextBoxEMailContatto.Text)
        ' Nothing is started when the box is blank after trimming.
        If Trim(TextBoxEMailContatto.Text) <> "" Then
            Process.Start(eMailName)
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    Private Sub ImageComboContratti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.Load

    End Sub

    Private Sub ImageComboTipiPriorità_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    Private Sub ImageComboTipiFlag1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.Load

    End Sub
End Class
