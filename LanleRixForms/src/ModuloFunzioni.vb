Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

''' <summary>
''' Values and helpers the forms of this library read by name (GUID_NULLO, DATA_DUMMY, ...) or as
''' ModuloFunzioni.X. The fixed GUIDs and the "no date" value are those of the database library
''' (011 SP) and of the print library (009); the helpers hand on to the routines that already do
''' the work (CreaHardwareMultiplo302, ElencoDocumenti, Connettori, 008 ModuliComuni) or run the
''' query their callers describe.
''' </summary>
Public Module ModuloFunzioni

    Private ReadOnly SP_internal As New SP(30)

    Public ReadOnly Property GUID_NULLO As Guid
        Get
            Return SP_internal.GUID_NULLO
        End Get
    End Property

    Public ReadOnly Property GUID_SISTEMA As Guid
        Get
            Return SP_internal.GUID_SISTEMA
        End Get
    End Property

    Public ReadOnly Property GUID_POSTAZIONE_CARICO As Guid
        Get
            Return SP_internal.GUID_POSTAZIONE_CARICO
        End Get
    End Property

    Public ReadOnly Property GUID_POSTAZIONE_SCARICO_250 As Guid
        Get
            Return SP_internal.GUID_POSTAZIONE_SCARICO_250
        End Get
    End Property

    Public ReadOnly Property GUID_ROOM_INGRESSO As Guid
        Get
            Return SP_internal.GUID_ROOM_INGRESSO
        End Get
    End Property

    Public ReadOnly Property GUID_ROOM_USCITA As Guid
        Get
            Return SP_internal.GUID_ROOM_USCITA
        End Get
    End Property

    Public ReadOnly Property GUID_POSTAZIONE_PREDEFINITA As Guid
        Get
            Return LanleRix.ModuliStampa.FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA
        End Get
    End Property

    Public ReadOnly Property GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET As Guid
        Get
            Return SP_internal.GUID_SOSPENSIONE_RIAPERTURA_TICKET
        End Get
    End Property

    ''' <summary>
    ''' The system suspension row the database's CLR code (014) writes for administrative
    ''' suspensions.
    ''' </summary>
    Public ReadOnly GUID_SOSPENSIONE_AMMINISTRATIVA As New Guid("00000000-0000-0000-0000-000000000002")

    Public ReadOnly Property DATA_DUMMY As Date
        Get
            Return SP_internal.DATA_DUMMY
        End Get
    End Property

    Public Const MINUTI_IN_UN_ORA As Integer = 60
    Public Const MINUTI_IN_UN_GIORNO As Integer = 24 * MINUTI_IN_UN_ORA

    ''' <summary>
    ''' Debug trace of the plan forms (#If DEBUG): writes the collected pieces as one line to the
    ''' debug output and returns that text.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ListaDebugToString(ByVal Lista As List(Of String)) As String
        Dim Testo As String = String.Concat(Lista)
        Debug.WriteLine(Testo)
        Return Testo
    End Function

    ''' <summary>
    ''' The varbinary value as a T-SQL literal (0x...), as the log form puts it into suser_sname(...).
    ''' Nothing gives 0x0.
    ''' </summary>
    Public Function BinaryToSQLString(ByVal ValoreBinario As Byte()) As String
        If ValoreBinario Is Nothing Then Return "0x0"
        Return "0x" & New LanleRix.ModuliComuni.ModuliComuni(30).BinaryToString(ValoreBinario)
    End Function

    ''' <summary>
    ''' True when the object (hardware, workstation or enterprise service) is authorised for the
    ''' problem type, as the database's dbo.FNTipoProblema*Autorizzat* functions decide. Other object
    ''' kinds, a failed read or a NULL answer give False.
    ''' </summary>
    Public Function LeggiOggettoCompatibileConTipoProblema(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                                          ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid,
                                                          ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid) As Boolean
        Dim Funzione As String
        Select Case TipoOggetto
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                Funzione = "dbo.FNTipoProblemaOggettoHardwareAutorizzato"
            Case TipoOggettoChiamata.POSTAZIONE
                Funzione = "dbo.FNTipoProblemaPostazioneAutorizzata"
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                Funzione = "dbo.FNTipoProblemaServizioEnterpriseAutorizzato"
            Case Else
                Return False
        End Select
        Dim Risultato As Boolean = False
        Try
            Using Connessione As New SqlConnection(New SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand("select " & Funzione & "(@SIDOrganizzazione, @SIDTipoProblema1, @SIDTipoProblema2, @SIDTipoProblema3, @SIDOggetto)", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                    Comando.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)
                    Dim Valore As Object = Comando.ExecuteScalar()
                    Risultato = (Valore IsNot Nothing AndAlso Not IsDBNull(Valore) AndAlso CBool(Valore))
                End Using
            End Using
        Catch ex As Exception
            Risultato = False
        End Try
        Return Risultato
    End Function

    Public Function TogliCaratteriDaStringa(ByVal Stringa As String, ByVal CaratteriDaTogliere As String) As String
        Return CreaHardwareMultiplo302.TogliCaratteriDaStringa(Stringa, CaratteriDaTogliere)
    End Function

    Public Function RecuperaEstensione(ByVal NomeFile As String) As String
        Return ElencoDocumenti.RecuperaEstensione(NomeFile)
    End Function

    Public Function LeggiDescrizioneOrganizzazione(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid) As String
        Return New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut).LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
    End Function

    Public Function LeggiDescrizioneFornitore(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid) As String
        Return New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut).LeggiDescrizioneFornitore(NomeServer, NomeDatabase, SIDOrganizzazione, SIDFornitore)
    End Function

    Public Function LeggiDescrizioneContratto350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As String
        Return New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut).LeggiDescrizioneContratto350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDFornitore, SIDContratto)
    End Function

    ''' <summary>
    ''' Port of a connector of a 3.5.0 or later database, found by its GUID and the machine that
    ''' runs it (Connettori.IsOpenConnectorRegistered). 0 when no row matches or the read fails.
    ''' </summary>
    Public Function LeggiConfigurazionePortaDelConnettore350(ByVal GUIDConnettore As Guid, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String) As Integer
        Dim PortaTCP As Integer = 0
        Dim Messaggio As String = ""
        Connettori.IsOpenConnectorRegistered(NomeServer, NomeDatabase, GUIDConnettore, NomeServerConnettore, PortaTCP, Messaggio)
        Return PortaTCP
    End Function

    ''' <summary>
    ''' Port of a connector of a database before 3.5.0, where AggiornamentoConnettori is keyed by
    ''' the connector's machine and NT service name. 0 when no row matches or the read fails.
    ''' </summary>
    Public Function LeggiConfigurazionePortaDelConnettore250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String) As Integer
        Dim PortaTCP As Integer = 0
        Try
            Using Connessione As New SqlConnection(New SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand("select PortaTCP from AggiornamentoConnettori where upper(NomeServerConnettore) = @NomeServerConnettore and upper(NomeServizioNT) = @NomeServizioNT", Connessione)
                    Comando.Parameters.AddWithValue("@NomeServerConnettore", UCase(NomeServerConnettore) & "")
                    Comando.Parameters.AddWithValue("@NomeServizioNT", UCase(NomeServizioNT) & "")
                    Using Lettore As SqlDataReader = Comando.ExecuteReader
                        If Lettore.Read() Then PortaTCP = Lettore.GetInt32(0)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            PortaTCP = 0
        End Try
        Return PortaTCP
    End Function

    ''' <summary>
    ''' Reads the flags of a registered connector (AggiornamentoConnettori, 3.5.0) on the given
    ''' machine, in the table's column order. False when no row matches or the read fails; the
    ''' flags are then left as they were.
    ''' </summary>
    Public Function LeggiConfigurazioneFlags350(ByVal GUIDConnettore As Guid, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String,
                                                ByRef ManageHardwareObjects As Boolean, ByRef ManageWorkstations As Boolean, ByRef ManageTickets As Boolean, ByRef ApprovazioneClientRichiesta As Boolean) As Boolean
        Dim Risultato As Boolean = False
        Try
            Using Connessione As New SqlConnection(New SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand("select ManageHardwareObjects, ManageWorkstations, ManageTickets, ApprovazioneClientRichiesta from AggiornamentoConnettori where GUIDConnettore = @GUIDConnettore and upper(NomeServerConnettore) = @NomeServerConnettore", Connessione)
                    Comando.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore)
                    Comando.Parameters.AddWithValue("@NomeServerConnettore", UCase(NomeServerConnettore) & "")
                    Using Lettore As SqlDataReader = Comando.ExecuteReader
                        If Lettore.Read() Then
                            ManageHardwareObjects = Lettore.GetBoolean(0)
                            ManageWorkstations = Lettore.GetBoolean(1)
                            ManageTickets = Lettore.GetBoolean(2)
                            ApprovazioneClientRichiesta = Lettore.GetBoolean(3)
                            Risultato = True
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Risultato = False
        End Try
        Return Risultato
    End Function

    ''' <summary>
    ''' True when at least one accessory is defined for the model (ModelliHardwareAccessori). Shows
    ''' the error and returns False when the read fails.
    ''' </summary>
    Public Function ModelloHardwareConHaAccessori(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                                  ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid) As Boolean
        Dim Risultato As Boolean = False
        Try
            Using Connessione As New SqlConnection(New SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand("select count(*) from ModelliHardwareAccessori where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoHardware = @SIDTipoHardware and SIDProduttoreHardware = @SIDProduttoreHardware and SIDModelloHardware = @SIDModelloHardware", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                    Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                    Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                    Risultato = CInt(Comando.ExecuteScalar()) > 0
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Risultato = False
        End Try
        Return Risultato
    End Function

    Private Function ComandoTemplate(ByVal Connessione As SqlConnection, ByVal SQL As String, ByVal TipoEvento As MailTipoEvento, ByVal TipoInvio As MailTipoInvio, ByVal TipoOggetto As TipoOggettoChiamata,
                                     ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As SqlCommand
        Dim Comando As New SqlCommand(SQL, Connessione)
        Comando.Parameters.AddWithValue("@TipoEvento", CByte(TipoEvento))
        Comando.Parameters.AddWithValue("@TipoInvio", CByte(TipoInvio))
        Comando.Parameters.AddWithValue("@TipoOggetto", CByte(TipoOggetto))
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
        Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
        Return Comando
    End Function

    Private Const WHERE_TEMPLATE As String = " from ConfigurazioneMailModelliMessaggio where TipoEvento = @TipoEvento and TipoInvio = @TipoInvio and TipoOggetto = @TipoOggetto" &
                                             " and SIDOrganizzazione = @SIDOrganizzazione and SIDFornitore = @SIDFornitore and SIDContratto = @SIDContratto"

    ''' <summary>
    ''' True when a mail template is stored for exactly this event, sending type, object type and
    ''' scope (organisation, supplier, contract). Shows the error and returns False when the read fails.
    ''' </summary>
    Public Function TemplateMailEsistente(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal TipoEvento As MailTipoEvento, ByVal TipoInvio As MailTipoInvio,
                                          ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As Boolean
        Dim Risultato As Boolean = False
        Try
            Using Connessione As New SqlConnection(New SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As SqlCommand = ComandoTemplate(Connessione, "select count(*)" & WHERE_TEMPLATE, TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto)
                    Risultato = CInt(Comando.ExecuteScalar()) > 0
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Risultato = False
        End Try
        Return Risultato
    End Function

    ''' <summary>
    ''' Reads the mail template stored for exactly this key. SwTemplateSovrascritto tells whether a
    ''' template of an upper level overrides it (dbo.FNMailTemplateOverridden). False when no
    ''' template is stored for the key or the read fails; the output values are then left as they were.
    ''' </summary>
    Public Function LeggiValoriTemplate(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal TipoEvento As MailTipoEvento, ByVal TipoInvio As MailTipoInvio,
                                        ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid,
                                        ByRef SwTemplateDisattivato As Boolean, ByRef SwTemplateSovrascritto As Boolean, ByRef SwTemplateSovrascriveInferiori As Boolean,
                                        ByRef SwNonInviare As Boolean, ByRef SwInviaComeHTML As Boolean, ByRef IndirizzoTO As String, ByRef IndirizzoCC As String, ByRef IndirizzoCCN As String,
                                        ByRef OggettoMessaggio As String, ByRef CorpoMessaggio As String, ByRef FormatoNumerico As String, ByRef FormatoData As String) As Boolean
        Dim Risultato As Boolean = False
        Dim SQL As String = "select SwDisattivato, dbo.FNMailTemplateOverridden(TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto)," &
                            " SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC, IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo," &
                            " StringaFallBackFormatoNumerico, StringaFallBackFormatoData" & WHERE_TEMPLATE
        Try
            Using Connessione As New SqlConnection(New SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As SqlCommand = ComandoTemplate(Connessione, SQL, TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto)
                    Using Lettore As SqlDataReader = Comando.ExecuteReader
                        If Lettore.Read() Then
                            SwTemplateDisattivato = Lettore.GetBoolean(0)
                            SwTemplateSovrascritto = Lettore.GetBoolean(1)
                            SwTemplateSovrascriveInferiori = Lettore.GetBoolean(2)
                            SwNonInviare = Lettore.GetBoolean(3)
                            SwInviaComeHTML = Lettore.GetBoolean(4)
                            IndirizzoTO = Lettore.GetString(5)
                            IndirizzoCC = Lettore.GetString(6)
                            IndirizzoCCN = Lettore.GetString(7)
                            OggettoMessaggio = Lettore.GetString(8)
                            CorpoMessaggio = Lettore.GetString(9)
                            FormatoNumerico = Lettore.GetString(10).Trim
                            FormatoData = Lettore.GetString(11).Trim
                            Risultato = True
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Risultato = False
        End Try
        Return Risultato
    End Function

End Module
