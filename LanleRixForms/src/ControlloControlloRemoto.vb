' Shows a panel of connection buttons for one hardware record: five fixed protocol buttons and
' fifteen numbered ones driven by slot objects read through ChiaviRegistro. CaricaDati must run
' first. It initializes the control once, reads the database version and the slots, labels the
' numbered buttons, then picks the loader that matches the schema version. Each loader rebuilds
' the shared NetBIOS name and sorted address list from SQL Server and ends in
' ControllaVisualizzazioneBottoni. That method enables buttons only when the control is
' initialized and some identifier exists, and otherwise shows a centred notice. Clicks pass the
' name and the list to OggettoControlloRemoto methods.
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

''' <summary>
''' All state lives in private fields shared by every method. The public properties,
''' CaricaDatiLegacy, CaricaNomeNetBIOS and the loaders all write the same NomeNetBIOS_internal and
''' Sorted_ListaIP_internal that the click handlers later read, so whichever of them ran last
''' decides what a click receives.
''' </summary>
Public Class ControlloControlloRemoto

#Region "Costanti private"
    ''' <summary>
    ''' Sizes the slot array and is also the number passed for the last button. The fifteen buttons,
    ''' their handlers and their enable checks are each written out by hand, so changing this value
    ''' alone neither adds nor removes buttons.
    ''' </summary>
    Const NUMERO_CONTROLLI_REMOTI As Integer = 15
#End Region

#Region "Variabili private"
    ''' <summary>
    ''' Set on the first InizializzaControllo call and never cleared. It makes initialization
    ''' one-shot, and ControllaVisualizzazioneBottoni reads it to keep every button disabled until
    ''' CaricaDati has run.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Passed to the SP constructor; its value is fixed by the first CaricaDati call.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16 = 0
    ''' <summary>
    ''' Together with SIDHardware_internal this identifies the hardware row; the loaders send both
    ''' Guids to SQL Server in their ToString form.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid

    Private SIDHardware_internal As Guid

    ''' <summary>
    ''' Stays Nothing until initialization, then decides in CaricaDati which of the three loaders
    ''' runs.
    ''' </summary>
    Private VersioneDatabase_internal As Version

    ''' <summary>
    ''' Written by the property, CaricaDatiLegacy, CaricaNomeNetBIOS and the loaders. A loader
    ''' overwrites it only when its query returns a row, so a missing row keeps the previous name.
    ''' </summary>
    Private NomeNetBIOS_internal As String = ""

    Private Sorted_ListaIP_internal As SortedList(Of String, String)

    ''' <summary>
    ''' Created in InizializzaControllo. It supplies both the database version and the connection
    ''' string, so every database method depends on initialization having happened first.
    ''' </summary>
    Private LogiXSP_internal As SP

    Private ChiaviRegistro_internal As ChiaviRegistro

    ''' <summary>
    ''' Starts as fifteen empty slots and is then replaced in InizializzaControllo by a clone of the
    ''' ChiaviRegistro array. Index i serves the button numbered i + 1. The code reads indices 0
    ''' through 14 without checking the array length, and it expects every element to be an object.
    ''' </summary>
    Private ArrayControlliRemoti_internal(NUMERO_CONTROLLI_REMOTI - 1) As OggettoControlloRemoto
#End Region

#Region "Metodi privati"
    ''' <summary>
    ''' The body runs only once per control instance, so a second CaricaDati call with another
    ''' server, database or timeout keeps the first values. The order of steps matters: SP must
    ''' exist before the version query, and the slot array must be loaded before the buttons are
    ''' labelled.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New ChiaviRegistro

            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDatabase_internal)

            ChiaviRegistro_internal.LeggiChiaveCurrentUserGarbeVoControlloRemoto()
            ' Array Clone is shallow. The control gets its own array but shares the slot objects
            ' with ChiaviRegistro, and the Object that Clone returns is assigned without an
            ' explicit cast.
            ArrayControlliRemoti_internal = ChiaviRegistro_internal.ControlliRemoti.Clone

            ' Only sets captions, images and fonts of the numbered buttons. Enabling them against
            ' the loaded identifiers happens later, in ControllaVisualizzazioneBottoni.
            Me.InizializzaBottoniControlloRemoto()
        End If
    End Sub

    ''' <summary>
    ''' Applies the localized notice text and then sets the tab order explicitly rather than leaving
    ''' the order given at construction.
    ''' </summary>
    Private Sub ControlloControlloRemoto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' The sequence interleaves each protocol button with the three numbered buttons that
        ' follow it. The two panels get 0 and 1, Telnet gets 2, buttons 01 to 03 get 3 to 5, and
        ' HTTP gets 6. The pattern continues through HTTPS, FTP and Ping until
        ' ButtonControlloRemoto15 ends at 21.
        Dim ProgressivoTab As Integer = 0

        Me.TableLayoutPanelBottoniPredefiniti.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.TableLayoutPanelBottoniConfigurabili.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonTelnet.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto01.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto02.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto03.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonHTTP.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto04.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto05.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto06.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonHTTPS.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto07.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto08.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto09.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonFTP.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto10.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto11.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto12.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonPing.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto13.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto14.TabIndex = ProgressivoTab
        ProgressivoTab += 1

        Me.ButtonControlloRemoto15.TabIndex = ProgressivoTab

    End Sub

    ''' <summary>
    ''' Public, so it can be called from outside Load to reapply the resource text. It touches only
    ''' the missing-identifiers label.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.LabelIdentificativiDiReteMancanti.Text = My.Resources.L_oggetto_non_possiede_identificativi_di_rete_utilizzabili_per_la_connessione
    End Sub

    ''' <summary>
    ''' Keeps the notice on top of the buttons and centred on every resize. With a control height of
    ''' 200 and a label height of 20, Top becomes 200 / 2 - 20 / 2 = 90. The Double result of / is
    ''' converted, with rounding, into the Integer properties.
    ''' </summary>
    Private Sub ControlloControlloRemoto_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        LabelIdentificativiDiReteMancanti.BringToFront()
        LabelIdentificativiDiReteMancanti.Top = (Me.Height / 2) - (LabelIdentificativiDiReteMancanti.Height / 2)
        LabelIdentificativiDiReteMancanti.Left = (Me.Width / 2) - (LabelIdentificativiDiReteMancanti.Width / 2)
    End Sub

    ''' <summary>
    ''' Pairs each button with the slot whose index is one below its number. The first argument is
    ''' used only for the fallback caption.
    ''' </summary>
    Private Sub InizializzaBottoniControlloRemoto()
        ImpostaSingoloBottone(1, ButtonControlloRemoto01, ArrayControlliRemoti_internal(0))
        ImpostaSingoloBottone(2, ButtonControlloRemoto02, ArrayControlliRemoti_internal(1))
        ImpostaSingoloBottone(3, ButtonControlloRemoto03, ArrayControlliRemoti_internal(2))
        ImpostaSingoloBottone(4, ButtonControlloRemoto04, ArrayControlliRemoti_internal(3))
        ImpostaSingoloBottone(5, ButtonControlloRemoto05, ArrayControlliRemoti_internal(4))

        ImpostaSingoloBottone(6, ButtonControlloRemoto06, ArrayControlliRemoti_internal(5))
        ImpostaSingoloBottone(7, ButtonControlloRemoto07, ArrayControlliRemoti_internal(6))
        ImpostaSingoloBottone(8, ButtonControlloRemoto08, ArrayControlliRemoti_internal(7))
        ImpostaSingoloBottone(9, ButtonControlloRemoto09, ArrayControlliRemoti_internal(8))
        ImpostaSingoloBottone(10, ButtonControlloRemoto10, ArrayControlliRemoti_internal(9))

        ImpostaSingoloBottone(11, ButtonControlloRemoto11, ArrayControlliRemoti_internal(10))
        ImpostaSingoloBottone(12, ButtonControlloRemoto12, ArrayControlliRemoti_internal(11))
        ImpostaSingoloBottone(13, ButtonControlloRemoto13, ArrayControlliRemoti_internal(12))
        ImpostaSingoloBottone(14, ButtonControlloRemoto14, ArrayControlliRemoti_internal(13))
        ImpostaSingoloBottone(NUMERO_CONTROLLI_REMOTI, ButtonControlloRemoto15, ArrayControlliRemoti_internal(14))
    End Sub

    ''' <summary>
    ''' Configures one numbered button from its slot. A usable slot has a non-blank
    ''' PercorsoEseguibile and is not OggettoEliminato; it gets its image, its title after a leading
    ''' space, and a bold font built from the button's current font. Any other slot gives the
    ''' caption made of the Connessione resource plus " #7" for index 6 and disables the button. And
    ''' does not short-circuit, so both properties are always read.
    ''' </summary>
    Sub ImpostaSingoloBottone(ByVal ProgressivoBottone As Int16, ByRef BottoneAttivo As Button, ByVal OggettoControlloRemoto As OggettoControlloRemoto)
        If Trim(OggettoControlloRemoto.PercorsoEseguibile) <> "" And OggettoControlloRemoto.OggettoEliminato = False Then
            ' Cloning gives the button its own image instance, separate from the one held by the
            ' slot.
            BottoneAttivo.Image = OggettoControlloRemoto.Immagine.Clone
            BottoneAttivo.Text = " " & OggettoControlloRemoto.TitoloControllo
            BottoneAttivo.Font = New System.Drawing.Font(BottoneAttivo.Font, System.Drawing.FontStyle.Bold)
        Else
            BottoneAttivo.Text = My.Resources.Connessione & " #" & ProgressivoBottone
            BottoneAttivo.Enabled = False
        End If
    End Sub
#End Region

#Region "Proprieta' pubbliche"
    ''' <summary>
    ''' Assigning here does not refresh the buttons; only the Carica methods call
    ''' ControllaVisualizzazioneBottoni.
    ''' </summary>
    Public Property NomeNetBIOS() As String
        Get
            Return NomeNetBIOS_internal
        End Get
        Set(ByVal value As String)
            NomeNetBIOS_internal = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list instance, so a caller's changes to it reach later clicks. Assigning
    ''' does not refresh button states, and the next loader replaces the list with a new one.
    ''' </summary>
    Public Property ListaIP() As SortedList(Of String, String)
        Get
            Return Sorted_ListaIP_internal
        End Get
        Set(ByVal value As SortedList(Of String, String))
            Sorted_ListaIP_internal = value
        End Set
    End Property

#End Region

#Region "Eventhandlers"
    ''' <summary>
    ''' Each of the five protocol handlers builds a fresh OggettoControlloRemoto and hands it the
    ''' current name and address list; the registry slots play no part.
    ''' </summary>
    Private Sub ButtonTelnet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTelnet.Click
        Dim GestioneControlloRemoto As New OggettoControlloRemoto
        GestioneControlloRemoto.ConnettiHostTelnet(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonHTTP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHTTP.Click
        Dim GestioneControlloRemoto As New OggettoControlloRemoto
        GestioneControlloRemoto.ConnettiHostHTTP(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonHTTPS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHTTPS.Click
        Dim GestioneControlloRemoto As New OggettoControlloRemoto
        GestioneControlloRemoto.ConnettiHostHTTPS(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonFTP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFTP.Click
        Dim GestioneControlloRemoto As New OggettoControlloRemoto
        GestioneControlloRemoto.ConnettiHostFTP(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonPing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonPing.Click
        Dim GestioneControlloRemoto As New OggettoControlloRemoto
        GestioneControlloRemoto.ConnettiHostPING(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    ''' <summary>
    ''' The numbered handlers call the slot object cloned at initialization, using the button number
    ''' minus one as the index, the same mapping as in InizializzaBottoniControlloRemoto.
    ''' </summary>
    Private Sub ButtonControlloRemoto01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto01.Click
        ArrayControlliRemoti_internal(0).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto02.Click
        ArrayControlliRemoti_internal(1).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto03.Click
        ArrayControlliRemoti_internal(2).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto04.Click
        ArrayControlliRemoti_internal(3).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto05_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto05.Click
        ArrayControlliRemoti_internal(4).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto06.Click
        ArrayControlliRemoti_internal(5).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto07.Click
        ArrayControlliRemoti_internal(6).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto08.Click
        ArrayControlliRemoti_internal(7).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto09_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto09.Click
        ArrayControlliRemoti_internal(8).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto10.Click
        ArrayControlliRemoti_internal(9).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto11.Click
        ArrayControlliRemoti_internal(10).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto12.Click
        ArrayControlliRemoti_internal(11).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto13.Click
        ArrayControlliRemoti_internal(12).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto14.Click
        ArrayControlliRemoti_internal(13).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub

    Private Sub ButtonControlloRemoto15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonControlloRemoto15.Click
        ArrayControlliRemoti_internal(14).ConnettiHostPersonalizzato(NomeNetBIOS_internal, Sorted_ListaIP_internal)
    End Sub
#End Region

#Region "Metodi Pubblici"
    ''' <summary>
    ''' Main entry point. The Guids are stored after initialization but before the loader runs,
    ''' because every loader reads them as query parameters.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware

        Select Case VersioneDatabase_internal
            Case Is < New System.Version(3, 0, 0) 'Prima versione
                CaricaDati250()

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 3)
                CaricaDati300()

            Case Else
                CaricaDati350()

        End Select

    End Sub

    ''' <summary>
    ''' Telnet holds the lowest tab index among the buttons, so focus lands where the tab sequence
    ''' begins.
    ''' </summary>
    Public Sub SetFocusIniziale()
        ButtonTelnet.Focus()
    End Sub

    ''' <summary>
    ''' Loads identifiers supplied by the caller without touching the database. The blank tests
    ''' trim, but the addresses are stored as passed. If both strings are equal, the second Add
    ''' throws ArgumentException, because SortedList rejects duplicate keys. If CaricaDati has not
    ''' run, the control is uninitialized and every button stays disabled.
    ''' </summary>
    Public Sub CaricaDatiLegacy(ByVal NomeNetBIOS As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String)

        NomeNetBIOS_internal = NomeNetBIOS
        Sorted_ListaIP_internal = New SortedList(Of String, String)
        If IndirizzoIPv4.Trim <> "" Then Sorted_ListaIP_internal.Add(IndirizzoIPv4, IndirizzoIPv4)
        If IndirizzoIPv6.Trim <> "" Then Sorted_ListaIP_internal.Add(IndirizzoIPv6, IndirizzoIPv6)
        ControllaVisualizzazioneBottoni()
    End Sub

    ''' <summary>
    ''' Replaces only the name. The current address list is kept, and the buttons are re-evaluated
    ''' against both.
    ''' </summary>
    Public Sub CaricaNomeNetBIOS(ByVal NomeNetBIOS As String)
        NomeNetBIOS_internal = NomeNetBIOS
        ControllaVisualizzazioneBottoni()
    End Sub

    ''' <summary>
    ''' Loader for schemas before 3.0, where Hardware has a single IndirizzoIP column. Open and
    ''' execute errors go to a message box, and the buttons are still refreshed. A read error, such
    ''' as GetString on a NULL column, closes the reader and connection and is rethrown, which skips
    ''' the refresh.
    ''' </summary>
    Public Sub CaricaDati250()
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand

        Dim myReader As SqlDataReader = Nothing
        Dim IndirizzoIP As String

        Dim MySQLComando As String = ""
        Dim ErroreRilevato As Boolean = False
        Dim MessaggioErrore As String = ""

        '-------------------------------------------------------------------
        'Pulisce la lista
        '-------------------------------------------------------------------
        Sorted_ListaIP_internal = New SortedList(Of String, String)
        '-------------------------------------------------------------------
        'Legge il nome NETBios e l'IP
        '-------------------------------------------------------------------
        MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' The list has already been reset, so a failed open leaves no addresses from an earlier
        ' load. The error text is kept for the message box shown further down.
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreRilevato = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreRilevato Then
            'CMD per cercare il NETBios e l'IP
            MySQLComando = "Select NomeNetBIOS, IndirizzoIP"
            MySQLComando &= " from Hardware"
            MySQLComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MySQLComando &= "   and SIDHardware = @SIDHardware"

            ErroreRilevato = False
            MyCommand = New SqlCommand(MySQLComando, MyConnection)
            ' The Guids travel as parameters in string form rather than being concatenated into
            ' the SQL text.
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            MyCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal.ToString)
            Try
                myReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreRilevato Then
                Try
                    With myReader
                        ' HasRows followed by a single Read takes only the first matching row; any
                        ' further rows are ignored.
                        If .HasRows Then
                            .Read()
                            Dim Pos As Integer = 0
                            NomeNetBIOS_internal = .GetString(Pos).Trim
                            Pos += 1
                            IndirizzoIP = .GetString(Pos).Trim
                            If IndirizzoIP.Trim <> "" Then Sorted_ListaIP_internal.Add(IndirizzoIP, IndirizzoIP)
                        End If
                    End With
                Catch
                    ' Closing here matters because Throw leaves the method before the normal Close
                    ' calls below.
                    myReader.Close()
                    MyConnection.Close()
                    Throw
                End Try
                myReader.Close()
                myReader = Nothing
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            MyConnection.Close()
        Else
            ' The message shows the exception text, and execution still reaches the refresh, so
            ' the buttons reflect the emptied list and whatever name was already set.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '-------------------------------------------------------------------

        ControllaVisualizzazioneBottoni()
    End Sub

    ''' <summary>
    ''' Loader for schemas 3.0.0 to 3.0.3, where Hardware keeps IPv4 and IPv6 in separate columns;
    ''' otherwise it follows CaricaDati250 step by step.
    ''' </summary>
    Public Sub CaricaDati300()
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand

        Dim myReader As SqlDataReader = Nothing
        Dim IndirizzoIPv4 As String
        Dim IndirizzoIPv6 As String

        Dim MySQLComando As String = ""
        Dim ErroreRilevato As Boolean = False
        Dim MessaggioErrore As String = ""

        '-------------------------------------------------------------------
        'Pulisce la lista
        '-------------------------------------------------------------------
        Sorted_ListaIP_internal = New SortedList(Of String, String)
        '-------------------------------------------------------------------
        'Legge il nome NETBios e gli IP
        '-------------------------------------------------------------------
        MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreRilevato = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreRilevato Then
            'CMD per cercare il NETBios e gli IP
            MySQLComando = "Select NomeNetBIOS, IndirizzoIPv4, IndirizzoIPv6"
            MySQLComando &= " from Hardware"
            MySQLComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MySQLComando &= "   and SIDHardware = @SIDHardware"

            ErroreRilevato = False
            MyCommand = New SqlCommand(MySQLComando, MyConnection)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            MyCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal.ToString)
            Try
                myReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreRilevato Then
                Try
                    With myReader
                        If .HasRows Then
                            .Read()
                            Dim Pos As Integer = 0
                            NomeNetBIOS_internal = .GetString(Pos).Trim
                            Pos += 1
                            IndirizzoIPv4 = .GetString(Pos).Trim
                            Pos += 1
                            IndirizzoIPv6 = .GetString(Pos).Trim
                            ' If the IPv4 and IPv6 texts are equal, the second Add throws inside
                            ' the Try, and the Catch closes the reader and connection and
                            ' rethrows.
                            If IndirizzoIPv4.Trim <> "" Then Sorted_ListaIP_internal.Add(IndirizzoIPv4, IndirizzoIPv4)
                            If IndirizzoIPv6.Trim <> "" Then Sorted_ListaIP_internal.Add(IndirizzoIPv6, IndirizzoIPv6)
                        End If
                    End With
                Catch
                    myReader.Close()
                    MyConnection.Close()
                    Throw
                End Try
                myReader.Close()
                myReader = Nothing
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            MyConnection.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '-------------------------------------------------------------------

        ControllaVisualizzazioneBottoni()
    End Sub

    ''' <summary>
    ''' Loader for later schemas. The name still comes from Hardware, but addresses come from
    ''' HardwareInterfacceIndirizziIP with one row each, so any number of addresses can be loaded.
    ''' Both queries share one open connection.
    ''' </summary>
    Public Sub CaricaDati350()
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim MySQLComando As String = ""
        Dim ErroreRilevato As Boolean = False
        Dim MessaggioErrore As String = ""

        '-------------------------------------------------------------------
        'Pulisce la lista
        '-------------------------------------------------------------------
        Sorted_ListaIP_internal = New SortedList(Of String, String)
        '-------------------------------------------------------------------
        'Legge il nome NETBios
        '-------------------------------------------------------------------
        MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreRilevato = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreRilevato Then
            'CMD per cercare il NETBios
            MySQLComando = "Select NomeNetBIOS"
            MySQLComando &= " from Hardware"
            MySQLComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MySQLComando &= "   and SIDHardware = @SIDHardware"

            ErroreRilevato = False
            MyCommand = New SqlCommand(MySQLComando, MyConnection)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            MyCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal.ToString)
            Try
                myReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreRilevato Then
                Try
                    With myReader
                        If .HasRows Then
                            .Read()
                            NomeNetBIOS_internal = .GetString(0).Trim
                        End If
                    End With
                Catch
                    myReader.Close()
                    MyConnection.Close()
                    Throw
                End Try
                ' The first reader must be closed before the second ExecuteReader, because a
                ' SqlConnection without multiple active result sets allows only one open reader.
                myReader.Close()
                myReader = Nothing

                '-------------------------------------------------------------------
                'Legge gli IP
                '-------------------------------------------------------------------
                MySQLComando = "Select IndirizzoIP"
                MySQLComando &= " from HardwareInterfacceIndirizziIP"
                MySQLComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
                MySQLComando &= "   and SIDHardware = @SIDHardware"

                ' Reached only after the name query succeeded. If this second query fails, the
                ' name stays loaded, the list stays empty and the error is shown.
                ErroreRilevato = False
                MyCommand = New SqlCommand(MySQLComando, MyConnection)
                MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
                MyCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal.ToString)
                Try
                    myReader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevato = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ErroreRilevato Then
                    With myReader
                        If .HasRows Then
                            Do While .Read()
                                ' The per-row Try skips any row that cannot be added, such as a
                                ' duplicate address or a NULL value, so one bad row does not stop
                                ' the rest. Unlike the name read, errors here are never rethrown.
                                Try
                                    Sorted_ListaIP_internal.Add(.GetString(0).Trim, .GetString(0).Trim)
                                Catch ex As Exception

                                End Try
                            Loop
                        End If
                    End With
                    myReader.Close()
                    myReader = Nothing
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            MyConnection.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '-------------------------------------------------------------------

        ControllaVisualizzazioneBottoni()
    End Sub

    ''' <summary>
    ''' Fills only the address list from HardwareInterfacceIndirizziIP, using the Guids passed in
    ''' rather than the stored ones, and leaves the name untouched. It needs CaricaDati to have run
    ''' first, because the connection string comes from the SP created there. A failed open shows no
    ''' message, but the buttons are still re-evaluated.
    ''' </summary>
    Public Sub OLD_CaricaListaIndirizziIP(ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand

        Dim myReader As SqlDataReader = Nothing

        Dim MySQLComando As String = ""
        Dim ErroreRilevato As Boolean = False
        Dim MessaggioErrore As String = ""

        '-------------------------------------------------------------------
        'Pulisce la lista
        '-------------------------------------------------------------------
        Sorted_ListaIP_internal = New SortedList(Of String, String)
        '-------------------------------------------------------------------
        'Carica l'elenco degli IP
        '-------------------------------------------------------------------
        MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreRilevato = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreRilevato Then
            'CMD per cercare la lista degli IP
            MySQLComando = "Select IndirizzoIP"
            MySQLComando &= " from HardwareInterfacceIndirizziIP"
            MySQLComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MySQLComando &= "   and SIDHardware = @SIDHardware"

            ErroreRilevato = False
            MyCommand = New SqlCommand(MySQLComando, MyConnection)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            MyCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                myReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreRilevato Then
                With myReader
                    If .HasRows Then
                        Do While .Read()
                            Try
                                Sorted_ListaIP_internal.Add(.GetString(0).Trim, .GetString(0).Trim)
                            Catch ex As Exception

                            End Try
                        Loop
                    End If
                End With
                myReader.Close()
                myReader = Nothing
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            MyConnection.Close()
        End If

        ControllaVisualizzazioneBottoni()
    End Sub

    ''' <summary>
    ''' Central enable rule, called at the end of every loader and of the two direct load methods.
    ''' There are three outcomes: uninitialized disables everything and shows the notice;
    ''' initialized with a name or at least one address enables the protocol buttons and checks each
    ''' slot; initialized with neither disables everything. For example, a blank name with one IPv6
    ''' address still enables the buttons.
    ''' </summary>
    Private Sub ControllaVisualizzazioneBottoni()
        If SwControlloInizializzato_internal = True Then
            ' Or evaluates both operands, so Count is read even when a name is present; the list
            ' must exist at this point.
            If NomeNetBIOS_internal.Trim <> "" Or Sorted_ListaIP_internal.Count > 0 Then
                ' Hidden whenever an identifier exists, so the centred notice no longer covers the
                ' buttons.
                LabelIdentificativiDiReteMancanti.Visible = False
                ButtonTelnet.Enabled = True
                ButtonHTTP.Enabled = True
                ButtonHTTPS.Enabled = True
                ButtonFTP.Enabled = True
                ButtonPing.Enabled = True

                ' Here a slot is enabled when its path is not blank and it is not marked deleted.
                If Trim(ArrayControlliRemoti_internal(0).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(0).OggettoEliminato = True Then
                    ButtonControlloRemoto01.Enabled = False
                Else
                    ButtonControlloRemoto01.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(1).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(1).OggettoEliminato = True Then
                    ButtonControlloRemoto02.Enabled = False
                Else
                    ButtonControlloRemoto02.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(2).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(2).OggettoEliminato = True Then
                    ButtonControlloRemoto03.Enabled = False
                Else
                    ButtonControlloRemoto03.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(3).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(3).OggettoEliminato = True Then
                    ButtonControlloRemoto04.Enabled = False
                Else
                    ButtonControlloRemoto04.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(4).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(4).OggettoEliminato = True Then
                    ButtonControlloRemoto05.Enabled = False
                Else
                    ButtonControlloRemoto05.Enabled = True
                End If

                If Trim(ArrayControlliRemoti_internal(5).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(5).OggettoEliminato = True Then
                    ButtonControlloRemoto06.Enabled = False
                Else
                    ButtonControlloRemoto06.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(6).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(6).OggettoEliminato = True Then
                    ButtonControlloRemoto07.Enabled = False
                Else
                    ButtonControlloRemoto07.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(7).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(7).OggettoEliminato = True Then
                    ButtonControlloRemoto08.Enabled = False
                Else
                    ButtonControlloRemoto08.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(8).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(8).OggettoEliminato = True Then
                    ButtonControlloRemoto09.Enabled = False
                Else
                    ButtonControlloRemoto09.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(9).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(9).OggettoEliminato = True Then
                    ButtonControlloRemoto10.Enabled = False
                Else
                    ButtonControlloRemoto10.Enabled = True
                End If

                If Trim(ArrayControlliRemoti_internal(10).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(10).OggettoEliminato = True Then
                    ButtonControlloRemoto11.Enabled = False
                Else
                    ButtonControlloRemoto11.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(11).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(11).OggettoEliminato = True Then
                    ButtonControlloRemoto12.Enabled = False
                Else
                    ButtonControlloRemoto12.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(12).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(12).OggettoEliminato = True Then
                    ButtonControlloRemoto13.Enabled = False
                Else
                    ButtonControlloRemoto13.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(13).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(13).OggettoEliminato = True Then
                    ButtonControlloRemoto14.Enabled = False
                Else
                    ButtonControlloRemoto14.Enabled = True
                End If
                If Trim(ArrayControlliRemoti_internal(14).PercorsoEseguibile) = "" Or ArrayControlliRemoti_internal(14).OggettoEliminato = True Then
                    ButtonControlloRemoto15.Enabled = False
                Else
                    ButtonControlloRemoto15.Enabled = True
                End If
            Else
                ' Initialized but without any identifier: the notice appears and every button is
                ' disabled, including numbered buttons whose slots are usable.
                LabelIdentificativiDiReteMancanti.Visible = True
                ButtonTelnet.Enabled = False
                ButtonHTTP.Enabled = False
                ButtonHTTPS.Enabled = False
                ButtonFTP.Enabled = False
                ButtonPing.Enabled = False
                ButtonControlloRemoto01.Enabled = False
                ButtonControlloRemoto02.Enabled = False
                ButtonControlloRemoto03.Enabled = False
                ButtonControlloRemoto04.Enabled = False
                ButtonControlloRemoto05.Enabled = False
                ButtonControlloRemoto06.Enabled = False
                ButtonControlloRemoto07.Enabled = False
                ButtonControlloRemoto08.Enabled = False
                ButtonControlloRemoto09.Enabled = False
                ButtonControlloRemoto10.Enabled = False
                ButtonControlloRemoto11.Enabled = False
                ButtonControlloRemoto12.Enabled = False
                ButtonControlloRemoto13.Enabled = False
                ButtonControlloRemoto14.Enabled = False
                ButtonControlloRemoto15.Enabled = False
            End If
        Else
            ' Not yet initialized by CaricaDati: all buttons stay off regardless of any name or
            ' list already assigned through the properties.
            LabelIdentificativiDiReteMancanti.Visible = True
            ButtonTelnet.Enabled = False
            ButtonHTTP.Enabled = False
            ButtonHTTPS.Enabled = False
            ButtonFTP.Enabled = False
            ButtonPing.Enabled = False
            ButtonControlloRemoto01.Enabled = False
            ButtonControlloRemoto02.Enabled = False
            ButtonControlloRemoto03.Enabled = False
            ButtonControlloRemoto04.Enabled = False
            ButtonControlloRemoto05.Enabled = False
            ButtonControlloRemoto06.Enabled = False
            ButtonControlloRemoto07.Enabled = False
            ButtonControlloRemoto08.Enabled = False
            ButtonControlloRemoto09.Enabled = False
            ButtonControlloRemoto10.Enabled = False
            ButtonControlloRemoto11.Enabled = False
            ButtonControlloRemoto12.Enabled = False
            ButtonControlloRemoto13.Enabled = False
            ButtonControlloRemoto14.Enabled = False
            ButtonControlloRemoto15.Enabled = False
        End If
    End Sub


#End Region

End Class
