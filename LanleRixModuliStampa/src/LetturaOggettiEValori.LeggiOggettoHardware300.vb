' Reads one row of the Hardware table, chosen by organization and hardware identifiers, and
' returns its columns to the caller through ByRef parameters. Both functions follow the same path.
' They get a connection string from SP, open the connection and run a parameterized Select. Then
' they either copy the single row into the outputs or fill the outputs with placeholder values. A
' failed Open or ExecuteReader makes the function return False, with the exception message written
' into the string outputs; a missing row still returns True. The two queries select different
' column lists, so each function keeps its own getter sequence in step with its own Select.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Friend Module LetturaOggettiEValori

    ''' <summary>
    ''' Returns True when the query ran, whether or not a row was found, and False only when opening
    ''' the connection or starting the reader threw. A caller tells a found row from a missing one
    ''' by the outputs: on a missing row the string outputs hold SIDHardware.ToString and UUID holds
    ''' GUID_NULLO. Guid outputs other than UUID, including SIDPostazione, are assigned only when a
    ''' row is read. On every other path they keep the values the caller passed in.
    ''' </summary>
    Public Function LeggiOggettoHardwarePerModuloHardware300(ByVal NomeServer As String, _
                                                             ByVal NomeDataBase As String, _
                                                             ByVal ConnectionTimeOut As Short, _
                                                             ByVal SIDOrganizzazione As Guid, _
                                                             ByVal SIDHardware As Guid, _
                                                             ByRef SIDPostazione As Guid, _
                                                             ByRef DescrizioneHardware As String, _
                                                             ByRef NomeNetBIOS As String, _
                                                             ByRef SerialNumber As String, _
                                                             ByRef Matricola As String, _
                                                             ByRef SIDCentroCosto As Guid, _
                                                             ByRef SIDCentroSubCosto As Guid, _
                                                             ByRef SIDCentroSubSubCosto As Guid, _
                                                             ByRef SIDTipoHardware As Guid, _
                                                             ByRef SIDProduttoreHardware As Guid, _
                                                             ByRef SIDModelloHardware As Guid, _
                                                             ByRef SIDFornitore As Guid, _
                                                             ByRef SIDContratto As Guid, _
                                                             ByRef SIDPriorità As Guid, _
                                                             ByRef SIDCopertura As Guid, _
                                                             ByRef SIDGruppoSupporto As Guid, _
                                                             ByRef DataDecorrenzaGaranzia As Date, _
                                                             ByRef DurataGaranziaMesi As Byte, _
                                                             ByRef DataBolla As Date, _
                                                             ByRef NumeroBolla As String, _
                                                             ByRef Note As String, _
                                                             ByRef NomeSistemaOperativo As String, _
                                                             ByRef VersioneSistemaOperativo As String, _
                                                             ByRef ServicePackSistemaOperativo As String, _
                                                             ByRef LinguaSistemaOperativo As String, _
                                                             ByRef VersioneBIOS As String, _
                                                             ByRef DataBIOS As Date, _
                                                             ByRef RAM As Long, _
                                                             ByRef NumeroCPU As Byte, _
                                                             ByRef TipoCPU As String, _
                                                             ByRef VelocitàCPU As Short, _
                                                             ByRef DominioWorkgroup As String, _
                                                             ByRef IndirizzoMAC As String, _
                                                             ByRef IndirizzoIPv4 As String, _
                                                             ByRef IndirizzoIPv6 As String, _
                                                             ByRef UUID As Guid _
                                                             ) As Boolean
        '---------------------------------------------------------------------------------------------
        ' STORIA DELLE MODIFICHE APPORTATE
        '   20.09.07    Aggiunti i campi SIDGruppoSupporto e SIDCopertura
        '   22.11.07    Aggiunta la lettura del campo UUID speciale
        '   02.10.09    Aggiunta la lettura dei due campi: IndirizzoIPv4 e IndirizzoIPv6
        '   04.01.12    Aggiunta la lettura del campo SIDContratto
        '---------------------------------------------------------------------------------------------
        Dim AnnullaValoreData As Date = #1/1/1800#
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Contatore is the zero-based column ordinal given to each getter, and it advances by one
        ' after every read. The order of the getters must therefore match the order of the Select
        ' list exactly.
        Dim Contatore As Integer
        ' Errore starts False and is set True only inside the two Catch blocks. It decides whether
        ' the later steps run, and its negation is the return value.
        Dim Errore As Boolean
        ' Lettore starts as Nothing so that the Finally block can tell whether ExecuteReader
        ' produced a reader before closing it.
        Dim Lettore As SqlDataReader = Nothing
        Dim SQL As String = ""

        ' The timeout is handed to SP's constructor. The string returned by StringaConnessione is
        ' the only connection setting this function uses.
        Dim Sp As New SP(ConnectionTimeOut)

        Connessione = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))

        ' Open is the first of two points where failure is caught. Any exception here is absorbed,
        ' and the function reports it through the return value and the outputs instead of
        ' throwing.
        Try
            Connessione.Open()
        Catch Er As Exception
            ' On this path every string output carries the exception text, dates get the
            ' 1800-01-01 value held in AnnullaValoreData, and numeric outputs become 0. A caller
            ' that ignores the return value therefore sees the message where the data would be.
            Errore = True
            NomeNetBIOS = Er.Message
            SerialNumber = Er.Message
            Matricola = Er.Message
            DataDecorrenzaGaranzia = AnnullaValoreData
            DurataGaranziaMesi = 0
            DataBolla = AnnullaValoreData
            NumeroBolla = Er.Message
            Note = Er.Message
            NomeSistemaOperativo = Er.Message
            VersioneSistemaOperativo = Er.Message
            ServicePackSistemaOperativo = Er.Message
            LinguaSistemaOperativo = Er.Message
            VersioneBIOS = Er.Message
            DataBIOS = AnnullaValoreData
            RAM = 0
            NumeroCPU = 0
            TipoCPU = Er.Message
            VelocitàCPU = 0
            DominioWorkgroup = Er.Message
            IndirizzoMAC = Er.Message
            IndirizzoIPv4 = Er.Message
            IndirizzoIPv6 = Er.Message
            ' UUID receives GUID_NULLO whenever no row is read, on both error paths and on the
            ' no-row path.
            UUID = GUID_NULLO
            DescrizioneHardware = Er.Message
        End Try

        ' Everything below runs only after a successful Open. When Open failed, execution goes
        ' straight to the return with False.
        If Not Errore Then
            '-----------------------------------------------------------------
            ' Imposto la stringa di comando con la query da passare a SQL
            '-----------------------------------------------------------------
            SQL = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
            ' The Select order is the contract for the getters below. SIDPostazione is ordinal 0,
            ' SIDContratto 11, SIDGruppoSupporto 14, UUID 34 and DescrizioneHardware 35, for 36
            ' columns in all. Adding or moving a column here means placing its getter at the same
            ' position.
            SQL &= "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            SQL &= "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            SQL &= "  SIDFornitore, SIDContratto, SIDPriorità, SIDCopertura,"
            SQL &= "  SIDGruppoSupporto, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            SQL &= "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
            SQL &= "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
            SQL &= "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
            SQL &= "  RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
            SQL &= "  DominioWorkgroup, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, UUID, DescrizioneHardware"
            SQL &= " from Hardware"
            ' With no Order By, if several rows match these two conditions, the server decides
            ' which one comes first, and only that one is read.
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDHardware = @SIDHardware"

            '-----------------------------------------------------------------
            ' Imposto la connessione e la stringa di comando
            '-----------------------------------------------------------------
            Comando = New SqlCommand(SQL, Connessione)
            ' Both filter values are passed as parameters, not concatenated into the text.
            ' AddWithValue infers the uniqueidentifier type from the Guid arguments.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            '-----------------------------------------------------------------
            ' Inizializzo il lettore dati
            '-----------------------------------------------------------------
            Try
                ' ExecuteReader is the second point where failure is caught. Its Catch fills the
                ' outputs the same way as an Open failure, and the connection, already open, is
                ' still closed by the Finally below.
                Lettore = Comando.ExecuteReader
            Catch Er As Exception
                Errore = True
                NomeNetBIOS = Er.Message
                SerialNumber = Er.Message
                Matricola = Er.Message
                DataDecorrenzaGaranzia = AnnullaValoreData
                DurataGaranziaMesi = 0
                DataBolla = AnnullaValoreData
                NumeroBolla = Er.Message
                Note = Er.Message
                NomeSistemaOperativo = Er.Message
                VersioneSistemaOperativo = Er.Message
                ServicePackSistemaOperativo = Er.Message
                LinguaSistemaOperativo = Er.Message
                VersioneBIOS = Er.Message
                DataBIOS = AnnullaValoreData
                RAM = 0
                NumeroCPU = 0
                TipoCPU = Er.Message
                VelocitàCPU = 0
                DominioWorkgroup = Er.Message
                IndirizzoMAC = Er.Message
                IndirizzoIPv4 = Er.Message
                IndirizzoIPv6 = Er.Message
                UUID = GUID_NULLO
                DescrizioneHardware = Er.Message
            End Try

            Try
            ' Errore is tested again because ExecuteReader may have failed. The enclosing Try is
            ' still entered in that case, so its Finally closes the open connection.
            If Not Errore Then
                With Lettore
                    ' HasRows is tested before Read, so an empty result is found without consuming
                    ' a row. A missing record is not treated as an error, and the function still
                    ' returns True.
                    If Not .HasRows Then
                        ' On this path the string outputs carry the requested identifier in its
                        ' 36-character hyphenated form rather than an error text. For example, an
                        ' unknown SIDHardware comes back as NomeNetBIOS, SerialNumber and the
                        ' other string outputs, all equal to that form.
                        NomeNetBIOS = SIDHardware.ToString
                        SerialNumber = SIDHardware.ToString
                        Matricola = SIDHardware.ToString
                        DataDecorrenzaGaranzia = AnnullaValoreData
                        DurataGaranziaMesi = 0
                        DataBolla = AnnullaValoreData
                        NumeroBolla = SIDHardware.ToString
                        Note = SIDHardware.ToString
                        NomeSistemaOperativo = SIDHardware.ToString
                        VersioneSistemaOperativo = SIDHardware.ToString
                        ServicePackSistemaOperativo = SIDHardware.ToString
                        LinguaSistemaOperativo = SIDHardware.ToString
                        VersioneBIOS = SIDHardware.ToString
                        DataBIOS = AnnullaValoreData
                        RAM = 0
                        NumeroCPU = 0
                        TipoCPU = SIDHardware.ToString
                        VelocitàCPU = 0
                        DominioWorkgroup = SIDHardware.ToString
                        IndirizzoMAC = SIDHardware.ToString
                        IndirizzoIPv4 = SIDHardware.ToString
                        IndirizzoIPv6 = SIDHardware.ToString
                        UUID = GUID_NULLO
                        DescrizioneHardware = SIDHardware.ToString
                    Else
                        ' The result of Read is not checked, because HasRows being True means a
                        ' first row exists. Only that first row is copied into the outputs.
                        .Read()
                        ' Contatore is reset to 0 just before the first getter. Each following
                        ' line reads the ordinal the previous line left, so no getter can be
                        ' skipped or reordered on its own.
                        Contatore = 0
                        ' Each column must be non-NULL and of the SQL type its getter expects:
                        ' uniqueidentifier for GetGuid, datetime for GetDateTime, tinyint for
                        ' GetByte, bigint for GetInt64 and smallint for GetInt16. Otherwise the
                        ' getter throws; the reader and connection are closed and it is passed on.
                        SIDPostazione = .GetGuid(Contatore)
                        Contatore += 1
                        ' Trim removes leading and trailing spaces from each text value, so stored
                        ' padding does not reach the caller; spaces inside the value are kept.
                        NomeNetBIOS = Trim(.GetString(Contatore))
                        Contatore += 1
                        SerialNumber = Trim(.GetString(Contatore))
                        Contatore += 1
                        Matricola = Trim(.GetString(Contatore))
                        Contatore += 1
                        SIDCentroCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCentroSubCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCentroSubSubCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDTipoHardware = .GetGuid(Contatore)
                        Contatore += 1
                        SIDProduttoreHardware = .GetGuid(Contatore)
                        Contatore += 1
                        SIDModelloHardware = .GetGuid(Contatore)
                        Contatore += 1
                        SIDFornitore = .GetGuid(Contatore)
                        Contatore += 1
                        ' SIDContratto is ordinal 11 here. Every column after it sits four places
                        ' higher than in the Chiamata300 reader, whose query omits SIDContratto,
                        ' SIDPriorità, SIDCopertura and SIDGruppoSupporto.
                        SIDContratto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDPriorità = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCopertura = .GetGuid(Contatore)
                        Contatore += 1
                        SIDGruppoSupporto = .GetGuid(Contatore)
                        Contatore += 1
                        ' Dates from a row are returned as stored. The 1800-01-01 value appears in
                        ' outputs only on the error and no-row paths.
                        DataDecorrenzaGaranzia = .GetDateTime(Contatore)
                        Contatore += 1
                        DurataGaranziaMesi = .GetByte(Contatore)
                        Contatore += 1
                        DataBolla = .GetDateTime(Contatore)
                        Contatore += 1
                        NumeroBolla = Trim(.GetString(Contatore))
                        Contatore += 1
                        Note = Trim(.GetString(Contatore))
                        Contatore += 1
                        NomeSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        VersioneSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        ServicePackSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        LinguaSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        VersioneBIOS = Trim(.GetString(Contatore))
                        Contatore += 1
                        DataBIOS = .GetDateTime(Contatore)
                        Contatore += 1
                        ' RAM is read as a 64-bit integer into a Long. NumeroCPU is read as a
                        ' byte, so it ranges from 0 to 255.
                        RAM = .GetInt64(Contatore)
                        Contatore += 1
                        NumeroCPU = .GetByte(Contatore)
                        Contatore += 1
                        TipoCPU = Trim(.GetString(Contatore))
                        Contatore += 1
                        ' VelocitàCPU is read as a 16-bit integer into a Short, which holds values
                        ' from -32768 to 32767.
                        VelocitàCPU = .GetInt16(Contatore)
                        Contatore += 1
                        DominioWorkgroup = Trim(.GetString(Contatore))
                        Contatore += 1
                        IndirizzoMAC = Trim(.GetString(Contatore))
                        Contatore += 1
                        IndirizzoIPv4 = Trim(.GetString(Contatore))
                        Contatore += 1
                        IndirizzoIPv6 = Trim(.GetString(Contatore))
                        Contatore += 1
                        ' UUID is ordinal 34, and DescrizioneHardware, the last column, is 35. The
                        ' description comes first among the string outputs in the signature but
                        ' last in the query.
                        UUID = .GetGuid(Contatore)
                        Contatore += 1
                        DescrizioneHardware = Trim(.GetString(Contatore))
                    End If
                End With
            End If

            Finally
            ' The reader is closed before the connection, on both the row and no-row paths and
            ' also when a getter throws. Reached whenever Open succeeded, including when
            ' ExecuteReader failed.
            If Lettore IsNot Nothing Then Lettore.Close()
            Connessione.Close()
            End Try
        End If

        ' Both a read row and a missing row give True. False means only that Open or ExecuteReader
        ' threw, and the message is then in the string outputs.
        Return (Not Errore)
    End Function

    ''' <summary>
    ''' Follows the same flow as the Hardware300 reader, but selects 32 columns without
    ''' SIDContratto, SIDPriorità, SIDCopertura and SIDGruppoSupporto, and adds SwOggettoEliminato.
    ''' That flag is assigned only on the no-row path, where it becomes True. When a row is read or
    ''' an error occurs, it keeps the value the caller passed in.
    ''' </summary>
    Public Function LeggiOggettoHardwarePerModuloChiamata300(ByVal NomeServer As String, _
                                                             ByVal NomeDataBase As String, _
                                                             ByVal ConnectionTimeOut As Short, _
                                                             ByVal SIDOrganizzazione As Guid, _
                                                             ByVal SIDHardware As Guid, _
                                                             ByRef SwOggettoEliminato As Boolean, _
                                                             ByRef SIDPostazione As Guid, _
                                                             ByRef DescrizioneHardware As String, _
                                                             ByRef NomeNetBIOS As String, _
                                                             ByRef SerialNumber As String, _
                                                             ByRef Matricola As String, _
                                                             ByRef SIDCentroCosto As Guid, _
                                                             ByRef SIDCentroSubCosto As Guid, _
                                                             ByRef SIDCentroSubSubCosto As Guid, _
                                                             ByRef SIDTipoHardware As Guid, _
                                                             ByRef SIDProduttoreHardware As Guid, _
                                                             ByRef SIDModelloHardware As Guid, _
                                                             ByRef SIDFornitore As Guid, _
                                                             ByRef DataDecorrenzaGaranzia As Date, _
                                                             ByRef DurataGaranziaMesi As Byte, _
                                                             ByRef DataBolla As Date, _
                                                             ByRef NumeroBolla As String, _
                                                             ByRef Note As String, _
                                                             ByRef NomeSistemaOperativo As String, _
                                                             ByRef VersioneSistemaOperativo As String, _
                                                             ByRef ServicePackSistemaOperativo As String, _
                                                             ByRef LinguaSistemaOperativo As String, _
                                                             ByRef VersioneBIOS As String, _
                                                             ByRef DataBIOS As Date, _
                                                             ByRef RAM As Long, _
                                                             ByRef NumeroCPU As Byte, _
                                                             ByRef TipoCPU As String, _
                                                             ByRef VelocitàCPU As Short, _
                                                             ByRef DominioWorkgroup As String, _
                                                             ByRef IndirizzoMAC As String, _
                                                             ByRef IndirizzoIPv4 As String, _
                                                             ByRef IndirizzoIPv6 As String, _
                                                             ByRef UUID As Guid _
                                                             ) As Boolean
        '---------------------------------------------------------------------------------------------
        ' STORIA DELLE MODIFICHE APPORTATE
        '   28.06.08    Aggiunto l'input ByRef SwOggettoEliminato As Boolean
        '   22.11.07    Aggiunta la lettura del campo UUID speciale
        '   02.10.09    Aggiunta la lettura dei due campi: IndirizzoIPv4 e IndirizzoIPv6
        '---------------------------------------------------------------------------------------------
        Dim AnnullaValoreData As Date = #1/1/1800#
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Contatore As Integer
        Dim Errore As Boolean
        Dim Lettore As SqlDataReader = Nothing
        Dim SQL As String = ""

        ' The connection string is obtained the same way as in the Hardware300 reader, with the
        ' timeout handed to SP's constructor.
        Dim Sp As New SP(ConnectionTimeOut)

        Connessione = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' On an Open failure the outputs are filled as in the Hardware300 reader, and
            ' SwOggettoEliminato is not touched. A failed connection therefore never sets that
            ' flag.
            Connessione.Open()
        Catch Er As Exception
            Errore = True
            Errore = True
            NomeNetBIOS = Er.Message
            SerialNumber = Er.Message
            Matricola = Er.Message
            DataDecorrenzaGaranzia = AnnullaValoreData
            DurataGaranziaMesi = 0
            DataBolla = AnnullaValoreData
            NumeroBolla = Er.Message
            Note = Er.Message
            NomeSistemaOperativo = Er.Message
            VersioneSistemaOperativo = Er.Message
            ServicePackSistemaOperativo = Er.Message
            LinguaSistemaOperativo = Er.Message
            VersioneBIOS = Er.Message
            DataBIOS = AnnullaValoreData
            RAM = 0
            NumeroCPU = 0
            TipoCPU = Er.Message
            VelocitàCPU = 0
            DominioWorkgroup = Er.Message
            IndirizzoMAC = Er.Message
            IndirizzoIPv4 = Er.Message
            IndirizzoIPv6 = Er.Message
            UUID = GUID_NULLO
            DescrizioneHardware = Er.Message
        End Try

        If Not Errore Then
            '-----------------------------------------------------------------
            ' Imposto la stringa di comando con la query da passare a SQL
            '-----------------------------------------------------------------
            SQL = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
            ' Ordinals for this 32-column query: SIDFornitore is 10, DataDecorrenzaGaranzia 11,
            ' DataBIOS 21, UUID 30 and DescrizioneHardware 31.
            SQL &= "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            SQL &= "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            SQL &= "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            SQL &= "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
            SQL &= "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
            SQL &= "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
            SQL &= "  RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
            SQL &= "  DominioWorkgroup, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, UUID, DescrizioneHardware"
            SQL &= " from Hardware"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDHardware = @SIDHardware"

            '-----------------------------------------------------------------
            ' Imposto la connessione e la stringa di comando
            '-----------------------------------------------------------------
            Comando = New SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            '-----------------------------------------------------------------
            ' Inizializzo il lettore dati
            '-----------------------------------------------------------------
            Try
                ' An ExecuteReader failure fills the outputs as on the Open path and leaves
                ' SwOggettoEliminato alone. The Finally below still closes the connection.
                Lettore = Comando.ExecuteReader
            Catch Er As Exception
                Errore = True
                NomeNetBIOS = Er.Message
                SerialNumber = Er.Message
                Matricola = Er.Message
                DataDecorrenzaGaranzia = AnnullaValoreData
                DurataGaranziaMesi = 0
                DataBolla = AnnullaValoreData
                NumeroBolla = Er.Message
                Note = Er.Message
                NomeSistemaOperativo = Er.Message
                VersioneSistemaOperativo = Er.Message
                ServicePackSistemaOperativo = Er.Message
                LinguaSistemaOperativo = Er.Message
                VersioneBIOS = Er.Message
                DataBIOS = AnnullaValoreData
                RAM = 0
                NumeroCPU = 0
                TipoCPU = Er.Message
                VelocitàCPU = 0
                DominioWorkgroup = Er.Message
                IndirizzoMAC = Er.Message
                IndirizzoIPv4 = Er.Message
                IndirizzoIPv6 = Er.Message
                UUID = GUID_NULLO
                DescrizioneHardware = Er.Message
            End Try

            Try
            If Not Errore Then
                With Lettore
                    If Not .HasRows Then
                        ' An empty result is the only case that sets SwOggettoEliminato. The
                        ' function still returns True, so the flag, not the return value, tells
                        ' this case apart.
                        SwOggettoEliminato = True
                        NomeNetBIOS = SIDHardware.ToString
                        SerialNumber = SIDHardware.ToString
                        Matricola = SIDHardware.ToString
                        DataDecorrenzaGaranzia = AnnullaValoreData
                        DurataGaranziaMesi = 0
                        DataBolla = AnnullaValoreData
                        NumeroBolla = SIDHardware.ToString
                        Note = SIDHardware.ToString
                        NomeSistemaOperativo = SIDHardware.ToString
                        VersioneSistemaOperativo = SIDHardware.ToString
                        ServicePackSistemaOperativo = SIDHardware.ToString
                        LinguaSistemaOperativo = SIDHardware.ToString
                        VersioneBIOS = SIDHardware.ToString
                        DataBIOS = AnnullaValoreData
                        RAM = 0
                        NumeroCPU = 0
                        TipoCPU = SIDHardware.ToString
                        VelocitàCPU = 0
                        DominioWorkgroup = SIDHardware.ToString
                        IndirizzoMAC = SIDHardware.ToString
                        IndirizzoIPv4 = SIDHardware.ToString
                        IndirizzoIPv6 = SIDHardware.ToString
                        UUID = GUID_NULLO
                        DescrizioneHardware = SIDHardware.ToString
                    Else
                        .Read()
                        Contatore = 0
                        ' The getters follow the 32-column order of this query, and the column
                        ' type and NULL requirements noted in the Hardware300 reader apply here
                        ' too. A getter that throws leaves the function through the Finally below.
                        SIDPostazione = .GetGuid(Contatore)
                        Contatore += 1
                        NomeNetBIOS = Trim(.GetString(Contatore))
                        Contatore += 1
                        SerialNumber = Trim(.GetString(Contatore))
                        Contatore += 1
                        Matricola = Trim(.GetString(Contatore))
                        Contatore += 1
                        SIDCentroCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCentroSubCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCentroSubSubCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDTipoHardware = .GetGuid(Contatore)
                        Contatore += 1
                        SIDProduttoreHardware = .GetGuid(Contatore)
                        Contatore += 1
                        SIDModelloHardware = .GetGuid(Contatore)
                        Contatore += 1
                        SIDFornitore = .GetGuid(Contatore)
                        Contatore += 1
                        ' DataDecorrenzaGaranzia is ordinal 11 here, against 15 in Hardware300.
                        ' Because ordinals come from Contatore, a getter line copied from that
                        ' function works only if its column sits at the same position in this
                        ' Select.
                        DataDecorrenzaGaranzia = .GetDateTime(Contatore)
                        Contatore += 1
                        DurataGaranziaMesi = .GetByte(Contatore)
                        Contatore += 1
                        DataBolla = .GetDateTime(Contatore)
                        Contatore += 1
                        NumeroBolla = Trim(.GetString(Contatore))
                        Contatore += 1
                        Note = Trim(.GetString(Contatore))
                        Contatore += 1
                        NomeSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        VersioneSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        ServicePackSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        LinguaSistemaOperativo = Trim(.GetString(Contatore))
                        Contatore += 1
                        VersioneBIOS = Trim(.GetString(Contatore))
                        Contatore += 1
                        DataBIOS = .GetDateTime(Contatore)
                        Contatore += 1
                        RAM = .GetInt64(Contatore)
                        Contatore += 1
                        NumeroCPU = .GetByte(Contatore)
                        Contatore += 1
                        TipoCPU = Trim(.GetString(Contatore))
                        Contatore += 1
                        VelocitàCPU = .GetInt16(Contatore)
                        Contatore += 1
                        DominioWorkgroup = Trim(.GetString(Contatore))
                        Contatore += 1
                        IndirizzoMAC = Trim(.GetString(Contatore))
                        Contatore += 1
                        IndirizzoIPv4 = Trim(.GetString(Contatore))
                        Contatore += 1
                        IndirizzoIPv6 = Trim(.GetString(Contatore))
                        Contatore += 1
                        ' UUID is ordinal 30, and DescrizioneHardware, the last column of this
                        ' query, is 31.
                        UUID = .GetGuid(Contatore)
                        Contatore += 1
                        DescrizioneHardware = Trim(.GetString(Contatore))
                    End If
                End With
            End If

            Finally
            ' The reader is closed on both paths, and when a getter throws, before the connection
            ' is closed.
            If Lettore IsNot Nothing Then Lettore.Close()
            Connessione.Close()
            End Try
        End If

        ' Returns True for a found or missing row and False only when Open or ExecuteReader threw.
        ' SwOggettoEliminato is set only when the query ran and returned no row.
        Return (Not Errore)
    End Function

End Module
