' Creates a requested number of hardware objects in one pass and shows the outcome of each one in
' a one-column log grid inside a modal dialog. A caller passes connection settings, the count and
' every shared attribute to ShowDialogConDati. That method builds the SP, Icone and ModuliComuni
' objects through InizializzaControllo, copies the arguments into private properties and opens the
' form. The Load handler reads those properties and calls LogiXSP.SPHardwareCreaOModifica_ASYNC
' once per object with identical arguments. After each call it advances a progress bar and appends
' an info or error row. NodoAlberoDischiFisici is a separate read-only holder for the details of
' one physical-disk node.
Imports System.Xml.Linq

Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient

''' <summary>
''' Read-only description of one physical-disk tree node. Every property is set only in the
''' constructor, so a node cannot change after creation, and a different value needs a new instance.
''' </summary>
Public Class NodoAlberoDischiFisici
    ''' <summary>
    ''' The node kind. Like every other value here, it is copied from the constructor argument
    ''' without validation, so a Nothing string passed in stays Nothing.
    ''' </summary>
    Public ReadOnly Property TipoNodoAlbero As TipoNodoAlberoDischiFisici

    Public ReadOnly Property SwAggiornamentoAutomatico As Boolean


    Public ReadOnly Property DeviceID As String

    Public ReadOnly Property Caption As String

    Public ReadOnly Property InterfaceType As String

    Public ReadOnly Property MediaType As String

    Public ReadOnly Property FirmwareRevision As String

    Public ReadOnly Property Manufacturer As String

    Public ReadOnly Property Model As String

    Public ReadOnly Property SerialNumber As String

    ''' <summary>
    ''' Held as a 64-bit Long, so values larger than the Integer range fit without overflow.
    ''' </summary>
    Public ReadOnly Property Size As Long


    ''' <summary>
    ''' Takes every value by position, in the same order as the properties. Many neighbouring
    ''' parameters are Strings, so swapping two arguments still compiles and silently stores wrong
    ''' data; callers must keep this exact order.
    ''' </summary>
    Public Sub New(TipoNodoAlbero As TipoNodoAlberoDischiFisici, SwAggiornamentoAutomatico As Boolean, DeviceID As String, Caption As String, InterfaceType As String, MediaType As String, FirmwareRevision As String, Manufacturer As String, Model As String, SerialNumber As String, Size As Long)

        Me.TipoNodoAlbero = TipoNodoAlbero
        Me.SwAggiornamentoAutomatico = SwAggiornamentoAutomatico
        Me.DeviceID = DeviceID
        Me.Caption = Caption
        Me.InterfaceType = InterfaceType
        Me.MediaType = MediaType
        Me.FirmwareRevision = FirmwareRevision
        Me.Manufacturer = Manufacturer
        Me.Model = Model
        Me.SerialNumber = SerialNumber
        Me.Size = Size
    End Sub
End Class

''' <summary>
''' Modal dialog that bulk-creates hardware objects and logs each result. It must be opened through
''' ShowDialogConDati, because Load depends on the count, the stored attributes and the SP and Icone
''' objects that method prepares before showing the window.
''' </summary>
Public Class FormCreaOggettoHardwareMultiploLog351
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

    Private Property SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Value returned by ShowDialogConDati. No code in this class assigns it after its initializer,
    ''' so the caller receives True.
    ''' </summary>
    Private Property SwChiudiFinestraAlTermine As Boolean = True

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

    Private Property NomeServer As String = ""

    Private Property NomeDataBase As String = ""

    ''' <summary>
    ''' Stored once by InizializzaControllo. The same value is also handed to the SP and
    ''' ModuliComuni constructors there.
    ''' </summary>
    Private Property ConnectionTimeOut As Short

    ''' <summary>
    ''' Read once from the database during initialization through LogiXSP.VersioneRidottaDatabase.
    ''' Later calls to the initializer do not refresh it.
    ''' </summary>
    Private Property VersioneDatabase As Version

    ''' <summary>
    ''' Shared SP instance that performs every creation call. Load reads its ErroreProcedura and
    ''' DescrizioneErrore right after each call, before the next call is made, to log that call's
    ''' outcome.
    ''' </summary>
    Private Property LogiXSP As SP

    ''' <summary>
    ''' Supplies the image list from which AggiungiRigaTabellaMessaggi takes the info, warning and
    ''' error icons. It is Nothing until InizializzaControllo has run.
    ''' </summary>
    Private Property Icone As Icone

    Private Property ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    Private Property SIDOrganizzazione As Guid

    Private Property SIDArea As Guid

    Private Property SIDSito As Guid

    Private Property SIDBuilding As Guid

    Private Property SIDPiano As Guid

    Private Property SIDRoom As Guid

    Private Property SIDPostazione As Guid

    ''' <summary>
    ''' ShowDialogConDati sets this to ModuloFunzioni.GUID_NULLO, and Load passes it unchanged to
    ''' every creation call. All iterations therefore send the same hardware identifier.
    ''' </summary>
    Private Property SIDHardware As Guid

    Private Property DescrizioneHardware As String = ""

    Private Property AttivaAggiornamentoAutomatico As Boolean = False

    Private Property SIDTipoHardware As Guid

    Private Property DescrizioneTipoHardware As String = ""

    Private Property TipoIcona As Byte


    Private Property SIDProduttoreHardware As Guid

    Private Property DescrizioneProduttore As String = ""


    Private Property SIDModelloHardware As Guid


    Private Property DominioWorkgroup As String = ""

    Private Property NomeSistemaOperativo As String = ""

    Private Property VersioneSistemaOperativo As String = ""

    Private Property ServicePackSistemaOperativo As String = ""

    Private Property LinguaSistemaOperativo As String = ""

    Private Property VersioneBIOS As String = ""

    Private Property DataBIOS As Date

    Private Property PasswordBIOS As String = ""

    Private Property RAM As Long

    Private Property NumeroCPU As Short

    Private Property NumeroCore As Short

    Private Property NumeroVCPU As Short

    Private Property TipoCPU As String = ""

    ''' <summary>
    ''' Declared as Integer while ShowDialogConDati receives a Short, so the assignment widens
    ''' without any loss.
    ''' </summary>
    Private Property VelocitàCPU As Integer

    Private Property DataUltimaLogin As Date


    Private Property NumeroBolla As String = ""

    ''' <summary>
    ''' Stored as text although ShowDialogConDati takes a Date. The assignment converts the Date to
    ''' its string form, and that string is what Load passes to the creation call.
    ''' </summary>
    Private Property DataBolla As String = ""


    ''' <summary>
    ''' A Byte, so warranty lengths can range only from 0 to 255 months.
    ''' </summary>
    Private Property DurataGaranziaMesi As Byte


    Private Property DataDecorrenzaGaranzia As Date


    Private Property AttivaAssistenza As Boolean = True


    Private Property DataModifica As Date

    Private Property SIDFornitoreSupporto As Guid

    Private Property SIDContratto As Guid

    Private Property SIDPriorità As Guid

    Private Property SIDCopertura As Guid

    Private Property SIDFornitoreAcquisto As Guid


    Private Property SIDCentroCosto As Guid

    Private Property SIDCentroSubCosto As Guid


    Private Property SIDCentroSubSubCosto As Guid


    Private Property SIDTipoGruppoSupporto1 As Guid


    Private Property SIDTipoGruppoSupporto2 As Guid


    Private Property SIDGruppoSupporto As Guid

    Private Property Note As String = ""

    Private Property SIDFlag1Hardware As Guid

    Private Property NoteFlag1Hardware As String = ""

    Private Property SIDFlag2Hardware As Guid

    Private Property NoteFlag2Hardware As String = ""

    Private Property SIDFlag3Hardware As Guid

    Private Property NoteFlag3Hardware As String = ""


    Private Property EreditaProprietarioDaPostazione As Boolean


    Private Property EreditaCentriCostoDaProprietario As Boolean


    Private Property SIDPostazioneProprietario As Guid


    Private Property DataScadenzaElemento As Date


    ''' <summary>
    ''' Number of creation calls Load makes. It also sets the progress bar range to count minus one;
    ''' for example, 5 objects give a Maximum of 4.
    ''' </summary>
    Private Property NumeroOggettiDaCreare As Short

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn

    '-----------------------------------------------------------------------------------------------------------------
    ' Procedura per inizializzare il controllo di connessione a database
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub InizializzaControllo(NomeServer As String,
                                     NomeDatabase As String,
                                     ConnectionTimeOut As Short)
        '-------------------------------------------------------------------------------------------------------
        If SwControlloInizializzato = False Then
            ' The flag is raised first. Every later call, even one with a different server or
            ' database, keeps the settings and objects created by the first call.
            SwControlloInizializzato = True
            '---------------------------------------------------------------------------------------------------
            Me.NomeServer = NomeServer
            '---------------------------------------------------------------------------------------------------
            Me.NomeDataBase = NomeDatabase
            '---------------------------------------------------------------------------------------------------
            Me.ConnectionTimeOut = ConnectionTimeOut
            '---------------------------------------------------------------------------------------------------
            LogiXSP = New SP(ConnectionTimeOut)
            '---------------------------------------------------------------------------------------------------
            Me.VersioneDatabase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            '---------------------------------------------------------------------------------------------------
            Icone = New Icone()
            '---------------------------------------------------------------------------------------------------
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If


    End Sub

    ''' <summary>
    ''' Entry point for callers. It initializes the connection objects, copies every argument into
    ''' the matching private property, then blocks in ShowDialog while Load performs all the
    ''' creations and the user closes the window. Many neighbouring parameters share the Guid or
    ''' String type, so the caller's argument order must match exactly; a swap compiles silently.
    ''' </summary>
    Friend Function ShowDialogConDati(NomeServer As String,
                                        NomeDataBase As String,
                                        ConnectionTimeOut As Short,
                                        NumeroOggetti As Short,
                                        SIDOrganizzazione As Guid,
                                        SIDArea As Guid,
                                        SIDSito As Guid,
                                        SIDBuilding As Guid,
                                        SIDPiano As Guid,
                                        SIDRoom As Guid,
                                        SIDPostazione As Guid,
                                        SIDTipoHardware As Guid,
                                        SIDProduttoreHardware As Guid,
                                        SIDModelloHardware As Guid,
                                        EreditaProprietarioDaPostazione As Boolean,
                                        EreditaCentriCostoDaProprietario As Boolean,
                                        SIDPostazioneProprietario As Guid,
                                        SIDCentroCosto As Guid,
                                        SIDCentroSubCosto As Guid,
                                        SIDCentroSubSubCosto As Guid,
                                        SIDFornitoreSupporto As Guid,
                                        SIDContratto As Guid,
                                        SIDPriorità As Guid,
                                        SIDCopertura As Guid,
                                        SIDTipoGruppoSupporto1 As Guid,
                                        SIDTipoGruppoSupporto2 As Guid,
                                        SIDGruppoSupporto As Guid,
                                        SIDFornitoreAcquisto As Guid,
                                        NumeroBolla As String,
                                        DataBolla As Date,
                                        DataDecorrenzaGaranzia As Date,
                                        DurataGaranziaMesi As Byte,
                                        DescrizioneHardware As String,
                                        AttivaAssistenza As Boolean,
                                        AttivaAggiornamentoAutomatico As Boolean,
                                        DominioWorkgroup As String,
                                        NomeSistemaOperativo As String,
                                        VersioneSistemaOperativo As String,
                                        ServicePackSistemaOperativo As String,
                                        LinguaSistemaOperativo As String,
                                        RAM As Long,
                                        TipoCPU As String,
                                        NumeroCPU As Short,
                                        NumeroCore As Short,
                                        NumeroVCPU As Short,
                                        VelocitàCPU As Short,
                                        VersioneBIOS As String,
                                        DataBIOS As Date,
                                        PasswordBIOS As String,
                                        Note As String,
                                        SIDFlag1Hardware As Guid,
                                        NoteFlag1Hardware As String,
                                        SIDFlag2Hardware As Guid,
                                        NoteFlag2Hardware As String,
                                        SIDFlag3Hardware As Guid,
                                        NoteFlag3Hardware As String,
                                        DataScadenzaElemento As Date) As Boolean


        '-------------------------------------------------------------------------------------------------------
        ' Inizializza controllo
        '-------------------------------------------------------------------------------------------------------
        InizializzaControllo(NomeServer,
                             NomeDataBase,
                             ConnectionTimeOut)

        ' Reset on every call instead of being taken from an argument, so Load passes the null
        ' GUID as the hardware identifier even when the form is reused.
        Me.SIDHardware = ModuloFunzioni.GUID_NULLO

        ' This count drives both the loop in Load and the progress bar range; a value of 3
        ' produces three creation calls and three log rows.
        Me.NumeroOggettiDaCreare = NumeroOggetti

        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDArea = SIDArea
        Me.SIDSito = SIDSito
        Me.SIDBuilding = SIDBuilding
        Me.SIDPiano = SIDPiano
        Me.SIDRoom = SIDRoom
        Me.SIDPostazione = SIDPostazione

        Me.DescrizioneHardware = DescrizioneHardware

        Me.AttivaAggiornamentoAutomatico = AttivaAggiornamentoAutomatico

        Me.SIDTipoHardware = SIDTipoHardware

        Me.SIDProduttoreHardware = SIDProduttoreHardware

        Me.SIDModelloHardware = SIDModelloHardware

        Me.DominioWorkgroup = DominioWorkgroup

        Me.NomeSistemaOperativo = NomeSistemaOperativo

        Me.VersioneSistemaOperativo = VersioneSistemaOperativo

        Me.ServicePackSistemaOperativo = ServicePackSistemaOperativo

        Me.LinguaSistemaOperativo = LinguaSistemaOperativo

        Me.VersioneBIOS = VersioneBIOS

        Me.DataBIOS = DataBIOS

        Me.PasswordBIOS = PasswordBIOS

        Me.RAM = RAM

        Me.NumeroCPU = NumeroCPU

        Me.NumeroCore = NumeroCore

        Me.NumeroVCPU = NumeroVCPU

        Me.TipoCPU = TipoCPU


        Me.VelocitàCPU = VelocitàCPU

        Me.NumeroBolla = NumeroBolla

        Me.DataBolla = DataBolla

        Me.DurataGaranziaMesi = DurataGaranziaMesi

        Me.DataDecorrenzaGaranzia = DataDecorrenzaGaranzia

        Me.AttivaAssistenza = AttivaAssistenza


        Me.SIDFornitoreAcquisto = SIDFornitoreAcquisto

        Me.SIDCentroCosto = SIDCentroCosto

        Me.SIDCentroSubCosto = SIDCentroSubCosto

        Me.SIDCentroSubSubCosto = SIDCentroSubSubCosto

        Me.SIDFornitoreSupporto = SIDFornitoreSupporto

        Me.SIDContratto = SIDContratto


        Me.SIDCopertura = SIDCopertura
        Me.SIDPriorità = SIDPriorità

        Me.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

        Me.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2

        Me.SIDGruppoSupporto = SIDGruppoSupporto

        Me.Note = Note

        Me.SIDFlag1Hardware = SIDFlag1Hardware
        Me.NoteFlag1Hardware = NoteFlag1Hardware

        Me.SIDFlag2Hardware = SIDFlag2Hardware
        Me.NoteFlag2Hardware = NoteFlag2Hardware

        Me.SIDFlag3Hardware = SIDFlag3Hardware
        Me.NoteFlag3Hardware = NoteFlag3Hardware

        Me.EreditaProprietarioDaPostazione = EreditaProprietarioDaPostazione
        Me.EreditaCentriCostoDaProprietario = EreditaCentriCostoDaProprietario
        Me.SIDPostazioneProprietario = SIDPostazioneProprietario

        Me.DataScadenzaElemento = DataScadenzaElemento

        ' Load is raised inside this call before the window first appears. Every creation call
        ' therefore finishes before the user sees the dialog and before this method can return.
        Me.ShowDialog()


        Return SwChiudiFinestraAlTermine


    End Function
    ''' <summary>
    ''' Runs the whole bulk creation inside Load, on the UI thread, before the window is visible. It
    ''' localizes the controls, rebuilds the log grid and sets the bar range, then calls
    ''' SPHardwareCreaOModifica_ASYNC once per index with the same stored values. After each call it
    ''' updates the bar and logs the outcome. Trace with 3 objects: Maximum is 2, the bar takes the
    ''' values 0, 1 and 2, and the grid ends with three rows, one per call.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Empty XML element passed as the custom-values argument. The same instance is reused for
        ' every iteration's call.
        Dim CustomValues As XElement = <CustomValues/>
        Dim IndiceRiga As Integer
        Dim StringaMessaggio As String = ""
        '-----------------------------------------------------------------------------------------------------------------
        ' Internazionalizza
        '-----------------------------------------------------------------------------------------------------------------
        Me.GlobalizzaControlli()
        '-----------------------------------------------------------------------------------------------------
        ' Definizione ordine scansione tasti
        '-----------------------------------------------------------------------------------------------------
        IndiceRiga = 0
        ' Only the close button gets a tab index, 0, which puts it first in the tab order.
        ' IndiceRiga is then reused as the loop counter below.
        ButtonChiudi.TabIndex = IndiceRiga
        '-----------------------------------------------------------------------------------------------------------------
        ' Aggiunta dei campi alla griglia dati di comodo contenente i messaggi
        '-----------------------------------------------------------------------------------------------------------------
        Me.AggiungiTestataTabellaMessaggi()
        '----------------------------------------------------------------------------------------------------------------
        ' Creazione Dispositivi
        '-----------------------------------------------------------------------------------------------------
        ProgressBarCaricamentoDati.Maximum = NumeroOggettiDaCreare - 1
        ' Starting at 0 matches the first loop index, so the bar begins at its minimum and reaches
        ' Maximum on the last iteration.
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True
        '-----------------------------------------------------------------------------------------------------
        For IndiceRiga = 0 To NumeroOggettiDaCreare - 1
            '-----------------------------------------------------------------------------------------------------
            LogiXSP.SPHardwareCreaOModifica_ASYNC(NomeServer,
                                                  NomeDataBase,
                                                  False, ' SwCreaModificaSync,
                                                  SIDOrganizzazione,
                                                  SIDArea,
                                                  SIDSito,
                                                  SIDBuilding,
                                                  SIDPiano,
                                                  SIDRoom,
                                                  SIDPostazione,
                                                  SIDHardware,
                                                  SIDTipoHardware,
                                                  SIDProduttoreHardware,
                                                  SIDModelloHardware,
                                                  EreditaProprietarioDaPostazione,
                                                  EreditaCentriCostoDaProprietario,
                                                  SIDPostazioneProprietario,
                                                  SIDCentroCosto,
                                                  SIDCentroSubCosto,
                                                  SIDCentroSubSubCosto,
                                                  SIDFornitoreSupporto,
                                                  SIDContratto,
                                                  SIDPriorità,
                                                  SIDCopertura,
                                                  SIDTipoGruppoSupporto1,
                                                  SIDTipoGruppoSupporto2,
                                                  SIDGruppoSupporto,
                                                  SIDFornitoreAcquisto,
                                                  NumeroBolla,
                                                  DataBolla,
                                                  DataDecorrenzaGaranzia,
                                                  DurataGaranziaMesi,
                                                  DescrizioneHardware,
                                                  AttivaAssistenza,
                                                  AttivaAggiornamentoAutomatico,
                                                  "", ' SIDTipoAggiornamenti                      
                                                  DominioWorkgroup,
                                                  NomeSistemaOperativo,
                                                  VersioneSistemaOperativo,
                                                  ServicePackSistemaOperativo,
                                                  LinguaSistemaOperativo,
                                                  RAM,
                                                  TipoCPU,
                                                  NumeroCPU,
                                                  NumeroCore,
                                                  NumeroVCPU,
                                                  VelocitàCPU,
                                                  "", ' StringRisoluzioneSchermo
                                                  "", ' StringDimensioneCluster
                                                  "", ' StringMarcaModemTelefonico
                                                  "", ' StringMarcaSchedaAudio
                                                  "", ' StringMarcaSchedaGrafica
                                                  VersioneBIOS,
                                                  DataBIOS,
                                                  PasswordBIOS,
                                                  "", ' SIDTastiera
                                                  Note,
                                                  ModuloFunzioni.GUID_NULLO, ' SIDHardwareCollegato
                                                  SIDFlag1Hardware,
                                                  NoteFlag1Hardware,
                                                  SIDFlag2Hardware,
                                                  NoteFlag2Hardware,
                                                  SIDFlag3Hardware,
                                                  NoteFlag3Hardware,
                                                  "", ' IPv4
                                                  "", ' IPv6
                                                  "", ' SubNetMask
                                                  "", ' gateway
                                                  "", ' DNSHostName
                                                  DataScadenzaElemento,
                                                  CustomValues)

            '-----------------------------------------------------------------------------------------------------------------
            ' Aggiorna barra di avanzamento
            '-----------------------------------------------------------------------------------------------------
            ProgressBarCaricamentoDati.Value = IndiceRiga
            '-----------------------------------------------------------------------------------------------------------------
            ' Aggiunge riga di log alla griglia di comodo
            '-----------------------------------------------------------------------------------------------------------------
            If LogiXSP.ErroreProcedura = False Then
                ' ErroreProcedura is read immediately after each call, so each row reports that
                ' iteration's own result. A failure does not leave the loop, so the remaining
                ' objects are still attempted and logged.
                StringaMessaggio = My.Resources.Oggetto_creato_correttamente + "."
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_INFO, StringaMessaggio)
            Else
                ' The SP's error text, with a period added, becomes the red row's message.
                StringaMessaggio = LogiXSP.DescrizioneErrore + "."
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_ERROR, StringaMessaggio)
            End If
        Next
        '-----------------------------------------------------------------------------------------------------------------
        ' Posiziona il focus sul pulsante chiudi
        '-----------------------------------------------------------------------------------------------------------------
        Me.ButtonChiudi.Select()


    End Sub

    ''' <summary>
    ''' Sets the window title and the close-button caption from resource strings, so the text shown
    ''' follows the resources for the current UI culture. Load calls it before building the grid.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        '-----------------------------------------------------------------------------------------------------------------
        ' Internazionalizza titolo della form
        '-----------------------------------------------------------------------------------------------------------------
        Me.Text = My.Resources.Log_creazione_oggetti
        '-----------------------------------------------------------------------------------------------------------------
        ' Internazionalizza pulsanti
        '-----------------------------------------------------------------------------------------------------------------
        Me.ButtonChiudi.Text = My.Resources.Chiudi_finestra
        '-----------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Rebuilds the grid with a single image-and-text column. It must run before any
    ''' AggiungiRigaTabellaMessaggi call, because that method treats cell 0 of each new row as this
    ''' column's cell type and copies this column's font.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()
        '-----------------------------------------------------------------------------------------------------------------
        Me.ColonnaDescrizioneOperazione = New DataGridViewImageAndTextColumn()
        '-----------------------------------------------------------------------------------------------------------------
        ' Ripulisce la griglia di comodo dei log
        '-----------------------------------------------------------------------------------------------------------------
        GrigliaDatiVB.Columns.Clear()
        '-----------------------------------------------------------------------------------------------------------------
        ' Aggiunge le colonne alla griglia di comodo per i messaggi di log
        '-----------------------------------------------------------------------------------------------------------------
        ColonnaDescrizioneOperazione.ValueType = "".GetType
        ' Builds a new Font from the grid's font. Combining with Regular, whose value is zero,
        ' leaves the style unchanged, so log text matches the grid's own text.
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Lets the user sort the log rows by clicking the header, which can move rows away from
        ' the order in which objects were created.
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)
        '-----------------------------------------------------------------------------------------------------------------
    End Sub


    ''' <summary>
    ''' Appends one log row. It adds an empty row, takes its first cell as a
    ''' DataGridViewImageAndTextCell, and picks a color and icon by message type. It then sets the
    ''' text and the shared font, and resizes the columns only when the new row is on screen.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(TipoMessaggio As TipoMessaggioLog, StringaMessaggio As String)
        Dim IndiceRiga As Integer
        Dim Riga As DataGridViewRow
        Dim CellaDescrizioneOperazione As DataGridViewImageAndTextCell
        '-----------------------------------------------------------------------------------------------------------------
        ' Crea una nuova riga nella tabella dei messaggi
        '-----------------------------------------------------------------------------------------------------------------
        IndiceRiga = GrigliaDatiVB.Rows.Add
        '----------------------------------------------------------------------------------------------------------------
        ' Definisce la riga
        '-----------------------------------------------------------------------------------------------------------------
        Riga = GrigliaDatiVB.Rows(IndiceRiga)
        ' This conversion works only while column 0 is the image-and-text column created by
        ' AggiungiTestataTabellaMessaggi; a cell of any other type there raises an invalid-cast
        ' exception.
        CellaDescrizioneOperazione = GrigliaDatiVB(0, IndiceRiga)
        '-----------------------------------------------------------------------------------------------------------------
        ' Definisce i colori e le immagini delle righe in base alla gravità dell'errore
        '-----------------------------------------------------------------------------------------------------------------
        Select Case TipoMessaggio
            Case TipoMessaggioLog.TIPO_INFO
                '-----------------------------------------------------------------------------------------------------------------
                ' Messaggio di informazione
                '-----------------------------------------------------------------------------------------------------------------
                CellaDescrizioneOperazione.Style.ForeColor = Color.Black
                CellaDescrizioneOperazione.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_INFO)

            ' Warning rows share black text with info rows and differ from them only by icon.
            Case TipoMessaggioLog.TIPO_WARNING
                '-----------------------------------------------------------------------------------------------------------------
                ' Messagio di avvertimento
                '-----------------------------------------------------------------------------------------------------------------
                CellaDescrizioneOperazione.Style.ForeColor = Color.Black
                CellaDescrizioneOperazione.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_WARNING)

            ' Errors are the only case drawn in red, which makes failed creations stand out in a
            ' long log.
            Case TipoMessaggioLog.TIPO_ERROR
                '-----------------------------------------------------------------------------------------------------------------
                ' Messaggio di errore
                '-----------------------------------------------------------------------------------------------------------------
                CellaDescrizioneOperazione.Style.ForeColor = Color.Red
                CellaDescrizioneOperazione.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_ERRORE)

        End Select

        '-----------------------------------------------------------------------------------------------------------------
        ' Imposta il messaggio
        '-----------------------------------------------------------------------------------------------------------------
        CellaDescrizioneOperazione.Testo = StringaMessaggio
        ' The column's font is shared by every row, so no Font is made per row.
        CellaDescrizioneOperazione.Style.Font = ColonnaDescrizioneOperazione.DefaultCellStyle.Font
        '-----------------------------------------------------------------------------------------------------------------
        ' Imposta la larghezza delle colonne
        '-----------------------------------------------------------------------------------------------------------------
        If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If


    End Sub

    ''' <summary>
    ''' Closing ends the modal ShowDialog inside ShowDialogConDati, which then returns its flag to
    ''' the caller.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    Private Sub TextBoxLog_TextChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Ties the grid's height to the close button's top edge. With the button at Top 400, the grid
    ''' becomes 380 pixels high, leaving a 20-pixel margin above the button.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDatiVB.Height = ButtonChiudi.Top - 20
    End Sub


End Class
