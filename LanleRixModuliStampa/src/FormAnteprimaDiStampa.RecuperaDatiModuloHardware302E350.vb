' Loads one Hardware row, picked by the SIDOrganizzazione_internal and HO_SIDHardware_internal
' fields, into the form's HO_ fields and a few WS_ and HOO_ fields, and chooses which loader fills
' the call-type data. The two hardware loaders share one flow: an existence check through
' LetturaOggettiEValori.OggettoHardwarePresente, a SqlConnection built from SP.StringaConnessione,
' a parameterised SELECT, then a read of each column by its position in that SELECT. When no row
' comes back, the text fields get the text of the hardware identifier; when opening the connection
' or running the query fails, they get the exception message. NomeServer_internal,
' NomeDatabase_internal, ConnectionTimeOut_internal and both identifier fields must be set before
' either loader is called. The two loaders differ only in their column lists, so each keeps its
' own order of typed reads.
Imports LanleRix.StoredProcedures

Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region "Moduli standard"
#Region "Moduli di tipo oggetto"

#Region "Moduli di tipo Hardware"
#Region "Dati riservati"
    ''' <summary>
    ''' Returns True when the connection opened and the query ran, and False when either failed. It
    ''' also returns True when the existence check fails, and then no query runs and no field
    ''' changes. Typed reads that throw inside the row block still close the reader and the
    ''' connection, then propagate to the caller.
    ''' </summary>
    Public Function RecuperaDatiInizialiModuloDiTipoOggettoHardware302() As Boolean
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim SQL As String
        ' Starts as Nothing so the reader is only used after ExecuteReader has succeeded. An
        ' ExecuteReader failure sends control to the error branch, which never touches DR.
        Dim DR As System.Data.SqlClient.SqlDataReader = Nothing
        ' Esito is an error flag. False means nothing has failed so far, True means the open or
        ' the query threw. The Return line inverts it, so callers get True on success.
        Dim Esito As Boolean
        Dim MessaggioErrore As String
        ' Column index into the reader. It starts at 0 and is bumped before each read, so its
        ' value always equals the position of the next column in the SELECT list.
        Dim Conta As Integer
        Dim SP As SP

        Esito = False
        MessaggioErrore = ""
        SQL = ""

        ' The SP instance is used here only to build the connection string. It receives the same
        ' timeout that the existence check uses.
        SP = New SP(ConnectionTimeOut_internal)

        ' Runs the existence check as a separate call, before this method opens its own
        ' connection. When it returns False, every HO_ field keeps its previous value and the
        ' method still reports success.
        If LetturaOggettiEValori.OggettoHardwarePresente(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HO_SIDHardware_internal) Then
            ' The connection is not wrapped in Using. It is closed explicitly in the reader's
            ' Finally block and again after the branches. SqlConnection.Close does nothing on an
            ' already closed connection, so the double close is harmless.
            Connessione = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            'Tento di effettuare la connessione
            Try
                ' An open failure is caught rather than thrown. Its message is kept, and that
                ' message then fills the text fields in the outer Else branch.
                Connessione.Open()
            Catch ex As Exception
                Esito = True
                MessaggioErrore = ex.Message
            End Try

            ' Only a successful open reaches the query. With Esito True, control goes straight to
            ' the outer Else branch.
            If Not Esito Then   'Se l’esito è positivo...
                'Costruisco il comando da inviare al server
                SQL = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
                ' The column order in this SELECT is a contract with the positional reads below.
                ' Index 0 is SIDPostazione, 1 is NomeNetBIOS, and so on up to 45 for
                ' SIDPostazioneProprietario, which makes 46 columns. Inserting, removing or
                ' reordering a column shifts every later Conta position, and the typed getter at
                ' that position must then change too.
                SQL += "  EreditaCentriCostoDaProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                SQL += "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                ' The column is named SIDFornitore here, but its value lands in
                ' HO_SIDFornitoreAcquisto_internal at index 11. The 350 loader reads the same
                ' field from a column named SIDFornitoreAcquisto.
                SQL += "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                SQL += "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
                SQL += "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
                SQL += "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
                SQL += "  RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
                SQL += "  DominioWorkgroup, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, UUID, DescrizioneHardware,"
                SQL += "  IMEI, PUK, MSISDN, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
                SQL += "  EreditaProprietarioDaPostazione, SIDPostazioneProprietario"
                SQL += " from Hardware"
                ' Both filters are parameters, not concatenated text, so the identifier values
                ' never become part of the SQL string.
                SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQL += "   and SIDHardware = @SIDHardware"

                'Creo il comando da inviare al server
                Comando = New System.Data.SqlClient.SqlCommand(SQL, Connessione)
                ' AddWithValue infers the SQL parameter type from the .NET type of each field's
                ' value.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@SIDHardware", HO_SIDHardware_internal)
                'Eseguo il comando
                Try
                    ' A failure here leaves the connection open until the Close that follows the
                    ' branches. The error branch fills the fields with the message, and the method
                    ' returns False.
                    DR = Comando.ExecuteReader
                Catch ex As Exception
                    Esito = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Esito Then
                    'Leggo i risultati della query
                    With DR
                      ' The Finally block closes the reader and the connection even when a typed
                      ' read throws partway through the row. The exception itself is not caught
                      ' and still leaves the method.
                      Try
                        ' Only the first row is read. If the WHERE clause matched more than one
                        ' row, the others are ignored. The Boolean result of Read is not checked,
                        ' because HasRows already guaranteed a first row.
                        If .HasRows Then
                            .Read()

                            'Inizializzo il contatore
                            Conta = 0

                            ' SIDPostazione is read into a WS_ field, not an HO_ field, because
                            ' the owner inheritance at the end of the row reuses it.
                            WS_SIDPostazione_internal = .GetGuid(Conta)

                            Conta += 1
                            ' The typed getters do no conversion. A NULL value raises
                            ' SqlNullValueException, and a column of another SQL type raises
                            ' InvalidCastException. These reads have no Catch, so either
                            ' exception leaves the method with the fields read so far already
                            ' replaced. Trim strips leading and trailing white space from every
                            ' text value.
                            HO_NomeNetBIOS_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SerialNumber_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_Matricola_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' GetBoolean needs a bit column at index 4. In the no-row and error
                            ' branches, this flag and the cost-centre, type, producer, model and
                            ' supplier identifiers are not reset, so they keep whatever values
                            ' they held before.
                            HO_EreditaCentriCostoDaProprietario_internal = .GetBoolean(Conta)
                            Conta += 1
                            HO_SIDCentroCosto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDCentroSubCosto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDCentroSubSubCosto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDTipoHardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDProduttoreHardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDModelloHardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDFornitoreAcquisto_internal = .GetGuid(Conta)
                            Conta += 1
                            ' Index 12 must be a date or datetime column. DATA_DUMMY replaces it
                            ' only in the no-row and error branches.
                            HO_DataDecorrenzaGaranzia_internal = .GetDateTime(Conta)
                            Conta += 1
                            ' GetByte needs a tinyint column, so the warranty length in months
                            ' read here ranges from 0 to 255.
                            HO_DurataGaranziaMesi_internal = .GetByte(Conta)
                            Conta += 1
                            HO_DataBolla_internal = .GetDateTime(Conta)
                            Conta += 1
                            HO_NumeroBolla_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_Note_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_NomeSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_VersioneSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_ServicePackSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_LinguaSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_VersioneBIOS_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_DataBIOS_internal = .GetDateTime(Conta)
                            Conta += 1
                            ' GetInt64 needs a bigint column at index 23. The fallbacks set it to
                            ' 0.
                            HO_RAM_internal = .GetInt64(Conta)
                            Conta += 1
                            ' The three CPU counts at indexes 24 to 26 and the CPU speed at index
                            ' 28 use GetInt16. Each must therefore be a smallint column, with
                            ' values from -32768 to 32767.
                            HO_NumeroCPU_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_NumeroCore_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_NumeroVCPU_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_TipoCPU_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_VelocitàCPU_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_DominioWorkgroup_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' The MAC, IPv4 and IPv6 columns at indexes 30 to 32 exist only in
                            ' this loader's column set. The 350 loader neither reads nor resets
                            ' these three fields.
                            HO_IndirizzoMAC_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_IndirizzoIPv4_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_IndirizzoIPv6_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' Index 33 must be a uniqueidentifier column. The fallbacks put
                            ' GUID_NULLO here and in the three flag identifiers.
                            HO_UUID_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_DescrizioneHardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_IMEI_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_PUK_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_MSISDN_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' The three flags come as pairs of identifier and note at indexes 38
                            ' to 43, alternating GetGuid and GetString.
                            HO_SIDFlag1Hardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_NoteFlag1Hardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SIDFlag2Hardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_NoteFlag2Hardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SIDFlag3Hardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_NoteFlag3Hardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' The inheritance flag at index 44 decides the owner. For example,
                            ' with the flag True, SIDPostazione A and SIDPostazioneProprietario B,
                            ' the field ends as A; with the flag False, it stays B. Index 45 is
                            ' still read either way, so it must be readable by GetGuid even when
                            ' it is overridden.
                            HO_EreditaProprietarioDaPostazione_internal = .GetBoolean(Conta)
                            Conta += 1
                            HOO_SIDPostazioneProprietario_internal = .GetGuid(Conta)
                            If HO_EreditaProprietarioDaPostazione_internal Then
                                HOO_SIDPostazioneProprietario_internal = WS_SIDPostazione_internal
                            End If
                        Else
                            ' This branch runs when the query returned no row. Each text field
                            ' gets the text form of HO_SIDHardware_internal, dates get DATA_DUMMY,
                            ' numbers get 0 and identifier fields get GUID_NULLO. Esito stays
                            ' False, so the method still returns True.
                            HO_NomeNetBIOS_internal = HO_SIDHardware_internal.ToString
                            HO_SerialNumber_internal = HO_SIDHardware_internal.ToString
                            HO_Matricola_internal = HO_SIDHardware_internal.ToString
                            HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                            HO_DurataGaranziaMesi_internal = 0
                            HO_DataBolla_internal = DATA_DUMMY
                            HO_NumeroBolla_internal = HO_SIDHardware_internal.ToString
                            HO_Note_internal = HO_SIDHardware_internal.ToString
                            HO_NomeSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_VersioneSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_ServicePackSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_LinguaSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_VersioneBIOS_internal = HO_SIDHardware_internal.ToString
                            HO_DataBIOS_internal = DATA_DUMMY
                            HO_RAM_internal = 0
                            HO_NumeroCPU_internal = 0
                            HO_NumeroCore_internal = 0
                            HO_NumeroVCPU_internal = 0
                            HO_TipoCPU_internal = HO_SIDHardware_internal.ToString
                            HO_VelocitàCPU_internal = 0
                            HO_DominioWorkgroup_internal = HO_SIDHardware_internal.ToString
                            HO_IndirizzoMAC_internal = HO_SIDHardware_internal.ToString
                            HO_IndirizzoIPv4_internal = HO_SIDHardware_internal.ToString
                            HO_IndirizzoIPv6_internal = HO_SIDHardware_internal.ToString
                            HO_UUID_internal = GUID_NULLO
                            HO_DescrizioneHardware_internal = HO_SIDHardware_internal.ToString
                            HO_IMEI_internal = HO_SIDHardware_internal.ToString
                            HO_PUK_internal = HO_SIDHardware_internal.ToString
                            HO_MSISDN_internal = HO_SIDHardware_internal.ToString
                            HO_SIDFlag1Hardware_internal = GUID_NULLO
                            HO_NoteFlag1Hardware_internal = HO_SIDHardware_internal.ToString
                            HO_SIDFlag2Hardware_internal = GUID_NULLO
                            HO_NoteFlag2Hardware_internal = HO_SIDHardware_internal.ToString
                            HO_SIDFlag3Hardware_internal = GUID_NULLO
                            HO_NoteFlag3Hardware_internal = HO_SIDHardware_internal.ToString
                        End If

                      Finally
                        'Chiudo il recordset
                        .Close()
                        ' The connection closes here so it does not stay open after the reader;
                        ' the Close after the branches then has nothing left to do on this path.
                        Connessione.Close()
                      End Try
                    End With
                Else
                    ' This branch runs when ExecuteReader threw. The same fields as in the no-row
                    ' branch are filled, but the text fields carry the exception message instead
                    ' of the identifier, so the message shows wherever those fields are printed.
                    HO_NomeNetBIOS_internal = MessaggioErrore
                    HO_SerialNumber_internal = MessaggioErrore
                    HO_Matricola_internal = MessaggioErrore
                    HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                    HO_DurataGaranziaMesi_internal = 0
                    HO_DataBolla_internal = DATA_DUMMY
                    HO_NumeroBolla_internal = MessaggioErrore
                    HO_Note_internal = MessaggioErrore
                    HO_NomeSistemaOperativo_internal = MessaggioErrore
                    HO_VersioneSistemaOperativo_internal = MessaggioErrore
                    HO_ServicePackSistemaOperativo_internal = MessaggioErrore
                    HO_LinguaSistemaOperativo_internal = MessaggioErrore
                    HO_VersioneBIOS_internal = MessaggioErrore
                    HO_DataBIOS_internal = DATA_DUMMY
                    HO_RAM_internal = 0
                    HO_NumeroCPU_internal = 0
                    HO_NumeroCore_internal = 0
                    HO_NumeroVCPU_internal = 0
                    HO_TipoCPU_internal = MessaggioErrore
                    HO_VelocitàCPU_internal = 0
                    HO_DominioWorkgroup_internal = MessaggioErrore
                    HO_IndirizzoMAC_internal = MessaggioErrore
                    HO_IndirizzoIPv4_internal = MessaggioErrore
                    HO_IndirizzoIPv6_internal = MessaggioErrore
                    HO_UUID_internal = GUID_NULLO
                    HO_DescrizioneHardware_internal = MessaggioErrore
                    HO_IMEI_internal = MessaggioErrore
                    HO_PUK_internal = MessaggioErrore
                    HO_MSISDN_internal = MessaggioErrore
                    HO_SIDFlag1Hardware_internal = GUID_NULLO
                    HO_NoteFlag1Hardware_internal = MessaggioErrore
                    HO_SIDFlag2Hardware_internal = GUID_NULLO
                    HO_NoteFlag2Hardware_internal = MessaggioErrore
                    HO_SIDFlag3Hardware_internal = GUID_NULLO
                    HO_NoteFlag3Hardware_internal = MessaggioErrore
                End If

                'Chiudo la connesione
                Connessione.Close()
            Else
                ' This branch runs when Open threw. The fields get the same fallback as when the
                ' query fails, and no connection needs closing.
                HO_NomeNetBIOS_internal = MessaggioErrore
                HO_SerialNumber_internal = MessaggioErrore
                HO_Matricola_internal = MessaggioErrore
                HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                HO_DurataGaranziaMesi_internal = 0
                HO_DataBolla_internal = DATA_DUMMY
                HO_NumeroBolla_internal = MessaggioErrore
                HO_Note_internal = MessaggioErrore
                HO_NomeSistemaOperativo_internal = MessaggioErrore
                HO_VersioneSistemaOperativo_internal = MessaggioErrore
                HO_ServicePackSistemaOperativo_internal = MessaggioErrore
                HO_LinguaSistemaOperativo_internal = MessaggioErrore
                HO_VersioneBIOS_internal = MessaggioErrore
                HO_DataBIOS_internal = DATA_DUMMY
                HO_RAM_internal = 0
                HO_NumeroCPU_internal = 0
                HO_NumeroCore_internal = 0
                HO_NumeroVCPU_internal = 0
                HO_TipoCPU_internal = MessaggioErrore
                HO_VelocitàCPU_internal = 0
                HO_DominioWorkgroup_internal = MessaggioErrore
                HO_IndirizzoMAC_internal = MessaggioErrore
                HO_IndirizzoIPv4_internal = MessaggioErrore
                HO_IndirizzoIPv6_internal = MessaggioErrore
                HO_UUID_internal = GUID_NULLO
                HO_DescrizioneHardware_internal = MessaggioErrore
                HO_IMEI_internal = MessaggioErrore
                HO_PUK_internal = MessaggioErrore
                HO_MSISDN_internal = MessaggioErrore
                HO_SIDFlag1Hardware_internal = GUID_NULLO
                HO_NoteFlag1Hardware_internal = MessaggioErrore
                HO_SIDFlag2Hardware_internal = GUID_NULLO
                HO_NoteFlag2Hardware_internal = MessaggioErrore
                HO_SIDFlag3Hardware_internal = GUID_NULLO
                HO_NoteFlag3Hardware_internal = MessaggioErrore
            End If
        End If

        ' True on success, on an empty result and when the existence check fails; False only after
        ' a caught open or query failure.
        Return Not Esito
    End Function

    ''' <summary>
    ''' Follows the same flow, the same fallbacks and the same return rule as the 302 loader, but
    ''' uses the column set that adds SerialNumber2, IMEI2 and PIN. It reads the supplier from
    ''' SIDFornitoreAcquisto and has no MAC, IPv4 or IPv6 columns.
    ''' </summary>
    Public Function RecuperaDatiInizialiModuloDiTipoOggettoHardware350() As Boolean
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim SQL As String
        Dim DR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim Esito As Boolean
        Dim MessaggioErrore As String
        Dim Conta As Integer
        Dim SP As SP

        Esito = False
        MessaggioErrore = ""
        SQL = ""

        SP = New SP(ConnectionTimeOut_internal)

        If LetturaOggettiEValori.OggettoHardwarePresente(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, HO_SIDHardware_internal) Then
            Connessione = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            'Tento di effettuare la connessione
            Try
                Connessione.Open()
            Catch ex As Exception
                Esito = True
                MessaggioErrore = ex.Message
            End Try

            If Not Esito Then   'Se l’esito è positivo...
                'Costruisco il comando da inviare al server
                SQL = "Select SIDPostazione, NomeNetBIOS, SerialNumber, SerialNumber2, Matricola,"
                ' This list also has 46 columns, indexes 0 to 45, but the positions differ from
                ' the 302 list. SerialNumber2 sits at index 3, so Matricola moves from 3 to 4, and
                ' each column up to DominioWorkgroup is one place later than in the 302 loader.
                SQL += "  EreditaCentriCostoDaProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                SQL += "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                ' The supplier column is at index 12 here, against index 11 in the 302 list,
                ' because SerialNumber2 comes earlier.
                SQL += "  SIDFornitoreAcquisto, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                SQL += "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
                SQL += "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
                SQL += "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
                SQL += "  RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
                SQL += "  DominioWorkgroup, UUID, DescrizioneHardware,"
                SQL += "  IMEI, IMEI2, PIN, PUK, MSISDN, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
                SQL += "  EreditaProprietarioDaPostazione, SIDPostazioneProprietario"
                SQL += " from Hardware"
                SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Same filter and same parameters as the 302 loader, so both read the row selected
                ' by the same two fields.
                SQL += "   and SIDHardware = @SIDHardware"

                'Creo il comando da inviare al server
                Comando = New System.Data.SqlClient.SqlCommand(SQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                ' Parameter names must match the @ markers in the WHERE clause above. AddWithValue
                ' infers each type from the field value.
                Comando.Parameters.AddWithValue("@SIDHardware", HO_SIDHardware_internal)
                'Eseguo il comando
                Try
                    ' On failure the connection stays open until the Close after the branches, and
                    ' the error branch fills the fields with the message.
                    DR = Comando.ExecuteReader
                Catch ex As Exception
                    Esito = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Esito Then
                    'Leggo i risultati della query
                    With DR
                      ' Any typed-read exception still runs the Finally block, which closes the
                      ' reader and the connection, before it leaves the method.
                      Try
                        If .HasRows Then
                            ' Only the first row is read; more matching rows would be ignored.
                            .Read()

                            'Inizializzo il contatore
                            Conta = 0

                            WS_SIDPostazione_internal = .GetGuid(Conta)

                            Conta += 1
                            HO_NomeNetBIOS_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SerialNumber_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' The extra serial number is read right after SerialNumber, which is
                            ' what shifts every later index by one compared with the 302 loader.
                            HO_SerialNumber2_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_Matricola_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_EreditaCentriCostoDaProprietario_internal = .GetBoolean(Conta)
                            Conta += 1
                            HO_SIDCentroCosto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDCentroSubCosto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDCentroSubSubCosto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDTipoHardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDProduttoreHardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_SIDModelloHardware_internal = .GetGuid(Conta)
                            Conta += 1
                            ' Same target field as the 302 loader, but here it comes from the
                            ' SIDFornitoreAcquisto column.
                            HO_SIDFornitoreAcquisto_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_DataDecorrenzaGaranzia_internal = .GetDateTime(Conta)
                            Conta += 1
                            ' Index 14 here must be tinyint for GetByte. The 302 loader reads the
                            ' same column at index 13.
                            HO_DurataGaranziaMesi_internal = .GetByte(Conta)
                            Conta += 1
                            HO_DataBolla_internal = .GetDateTime(Conta)
                            Conta += 1
                            HO_NumeroBolla_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_Note_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_NomeSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_VersioneSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_ServicePackSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_LinguaSistemaOperativo_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_VersioneBIOS_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_DataBIOS_internal = .GetDateTime(Conta)
                            Conta += 1
                            ' RAM sits at index 24 and must be bigint. The CPU counts follow at
                            ' indexes 25 to 27 and the CPU speed at 29, all as smallint.
                            HO_RAM_internal = .GetInt64(Conta)
                            Conta += 1
                            HO_NumeroCPU_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_NumeroCore_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_NumeroVCPU_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_TipoCPU_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_VelocitàCPU_internal = .GetInt16(Conta)
                            Conta += 1
                            HO_DominioWorkgroup_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' Traced from the 302 list: UUID was at 33, SerialNumber2 adds one and
                            ' the three dropped address columns remove three, so 33 + 1 - 3 = 31.
                            HO_UUID_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_DescrizioneHardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_IMEI_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' IMEI2 at index 34 and PIN at index 35 are new in this list. From PUK
                            ' at 36 onward, the positions again equal those of the 302 list: PUK
                            ' 36, MSISDN 37, flags 38 to 43, inheritance flag 44, owner 45.
                            HO_IMEI2_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_PIN_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_PUK_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_MSISDN_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SIDFlag1Hardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_NoteFlag1Hardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SIDFlag2Hardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_NoteFlag2Hardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            HO_SIDFlag3Hardware_internal = .GetGuid(Conta)
                            Conta += 1
                            HO_NoteFlag3Hardware_internal = .GetString(Conta).Trim
                            Conta += 1
                            ' As in the 302 loader, with the flag True the owner becomes the row's
                            ' own SIDPostazione read at index 0. Index 45 is still read before
                            ' being overwritten.
                            HO_EreditaProprietarioDaPostazione_internal = .GetBoolean(Conta)
                            Conta += 1
                            HOO_SIDPostazioneProprietario_internal = .GetGuid(Conta)
                            If HO_EreditaProprietarioDaPostazione_internal Then
                                HOO_SIDPostazioneProprietario_internal = WS_SIDPostazione_internal
                            End If
                        Else
                            ' With no row, the text fields, including the three new ones, get the
                            ' identifier text. The cost-centre, type, producer, model, supplier,
                            ' SIDPostazione and owner fields keep their earlier values.
                            HO_NomeNetBIOS_internal = HO_SIDHardware_internal.ToString
                            HO_SerialNumber_internal = HO_SIDHardware_internal.ToString
                            HO_SerialNumber2_internal = HO_SIDHardware_internal.ToString
                            HO_Matricola_internal = HO_SIDHardware_internal.ToString
                            HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                            HO_DurataGaranziaMesi_internal = 0
                            HO_DataBolla_internal = DATA_DUMMY
                            HO_NumeroBolla_internal = HO_SIDHardware_internal.ToString
                            HO_Note_internal = HO_SIDHardware_internal.ToString
                            HO_NomeSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_VersioneSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_ServicePackSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_LinguaSistemaOperativo_internal = HO_SIDHardware_internal.ToString
                            HO_VersioneBIOS_internal = HO_SIDHardware_internal.ToString
                            HO_DataBIOS_internal = DATA_DUMMY
                            HO_RAM_internal = 0
                            HO_NumeroCPU_internal = 0
                            HO_NumeroCore_internal = 0
                            HO_NumeroVCPU_internal = 0
                            HO_TipoCPU_internal = HO_SIDHardware_internal.ToString
                            HO_VelocitàCPU_internal = 0
                            HO_DominioWorkgroup_internal = HO_SIDHardware_internal.ToString
                            HO_UUID_internal = GUID_NULLO
                            HO_DescrizioneHardware_internal = HO_SIDHardware_internal.ToString
                            HO_IMEI_internal = HO_SIDHardware_internal.ToString
                            HO_IMEI2_internal = HO_SIDHardware_internal.ToString
                            HO_PIN_internal = HO_SIDHardware_internal.ToString
                            HO_PUK_internal = HO_SIDHardware_internal.ToString
                            HO_MSISDN_internal = HO_SIDHardware_internal.ToString
                            HO_SIDFlag1Hardware_internal = GUID_NULLO
                            HO_NoteFlag1Hardware_internal = HO_SIDHardware_internal.ToString
                            HO_SIDFlag2Hardware_internal = GUID_NULLO
                            HO_NoteFlag2Hardware_internal = HO_SIDHardware_internal.ToString
                            HO_SIDFlag3Hardware_internal = GUID_NULLO
                            HO_NoteFlag3Hardware_internal = HO_SIDHardware_internal.ToString
                        End If

                      Finally
                        'Chiudo il recordset
                        .Close()
                        ' This closes the connection right after the reader. The Close after the
                        ' branches then does nothing on this path.
                        Connessione.Close()
                      End Try
                    End With
                Else
                    ' Query failure: the same fallback shape as the no-row branch, with the
                    ' exception message in place of the identifier. The method returns False.
                    HO_NomeNetBIOS_internal = MessaggioErrore
                    HO_SerialNumber_internal = MessaggioErrore
                    HO_SerialNumber2_internal = MessaggioErrore
                    HO_Matricola_internal = MessaggioErrore
                    HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                    HO_DurataGaranziaMesi_internal = 0
                    HO_DataBolla_internal = DATA_DUMMY
                    HO_NumeroBolla_internal = MessaggioErrore
                    HO_Note_internal = MessaggioErrore
                    HO_NomeSistemaOperativo_internal = MessaggioErrore
                    HO_VersioneSistemaOperativo_internal = MessaggioErrore
                    HO_ServicePackSistemaOperativo_internal = MessaggioErrore
                    HO_LinguaSistemaOperativo_internal = MessaggioErrore
                    HO_VersioneBIOS_internal = MessaggioErrore
                    HO_DataBIOS_internal = DATA_DUMMY
                    HO_RAM_internal = 0
                    HO_NumeroCPU_internal = 0
                    HO_NumeroCore_internal = 0
                    HO_NumeroVCPU_internal = 0
                    HO_TipoCPU_internal = MessaggioErrore
                    HO_VelocitàCPU_internal = 0
                    HO_DominioWorkgroup_internal = MessaggioErrore
                    HO_UUID_internal = GUID_NULLO
                    HO_DescrizioneHardware_internal = MessaggioErrore
                    HO_IMEI_internal = MessaggioErrore
                    HO_IMEI2_internal = MessaggioErrore
                    HO_PIN_internal = MessaggioErrore
                    HO_PUK_internal = MessaggioErrore
                    HO_MSISDN_internal = MessaggioErrore
                    HO_SIDFlag1Hardware_internal = GUID_NULLO
                    HO_NoteFlag1Hardware_internal = MessaggioErrore
                    HO_SIDFlag2Hardware_internal = GUID_NULLO
                    HO_NoteFlag2Hardware_internal = MessaggioErrore
                    HO_SIDFlag3Hardware_internal = GUID_NULLO
                    HO_NoteFlag3Hardware_internal = MessaggioErrore
                End If

                'Chiudo la connesione
                Connessione.Close()
            Else
                ' Open failure: the same fallback as a query failure, and the method returns
                ' False.
                HO_NomeNetBIOS_internal = MessaggioErrore
                HO_SerialNumber_internal = MessaggioErrore
                HO_SerialNumber2_internal = MessaggioErrore
                HO_Matricola_internal = MessaggioErrore
                HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                HO_DurataGaranziaMesi_internal = 0
                HO_DataBolla_internal = DATA_DUMMY
                HO_NumeroBolla_internal = MessaggioErrore
                HO_Note_internal = MessaggioErrore
                HO_NomeSistemaOperativo_internal = MessaggioErrore
                HO_VersioneSistemaOperativo_internal = MessaggioErrore
                HO_ServicePackSistemaOperativo_internal = MessaggioErrore
                HO_LinguaSistemaOperativo_internal = MessaggioErrore
                HO_VersioneBIOS_internal = MessaggioErrore
                HO_DataBIOS_internal = DATA_DUMMY
                HO_RAM_internal = 0
                HO_NumeroCPU_internal = 0
                HO_NumeroCore_internal = 0
                HO_NumeroVCPU_internal = 0
                HO_TipoCPU_internal = MessaggioErrore
                HO_VelocitàCPU_internal = 0
                HO_DominioWorkgroup_internal = MessaggioErrore
                HO_UUID_internal = GUID_NULLO
                HO_DescrizioneHardware_internal = MessaggioErrore
                HO_IMEI_internal = MessaggioErrore
                HO_IMEI2_internal = MessaggioErrore
                HO_PIN_internal = MessaggioErrore
                HO_PUK_internal = MessaggioErrore
                HO_MSISDN_internal = MessaggioErrore
                HO_SIDFlag1Hardware_internal = GUID_NULLO
                HO_NoteFlag1Hardware_internal = MessaggioErrore
                HO_SIDFlag2Hardware_internal = GUID_NULLO
                HO_NoteFlag2Hardware_internal = MessaggioErrore
                HO_SIDFlag3Hardware_internal = GUID_NULLO
                HO_NoteFlag3Hardware_internal = MessaggioErrore
            End If
        End If

        ' Callers get False only when Open or ExecuteReader threw.
        Return Not Esito
    End Function
#End Region

#End Region

#End Region

#Region "Moduli di tipo Chiamata"
    ''' <summary>
    ''' Loads the call-type data at most once per form instance, choosing the loader by the database
    ''' version held in VersioneDatabase_internal.
    ''' </summary>
    Public Sub RecuperaDatiInizialiModuloDiTipoChiamata()
        If Not SwDatiChiamataAssistenzaRecuperati_internal Then
            ' The flag is set before the loader runs, so a later call does nothing even if this
            ' load failed or threw.
            SwDatiChiamataAssistenzaRecuperati_internal = True

            ' System.Version compares major, minor, build and revision in order. 3.4.9 goes to the
            ' 250 loader and 3.5.0 or later goes to the 350 loader. A version built as 3.5 with no
            ' build part has build -1, which compares below 3.5.0, so it also goes to the 250
            ' loader.
            If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                RecuperaDatiInizialiModuloDiTipoChiamata250()
            Else
                RecuperaDatiInizialiModuloDiTipoChiamata350()
            End If
        End If
    End Sub
#End Region

#End Region
End Class
