Imports System.Data.SqlClient
Imports LanleRix.ModuloFunzioni
Imports System.Text


Partial Public Class ApriChiamata301

#Region " Parametri dell'evento al Container (solo per certi containers like RemoteSupport) e relativi metodi e procedure "

  ' Qualora si rilevi la possibilità che una chiamata possa andar in apertura, e si debba bloccare in tal senso anche l'utente Remoto,
  ' si può utilizzare questo evento. Attualmente usato solo in RemoteSupport
  Public Event DisabilitaAperturaChiamata()

#End Region

#Region " Parametri Privati della Classe "

  ''' <summary>
  ''' Set True while the form loads or while a handler rebuilds a combo by code. The contract,
  ''' priority and coverage SelectedIndexChanged handlers test it and do nothing while it is True,
  ''' so filling or resetting a list does not start their queries. The fault, flag and support-group
  ''' handlers do not test it and run on every selection change.
  ''' </summary>
  Dim FinestraInCaricamento As Boolean
  ''' <summary>
  ''' Server, database and timeout are stored by CaricaDati and reused by every later method to
  ''' build its own connection; nothing else in the class sets them, so CaricaDati has to run before
  ''' the form loads.
  ''' </summary>
  Dim NomeServer As String
  Dim NomeDataBase As String
  Dim ConnectionTimeOut As Short
  ''' <summary>
  ''' Compared with version 3.0.0 in CambiaScadenzeChiamata to choose the argument list passed to
  ''' the response and fix limit functions.
  ''' </summary>
  Dim VersioneDataBase As System.Version

  ''' <summary>
  ''' Every query in the class filters on this organization key as well as on its own key, so no
  ''' lookup reaches rows of another organization.
  ''' </summary>
  Dim SIDOrganizzazione As System.Guid
  Dim DescrizioneOrganizzazione As String
  ''' <summary>
  ''' Read from Organizzazioni by CaricaDati; also passed to the deadline functions when the
  ''' database version is 3.0.0 or later.
  ''' </summary>
  Public AnnoRiferimentoCorrente As Integer
  ''' <summary>
  ''' When False and the stored reference year is earlier than the current calendar year, CaricaDati
  ''' warns the operator with a message box.
  ''' </summary>
  Dim ModificaAnnoRiferimentoAutomaticamente As Boolean
  Dim SospensioneAmministrativa As Boolean
  Dim NoteSospensioneAmministrativa As String   
  Dim BloccoAmministrativo As Boolean
  Dim NoteBloccoAmministrativo As String

  ''' <summary>
  ''' Location keys and descriptions from the area down to the room; each description is replaced by
  ''' ACCESSO_NEGATO when its own query fails, or by non_recuperabile when the workstation row could
  ''' not be read, and the tree shows whichever text results.
  ''' </summary>
  Dim SIDArea As System.Guid
  Dim DescrizioneArea As String
  Dim SIDSito As System.Guid
  Dim DescrizioneSito As String
  Dim SIDBuilding As System.Guid
  Dim DescrizioneBuilding As String
  Dim SIDPiano As System.Guid
  Dim DescrizionePiano As String
  Dim SIDRoom As System.Guid
  Dim DescrizioneRoom As String
  ''' <summary>
  ''' The workstation comes from the hardware row; its own description becomes the default contact
  ''' name and the last location node of the tree.
  ''' </summary>
  Dim SIDPostazione As System.Guid
  Dim DescrizionePostazione As String
  ''' <summary>
  ''' Contact numbers of the workstation; each non-blank one becomes an entry of
  ''' ComboBoxTelefonoContatto written as label, arrow and number, and the selection handler finds
  ''' the number again by rebuilding exactly that text.
  ''' </summary>
  Dim Telefono As String
  Dim Telefono2 As String
  Dim TelefonoMobile As String
  Dim TelefonoFax As String
  Dim TelefonoAbitazione As String
  Dim TelefonoAbitazione2 As String
  Dim EMail As String
  ''' <summary>
  ''' The hardware object the call is opened for; together with SIDOrganizzazione it selects the row
  ''' in Hardware, and it is an argument of the deadline functions.
  ''' </summary>
  Dim SIDHardware As System.Guid
  Dim DescrizioneHardware As String
  Dim NomeNetBIOS As String
  ''' <summary>
  ''' Warranty start and length in months; the warranty end used for the label and the message is
  ''' the start plus that many months.
  ''' </summary>
  Dim DataDecorrenzaGaranzia As DateTime
  Dim DurataGaranziaMesi As Integer

  ''' <summary>
  ''' Public results read by the caller; the TextChanged handlers keep them equal to the trimmed
  ''' text boxes, and the e-mail is also lower-cased.
  ''' </summary>
  Public NomeContatto As String
  Public TelefonoContatto As String
  Public EMailContatto As String

  ''' <summary>
  ''' The hardware type key selects the icon index of the hardware node through
  ''' Icone.CodiceIconaDinamicaPerSIDTipoHardware, and TipoIcona keeps that index.
  ''' </summary>
  Dim SIDTipoHardware As System.Guid
  Dim TipoIcona As Integer
  Dim DescrizioneTipoHardware As String
  Dim SIDProduttoreHardware As System.Guid
  Dim DescrizioneProduttore As String
  Dim SIDModelloHardware As System.Guid
  Dim DescrizioneModello As String

  ''' <summary>
  ''' Starts as the hardware's contract and afterwards follows the contract combo; every priority
  ''' and coverage query filters on the current value, so a change of contract forces both lists to
  ''' be reloaded, which the contract handler does.
  ''' </summary>
  Public SIDContratto As System.Guid
  Dim DescrizioneContratto As String
  ''' <summary>
  ''' Contract kind as the label code uses it: 0 selects the Contratto_senza_scadenza text, 1
  ''' compares DataScadenzaContratto with today, 2 compares NumeroTicketUsati with NumeroTicketMax;
  ''' any other value leaves LabelTipoContratto as it was.
  ''' </summary>
  Dim TipoContratto As Byte
  Dim DataScadenzaContratto As DateTime
  Dim NumeroTicketMax As Integer
  Dim NumeroTicketUsati As Integer
  ''' <summary>
  ''' Priority chosen for the call, taken from the current contract's priorities; MinutiResponse and
  ''' MinutiFix hold that priority's minutes for the two labels.
  ''' </summary>
  Public SIDPriorità As System.Guid
  Dim DescrizionePriorità As String
  Dim MinutiResponse As Integer
  Dim MinutiFix As Integer

  ''' <summary>
  ''' Coverage chosen for the call; DisegnaGrafico draws its weekly periods and it is one of the
  ''' arguments of the deadline functions.
  ''' </summary>
  Public SIDCopertura As System.Guid
  Dim DescrizioneCopertura As String

  ''' <summary>
  ''' While the fault combo is filled, the loop writes each row's key into SIDGuasto, so after
  ''' loading it holds the last row read; it reflects the operator's choice only once the combo's
  ''' SelectedIndexChanged handler copies the selected item's tag back. The three flag keys are
  ''' filled and updated the same way.
  ''' </summary>
  Public SIDGuasto As System.Guid
  Dim DescrizioneGuasto As String
  Public NoteGuasto As String
  Public SIDFlag1 As System.Guid
  Dim DescrizioneFlag1 As String
  Public NoteFlag1 As String

  Public SIDFlag2 As System.Guid
  Dim DescrizioneFlag2 As String
  Public NoteFlag2 As String

  Public SIDFlag3 As System.Guid
  Dim DescrizioneFlag3 As String
  Public NoteFlag3 As String

  ''' <summary>
  ''' Support group for the call; every selection change in its combo stores the new tag here and
  ''' reloads GridOperatori with that group's operators.
  ''' </summary>
  Public SIDGruppoSupporto As System.Guid
  Dim DescrizioneGruppoSupporto As String
  ''' <summary>
  ''' Scratch values for the operator grid, overwritten for each operator read; the operator's key
  ''' ends up in the Tag of that operator's row.
  ''' </summary>
  Private SIDOperatore As System.Guid
  Private LoginOperatore As String
  Private DescrizioneOperatore As String

  ' Queste variabili sono usate per tenersi da parte i SID iniziali con cui si è lavorato, in modo tale che qualora ci fosse
  ' una variazione non valida, si può ripristinare il valore di partenza corretto.
  Dim SIDContrattoIniziale As System.Guid
  Dim SIDPrioritàIniziale As System.Guid
  Dim SIDCoperturaIniziale As System.Guid

  ''' <summary>
  ''' Supplies the ImageList shared by the tree and every image combo, the image keys used to pick
  ''' icons, and the extended hardware description shown in the last tree node.
  ''' </summary>
  Dim Icone As New IconeHardware.Icone

  ''' <summary>
  ''' Cursor used while adding rows to GridOperatori: the index of the row just added, the row
  ''' itself and the cell being written.
  ''' </summary>
  Dim UltimaRiga As Integer
  Dim NuovaRiga As DataGridViewRow
  Dim Cella As DataGridViewCell

  ''' <summary>
  ''' Defaults to True and is overwritten by CaricaDati; when True, hardware still under warranty
  ''' also triggers an information message, not only the red label.
  ''' </summary>
  Private SwAvvisaSeOggettoInGaranzia As Boolean = True

  Private SwInserimentoTelefonoViaComboBox As Boolean

  ''' <summary>
  ''' Format strings stored by CaricaDati; the long date-and-time format is the one passed to Format
  ''' for every date shown in labels: warranty end, contract expiry and the three deadlines.
  ''' </summary>
  Dim FormatoDataOraLunga As String
  Dim FormatoDataLunga As String

#End Region

#Region " Parametri Pubblici della Classe "



#End Region

#Region " Procedure Pubbliche della Classe "

  Sub New()

    ' Chiamata obbligatoria della finestra di progettazione.
    InitializeComponent()

    ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

  End Sub

  ''' <summary>
  ''' Must run before the form loads, because it stores the connection parameters and keys that Load
  ''' and every handler reuse. It reads in sequence the organization's reference year, the hardware
  ''' row, its workstation and then the area, site, building, floor and room, and finally builds the
  ''' tree from the organization down to the hardware. Each step feeds the next: the workstation key
  ''' comes from the hardware row, and the location keys come from the workstation row. If the
  ''' connection cannot be opened it returns at once and leaves the tree empty.
  ''' </summary>
  Public Sub CaricaDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As System.Version, _
                        ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal AvvisaSeInGaranzia As Boolean, ByVal LongDateTimeFormat As String, ByVal LongDateFormat As String)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String

    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean

    Dim NodoCorrente As TreeNode
    Dim NodoPadre As TreeNode

    Dim DataGaranzia As Date

    ' One flag per location level, set only when that level's query throws; the tree uses them to
    ' draw the level in red with its forbidden icon.
    Dim SwAccessoNegatoArea As Boolean = False
    Dim SwAccessoNegatoSito As Boolean = False
    Dim SwAccessoNegatoBuilding As Boolean = False
    Dim SwAccessoNegatoPiano As Boolean = False
    Dim SwAccessoNegatoRoom As Boolean = False
    Dim SwAccessoNegatoPostazione As Boolean = False

    NomeServer = Server
    NomeDataBase = DataBase
    ConnectionTimeOut = ConnTimeOut
    VersioneDataBase = VersioneDB

    FormatoDataOraLunga = LongDateTimeFormat
    FormatoDataLunga = LongDateFormat

    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    SIDOrganizzazione = Organizzazione
    SIDHardware = Hardware
    Me.SwAvvisaSeOggettoInGaranzia = AvvisaSeInGaranzia

    ' One connection serves every query of this method, one reader at a time: each reader is
    ' closed before the next ExecuteReader, because a SqlConnection without multiple active result
    ' sets accepts only one open reader.
    Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch SQLExc As Exception
      ConnessioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If ConnessioneNonRiuscita Then
      Exit Sub
    End If

    ' --------------------------------
    ' Punto 1: anno di riferimento
    ' -------------------------------- 
    Sql = "Select ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente"
    Sql = Sql & " from Organizzazioni"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    ' The typed getters below need a bit column and a smallint column; a NULL in either raises an
    ' exception that no Try in this method catches.
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then
      With Lettore
        ' With no matching organization row the reference year keeps its previous value and no
        ' warning appears.
        If .HasRows Then
          .Read()
          ModificaAnnoRiferimentoAutomaticamente = .GetBoolean(0)
          AnnoRiferimentoCorrente = .GetInt16(1)

          ' Se l'anno è scaduto, avviso dell'anomalia l'operatore
          If Me.AnnoRiferimentoCorrente < DatePart(DateInterval.Year, Today) And ModificaAnnoRiferimentoAutomaticamente = False Then
            ' Example: with automatic change off and a stored year one behind the current calendar
            ' year, this warning appears, but the loading continues normally.
            MsgBox(My.Resources.Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazione_è_ancora_il & " " & AnnoRiferimentoCorrente & ". " & My.Resources.Si_consiglia_di_modificare_questo_valore_prima_di_proseguire, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
          End If

        End If
        ' Closed here so the hardware query below can open its own reader on the same connection.
        .Close()
      End With
    End If

    ' --------------------------------
    ' Punto 2: Descrizione Hardware + Postazione Hardware
    ' --------------------------------
    OperazioneNonRiuscita = False
    ' The hardware row supplies the workstation key and the contract, priority, coverage and
    ' support-group keys that the later steps and the form's combos start from; all twelve columns
    ' must be non-NULL for the typed getters.
    Sql = "Select DescrizioneHardware, SIDPostazione, NomeNetBIOS, DataDecorrenzaGaranzia,"
    Sql = Sql & " DurataGaranziaMesi, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
    Sql = Sql & " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto"
    Sql = Sql & " from Hardware"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDHardware = '" & SIDHardware.ToString & "'"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then
      With Lettore
        If .HasRows Then
          .Read()

          DescrizioneHardware = Trim(.GetString(0))
          SIDPostazione = .GetGuid(1) ' Attenzione: questa SID di Postazione arriva impostata ed è quella vera, ma DOPO viene modificata qualora non accessibile in sicurezza
          NomeNetBIOS = Trim(.GetString(2))
          DataDecorrenzaGaranzia = .GetDateTime(3)
          ' GetByte requires a tinyint column, so the warranty length ranges from 0 to 255 months.
          DurataGaranziaMesi = .GetByte(4)
          SIDTipoHardware = .GetGuid(5)
          SIDProduttoreHardware = .GetGuid(6)
          SIDModelloHardware = .GetGuid(7)
          SIDContratto = .GetGuid(8)
          SIDPriorità = .GetGuid(9)
          SIDCopertura = .GetGuid(10)
          SIDGruppoSupporto = .GetGuid(11)

          ' In questa parte imposto informazioni sulla garanzia, la cui data è disponibile solo qui
          DataGaranzia = DateAdd(DateInterval.Month, DurataGaranziaMesi, DataDecorrenzaGaranzia)
          ' DateAdd by months keeps the day of the month where the target month has it, otherwise
          ' it moves to that month's last day: a start on the 31st plus one month ends on the
          ' 30th, or on the last day of February. Today has no time part, so a warranty ending
          ' today already counts as expired. Example: 24 months added to the start give the same
          ' day two years later, and if that is after today the label turns red.
          If DataGaranzia > Today Then
            LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataGaranzia, FormatoDataOraLunga)
            LabelGaranzia.ForeColor = Color.Red
          Else
            ' Zero months means no warranty length was recorded; the end date would equal the
            ' start date, so the text is shown without a date.
            If DurataGaranziaMesi > 0 Then
              LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataGaranzia, FormatoDataOraLunga)
            Else
              LabelGaranzia.Text = My.Resources.Garanzia_scaduta
            End If
            LabelGaranzia.ForeColor = Color.Black
          End If

          ' Se l'hardware è in garanzia, avviso l'operatore (anche se non siamo in un RC, lo segnalo qui)
          If DataGaranzia > Today And Me.SwAvvisaSeOggettoInGaranzia Then
            ' Shown only when SwAvvisaSeOggettoInGaranzia is True; the red label above is set
            ' either way.
            MsgBox(My.Resources.Oggetto_hardware_in_garanzia_fino_a & " " & Format(DataGaranzia, FormatoDataOraLunga), MsgBoxStyle.Information, My.Resources.Attenzione)
          End If

        End If
        .Close()
      End With
    End If

    ' Cattura i parametri predefiniti
    Me.SIDContrattoIniziale = SIDContratto
    ' Taken right after the hardware read, so these are the hardware's own contract, priority and
    ' coverage; the contract handler falls back to them when a query for a newly chosen contract
    ' fails.
    Me.SIDPrioritàIniziale = SIDPriorità
    Me.SIDCoperturaIniziale = SIDCopertura

    ' --------------------------------------------------------------------------------------------------
    ' Punto 3 : AREA + SITO + BUILDING + PIANO + ROOM + NOME POSTAZIONE + legame RtP + metodi di Contatto
    ' --------------------------------------------------------------------------------------------------
    Sql = "Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding,"
    ' The workstation key used here comes from the hardware row just read; this row gives the
    ' area-to-room keys for the five lookups that follow, plus the contact data.
    Sql = Sql & " SIDPiano, SIDRoom, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail"
    Sql = Sql & " from Postazioni"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      ' Visto che esistono tantissime prescrizioni per permessi, è normale che un operatore che non ha la selezione delle postazioni
      ' "in sicurezza" attiva, cioè con i livelli di protezione = livelli di postazione dell'operatore non possa vedere la postazione
      ' Esiste un operatore predefinito Supervisor che ha la trasparenza di postazione ma che può tornare comodo disattivarla,
      ' in modo tale da far contenta l'azienda, e gestire l'"inaccessibilità" delle postazioni fuori perimetro
      ' Questo errore, che normalmente è bloccante, qua assume un valore NON bloccante, ma informativo.
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then
      With Lettore
        If .HasRows Then
          .Read()

          ' The six phone columns and the e-mail are read with GetString, so each must be
          ' non-NULL; blank values are allowed and simply produce no combo entry.
          DescrizionePostazione = Trim(.GetString(0))
          SIDArea = .GetGuid(1)
          SIDSito = .GetGuid(2)
          SIDBuilding = .GetGuid(3)
          SIDPiano = .GetGuid(4)
          SIDRoom = .GetGuid(5)
          Telefono = Trim(.GetString(6))
          Telefono2 = Trim(.GetString(7))
          TelefonoMobile = Trim(.GetString(8))
          TelefonoFax = Trim(.GetString(9))
          TelefonoAbitazione = Trim(.GetString(10))
          TelefonoAbitazione2 = Trim(.GetString(11))
          EMail = Trim(.GetString(12))
          .Close()

          'Aggiorna le informazioni visualizzate relative al contatto legato alla sede geografica
          TextBoxNomeContatto.Text = Me.DescrizionePostazione
          TextBoxTelefonoContatto.Text = ""
          TextBoxEMailContatto.Text = Me.EMail

          ' Entry 0 is always Nuovo_numero, and each non-blank number adds one entry. Example: a
          ' workstation with only Telefono and TelefonoMobile set gives three entries, in that
          ' order.
          ComboBoxTelefonoContatto.Items.Clear()
          ComboBoxTelefonoContatto.Items.Add(My.Resources.Nuovo_numero)
          If Trim(Me.Telefono) <> "" Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono & " -> " & Me.Telefono)
          End If
          If Trim(Me.Telefono2) <> "" Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono2 & " -> " & Me.Telefono2)
          End If
          If Trim(Me.TelefonoMobile) <> "" Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_mobile & " -> " & Me.TelefonoMobile)
          End If
          If Trim(Me.TelefonoFax) <> "" Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Fax & " -> " & Me.TelefonoFax)
          End If
          If Trim(Me.TelefonoAbitazione) <> "" Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione & " -> " & Me.TelefonoAbitazione)
          End If
          If Trim(Me.TelefonoAbitazione2) <> "" Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione2 & " -> " & Me.TelefonoAbitazione2)
          End If

          ' Selecting entry 0 runs ComboBoxTelefonoContatto_SelectedIndexChanged, which empties
          ' and enables the phone box so a new number can be typed.
          ComboBoxTelefonoContatto.SelectedIndex = 0
        End If
        .Close()
      End With
    Else
      ' Blocco qua la possibilità di apertura della scheda
      SwAccessoNegatoPostazione = True
      ' The five location keys are overwritten so no later step uses them; with
      ' SwAccessoNegatoPostazione set, the area-to-room lookups are skipped and their descriptions
      ' become non_recuperabile.
      DescrizionePostazione = My.Resources.ACCESSO_NEGATO
      SIDArea = GUID_NULLO
      SIDSito = GUID_NULLO
      SIDBuilding = GUID_NULLO
      SIDPiano = GUID_NULLO
      SIDRoom = GUID_NULLO
      TextBoxNomeContatto.Text = ""
      TextBoxTelefonoContatto.Text = ""
      ComboBoxTelefonoContatto.SelectedIndex = -1
      TextBoxEMailContatto.Text = ""
    End If

    ' Entered only when the workstation row was readable, so the shared failure flag is still
    ' False here. Each lookup narrows by the keys of every level above it, so a room is found only
    ' under its own floor, building, site and area, and a failure marks only that level as denied
    ' while the others stay readable.
    If SwAccessoNegatoPostazione = False Then
      ' --------------------------------
      ' Punto 4: Descrizione Area
      ' --------------------------------
      Sql = "Select DescrizioneArea"
      Sql = Sql & " from Aree"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDArea = '" & SIDArea.ToString & "'"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then
        With Lettore
          If .HasRows Then
            .Read()

            ' With no matching row the description keeps its previous value and the level is not
            ' marked as denied; only a query that throws sets the flag.
            DescrizioneArea = Trim(.GetString(0))
          End If
          .Close()
        End With
      Else
        SwAccessoNegatoArea = True
        DescrizioneArea = My.Resources.ACCESSO_NEGATO
      End If

      ' Reset so an area failure does not mark the site as denied; the same reset precedes each
      ' following level.
      OperazioneNonRiuscita = False
      ' --------------------------------
      ' Punto 5: Descrizione Sito
      ' --------------------------------
      Sql = "Select DescrizioneSito"
      Sql = Sql & " from Siti"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDArea = '" & SIDArea.ToString & "'"
      Sql = Sql & "   and SIDSito = '" & SIDSito.ToString & "'"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then
        With Lettore
          If .HasRows Then
            .Read()

            DescrizioneSito = Trim(.GetString(0))
          End If
          .Close()
        End With
      Else
        SwAccessoNegatoSito = True
        DescrizioneSito = My.Resources.ACCESSO_NEGATO
      End If

      OperazioneNonRiuscita = False
      ' --------------------------------
      ' Punto 6: Descrizione Building
      ' --------------------------------
      Sql = "Select DescrizioneBuilding"
      Sql = Sql & " from Buildings"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDArea = '" & SIDArea.ToString & "'"
      Sql = Sql & "   and SIDSito = '" & SIDSito.ToString & "'"
      Sql = Sql & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then
        With Lettore
          If .HasRows Then
            .Read()

            DescrizioneBuilding = Trim(.GetString(0))
          End If
          .Close()
        End With
      Else
        SwAccessoNegatoBuilding = True
        DescrizioneBuilding = My.Resources.ACCESSO_NEGATO
      End If

      OperazioneNonRiuscita = False
      ' --------------------------------
      ' Punto 7: Descrizione Piano
      ' --------------------------------
      Sql = "Select DescrizionePiano"
      Sql = Sql & " from Piani"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDArea = '" & SIDArea.ToString & "'"
      Sql = Sql & "   and SIDSito = '" & SIDSito.ToString & "'"
      Sql = Sql & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
      Sql = Sql & "   and SIDPiano = '" & SIDPiano.ToString & "'"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then
        With Lettore
          If .HasRows Then
            .Read()

            DescrizionePiano = Trim(.GetString(0))
          End If
          .Close()
        End With
      Else
        SwAccessoNegatoPiano = True
        DescrizionePiano = My.Resources.ACCESSO_NEGATO
      End If

      OperazioneNonRiuscita = False
      ' --------------------------------
      ' Punto 8: Descrizione Room
      ' --------------------------------
      Sql = "Select DescrizioneRoom"
      Sql = Sql & " from Rooms"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDArea = '" & SIDArea.ToString & "'"
      Sql = Sql & "   and SIDSito = '" & SIDSito.ToString & "'"
      Sql = Sql & "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
      Sql = Sql & "   and SIDPiano = '" & SIDPiano.ToString & "'"
      Sql = Sql & "   and SIDRoom = '" & SIDRoom.ToString & "'"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then
        With Lettore
          If .HasRows Then
            .Read()

            DescrizioneRoom = Trim(.GetString(0))
          End If
          .Close()
        End With
      Else
        SwAccessoNegatoRoom = True
        DescrizioneRoom = My.Resources.ACCESSO_NEGATO
      End If

      ' The connection is closed in both branches before the tree is built, which needs no further
      ' query.
      Connessione.Close()
    Else
      ' I parametri non sono recuperabili
      DescrizioneArea = My.Resources.non_recuperabile
      ' non_recuperabile marks levels that were never queried because the workstation was
      ' unreadable; their denied flags stay False, so these nodes keep their normal icons and
      ' black text.
      DescrizioneSito = My.Resources.non_recuperabile
      DescrizioneBuilding = My.Resources.non_recuperabile
      DescrizionePiano = My.Resources.non_recuperabile
      DescrizioneRoom = My.Resources.non_recuperabile
      Connessione.Close()
    End If

    ' --------------------------------
    ' Punto 9: Disegna la parte terminale dell'albero
    ' --------------------------------
    NodoPadre = New TreeNode
    ' Root node of the tree; each node added afterwards becomes the child of the previous one and
    ' then the new parent, so the tree is a single chain ending at the hardware.
    NodoPadre.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
    NodoPadre.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
    NodoPadre.Text = DescrizioneOrganizzazione

    Albero.Nodes.Add(NodoPadre)
    NodoPadre.Expand()

    ' Comparing the string forms gives the same result as comparing the Guid values. When the area
    ' is the system key, the whole location chain is replaced by a single Carico or Scarico node,
    ' chosen by whether the workstation key equals GUID_POSTAZIONE_CARICO.
    If Not SIDArea.ToString = GUID_SISTEMA.ToString Then
      'Se non è stato scelto "NESSUN..."

      ' --------------------------------
      ' Punto 9.1: Area
      ' --------------------------------
      NodoCorrente = New TreeNode
      ' Each level follows the same pattern: normal icon and black text, or the forbidden icon and
      ' red text when its own query failed; the text is the description or its substitute.
      If SwAccessoNegatoArea = False Then
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA)
        NodoCorrente.ForeColor = Color.Black
      Else
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA_VIETATA)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AREA_VIETATA)
        NodoCorrente.ForeColor = Color.Red
      End If
      NodoCorrente.Text = DescrizioneArea

      NodoPadre.Nodes.Add(NodoCorrente)
      NodoPadre.Expand()
      NodoPadre = NodoCorrente

      ' --------------------------------
      ' Punto 9.2: Sito
      ' --------------------------------
      NodoCorrente = New TreeNode
      If SwAccessoNegatoSito = False Then
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO)
        NodoCorrente.ForeColor = Color.Black
      Else
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO_VIETATO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SITO_VIETATO)
        NodoCorrente.ForeColor = Color.Red
      End If
      NodoCorrente.Text = DescrizioneSito

      NodoPadre.Nodes.Add(NodoCorrente)
      NodoPadre.Expand()
      NodoPadre = NodoCorrente

      ' --------------------------------
      ' Punto 9.3: Building
      ' --------------------------------
      NodoCorrente = New TreeNode
      If SwAccessoNegatoBuilding = False Then
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING)
        NodoCorrente.ForeColor = Color.Black
      Else
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING_VIETATO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_BUILDING_VIETATO)
        NodoCorrente.ForeColor = Color.Red
      End If
      NodoCorrente.Text = DescrizioneBuilding

      NodoPadre.Nodes.Add(NodoCorrente)
      NodoPadre.Expand()
      NodoPadre = NodoCorrente

      ' --------------------------------
      ' Punto 9.4: Piano
      ' --------------------------------
      NodoCorrente = New TreeNode
      If SwAccessoNegatoPiano = False Then
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO)
        NodoCorrente.ForeColor = Color.Black
      Else
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO_VIETATO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PIANO_VIETATO)
        NodoCorrente.ForeColor = Color.Red
      End If
      NodoCorrente.Text = DescrizionePiano

      NodoPadre.Nodes.Add(NodoCorrente)
      NodoPadre.Expand()
      NodoPadre = NodoCorrente

      ' --------------------------------
      ' Punto 9.5: Room
      ' --------------------------------
      NodoCorrente = New TreeNode
      If SwAccessoNegatoRoom = False Then
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM)
        NodoCorrente.ForeColor = Color.Black
      Else
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM_VIETATA)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ROOM_VIETATA)
        NodoCorrente.ForeColor = Color.Red
      End If
      NodoCorrente.Text = DescrizioneRoom

      NodoPadre.Nodes.Add(NodoCorrente)
      NodoPadre.Expand()
      NodoPadre = NodoCorrente

      ' --------------------------------
      ' Punto 9.6: Postazione
      ' --------------------------------
      NodoCorrente = New TreeNode
      ' The workstation node uses SwAccessoNegatoPostazione, so it is the one drawn in red when
      ' the workstation row was unreadable, while the five levels above it show non_recuperabile
      ' in black.
      If SwAccessoNegatoPostazione = False Then
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE)
        NodoCorrente.ForeColor = Color.Black
      Else
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA)
        NodoCorrente.ForeColor = Color.Red
      End If
      NodoCorrente.Text = DescrizionePostazione

      NodoPadre.Nodes.Add(NodoCorrente)
      NodoPadre.Expand()
      NodoPadre = NodoCorrente

    Else

      If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
        NodoCorrente = New TreeNode
        ' The Carico and Scarico nodes set no ForeColor, so they use the tree's default text
        ' colour.
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARICO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARICO)
        NodoCorrente.Text = My.Resources.Carico

        NodoPadre.Nodes.Add(NodoCorrente)
        NodoPadre.Expand()
        NodoPadre = NodoCorrente
      Else
        NodoCorrente = New TreeNode
        NodoCorrente.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SCARICO)
        NodoCorrente.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SCARICO)
        NodoCorrente.Text = My.Resources.Scarico

        NodoPadre.Nodes.Add(NodoCorrente)
        NodoPadre.Expand()
        NodoPadre = NodoCorrente
      End If

    End If

    ' Called on the shared Icone instance just before its StringaHardwareCorrente is used as the
    ' text of the hardware node.
    Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

    ' --------------------------------
    ' Punto 9.7: Hardware
    ' --------------------------------
    NodoCorrente = New TreeNode
    ' The hardware node is attached under the last node added, either the workstation or the
    ' Carico or Scarico node; its icon index comes straight from Icone instead of an image key.
    Me.TipoIcona = Icone.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
    NodoCorrente.SelectedImageIndex = Me.TipoIcona
    NodoCorrente.ImageIndex = Me.TipoIcona
    NodoCorrente.Text = Icone.StringaHardwareCorrente

    NodoPadre.Nodes.Add(NodoCorrente)
    NodoPadre.Expand()

  End Sub

#End Region

#Region " Procedure Private della Classe "


  ''' <summary>
  ''' Relies on CaricaDati having run. It translates the texts, fixes the tab pages and tab order
  ''' and, outside the designer, fills the combos and computes the deadlines. FinestraInCaricamento
  ''' stays True throughout, so the selections made while filling do not start the contract,
  ''' priority and coverage queries.
  ''' </summary>
  Private Sub ApriChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    FinestraInCaricamento = True

    GlobalizzaControlli()

    ' Places the five pages at positions 0 to 4 of the tab control; the control must already hold
    ' at least five pages, otherwise the indexer throws.
    TabControlAperturaChiamata.TabPages(0) = TabPageGenerale
    TabControlAperturaChiamata.TabPages(1) = TabPageGuasto
    TabControlAperturaChiamata.TabPages(2) = TabPageFlag
    TabControlAperturaChiamata.TabPages(3) = TabPageSLA
    TabControlAperturaChiamata.TabPages(4) = TabPageGruppiSupporto
    ' The tree draws from the same dynamic ImageList as the combos, so the image indexes stored in
    ' the nodes by CaricaDati refer to this list.
    Albero.ImageList = Icone.ImageListDinamica

    ' SISTEMAZIONE DELLE LABEL DI CAMPI DI SOLA LETTURA
    LabelNomeContatto.BackColor = SystemColors.Control
    ' Gives the read-only caption labels the standard control background.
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

    TextBoxNoteGuasto.Text = ""
    TextBoxNoteFlag1.Text = ""
    TextBoxNoteFlag2.Text = ""
    TextBoxNoteFlag3.Text = ""

    Dim TabIndex As Integer = 0
    ' Tab stops are numbered in screen order: contact fields and e-mail button 0 to 4, fault and
    ' flags with their notes 5 to 12, contract, priority and coverage 13 to 15, support group 16.
    TextBoxNomeContatto.TabIndex = TabIndex : TabIndex += 1
    ComboBoxTelefonoContatto.TabIndex = TabIndex : TabIndex += 1
    TextBoxTelefonoContatto.TabIndex = TabIndex : TabIndex += 1
    TextBoxEMailContatto.TabIndex = TabIndex : TabIndex += 1
    ButtonInviaEMail.TabIndex = TabIndex : TabIndex += 1
    ImageComboTipiGuasto.TabIndex = TabIndex : TabIndex += 1
    TextBoxNoteGuasto.TabIndex = TabIndex : TabIndex += 1
    ImageComboTipiFlag1.TabIndex = TabIndex : TabIndex += 1
    TextBoxNoteFlag1.TabIndex = TabIndex : TabIndex += 1
    ImageComboTipiFlag2.TabIndex = TabIndex : TabIndex += 1
    TextBoxNoteFlag2.TabIndex = TabIndex : TabIndex += 1
    ImageComboTipiFlag3.TabIndex = TabIndex : TabIndex += 1
    TextBoxNoteFlag3.TabIndex = TabIndex : TabIndex += 1
    ImageComboContratti.TabIndex = TabIndex : TabIndex += 1
    ImageComboTipiPriorità.TabIndex = TabIndex : TabIndex += 1
    ImageComboTipiCopertura.TabIndex = TabIndex : TabIndex += 1
    ImageComboGruppiSupporto.TabIndex = TabIndex

    If Me.DesignMode Then
      ' Non carica nulla, inutile ed anche dannoso farlo caricare subito, nel designer appare rotto
    Else

      ' The combo filling only reads the hardware's contract, priority and coverage keys, so the
      ' deadlines computed next use the hardware's own values.
      CaricaDatiIniziali_MULTILANGUAGE()

      CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)

    End If

    ' Cleared only after every selection made by code, so from here on user changes run the
    ' handlers' queries.
    FinestraInCaricamento = False

  End Sub

  ''' <summary>
  ''' Copies localized texts from My.Resources into tabs, captions and labels, and loads the
  ''' calendar images: PictureBoxGraficoNascosto keeps the clean calendar that DisegnaGrafico copies
  ''' before drawing, and PictureBoxGraficoNascostoVietato the picture shown when the coverage
  ''' periods cannot be read.
  ''' </summary>
  Sub GlobalizzaControlli()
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

    PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
    PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
    PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

    LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
  End Sub

  ''' <summary>
  ''' Fills the six image combos from the organization's tables on one connection. Each list starts
  ''' with a system entry (generated here for fault, flags and support group, read from the database
  ''' for contract, priority and coverage), followed by the other rows ordered by description; the
  ''' queries exclude the system key so it is not listed twice. For contract, priority, coverage and
  ''' support group it counts positions while adding items, then selects the position of the
  ''' hardware's key, reading that contract's data or that priority's minutes on the way. Priority
  ''' and coverage are limited to the hardware's contract.
  ''' </summary>
  Private Sub CaricaDatiIniziali_MULTILANGUAGE()

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String

    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean

    Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    ' Connessione al database
    Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch SQLExc As Exception
      ConnessioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    ' Without a connection the method returns before touching any combo, leaving all six empty.
    If ConnessioneNonRiuscita Then
      Exit Sub
    End If

    ' --------------------------------------
    ' Blocco 1: TUTTI I POSSIBILI TIPIGUASTO
    ' --------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
    ' The generated system entry has no database row; selecting it makes the fault handler store
    ' GUID_SISTEMA in SIDGuasto.
    ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)
    ImageControlItem.Text = My.Resources.Guasto_non_definito
    ImageControlItem.Tag = GUID_SISTEMA
    ImageComboTipiGuasto.AddItem(ImageControlItem)

    Sql = "Select SIDGuasto, DescrizioneGuasto"
    Sql = Sql & " from TipiGuasto"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDGuasto <> '" & GUID_SISTEMA.ToString & "'"
    Sql = Sql & " order by DescrizioneGuasto"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then

      With Lettore
        If .HasRows Then
          While .Read
            SIDGuasto = .GetGuid(0)
            DescrizioneGuasto = Trim(.GetString(1))

            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)
            ImageControlItem.Text = DescrizioneGuasto
            ImageControlItem.Tag = SIDGuasto
            ImageComboTipiGuasto.AddItem(ImageControlItem)
          End While
        End If

        .Close()
      End With

    Else
      ' I tipi guasto non potrebbero essere visualizzati, mostro quindi il logo ACCESSO NEGATO
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ' The denied entry is appended after the system entry without clearing the list, so index 0,
      ' selected below, is still the system entry, while the combo is disabled and the container
      ' is told through DisabilitaAperturaChiamata.
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = GUID_NULLO
      ImageComboTipiGuasto.AddItem(ImageControlItem)
      ImageComboTipiGuasto.Enabled = False
      ' Evento di avviso
      RaiseEvent DisabilitaAperturaChiamata()
    End If

    ImageComboTipiGuasto.SelectedIndex = 0

    ' ------------------------------------
    ' Blocco 2 : TUTTI I POSSIBILI TIPIFLAG1
    ' ------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
    ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
    ImageControlItem.Text = My.Resources.Flag_non_definito
    ImageControlItem.Tag = GUID_SISTEMA
    ImageComboTipiFlag1.AddItem(ImageControlItem)

    OperazioneNonRiuscita = False
    Sql = "Select SIDFlag1, DescrizioneFlag1"
    Sql = Sql & " from TipiFlag1"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDFlag1 <> '" & GUID_SISTEMA.ToString & "'"
    Sql = Sql & " order by DescrizioneFlag1"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then

      With Lettore
        If .HasRows Then
          While .Read
            SIDFlag1 = .GetGuid(0)
            DescrizioneFlag1 = Trim(.GetString(1))

            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            ImageControlItem.Text = DescrizioneFlag1
            ImageControlItem.Tag = SIDFlag1
            ImageComboTipiFlag1.AddItem(ImageControlItem)
          End While
        End If

        .Close()
      End With

    Else
      ' Unlike the fault list, each flag list is cleared first, so the disabled combo holds only
      ' the denied entry; it is tagged GUID_SISTEMA, so the flag handler stores the system key.
      ImageComboTipiFlag1.Clear()
      ' Metto le stringhe libere nel ComboBox per visualizzare il campo Flag1
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = GUID_SISTEMA
      ImageComboTipiFlag1.AddItem(ImageControlItem)
      ImageComboTipiFlag1.Enabled = False
    End If

    ImageComboTipiFlag1.SelectedIndex = 0

    ' ------------------------------------
    ' Blocco 3 : TUTTI I POSSIBILI TIPIFLAG2
    ' ------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
    ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
    ImageControlItem.Text = My.Resources.Flag_non_definito
    ImageControlItem.Tag = GUID_SISTEMA
    ImageComboTipiFlag2.AddItem(ImageControlItem)

    OperazioneNonRiuscita = False
    Sql = "Select SIDFlag2, DescrizioneFlag2"
    Sql = Sql & " from TipiFlag2"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDFlag2 <> '" & GUID_SISTEMA.ToString & "'"
    Sql = Sql & " order by DescrizioneFlag2"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then

      With Lettore
        If .HasRows Then
          While .Read
            SIDFlag2 = .GetGuid(0)
            DescrizioneFlag2 = Trim(.GetString(1))

            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            ImageControlItem.Text = DescrizioneFlag2
            ImageControlItem.Tag = SIDFlag2
            ImageComboTipiFlag2.AddItem(ImageControlItem)
          End While
        End If

        .Close()
      End With

    Else
      ' Same handling as for the first flag: only the denied entry, tagged GUID_SISTEMA, and the
      ' combo disabled.
      ImageComboTipiFlag2.Clear()
      ' Metto le stringhe libere nel ComboBox per visualizzare il campo Flag2
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = GUID_SISTEMA
      ImageComboTipiFlag2.AddItem(ImageControlItem)
      ImageComboTipiFlag2.Enabled = False
    End If

    ImageComboTipiFlag2.SelectedIndex = 0

    ' ------------------------------------
    ' Blocco 4 : TUTTI I POSSIBILI TIPIFLAG3
    ' ------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
    ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
    ImageControlItem.Text = My.Resources.Flag_non_definito
    ImageControlItem.Tag = GUID_SISTEMA
    ImageComboTipiFlag3.AddItem(ImageControlItem)

    OperazioneNonRiuscita = False
    Sql = "Select SIDFlag3, DescrizioneFlag3"
    Sql = Sql & " from TipiFlag3"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDFlag3 <> '" & GUID_SISTEMA.ToString & "'"
    Sql = Sql & " order by DescrizioneFlag3"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then

      With Lettore
        If .HasRows Then
          While .Read
            SIDFlag3 = .GetGuid(0)
            DescrizioneFlag3 = Trim(.GetString(1))

            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            ImageControlItem.Text = DescrizioneFlag3
            ImageControlItem.Tag = SIDFlag3
            ImageComboTipiFlag3.AddItem(ImageControlItem)
          End While
        End If

        .Close()
      End With

    Else
      ' Same handling as for the other two flags.
      ImageComboTipiFlag3.Clear()
      ' Metto le stringhe libere nel ComboBox per visualizzare il campo Flag3
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = GUID_SISTEMA
      ImageComboTipiFlag3.AddItem(ImageControlItem)
      ImageComboTipiFlag3.Enabled = False
    End If

    ImageComboTipiFlag3.SelectedIndex = 0

    ' ------------------------------------
    ' Blocco 5 : TUTTI I POSSIBILI CONTRATTI
    ' ------------------------------------

    OperazioneNonRiuscita = False
    ' IndiceContratto is the position to select at the end of a block and NumeroRecord the
    ' position of the next item added; both are reset and reused for priority, coverage and
    ' support group.
    Dim IndiceContratto As Integer = 0
    Dim NumeroRecord As Integer = 0

    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    Sql = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
    Sql = Sql & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
    Sql = Sql & " from Contratti"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    ' Only the system contract first, so it takes position 0 ahead of the alphabetical list of the
    ' others.
    Sql = Sql & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then
      With Lettore
        If .HasRows Then

          .Read()
          ' Values go to T_ locals and are copied into the contract fields only when this row is
          ' the hardware's contract, so the label below describes the preselected contract.
          Dim T_SIDContratto As System.Guid = .GetGuid(0)
          DescrizioneContratto = Trim(.GetString(1))
          Dim T_TipoContratto As Byte = .GetByte(2)
          Dim T_DataScadenzaContratto As DateTime = .GetDateTime(3)
          Dim T_NumeroTicketUsati As Integer = .GetInt32(4)
          Dim T_NumeroTicketMax As Integer = .GetInt32(5)

          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
          ImageControlItem.Text = DescrizioneContratto
          ImageControlItem.Tag = T_SIDContratto

          ImageComboContratti.AddItem(ImageControlItem)

          If T_SIDContratto = SIDContratto Then
            ' Se il SIDContratto è quello del Contratto Base, inserisco anche i parametri del contratto
            ' Qualora il Contratto di Hardware sia quello base Nessun Contratto.
            IndiceContratto = NumeroRecord
            TipoContratto = T_TipoContratto
            DataScadenzaContratto = T_DataScadenzaContratto
            NumeroTicketUsati = T_NumeroTicketUsati
            NumeroTicketMax = T_NumeroTicketMax
          End If
        End If

        .Close()
      End With

    Else
      ' Blocco per accesso negato

      ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ' The single denied entry carries the current SIDContratto as tag, so the contract key stays
      ' the hardware's.
      ImageControlItem.Tag = SIDContratto
      ImageComboContratti.AddItem(ImageControlItem)

      ' Nella prossima istruzione evito di raddoppiare il messaggio che appare, il ComboBox ha un solo elemento, che è errato
      ImageComboContratti.SelectedIndex = 0
      ImageComboContratti.Enabled = False

    End If

    If OperazioneNonRiuscita = False Then
      ' Positions of the remaining contracts start at 1, the slot after the system contract.
      NumeroRecord = NumeroRecord + 1

      ' Aggiungo gli altri contrattì
      Sql = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
      Sql = Sql & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
      Sql = Sql & " from Contratti"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDContratto <> '" & GUID_SISTEMA.ToString & "'"
      Sql = Sql & " order by DescrizioneContratto"

      ' Each contract row is read with GetByte and GetInt32, so the kind must be tinyint and the
      ' ticket counts int, all non-NULL.
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If Not OperazioneNonRiuscita Then
        With Lettore
          If .HasRows Then

            While .Read
              Dim T_SIDContratto As System.Guid = .GetGuid(0)
              DescrizioneContratto = Trim(.GetString(1))
              Dim T_TipoContratto As Byte = .GetByte(2)
              Dim T_DataScadenzaContratto As DateTime = .GetDateTime(3)
              Dim T_NumeroTicketUsati As Integer = .GetInt32(4)
              Dim T_NumeroTicketMax As Integer = .GetInt32(5)

              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
              ImageControlItem.Text = DescrizioneContratto
              ImageControlItem.Tag = T_SIDContratto

              ImageComboContratti.AddItem(ImageControlItem)

              If T_SIDContratto = SIDContratto Then
                ' Se il SIDContratto è uguale al Contratto Base lo seleziono e acquisisco le costanti di contratto.
                IndiceContratto = NumeroRecord
                TipoContratto = T_TipoContratto
                DataScadenzaContratto = T_DataScadenzaContratto
                NumeroTicketUsati = T_NumeroTicketUsati
                NumeroTicketMax = T_NumeroTicketMax
              End If
              ' Incrementa il counter e prosegue con la prossima riga
              NumeroRecord = NumeroRecord + 1
            End While
          End If

          .Close()
        End With

      Else
        ' Blocco per accesso negato

        ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
        ImageComboContratti.Clear()
        ' When this second query fails the list is rebuilt with only the denied entry, dropping
        ' the system contract already added.
        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
        ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ImageControlItem.Tag = SIDContratto
        ImageComboContratti.AddItem(ImageControlItem)

        ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
        ImageComboContratti.SelectedIndex = 0
        ImageComboContratti.Enabled = False

      End If

      ' FinestraInCaricamento is True here, so selecting the hardware's contract does not run the
      ' contract handler's queries.
      ImageComboContratti.SelectedIndex = IndiceContratto

    End If ' Questo serve ad evitare di doppiare il messaggio in caso di OperazioneNonRiuscita

    ' Condizione di scaduto o attivo
    If OperazioneNonRiuscita = False Then
      If TipoContratto = 0 Then
        LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
        LabelTipoContratto.ForeColor = Color.Black
      End If
      If TipoContratto = 1 Then
        ' Only the date parts are compared, so a contract expiring today is still shown as active.
        If DataScadenzaContratto.Date < Today.Date Then
          LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
          LabelTipoContratto.ForeColor = Color.Red
        Else
          LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
          LabelTipoContratto.ForeColor = Color.Black
        End If
      End If
      ' Example for kind 2: 10 used of 10 gives the exhausted text in red, while 9 used of 10
      ' shows the usage text with 9 and 10 in black.
      If TipoContratto = 2 Then
        If NumeroTicketUsati >= NumeroTicketMax Then
          LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
          LabelTipoContratto.ForeColor = Color.Red
        Else
          LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
          LabelTipoContratto.ForeColor = Color.Black
        End If
      End If
    Else
      ' Blocco in caso di accesso negato
      LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
      LabelTipoContratto.ForeColor = Color.Red

    End If

    ' From here IndiceContratto holds a priority position, not a contract one.
    OperazioneNonRiuscita = False
    IndiceContratto = 0
    NumeroRecord = 0

    ' ------------------------------------
    ' Blocco 6 : TUTTI I POSSIBILI TIPIPRIORITA
    ' ------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    Sql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
    Sql = Sql & " from ContrattiTipiPriorità"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    ' Priorities belong to a contract, so only those of the hardware's contract are listed.
    Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
    Sql = Sql & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then
      With Lettore
        If .HasRows Then

          .Read()
          Dim T_SIDPriorità As System.Guid = .GetGuid(0)
          DescrizionePriorità = Trim(.GetString(1))
          ' GetInt16 requires smallint minute columns, so each limit is at most 32767 minutes.
          Dim T_MinutiResponse As Integer = .GetInt16(2)
          Dim T_MinutiFix As Integer = .GetInt16(3)

          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
          ImageControlItem.Text = DescrizionePriorità
          ImageControlItem.Tag = T_SIDPriorità
          ImageComboTipiPriorità.AddItem(ImageControlItem)

          If T_SIDPriorità = SIDPriorità Then
            ' Qualora il Priorità di Hardware sia lo stesso Priorità Core
            IndiceContratto = NumeroRecord
            MinutiResponse = T_MinutiResponse
            MinutiFix = T_MinutiFix

          End If
          ' NumeroRecord advances only when the system priority row exists, so the positions
          ' counted for the other priorities match their places in the combo either way.
          NumeroRecord = NumeroRecord + 1
        End If

        .Close()
      End With

    Else
      ' Mostra l'Icona ACCESSO_NEGATO più la livello di priorità "nullo"
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = SIDPriorità
      ImageComboTipiPriorità.AddItem(ImageControlItem)
      ImageComboTipiPriorità.SelectedIndex = 0
      ImageComboTipiPriorità.Enabled = False
      ' With the priorities unreadable the minutes are set to 0, and the labels below show 0.
      MinutiResponse = 0
      MinutiFix = 0

    End If

    If OperazioneNonRiuscita = False Then

      ' Aggiungo gli altri contrattì
      Sql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
      Sql = Sql & " from ContrattiTipiPriorità"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
      Sql = Sql & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
      Sql = Sql & " order by DescrizionePriorità"

      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      ' Each priority row carries its own minutes; they are copied into the fields only for the
      ' hardware's priority.
      If Not OperazioneNonRiuscita Then
        With Lettore
          If .HasRows Then

            While .Read
              Dim T_SIDPriorità As System.Guid = .GetGuid(0)
              DescrizionePriorità = Trim(.GetString(1))
              Dim T_MinutiResponse As Integer = .GetInt16(2)
              Dim T_MinutiFix As Integer = .GetInt16(3)

              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
              ImageControlItem.Text = DescrizionePriorità
              ImageControlItem.Tag = T_SIDPriorità
              ImageComboTipiPriorità.AddItem(ImageControlItem)

              If T_SIDPriorità = SIDPriorità Then
                ' Qualora il SIDPriorità sia l'hardware sia lo stesso letto dall'Hardware
                IndiceContratto = NumeroRecord
                MinutiResponse = T_MinutiResponse
                MinutiFix = T_MinutiFix
              End If

              ' Incrementa il counter e prosegue con la prossima riga
              NumeroRecord = NumeroRecord + 1
            End While
          End If

          .Close()
        End With

      Else
        ' L'operazione non è andata a buon fine ma era già stato commentato il perché in alto
        ' SQL, nello spostare l'indice di selezione del ComboBox, non avrebbe scatenato gli eventi associati, cosa poi
        ' legittima perché il ComboBox non era cambiato, tuttavia la combinazione del fattore "evento triggerato o no" più
        ' il comportamento della connessione/cursore DATA READER può portare ad eccezioni di connessione aperta
        ' L'unico modo per rimediare a questo e l'apertura di una nuova connessione OGNI VOLTA che la variabile SwErrore
        ' è a FALSE
        ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
        ImageComboTipiPriorità.Clear()
        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
        ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ImageControlItem.Tag = SIDPriorità
        ImageComboTipiPriorità.AddItem(ImageControlItem)
        ImageComboTipiPriorità.SelectedIndex = 0
        ImageComboTipiPriorità.Enabled = False
        MinutiResponse = 0
        MinutiFix = 0

      End If

      ' If no priority matched, IndiceContratto is still 0 and the first entry is selected, while
      ' the minutes keep their previous values.
      ImageComboTipiPriorità.SelectedIndex = IndiceContratto

    End If

    ' The minutes are shown as numbers only; the deadlines themselves come from the database
    ' functions in CambiaScadenzeChiamata.
    LabelMinutiResponse1.Text = MinutiResponse
    LabelMinutiFix1.Text = MinutiFix

    OperazioneNonRiuscita = False
    IndiceContratto = 0
    NumeroRecord = 0

    ' ------------------------------------
    ' Punto 7 : TUTTI I POSSIBILI TIPICOPERTURA
    ' ------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    Sql = "Select SIDCopertura, DescrizioneCopertura"
    ' Coverage types also belong to the contract and follow the same pattern as the priorities:
    ' system row first, positions counted, the hardware's coverage selected, but without minutes.
    Sql = Sql & " from ContrattiTipiCopertura"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
    Sql = Sql & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then
      With Lettore
        If .HasRows Then

          .Read()
          Dim T_SIDCopertura As System.Guid = .GetGuid(0)
          DescrizioneCopertura = Trim(.GetString(1))

          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
          ImageControlItem.Text = DescrizioneCopertura
          ImageControlItem.Tag = T_SIDCopertura
          ImageComboTipiCopertura.AddItem(ImageControlItem)

          If T_SIDCopertura = SIDCopertura Then
            ' Qualora il Copertura di Hardware sia lo stesso Copertura Core
            IndiceContratto = NumeroRecord
          End If
          NumeroRecord = NumeroRecord + 1
        End If

        .Close()
      End With

    Else
      ' Mostra l'Icona ACCESSO_NEGATO più la livello di copertura "nullo"
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = SIDCopertura
      ImageComboTipiCopertura.AddItem(ImageControlItem)
      ImageComboTipiCopertura.SelectedIndex = 0
      ImageComboTipiCopertura.Enabled = False
    End If

    If OperazioneNonRiuscita = False Then

      ' Aggiungo gli altri contrattì
      Sql = "Select SIDCopertura, DescrizioneCopertura"
      Sql = Sql & " from ContrattiTipiCopertura"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
      Sql = Sql & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
      Sql = Sql & " order by DescrizioneCopertura"

      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      ' The other coverages are ordered by description and their positions continue after the
      ' system coverage when it exists.
      If Not OperazioneNonRiuscita Then
        With Lettore
          If .HasRows Then

            While .Read
              Dim T_SIDCopertura As System.Guid = .GetGuid(0)
              DescrizioneCopertura = Trim(.GetString(1))

              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
              ImageControlItem.Text = DescrizioneCopertura
              ImageControlItem.Tag = T_SIDCopertura
              ImageComboTipiCopertura.AddItem(ImageControlItem)

              If T_SIDCopertura = SIDCopertura Then
                ' Qualora il SIDCopertura sia l'hardware sia lo stesso letto dall'Hardware
                IndiceContratto = NumeroRecord

              End If

              ' Incrementa il counter e prosegue con la prossima riga
              NumeroRecord = NumeroRecord + 1
            End While
          End If

          .Close()
        End With

      Else
        ' L'operazione non è andata a buon fine, rimpiazzo il ComboBox con una notifica di ACCESSO_NEGATO
        ImageComboTipiCopertura.Clear()
        ' Mostra l'Icona ACCESSO_NEGATO più il livello di copertura "nullo"
        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
        ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ImageControlItem.Tag = SIDCopertura
        ImageComboTipiCopertura.AddItem(ImageControlItem)
        ImageComboTipiCopertura.SelectedIndex = 0
        ImageComboTipiCopertura.Enabled = False
      End If

      ' A questo punto popolo anche il ComboBox con l'indice del Copertura assegnato alla priorità impostata
      ImageComboTipiCopertura.SelectedIndex = IndiceContratto

    End If

    ' The chart drawn next uses the hardware's coverage key, the same one preselected in the combo
    ' when it was found.
    OperazioneNonRiuscita = False

    ' ------------------------------------
    ' Punto 7.1 : Disegna il grafico coperture, se possibile.
    ' ------------------------------------
    Call DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

    ' ------------------------------------
    ' Punto 8 : TUTTI I POSSIBILI GRUPPI SUPPORTO E I RELATIVI OPERATORI
    ' ------------------------------------
    ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
    IndiceContratto = 0
    NumeroRecord = 0

    ' The system group is generated rather than read, takes position 0, and is selected when the
    ' hardware's group is GUID_SISTEMA.
    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
    ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
    ImageControlItem.Text = My.Resources.Gruppo_di_supporto_non_definito
    ImageControlItem.Tag = GUID_SISTEMA
    ImageComboGruppiSupporto.AddItem(ImageControlItem)

    If SIDGruppoSupporto = GUID_SISTEMA Then
      ' Qualora il Gruppo Supporto di Hardware sia quello "Sistema"
      IndiceContratto = NumeroRecord
    End If

    ' Incremento di record
    NumeroRecord = NumeroRecord + 1

    Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
    Sql = Sql & " from GruppiSupporto"
    Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql = Sql & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
    Sql = Sql & " order by DescrizioneGruppoSupporto"
    Comando = New SqlClient.SqlCommand(Sql, Connessione)

    Try
      Lettore = Comando.ExecuteReader()
    Catch SQLExc As Exception
      OperazioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If OperazioneNonRiuscita = False Then

      With Lettore
        If .HasRows Then
          While .Read
            ' A local holds the key because SIDGruppoSupporto must keep the hardware's group for
            ' the comparison below.
            Dim M_SIDGruppoSupporto As System.Guid = .GetGuid(0)
            DescrizioneGruppoSupporto = Trim(.GetString(1))

            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = DescrizioneGruppoSupporto
            ImageControlItem.Tag = M_SIDGruppoSupporto
            ImageComboGruppiSupporto.AddItem(ImageControlItem)

            If M_SIDGruppoSupporto = SIDGruppoSupporto Then
              ' Qualora il Codice di Copertura del GruppoSupporto sia quello di Hardware
              IndiceContratto = NumeroRecord
            End If
            ' Incremento di record
            NumeroRecord = NumeroRecord + 1

          End While
        End If

        .Close()
      End With

    Else
      ' Clearing also removes the generated system entry, leaving only the denied entry tagged
      ' with the hardware's group.
      ImageComboGruppiSupporto.Clear()
      ' I tipi guasto non potrebbero essere visualizzati, mostro quindi il logo ACCESSO NEGATO
      ImageControlItem = New LanleRix.ImageControls.ImageControlItem
      ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = SIDGruppoSupporto
      ImageComboGruppiSupporto.AddItem(ImageControlItem)
      ImageComboGruppiSupporto.SelectedIndex = 0
      ImageComboGruppiSupporto.Enabled = False

    End If

    ' The support-group handler does not test FinestraInCaricamento, so selection changes made
    ' here already run its operator queries during Load.
    ImageComboGruppiSupporto.SelectedIndex = IndiceContratto

    Connessione.Close()
  End Sub


  ''' <summary>
  ''' Asks three database functions, in one SELECT, for the call's start time and its response and
  ''' fix limits, given organization, contract, coverage, priority, hardware and the current local
  ''' time, and writes them into the three deadline labels using FormatoDataOraLunga. It runs at
  ''' load and after each priority or coverage change made outside loading.
  ''' </summary>
  Private Sub CambiaScadenzeChiamata(ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Priorità As System.Guid, ByVal Copertura As System.Guid, ByVal Hardware As System.Guid)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String = ""

    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean
    Dim MessaggioDiErrore As String = ""

    Dim DataStart As DateTime
    Dim DataLimiteAssegnazione As DateTime
    Dim DataLimiteChiusura As DateTime

    Dim Anno As String = ""
    Dim Mese As String = ""
    Dim Giorno As String = ""
    Dim OraFormatted As String = ""
    Dim MinutoFormatted As String = ""
    Dim OraSistema As DateTime


    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    OraSistema = Date.Now
    ' Each part is zero-padded by taking the rightmost digits of a padded string: month 3 becomes
    ' 03 and hour 9 becomes 09, so the literal always has the yyyy-MM-dd HH:mm layout. Seconds are
    ' dropped and written as 00.000, e.g. 9:05 gives 09:05:00.000.
    Anno = Strings.Right("0000" & Year(OraSistema), 4)
    Mese = Strings.Right("00" & Month(OraSistema), 2)
    Giorno = Strings.Right("00" & DateAndTime.Day(OraSistema), 2)

    OraFormatted = Strings.Right("00" & Hour(OraSistema), 2)
    MinutoFormatted = Strings.Right("00" & Minute(OraSistema), 2)


    ' The { ts '...' } form is the ODBC timestamp escape, which SQL Server reads the same way
    ' whatever the session's date format settings.
    Sql = "Select dbo.FNDateOpen('" & Organizzazione.ToString & "',"
    Sql = Sql & " '" & Contratto.ToString & "',"
    Sql = Sql & " '" & Copertura.ToString & "',"
    Sql = Sql & " '" & Priorità.ToString & "',"
    Sql = Sql & " '" & Hardware.ToString & "',"
    Sql = Sql & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & OraFormatted & ":" & MinutoFormatted & ":00.000' }) as DataAperturaRicalcolata,"

    Sql = Sql & "dbo.FNDateResponseLimit('" & Organizzazione.ToString & "',"
    ' From version 3.0.0 the response and fix functions take two more arguments after the
    ' organization, the reference year and 0; the start-time function never does. System.Version
    ' treats undefined parts as -1, so a version given as 3.0 compares lower than 3.0.0 and gets
    ' the shorter list.
    If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
      Sql = Sql & AnnoRiferimentoCorrente & ", 0,"
    End If
    Sql = Sql & " '" & Contratto.ToString & "',"
    Sql = Sql & " '" & Copertura.ToString & "',"
    Sql = Sql & " '" & Priorità.ToString & "',"
    Sql = Sql & " '" & Hardware.ToString & "',"
    Sql = Sql & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & OraFormatted & ":" & MinutoFormatted & ":00.000' }) as DataResponseLimiteIpotetica,"

    Sql = Sql & "dbo.FNDateFixLimit('" & Organizzazione.ToString & "',"
    If Me.VersioneDataBase >= New System.Version(3, 0, 0) Then
      Sql = Sql & AnnoRiferimentoCorrente & ", 0,"
    End If
    Sql = Sql & " '" & Contratto.ToString & "',"
    Sql = Sql & " '" & Copertura.ToString & "',"
    Sql = Sql & " '" & Priorità.ToString & "',"
    Sql = Sql & " '" & Hardware.ToString & "',"
    Sql = Sql & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & OraFormatted & ":" & MinutoFormatted & ":00.000' }) as DataFixLimiteIpotetica"

    ' Connessione al database
    Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch SQLexc As Exception
      ConnessioneNonRiuscita = True
      MessaggioDiErrore = SQLexc.Message
    End Try

    ' If the connection fails nothing is shown: the labels keep their previous text and no message
    ' appears.
    If ConnessioneNonRiuscita = False Then

      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        MessaggioDiErrore = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then

        With Lettore
          If .HasRows Then
            .Read()

            ' The three columns come back in the SELECT order: start, response limit, fix limit.
            DataStart = .GetDateTime(0)
            DataLimiteAssegnazione = .GetDateTime(1)
            DataLimiteChiusura = .GetDateTime(2)

          End If

          .Close()
        End With

        LabelPartenzaTimer2.Text = Format(DataStart, FormatoDataOraLunga)
        LabelLimiteAssegnazione2.Text = Format(DataLimiteAssegnazione, FormatoDataOraLunga)
        LabelLimiteChiusura2.Text = Format(DataLimiteChiusura, FormatoDataOraLunga)

      Else
        ' Unlike the other lookups, this failure is reported with the server's message before the
        ' labels are set to ACCESSO_NEGATO.
        MsgBox(MessaggioDiErrore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        ' I tipi guasto non potrebbero essere visualizzati, mostro quindi il logo ACCESSO NEGATO
        LabelPartenzaTimer2.Text = My.Resources.ACCESSO_NEGATO
        LabelLimiteAssegnazione2.Text = My.Resources.ACCESSO_NEGATO
        LabelLimiteChiusura2.Text = My.Resources.ACCESSO_NEGATO
      End If

      ' Il pointer DR non deve essere chiuso perché chiuderebbe anche la connessione
      Connessione.Close()

    End If
  End Sub

#End Region

#Region " Metodi eventi dichiarati private del modulo " '

  ''' <summary>
  ''' Node texts cannot be edited: every label edit is cancelled before it starts.
  ''' </summary>
  Private Sub Albero_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit
    e.CancelEdit = True
  End Sub

  ''' <summary>
  ''' Collapsing is always cancelled, so the location chain expanded by CaricaDati stays fully
  ''' visible.
  ''' </summary>
  Private Sub Albero_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeCollapse
    e.Cancel = True
  End Sub

  ''' <summary>
  ''' Runs only for changes made outside loading. It takes the new priority from the item tag,
  ''' rereads its minutes under the current contract, shows them and recomputes the deadlines. A
  ''' missing row gives 0 and 0 minutes, and a failed query locks the combo on a denied entry.
  ''' </summary>
  Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String
    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean

    Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    If FinestraInCaricamento = False Then

      ' Every item added to this combo is tagged with a priority key, so the tag is the new
      ' SIDPriorità.
      SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

      ' Connessione al database
      Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

      Try
        Connessione.Open()
      Catch SQLExc As Exception
        ConnessioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If Not ConnessioneNonRiuscita Then

        ' I parametri possono essere vari
        Sql = "Select MinutiResponse, MinutiFix"
        Sql = Sql & " from ContrattiTipiPriorità"
        Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
        Sql = Sql & "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
        Comando = New SqlClient.SqlCommand(Sql, Connessione)

        Try
          Lettore = Comando.ExecuteReader()
        Catch SQLExc As Exception
          OperazioneNonRiuscita = True
          ' Messaggio di errore da mostrare qualora servisse
          Dim a As String = SQLExc.Message
        End Try

        ' A missing row for the chosen priority and contract is not an error here; the minutes
        ' simply become 0.
        If OperazioneNonRiuscita = False Then

          With Lettore
            If .HasRows Then
              .Read()
              MinutiResponse = .GetInt16(0)
              MinutiFix = .GetInt16(1)
            Else
              ' Qualora ci fosse un mismatch
              MinutiResponse = 0
              MinutiFix = 0
            End If

            .Close()
          End With

        Else
          ' In caso di mismatch, visto che si tratta di edit non livelli, semplicemente metto il livello
          '  di priorità precedente ed aggiusto i dati
          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ' On a failed read, the priority becomes GUID_NULLO, the list is left with only the
          ' access-denied entry, and the combo is locked.
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
          SIDPriorità = GUID_NULLO
          ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
          ImageControlItem.Tag = SIDPriorità
          ' Raised during the rebuild so that the selection change caused by Clear and
          ' SelectedIndex re-enters this handler and returns at once instead of querying again.
          FinestraInCaricamento = True
          ImageComboTipiPriorità.Clear()
          ImageComboTipiPriorità.AddItem(ImageControlItem)
          ImageComboTipiPriorità.SelectedIndex = 0
          FinestraInCaricamento = False
          ImageComboTipiPriorità.Enabled = False
          MinutiResponse = 0
          MinutiFix = 0
        End If

        LabelMinutiResponse1.Text = MinutiResponse
        LabelMinutiFix1.Text = MinutiFix

        ' Il pointer DR non deve essere chiuso perché chiuderebbe anche la connessione
        Connessione.Close()

      End If
      ' Called outside the connection check, so the deadlines are recomputed even when the minutes
      ' could not be read.
      CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)
    End If

  End Sub

  ''' <summary>
  ''' A user change of coverage redraws the coverage chart for the new key and recomputes the
  ''' deadlines; minutes are not involved, since they belong to the priority.
  ''' </summary>
  Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged

    If FinestraInCaricamento = False Then

      SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag

      Call DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

      Call CambiaScadenzeChiamata(SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware)

    End If

  End Sub

  Private Sub ImageComboGruppiSupporto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.LostFocus

  End Sub

  ''' <summary>
  ''' Loads GridOperatori with the operators of the selected support group and, for each one, counts
  ''' the open and the suspended calls assigned to that login. Columns are created on first use
  ''' only; later calls just clear the rows. The counts use a second connection because the operator
  ''' reader keeps the first one busy until its loop ends.
  ''' </summary>
  Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String
    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean

    Dim ConnessioneOperatori As SqlConnection
    Dim ComandoOperatori As SqlCommand
    Dim LettoreOperatori As SqlDataReader = Nothing
    Dim SqlOperatori As String
    Dim ConnessioneOperatoriNonRiuscita As Boolean
    Dim OperazioneOperatoriNonRiuscita As Boolean

    Dim ChiamateAperte As Long
    Dim ChiamateSospese As Long

    Dim DataGridCol1 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Dim DataGridCol2 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Dim DataGridCol3 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Dim DataGridCol4 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()

    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    ' Runs on every selection change, including those made during loading, since it does not test
    ' FinestraInCaricamento.
    SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag

    If GridOperatori.Columns.Count = 0 Then
      ' Solo qualora questo è il primo utilizzo della tabella, le colonne sono ancora assenti ed il programma arriva qua
      DataGridCol2.ValueType = GetType(System.String)
      ' Durante il tracing di eventuali problemi, dare la qualifica del proprietario per evitare ambiguità
      DataGridCol2.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
      ' FontStyle.Regular is 0, so OR with it keeps the grid font's own style; the other three
      ' columns OR in Bold.
      DataGridCol2.HeaderText = My.Resources.Login
      ' ********* Il nome di questa colonna è importante
      DataGridCol2.Name = "Login"
      DataGridCol2.Visible = True
      Try
        ' Login is added first and Operatore second, so Login is the leftmost column; cells are
        ' later found by column Name, not by position, which is why the four names must stay as
        ' written.
        GridOperatori.Columns.Add(DataGridCol2)
      Catch Ex As Exception
        MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try

      DataGridCol1.ValueType = GetType(System.String)
      ' Durante il tracing di eventuali problemi, dare la qualifica del proprietario per evitare ambiguità
      DataGridCol1.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
      DataGridCol1.HeaderText = My.Resources.Operatore
      ' ********* Il nome di questa colonna è importante
      DataGridCol1.Name = "Operatore"
      DataGridCol1.Visible = True
      Try
        GridOperatori.Columns.Add(DataGridCol1)
      Catch Ex As Exception
        MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try

      DataGridCol3.ValueType = GetType(System.String)
      ' Durante il tracing di eventuali problemi, dare la qualifica del proprietario per evitare ambiguità
      DataGridCol3.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
      ' Open-call counts are shown in red and right-aligned like numbers.
      DataGridCol3.DefaultCellStyle.ForeColor = Color.Red
      DataGridCol3.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
      DataGridCol3.HeaderText = My.Resources.Aperte
      ' ********* Il nome di questa colonna è importante
      DataGridCol3.Name = "ChiamateAperte"
      DataGridCol3.Visible = True
      Try
        GridOperatori.Columns.Add(DataGridCol3)
      Catch Ex As Exception
        MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      DataGridCol4.ValueType = GetType(System.String)
      ' Durante il tracing di eventuali problemi, dare la qualifica del proprietario per evitare ambiguità
      DataGridCol4.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
      ' Suspended-call counts are shown in blue and right-aligned.
      DataGridCol4.DefaultCellStyle.ForeColor = Color.Blue
      DataGridCol4.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
      DataGridCol4.HeaderText = My.Resources.Sospese
      ' ********* Il nome di questa colonna è importante
      DataGridCol4.Name = "ChiamateSospese"
      DataGridCol4.Visible = True
      Try
        GridOperatori.Columns.Add(DataGridCol4)
      Catch Ex As Exception
        MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try

    Else
      ' Da fare solo in caso di modifiche al GruppoSupporto come nella finestra di modifica "Hardware" (qua non dovrebbe entrare
      ' mai in quanto la tabella è sempre vuota ma prudenzialmente la lascio qua)
      GridOperatori.Rows.Clear()
    End If

    ' Connessione al database
    Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch SQLExc As Exception
      ConnessioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    ' Connessione al database
    ConnessioneOperatori = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

    Try
      ' The counting connection is opened even if the first one failed; if only this one fails,
      ' the operators are still listed with both counts at 0.
      ConnessioneOperatori.Open()
    Catch SQLExc As Exception
      ConnessioneOperatoriNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    ' -----------------------------------------------
    ' Punto 2 : INSERIMENTO DEL NODO GRUPPO SUPPORTO
    ' -----------------------------------------------
    If ConnessioneNonRiuscita = False Then

      ' Popolamento dei "Fornitori"
      Sql = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore, DescrizioneOperatore"
      ' suser_sname turns the stored Windows SID into a login name and returns NULL when the SID
      ' matches no login; the GetString below then throws, and the catch shows ---\--- instead.
      Sql = Sql & " from GruppiSupportoOperatori"
      Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      Sql = Sql & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
      Sql = Sql & " order by DescrizioneOperatore"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If Not OperazioneNonRiuscita Then
        With Lettore
          If .HasRows Then
            While .Read()

              SIDOperatore = .GetGuid(0)
              Try
                LoginOperatore = Trim(.GetString(1))
              Catch ExcLogin As Exception
                LoginOperatore = "---\---"
              End Try

              DescrizioneOperatore = Trim(.GetString(2))

              ' Both counts start at 0 for each operator, so a failed count query shows 0 rather
              ' than the previous operator's value.
              OperazioneOperatoriNonRiuscita = False
              ChiamateAperte = 0
              ChiamateSospese = 0

              If Not ConnessioneOperatoriNonRiuscita Then

                ' PARTE DI CALCOLO PER IL CONTEGGIO DELLE CHIAMATE ASSEGNATE AD OGNI OPERATORE
                SqlOperatori = "Select count(*) as ChiamateAssegnateAperte"
                ' Counting is by login rather than by operator key: suser_sname is applied to each
                ' call's assigned operator and compared with this login through a parameter. A
                ' call counts as open when it has an assignment date and no closing date.
                SqlOperatori = SqlOperatori & " from StoricoChiamate"
                SqlOperatori = SqlOperatori & " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                SqlOperatori = SqlOperatori & " and DataChiusura is null"
                SqlOperatori = SqlOperatori & " and DataAssegnazione is not null"
                ComandoOperatori = New SqlClient.SqlCommand(SqlOperatori, ConnessioneOperatori)
                ComandoOperatori.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)

                Try
                  LettoreOperatori = ComandoOperatori.ExecuteReader()
                Catch SQLExcOperatori As Exception
                  OperazioneOperatoriNonRiuscita = True
                  ' Messaggio di errore da mostrare qualora servisse
                  Dim a As String = SQLExcOperatori.Message
                End Try

                If Not OperazioneOperatoriNonRiuscita Then
                  With LettoreOperatori
                    If .HasRows Then

                      .Read()
                      ChiamateAperte = .GetInt32(0)

                    End If

                    ' Closed before the next count query, which runs on the same counting
                    ' connection.
                    .Close()
                  End With

                End If

                ' PARTE DI CALCOLO PER IL CONTEGGIO DELLE CHIAMATE SOSPESE
                OperazioneOperatoriNonRiuscita = False
                ' A call counts as suspended when it has a suspension date and no closing date; a
                ' call that is both assigned and suspended appears in both columns.
                SqlOperatori = "Select count(*) as ChiamateAssegnateSospese"
                SqlOperatori = SqlOperatori & " from StoricoChiamate"
                SqlOperatori = SqlOperatori & " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                SqlOperatori = SqlOperatori & " and DataChiusura is null"
                SqlOperatori = SqlOperatori & " and DataSospensione is not null"
                ComandoOperatori = New SqlClient.SqlCommand(SqlOperatori, ConnessioneOperatori)
                ComandoOperatori.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)

                Try
                  LettoreOperatori = ComandoOperatori.ExecuteReader()
                Catch SQLExcOperatori As Exception
                  OperazioneOperatoriNonRiuscita = True
                  ' Messaggio di errore da mostrare qualora servisse
                  Dim a As String = SQLExcOperatori.Message
                End Try

                If Not OperazioneOperatoriNonRiuscita Then
                  With LettoreOperatori
                    If .HasRows Then

                      .Read()
                      ChiamateSospese = .GetInt32(0)

                    End If

                    .Close()
                  End With

                End If

              End If

              GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
              Try
                ' Rows.Add returns the new row's index, which addresses the four cells below
                ' together with each column's name.
                UltimaRiga = GridOperatori.Rows.Add()
              Catch Ex As Exception
                MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
              End Try
              NuovaRiga = GridOperatori.Rows(UltimaRiga)

              Cella = GridOperatori.Item(GridOperatori.Columns.Item("Operatore").Index, UltimaRiga)
              Cella.Value = DescrizioneOperatore

              Cella = GridOperatori.Item(GridOperatori.Columns.Item("Login").Index, UltimaRiga)
              Cella.Value = LoginOperatore

              Cella = GridOperatori.Item(GridOperatori.Columns.Item("ChiamateAperte").Index, UltimaRiga)
              Cella.Value = ChiamateAperte

              Cella = GridOperatori.Item(GridOperatori.Columns.Item("ChiamateSospese").Index, UltimaRiga)
              Cella.Value = ChiamateSospese

              ' Inserisce l'informazione di SID all'interno del tag della riga
              NuovaRiga.Tag = SIDOperatore

            End While
          End If

          .Close()
        End With

      Else
        ' Qualora ci sia un accesso negato, lo segnalo in questa laconico messaggio senza cambiare le colonne
        ' predisposte ma oscurando l'immagine che ancora indica lo stato attivo della griglia chiamate.

        'nell'SD del gruppo di supporto ho accesso negato, trasformo la griglia Operatori in una notifica di permesso negato.
        GridOperatori.Rows.Clear()

        ' Rende la griglia non utilizzabile
        GridOperatori.Enabled = False

        ' The denied row fills only the Operatore column, in bold; the support-group combo is
        ' disabled too, so no other group can be chosen afterwards.
        UltimaRiga = GridOperatori.Rows.Add()
        NuovaRiga = GridOperatori.Rows(UltimaRiga)
        NuovaRiga.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)

        Cella = GridOperatori.Item(GridOperatori.Columns.Item("Operatore").Index, UltimaRiga)
        Cella.Value = My.Resources.ACCESSO_NEGATO

        ImageComboGruppiSupporto.Enabled = False

      End If
    End If

    DataGridCol1.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    DataGridCol2.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    DataGridCol3.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    DataGridCol4.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    ' Il pointer DR non deve essere chiuso perché chiuderebbe anche la connessione

    Connessione.Close()
    ConnessioneOperatori.Close()
  End Sub

  ''' <summary>
  ''' Redraws the weekly coverage chart: it copies the clean calendar from PictureBoxGraficoNascosto
  ''' into PictureBoxGrafico and paints one bar per period read from ContrattiTipiCoperturaPeriodi,
  ''' one column per weekday with time running downwards. If the periods cannot be read, the
  ''' coverage combo is disabled and the forbidden calendar is shown; if the connection fails, the
  ''' chart stays as it was.
  ''' </summary>
  Private Sub DisegnaGrafico(ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Copertura As System.Guid)

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String
    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean

    Dim GiornoDellaSettimana As Byte
    Dim OraInizio As DateTime
    Dim OraFine As DateTime

    Dim HalfHourFraction As Double
    Dim FloatOraInizio As Single
    Dim FloatOraFine As Single

    Dim OffsetY As Integer
    Dim HeightBarRect As Integer
    Dim HeightDayRect As Integer

    Dim IntXHalfHourValue As Long
    Dim IntYHalfHourValue As Long
    Dim An As Long, He As Long

    Dim X1 As Long
    Dim Y1 As Long
    Dim X2 As Long
    Dim Y2 As Long

    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    ' Connessione al database
    Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch SQLExc As Exception
      ConnessioneNonRiuscita = True
      ' Messaggio di errore da mostrare qualora servisse
      Dim a As String = SQLExc.Message
    End Try

    If ConnessioneNonRiuscita = False Then

      ' Modificando l'offset iniziale si cambia l'immagine-base che verrà disegnata
      ' Devo prendere il punto zero e camminare ad ogni mezz'ora dal punto zero all'infinito

      IntXHalfHourValue = 15       ' Ogni mezz'ora avanza di 15 pixel
      ' Vertical scale: minute 0 maps to pixel 15 and minute 1440 to pixel 83, a span of 68
      ' pixels.
      IntYHalfHourValue = 83       ' Parte da 83 pixel, funzione della Y della pictureBox

      OffsetY = 43        ' Ogni rettangolo deve essere distanziato di 11 pixel verticalmente
      ' Horizontally, the day-1 column starts at x = 43 and each following day 22 pixels further
      ' right, while a bar covers 11 pixels plus its right edge.
      HeightDayRect = 22

      HeightBarRect = 11

      ' Pixels per minute: (83 - 15) / 1440 = 68 / 1440, about 0.047.
      HalfHourFraction = (IntYHalfHourValue - IntXHalfHourValue) / 1440

      Sql = "Select GiornoDellaSettimana, OraInizio, OraFine"
      Sql = Sql & " from ContrattiTipiCoperturaPeriodi"
      Sql = Sql & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
      Sql = Sql & "   and SIDContratto = '" & Contratto.ToString & "'"
      Sql = Sql & "   and SIDCopertura = '" & Copertura.ToString & "'"
      Sql = Sql & " order by GiornoDellaSettimana, OraInizio"
      Comando = New SqlClient.SqlCommand(Sql, Connessione)

      Try
        Lettore = Comando.ExecuteReader()
      Catch SQLExc As Exception
        OperazioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If OperazioneNonRiuscita = False Then

        ' Modificando l'offset iniziale si cambia l'immagine-base che verrà disegnata
        Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
        ' Clone gives a fresh copy of the clean calendar each time, so bars of a previous coverage
        ' do not remain; the replaced image is disposed only after the new one is in place.
        PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
        If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

        With Lettore
          If .HasRows Then

            While .Read()

              GiornoDellaSettimana = .GetByte(0)
              OraInizio = .GetDateTime(1)
              OraFine = .GetDateTime(2)

              ' Minutes since midnight, e.g. 09:30 gives 570.
              FloatOraInizio = (OraInizio.Hour * 60) + OraInizio.Minute ' Ogni mezz'ora avanza di 15 pixel
              FloatOraFine = (OraFine.Hour * 60) + OraFine.Minute       ' Ogni mezz'ora avanza di 15 pixel

              ' OraFine <> OraInizio compares the full DateTime values. An end read as 00:00 is
              ' therefore stretched to minute 1440 whenever it differs from the start, on the same
              ' date or a later one.
              If (OraFine <> OraInizio) And (FloatOraFine = 0) Then
                ' Qualora l'Orario sia full-day, qualora cioè coinvolga più di una mezza voce,
                ' sistemo l'orario massimo
                FloatOraFine = 1440
              End If

              ' Example: 06:00 is minute 360, 360 × 68 / 1440 = 17, plus 15 gives y = 32; 18:00 is
              ' minute 1080, giving 51 + 15 = 66.
              FloatOraInizio = (FloatOraInizio * HalfHourFraction) + IntXHalfHourValue
              FloatOraFine = (FloatOraFine * HalfHourFraction) + IntXHalfHourValue

              ' Costruisco i punti chiave che definiscono il rettangolo
              X1 = OffsetY + ((GiornoDellaSettimana - 1) * HeightDayRect)
              ' X runs along the weekdays and Y along the time of day: day 1 spans x 43 to 54, day
              ' 7 spans x 175 to 186.
              Y1 = CLng(FloatOraInizio)
              X2 = OffsetY + ((GiornoDellaSettimana - 1) * HeightDayRect) + HeightBarRect
              Y2 = CLng(FloatOraFine)

              ' SetPixel throws when a point lies outside the bitmap, so every bar must fit within
              ' the calendar image.
              Call DisegnaRettangolo(PictureBoxGrafico.Image, X1, Y1, X2, Y2, Color.Magenta, Color.Black)

            End While
          End If

          .Close()
        End With

      Else
        ' Accesso negato alle tabelle
        ImageComboTipiCopertura.Enabled = False
        ' A clone is shown, so the hidden forbidden image itself is never drawn on.
        PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
      End If
      ' Il pointer DR non deve essere chiuso perché chiuderebbe anche la connessione
      Connessione.Close()
    End If

  End Sub

  ''' <summary>
  ''' Paints a filled rectangle pixel by pixel, both corners included: pixels on the first or last
  ''' row or column get ColoreEsterno, the rest ColoreInterno. The four branches only choose the
  ''' loop direction, so the corners may come in either order. Example: (43, 32) to (54, 66) paints
  ''' 12 by 35 pixels with a one-pixel border. When the two y values, or the two x values, are
  ''' equal, every painted pixel lies on an edge and gets the border colour.
  ''' </summary>
  Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
    'Qua dimensiono il cammino di ogni riga in orizzontale
    Dim i As Long
    Dim k As Long
    Dim XI As Long
    Dim XF As Long


    If y1 < y2 Then

      For i = y1 To y2

        If x1 < x2 Then

          For XI = x1 To x2
            If XI = x1 Or XI = x2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            ElseIf i = y1 Or i = y2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            Else
              SupportoGrafico.SetPixel(XI, i, ColoreInterno)
            End If
          Next

        Else

          For XI = x2 To x1
            If XI = x1 Or XI = x2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            ElseIf i = y1 Or i = y2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            Else
              SupportoGrafico.SetPixel(XI, i, ColoreInterno)
            End If
          Next

        End If

      Next

    Else

      For i = y2 To y1

        If x1 < x2 Then
          For XI = x1 To x2
            If XI = x1 Or XI = x2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            ElseIf i = y1 Or i = y2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            Else
              SupportoGrafico.SetPixel(XI, i, ColoreInterno)
            End If
          Next
        Else
          For XI = x2 To x1
            If XI = x1 Or XI = x2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            ElseIf i = y1 Or i = y2 Then
              SupportoGrafico.SetPixel(XI, i, ColoreEsterno)
            Else
              SupportoGrafico.SetPixel(XI, i, ColoreInterno)
            End If
          Next
        End If

      Next

    End If

  End Sub


  Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged
    ' Keeps the public NomeContatto equal to the trimmed text after every change.
    Me.NomeContatto = Trim(TextBoxNomeContatto.Text)
  End Sub

  Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged
    Me.TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)
  End Sub

  ''' <summary>
  ''' Copies the chosen number into TextBoxTelefonoContatto and locks the box, except for
  ''' Nuovo_numero, which empties and unlocks it for typing. The number is found by rebuilding each
  ''' entry's text and comparing it with the selection, so these texts must match the ones built in
  ''' CaricaDati. Since the box's TextChanged updates TelefonoContatto, choosing an entry also sets
  ''' the public phone.
  ''' </summary>
  Private Sub ComboBoxTelefonoContatto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTelefonoContatto.SelectedIndexChanged

    Dim S As String

    SwInserimentoTelefonoViaComboBox = True
    TextBoxTelefonoContatto.Enabled = False

    S = ComboBoxTelefonoContatto.SelectedItem.ToString
    If S = My.Resources.Nuovo_numero Then
      TextBoxTelefonoContatto.Text = ""
      TextBoxTelefonoContatto.Enabled = True

    ElseIf S = My.Resources.Telefono & " -> " & Me.Telefono Then
      TextBoxTelefonoContatto.Text = Me.Telefono

    ElseIf S = My.Resources.Telefono2 & " -> " & Me.Telefono2 Then
      TextBoxTelefonoContatto.Text = Me.Telefono2

    ElseIf S = My.Resources.Telefono_mobile & " -> " & Me.TelefonoMobile Then
      TextBoxTelefonoContatto.Text = Me.TelefonoMobile

    ElseIf S = My.Resources.Fax & " -> " & Me.TelefonoFax Then
      TextBoxTelefonoContatto.Text = Me.TelefonoFax

    ElseIf S = My.Resources.Telefono_abitazione & " -> " & Me.TelefonoAbitazione Then
      TextBoxTelefonoContatto.Text = Me.TelefonoAbitazione

    ElseIf S = My.Resources.Telefono_abitazione2 & " -> " & Me.TelefonoAbitazione2 Then
      TextBoxTelefonoContatto.Text = Me.TelefonoAbitazione2

    End If

  End Sub

  Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged
    ' The public e-mail is stored lower-cased and trimmed, while the text box keeps what was
    ' typed.
    Me.EMailContatto = Trim(LCase(TextBoxEMailContatto.Text))
  End Sub

  Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
    ' Stores the key of the chosen fault type; the generated first entry gives GUID_SISTEMA.
    SIDGuasto = ImageComboTipiGuasto.SelectedItem.Tag
  End Sub

  Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged
    NoteGuasto = Trim(TextBoxNoteGuasto.Text)
  End Sub

  Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
    ' Flag selections store the chosen item's tag, which is GUID_SISTEMA both for the generated
    ' first entry and for the denied entry.
    SIDFlag1 = ImageComboTipiFlag1.SelectedItem.Tag
  End Sub

  Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
    SIDFlag2 = ImageComboTipiFlag2.SelectedItem.Tag
  End Sub

  Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
    SIDFlag3 = ImageComboTipiFlag3.SelectedItem.Tag
  End Sub

  Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
    ' Notes are stored trimmed after every change of their text box.
    NoteFlag1 = Trim(TextBoxNoteFlag1.Text)
  End Sub

  Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
    NoteFlag2 = Trim(TextBoxNoteFlag2.Text)
  End Sub

  Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
    NoteFlag3 = Trim(TextBoxNoteFlag3.Text)
  End Sub

  ''' <summary>
  ''' On a user change of contract it reads the new contract's kind and limits to refresh
  ''' LabelTipoContratto, then rebuilds the priority and coverage lists for that contract with the
  ''' system entry first and the rest by description, redrawing the chart when the contract has a
  ''' system coverage. Whenever one of its queries fails it returns contract, priority and coverage
  ''' to the hardware's original keys, shows denied entries and disables the three combos.
  ''' </summary>
  Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim Sql As String
    Dim ConnessioneNonRiuscita As Boolean
    Dim OperazioneNonRiuscita As Boolean

    Dim T_SIDPriorità As System.Guid

    Dim i As Integer
    Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

    Dim S As New StoredProcedures.SP(ConnectionTimeOut)

    If FinestraInCaricamento = False Then

      ' The contract key is taken first, so every query below uses the newly selected contract.
      SIDContratto = ImageComboContratti.SelectedItem.Tag

      ' Both dependent lists are emptied and re-enabled before reloading, since an earlier failure
      ' may have disabled them.
      ImageComboTipiPriorità.Clear()
      ImageComboTipiCopertura.Clear()
      ImageComboTipiPriorità.Enabled = True
      ImageComboTipiCopertura.Enabled = True

      ' Connessione al database
      Connessione = New SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))

      Try
        Connessione.Open()
      Catch SQLExc As Exception
        ConnessioneNonRiuscita = True
        ' Messaggio di errore da mostrare qualora servisse
        Dim a As String = SQLExc.Message
      End Try

      If ConnessioneNonRiuscita = False Then
        ' I valori possono essere vari ma bisogna creare un nodo SISTEMA
        Sql = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
        Sql = Sql & " from Contratti"
        Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
        Comando = New SqlClient.SqlCommand(Sql, Connessione)

        Try
          Lettore = Comando.ExecuteReader()
        Catch SQLExc As Exception
          OperazioneNonRiuscita = True
          ' Messaggio di errore da mostrare qualora servisse
          Dim a As String = SQLExc.Message
        End Try

        If OperazioneNonRiuscita = False Then
          With Lettore
            If .HasRows Then

              .Read()
              TipoContratto = .GetByte(0)
              DataScadenzaContratto = .GetDateTime(1)
              NumeroTicketUsati = .GetInt32(2)
              NumeroTicketMax = .GetInt32(3)
              ' The label follows the same rules as at load for kinds 0, 1 and 2.
              If TipoContratto = 0 Then
                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                LabelTipoContratto.ForeColor = Color.Black
              End If
              If TipoContratto = 1 Then
                If DataScadenzaContratto.Date < Today.Date Then
                  LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
                  LabelTipoContratto.ForeColor = Color.Red
                Else
                  LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataOraLunga)
                  LabelTipoContratto.ForeColor = Color.Black
                End If
              End If
              If TipoContratto = 2 Then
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

          ' Falls back to the keys captured in CaricaDati right after the hardware read.
          SIDContratto = SIDContrattoIniziale
          SIDPriorità = SIDPrioritàIniziale
          SIDCopertura = SIDCoperturaIniziale

          LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
          LabelTipoContratto.ForeColor = Color.Red

          ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
          FinestraInCaricamento = True
          ' FinestraInCaricamento is raised around the rebuild so that selecting the single denied
          ' entry does not run this handler's queries again.
          ImageComboContratti.Clear()
          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
          ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
          ImageControlItem.Tag = SIDContratto
          ImageComboContratti.AddItem(ImageControlItem)

          ' Nella prossima istruzione evito di raddoppiare il messaggio che appare, il ComboBox ha un solo elemento, che è errato
          ImageComboContratti.SelectedIndex = 0
          FinestraInCaricamento = False
          ImageComboContratti.Enabled = False

          ' Mostra l'Icona ACCESSO_NEGATO più la livello di priorità "nullo"
          ImageComboTipiPriorità.Clear()
          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
          ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
          ImageControlItem.Tag = SIDPriorità
          ImageComboTipiPriorità.AddItem(ImageControlItem)

          ImageComboTipiPriorità.SelectedIndex = 0
          ImageComboTipiPriorità.Enabled = False

          ' Mostra l'Icona ACCESSO_NEGATO più la livello di copertura "nullo"
          ImageComboTipiCopertura.Clear()
          ImageControlItem = New LanleRix.ImageControls.ImageControlItem
          ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
          ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
          ImageControlItem.Tag = SIDCopertura
          ImageComboTipiCopertura.AddItem(ImageControlItem)

          ImageComboTipiCopertura.SelectedIndex = 0
          ImageComboTipiCopertura.Enabled = False

        End If

        ' -----------------------------------------------------------------------------------
        ' Blocco Popolamento dinamico del ComboBox TipiPriorità funzione del codice Contratto
        ' -----------------------------------------------------------------------------------
        If OperazioneNonRiuscita = False Then
          ' ------------------------------------------------------------------------------------------
          ' Punto 3 : PARAMETRI PER IL SELECTION CHANGED IN CONTRATTI/TIPO PRIORITA' / TIPO COPERTURA
          ' ------------------------------------------------------------------------------------------
          ' Da qua, con approccio incrementale, per ora, vorrei,
          ' per ogni Contratto, scegliere un valore FISSO di TipoPriorità e TipoCopertura relativamente
          ' allo stesso valore di SID, prendendone LE PRIME nella lista
          Sql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
          Sql = Sql & " from ContrattiTipiPriorità"
          Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
          Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
          Sql = Sql & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
          Comando = New SqlClient.SqlCommand(Sql, Connessione)

          Try
            Lettore = Comando.ExecuteReader()
          Catch SQLExc As Exception
            OperazioneNonRiuscita = True
            ' Messaggio di errore da mostrare qualora servisse
            Dim a As String = SQLExc.Message
          End Try

          If OperazioneNonRiuscita = False Then
            With Lettore
              If .HasRows Then

                .Read()

                ' The system priority's key and minutes become the defaults for the chosen
                ' contract; without that row they keep their previous values.
                SIDPriorità = .GetGuid(0)
                DescrizionePriorità = Trim(.GetString(1))

                MinutiResponse = .GetInt16(2)
                MinutiFix = .GetInt16(3)

                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                ImageControlItem.Text = DescrizionePriorità
                ImageControlItem.Tag = SIDPriorità

                ImageComboTipiPriorità.AddItem(ImageControlItem)
              End If

              .Close()
            End With

          Else

            ' The original contract is reselected by comparing each item's tag as a string, with
            ' the guard raised so the reselection does not start this handler again.
            SIDContratto = SIDContrattoIniziale
            SIDPriorità = SIDPrioritàIniziale
            SIDCopertura = SIDCoperturaIniziale

            ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
            FinestraInCaricamento = True
            For i = 0 To ImageComboContratti.Items.Count - 1
              If ImageComboContratti.Items(i).Tag.ToString = SIDContratto.ToString Then
                ImageComboContratti.SelectedIndex = i
              End If
            Next
            FinestraInCaricamento = False

            ' Mette bloccato il campo Priorità
            ImageComboTipiPriorità.Clear()
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDPriorità
            ImageComboTipiPriorità.AddItem(ImageControlItem)
            ImageComboTipiPriorità.Enabled = False
            MinutiResponse = 0
            MinutiFix = 0

            ' Mette bloccato il campo Copertura
            ImageComboTipiCopertura.Clear()
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDCopertura
            ImageComboTipiCopertura.AddItem(ImageControlItem)
            ImageComboTipiCopertura.Enabled = False

            ImageComboContratti.Enabled = False
          End If  ' La query con i SID SISTEMA è fallita

          ' Runs after either branch above, so after a fallback it lists the remaining priorities
          ' of the restored contract; their minutes are not read here but only when one is
          ' selected.
          Sql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
          Sql = Sql & " from ContrattiTipiPriorità"
          Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
          Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
          Sql = Sql & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
          Sql = Sql & " order by DescrizionePriorità"
          Comando = New SqlClient.SqlCommand(Sql, Connessione)

          Try
            Lettore = Comando.ExecuteReader()
          Catch SQLExc As Exception
            OperazioneNonRiuscita = True
            ' Messaggio di errore da mostrare qualora servisse
            Dim a As String = SQLExc.Message
          End Try

          If Not OperazioneNonRiuscita Then
            With Lettore
              If .HasRows Then

                While .Read
                  T_SIDPriorità = .GetGuid(0)
                  DescrizionePriorità = Trim(.GetString(1))

                  ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                  ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                  ImageControlItem.Text = DescrizionePriorità
                  ImageControlItem.Tag = T_SIDPriorità
                  ImageComboTipiPriorità.AddItem(ImageControlItem)

                End While
              End If

              .Close()
            End With

          Else

            SIDContratto = SIDContrattoIniziale
            SIDPriorità = SIDPrioritàIniziale
            SIDCopertura = SIDCoperturaIniziale

            ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
            FinestraInCaricamento = True
            For i = 0 To ImageComboContratti.Items.Count - 1
              If ImageComboContratti.Items(i).Tag.ToString = SIDContratto.ToString Then
                ImageComboContratti.SelectedIndex = i
              End If
            Next
            FinestraInCaricamento = False

            ' Mette bloccato il campo Priorità
            ImageComboTipiPriorità.Clear()
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDPriorità
            ImageComboTipiPriorità.AddItem(ImageControlItem)
            ImageComboTipiPriorità.Enabled = False
            MinutiResponse = 0
            MinutiFix = 0

            ' Mette bloccato il campo Copertura
            ImageComboTipiCopertura.Clear()
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem
            ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDCopertura
            ImageComboTipiCopertura.AddItem(ImageControlItem)
            ImageComboTipiCopertura.Enabled = False

            ImageComboContratti.Enabled = False
          End If  ' La query generica è fallita

          ' Coverage is reloaded only when no priority query failed; the minute labels show the
          ' system priority's values.
          If OperazioneNonRiuscita = False Then
            LabelMinutiResponse1.Text = MinutiResponse
            LabelMinutiFix1.Text = MinutiFix

            Sql = "Select SIDCopertura, DescrizioneCopertura"
            Sql = Sql & " from ContrattiTipiCopertura"
            Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Sql = Sql & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
            Comando = New SqlClient.SqlCommand(Sql, Connessione)

            Try
              Lettore = Comando.ExecuteReader()
            Catch SQLExc As Exception
              OperazioneNonRiuscita = True
              ' Messaggio di errore da mostrare qualora servisse
              Dim a As String = SQLExc.Message
            End Try

            If Not OperazioneNonRiuscita Then
              With Lettore
                If .HasRows Then

                  .Read()
                  SIDCopertura = .GetGuid(0)
                  DescrizioneCopertura = Trim(.GetString(1))

                  ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                  ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                  ImageControlItem.Text = DescrizioneCopertura
                  ImageControlItem.Tag = SIDCopertura

                  ImageComboTipiCopertura.AddItem(ImageControlItem)
                  ' Draws the chart for the system coverage as soon as it is known.
                  DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                End If

                .Close()
              End With

            Else

              SIDContratto = SIDContrattoIniziale
              SIDPriorità = SIDPrioritàIniziale
              SIDCopertura = SIDCoperturaIniziale

              ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
              FinestraInCaricamento = True
              For i = 0 To ImageComboContratti.Items.Count - 1
                If ImageComboContratti.Items(i).Tag.ToString = SIDContratto.ToString Then
                  ImageComboContratti.SelectedIndex = i
                End If
              Next
              FinestraInCaricamento = False

              ' Mette bloccato il campo Priorità
              ImageComboTipiPriorità.Clear()
              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
              ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
              ImageControlItem.Tag = SIDPriorità
              ImageComboTipiPriorità.AddItem(ImageControlItem)
              ImageComboTipiPriorità.Enabled = False
              MinutiResponse = 0
              MinutiFix = 0

              ' Mette bloccato il campo Copertura
              ImageComboTipiCopertura.Clear()
              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
              ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
              ImageControlItem.Tag = SIDCopertura
              ImageComboTipiCopertura.AddItem(ImageControlItem)
              ImageComboTipiCopertura.Enabled = False

              ImageComboContratti.Enabled = False

            End If

            ' The other coverages are queried whether or not the system coverage query failed.
            Sql = "Select SIDCopertura, DescrizioneCopertura"
            Sql = Sql & " from ContrattiTipiCopertura"
            Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Sql = Sql & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Sql = Sql & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
            Sql = Sql & " order by DescrizioneCopertura"
            Comando = New SqlClient.SqlCommand(Sql, Connessione)

            Try
              Lettore = Comando.ExecuteReader()
            Catch SQLExc As Exception
              OperazioneNonRiuscita = True
              ' Messaggio di errore da mostrare qualora servisse
              Dim a As String = SQLExc.Message
            End Try

            If OperazioneNonRiuscita = False Then
              With Lettore
                If .HasRows Then

                  While .Read
                    Dim T_SIDCopertura As System.Guid

                    T_SIDCopertura = .GetGuid(0)
                    DescrizioneCopertura = Trim(.GetString(1))

                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                    ImageControlItem.Text = DescrizioneCopertura
                    ImageControlItem.Tag = T_SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)

                  End While
                End If

                .Close()
              End With

            Else

              SIDContratto = SIDContrattoIniziale
              SIDPriorità = SIDPrioritàIniziale
              SIDCopertura = SIDCoperturaIniziale

              ' Per riportare questo ComboBox nella condizione in cui era entrato, mostro il logo seguito da questa negazione di accesso
              FinestraInCaricamento = True
              For i = 0 To ImageComboContratti.Items.Count - 1
                If ImageComboContratti.Items(i).Tag.ToString = SIDContratto.ToString Then
                  ImageComboContratti.SelectedIndex = i
                End If
              Next
              FinestraInCaricamento = False

              ' Mette bloccato il campo Priorità
              ImageComboTipiPriorità.Clear()
              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
              ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
              ImageControlItem.Tag = SIDPriorità
              ImageComboTipiPriorità.AddItem(ImageControlItem)
              ImageComboTipiPriorità.Enabled = False
              MinutiResponse = 0
              MinutiFix = 0

              ' Mette bloccato il campo Copertura
              ImageComboTipiCopertura.Clear()
              ImageControlItem = New LanleRix.ImageControls.ImageControlItem
              ImageControlItem.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
              ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
              ImageControlItem.Tag = SIDCopertura
              ImageComboTipiCopertura.AddItem(ImageControlItem)
              ImageComboTipiCopertura.Enabled = False

              ImageComboContratti.Enabled = False

            End If

          End If
        End If

        ' Il pointer DR non deve essere chiuso perché chiuderebbe anche la connessione
        Connessione.Close()
      End If

      ' With FinestraInCaricamento False these selections let the priority and coverage handlers
      ' run, rereading the minutes, redrawing the chart and recomputing the deadlines for the new
      ' defaults.
      ImageComboTipiPriorità.SelectedIndex = 0
      ImageComboTipiCopertura.SelectedIndex = 0

    End If
  End Sub

  ''' <summary>
  ''' Passes a mailto: URI to the shell, which opens the default mail program addressed to the
  ''' contact; a blank address does nothing.
  ''' </summary>
  Private Sub ButtonInviaEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
    If Trim(TextBoxEMailContatto.Text) <> "" Then
      System.Diagnostics.Process.Start("mailto:" & Trim(TextBoxEMailContatto.Text))
    End If

  End Sub


  Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.Load

  End Sub

  Private Sub ImageComboContratti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.Load

  End Sub

  Private Sub ImageComboTipiPriorità_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.Load

  End Sub

  Private Sub ImageComboTipiCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load

  End Sub

  Private Sub ImageComboTipiFlag1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.Load

  End Sub

#End Region

End Class
