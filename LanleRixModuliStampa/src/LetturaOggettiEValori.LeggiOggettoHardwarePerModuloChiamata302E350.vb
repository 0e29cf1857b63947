' Reads one row of the Hardware table, picked by organisation and hardware Guid, and hands each
' column back to the caller through ByRef parameters. Two functions do this.
' LeggiOggettoHardwarePerModuloChiamata302 selects 44 columns, including the MAC, IPv4 and IPv6
' addresses. LeggiOggettoHardwarePerModuloChiamata350 selects 41 columns, without those three.
' Each function opens its own SqlConnection, runs one reader, copies the first row field by field
' using a running ordinal, and closes the reader and the connection before returning. The Boolean
' result only reports whether the connection and the query ran; a missing row is reported through
' SwOggettoEliminato, and in both cases the outputs receive fixed placeholder values.
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Friend Module LetturaOggettiEValori

#Region " Lettura Oggetti e Valori"

#Region " Private Function "

#Region " Public Function "

#Region " LeggiOggettoPerModuloChiamata "

#Region " LeggiOggettoBatteriaPerModuloChiamata "

#End Region

#Region " LeggiOggettoHardwarePerModuloChiamata "

    ''' <summary>
    ''' Effettua la lettura di un HardWare
    ''' </summary>
    ''' <param name="NomeServer">Nome del Server</param>
    ''' <param name="NomeDataBase">Nome del DataBase</param>
    ''' <param name="ConnectionTimeOut">TimeOut della connessione specificato in secondi</param>
    ''' <param name="SIDOrganizzazione">L'IDentificativo Globale Universale dell'Organizzazione a cui appartiene l'HardWare</param>
    ''' <param name="SIDHardware">L'IDentificativo Globale Universale dell'HardWare</param>
    ''' <param name="SwOggettoEliminato">Ritorna un valore booleano che indica se un oggetto è stato cancellato</param>
    ''' <param name="DescrizioneHardware">Ritorna la descrizione dell'HardWare</param>
    ''' <returns>True o False</returns>
    Public Function LeggiOggettoHardwarePerModuloChiamata302(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, _
                                                              ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, _
                                                              ByRef SwOggettoEliminato As Boolean, _
                                                              ByRef SIDPostazione As System.Guid, ByRef DescrizioneHardware As String, _
                                                              ByRef NomeNetBIOS As String, ByRef SerialNumber As String, ByRef Matricola As String, _
                                                              ByRef SIDCentroCosto As System.Guid, ByRef SIDCentroSubCosto As System.Guid, _
                                                              ByRef SIDCentroSubSubCosto As System.Guid, ByRef SIDTipoHardware As System.Guid, _
                                                              ByRef SIDProduttoreHardware As System.Guid, ByRef SIDModelloHardware As System.Guid, _
                                                              ByRef SIDFornitore As System.Guid, _
                                                              ByRef DataDecorrenzaGaranzia As Date, ByRef DurataGaranziaMesi As Byte, _
                                                              ByRef DataBolla As Date, ByRef NumeroBolla As String, _
                                                              ByRef Note As String, ByRef NomeSistemaOperativo As String, ByRef VersioneSistemaOperativo As String, _
                                                              ByRef ServicePackSistemaOperativo As String, ByRef LinguaSistemaOperativo As String, _
                                                              ByRef VersioneBIOS As String, ByRef DataBIOS As Date, _
                                                              ByRef RAM As Int64, ByRef NumeroCPU As Int16, ByRef NumeroCore As Int16, ByRef NumeroVCPU As Int16, _
                                                              ByRef TipoCPU As String, ByRef VelocitàCPU As Int16, _
                                                              ByRef DominioWorkgroup As String, _
                                                              ByRef IndirizzoMAC As String, ByRef IndirizzoIPv4 As String, ByRef IndirizzoIPv6 As String, _
                                                              ByRef UUID As System.Guid, _
                                                              ByRef IMEI As String, ByRef PUK As String, ByRef MSISDN As String, _
                                                              ByRef SIDFlag1Hardware As System.Guid, ByRef NoteFlag1Hardware As String, ByRef SIDFlag2Hardware As System.Guid, ByRef NoteFlag2Hardware As String, _
                                                              ByRef SIDFlag3Hardware As System.Guid, ByRef NoteFlag3Hardware As String, _
                                                              ByRef SIDPostazioneProprietario As System.Guid) As Boolean
        ' Sentinel date written into each Date output (DataDecorrenzaGaranzia, DataBolla,
        ' DataBIOS) when the row cannot be read, so callers can recognise a placeholder by
        ' comparing with 1 January 1800.
        Dim IL_SECOLO_ZERO As Date = #1/1/1800#

        Dim SQLConn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader
        ' SwErrore starts False, as every Boolean does, and is raised by either catch block; it
        ' gates the later steps and is inverted into the return value.
        Dim SwErrore As Boolean

        Dim StringaSql As String = ""
        ' Ordinal of the column being read; it is advanced by one before each field, so the reads
        ' follow the Select list order exactly.
        Dim Campo As Integer

        ' ConnectionTimeOut is used only in this constructor call; the SqlCommand below keeps
        ' SqlCommand's default command timeout of 30 seconds.
        Dim SP As New SP(ConnectionTimeOut)

        SQLConn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' Only Open is guarded here. A failed open sets SwErrore, fills the outputs with the
        ' exception message and skips the query, so the function returns False without creating a
        ' reader.
        Try
            SQLConn.Open()
        Catch excErrore As Exception
            ' Error fill: the String outputs listed receive the exception text, numeric outputs
            ' get 0, dates get the sentinel and the UUID and flag Guids get GUID_NULLO. Outputs
            ' not assigned here, such as SIDPostazione and the cost-centre Guids, keep whatever
            ' value the caller passed in, and SwOggettoEliminato is not touched.
            SwErrore = True
            NomeNetBIOS = excErrore.Message
            SerialNumber = excErrore.Message
            Matricola = excErrore.Message
            DataDecorrenzaGaranzia = IL_SECOLO_ZERO
            DurataGaranziaMesi = 0I
            DataBolla = IL_SECOLO_ZERO
            NumeroBolla = excErrore.Message
            Note = excErrore.Message
            NomeSistemaOperativo = excErrore.Message
            VersioneSistemaOperativo = excErrore.Message
            ServicePackSistemaOperativo = excErrore.Message
            LinguaSistemaOperativo = excErrore.Message
            VersioneBIOS = excErrore.Message
            DataBIOS = IL_SECOLO_ZERO
            RAM = 0I
            NumeroCPU = 0I
            NumeroCore = 0I
            NumeroVCPU = 0I
            TipoCPU = excErrore.Message
            VelocitàCPU = 0I
            DominioWorkgroup = excErrore.Message
            IndirizzoMAC = excErrore.Message
            IndirizzoIPv4 = excErrore.Message
            IndirizzoIPv6 = excErrore.Message
            UUID = GUID_NULLO
            DescrizioneHardware = excErrore.Message
            PUK = excErrore.Message
            MSISDN = excErrore.Message
            SIDFlag1Hardware = GUID_NULLO
            NoteFlag1Hardware = excErrore.Message
            SIDFlag2Hardware = GUID_NULLO
            NoteFlag2Hardware = excErrore.Message
            SIDFlag3Hardware = GUID_NULLO
            NoteFlag3Hardware = excErrore.Message
        End Try

        ' Reached only when Open succeeded. Everything that uses SQLConn, including the Finally
        ' that closes it, lives inside this block.
        If SwErrore = False Then
            ' The Select list order is the contract for the ordinal reads below: column 0 is
            ' SIDPostazione and each following name maps to the next Campo value, up to
            ' SIDPostazioneProprietario at ordinal 43. Reordering or inserting a column here needs
            ' the same change in the read sequence.
            StringaSql = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
            StringaSql &= "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            StringaSql &= "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            StringaSql &= "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            StringaSql &= "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
            StringaSql &= "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
            StringaSql &= "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
            StringaSql &= "  RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
            ' In this function the three address columns sit at ordinals 29 to 31, which puts UUID
            ' at 32 and DescrizioneHardware at 33.
            StringaSql &= "  DominioWorkgroup, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, UUID, DescrizioneHardware,"
            StringaSql &= "  IMEI, PUK, MSISDN, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
            StringaSql &= "  SIDPostazioneProprietario"
            ' Each appended fragment starts with a space, so the concatenated text keeps tokens
            ' apart, e.g. "SIDPostazioneProprietario from Hardware".
            StringaSql &= " from Hardware"
            ' Both keys are embedded as quoted text in Guid's default 36-character hyphenated
            ' form. Both conditions must match, so a hardware Guid registered under another
            ' organisation returns no row and is then reported as a deleted object.
            StringaSql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSql &= "   and SIDHardware = '" & SIDHardware.ToString & "'"

            ' Built on the connection opened above; no parameters are added, because the whole
            ' filter is already in the command text.
            Cmd = New SqlCommand(StringaSql, SQLConn)
            ' A failure in ExecuteReader is caught here. The reader then stays Nothing, and the
            ' Finally of the next Try still runs and closes the open connection.
            Try
                Dr = Cmd.ExecuteReader
            Catch excErrore As Exception
                ' Same fill as for a failed Open, but with the message of the query error, so any
                ' text field the caller shows carries the reason for the failure.
                SwErrore = True
                NomeNetBIOS = excErrore.Message
                SerialNumber = excErrore.Message
                Matricola = excErrore.Message
                DataDecorrenzaGaranzia = IL_SECOLO_ZERO
                DurataGaranziaMesi = 0
                DataBolla = IL_SECOLO_ZERO
                NumeroBolla = excErrore.Message
                Note = excErrore.Message
                NomeSistemaOperativo = excErrore.Message
                VersioneSistemaOperativo = excErrore.Message
                ServicePackSistemaOperativo = excErrore.Message
                LinguaSistemaOperativo = excErrore.Message
                VersioneBIOS = excErrore.Message
                DataBIOS = IL_SECOLO_ZERO
                RAM = 0I
                NumeroCPU = 0I
                NumeroCore = 0I
                NumeroVCPU = 0I
                TipoCPU = excErrore.Message
                VelocitàCPU = 0I
                DominioWorkgroup = excErrore.Message
                IndirizzoMAC = excErrore.Message
                IndirizzoIPv4 = excErrore.Message
                IndirizzoIPv6 = excErrore.Message
                UUID = GUID_NULLO
                DescrizioneHardware = excErrore.Message
                PUK = excErrore.Message
                MSISDN = excErrore.Message
                SIDFlag1Hardware = GUID_NULLO
                NoteFlag1Hardware = excErrore.Message
                SIDFlag2Hardware = GUID_NULLO
                NoteFlag2Hardware = excErrore.Message
                SIDFlag3Hardware = GUID_NULLO
                NoteFlag3Hardware = excErrore.Message
            End Try

            ' This Try has no Catch. An exception while reading, such as a NULL value or a type
            ' mismatch in a typed getter, does not become a False result: it propagates to the
            ' caller after the Finally has closed the reader and the connection.
            Try
            If SwErrore = False Then
                With Dr

                    ' HasRows separates a found record from a missing one before Read is called;
                    ' only the first row is read, which fits a lookup on both keys.
                    If .HasRows Then
                        .Read()

                        ' Every getter below is typed (GetGuid, GetString, GetDateTime, GetByte,
                        ' GetInt16, GetInt64). SqlDataReader throws if the column's SQL type does
                        ' not match or the value is NULL, so each selected column must hold a
                        ' non-NULL value of the matching type.
                        Campo = 0
                        SIDPostazione = .GetGuid(Campo)

                        Campo += 1
                        ' Text fields pass through Trim, so leading and trailing spaces stored in
                        ' the database are not returned; a value made only of spaces becomes an
                        ' empty string.
                        NomeNetBIOS = Trim(.GetString(Campo))

                        Campo += 1
                        SerialNumber = Trim(.GetString(Campo))

                        Campo += 1
                        Matricola = Trim(.GetString(Campo))

                        Campo += 1
                        SIDCentroCosto = .GetGuid(Campo)

                        Campo += 1
                        SIDCentroSubCosto = .GetGuid(Campo)

                        Campo += 1
                        SIDCentroSubSubCosto = .GetGuid(Campo)

                        Campo += 1
                        SIDTipoHardware = .GetGuid(Campo)

                        Campo += 1
                        SIDProduttoreHardware = .GetGuid(Campo)

                        Campo += 1
                        SIDModelloHardware = .GetGuid(Campo)

                        Campo += 1
                        SIDFornitore = .GetGuid(Campo)

                        Campo += 1
                        ' Real dates are returned unchanged, so a stored 1 January 1800 cannot be
                        ' told apart from the sentinel used on the error and not-found paths.
                        DataDecorrenzaGaranzia = .GetDateTime(Campo)

                        Campo += 1
                        ' GetByte requires a tinyint column, so DurataGaranziaMesi ranges from 0
                        ' to 255 months; for example, a three-year warranty arrives as 36.
                        DurataGaranziaMesi = .GetByte(Campo)

                        Campo += 1
                        DataBolla = .GetDateTime(Campo)

                        Campo += 1
                        NumeroBolla = Trim(.GetString(Campo))

                        Campo += 1
                        Note = Trim(.GetString(Campo))

                        Campo += 1
                        NomeSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        VersioneSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        ServicePackSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        LinguaSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        VersioneBIOS = Trim(.GetString(Campo))

                        Campo += 1
                        DataBIOS = .GetDateTime(Campo)

                        Campo += 1
                        ' RAM is read as a 64-bit integer, while NumeroCPU, NumeroCore, NumeroVCPU
                        ' and VelocitàCPU below use GetInt16, so each of those must be a smallint
                        ' column.
                        RAM = .GetInt64(Campo)

                        Campo += 1
                        NumeroCPU = .GetInt16(Campo)

                        Campo += 1
                        NumeroCore = .GetInt16(Campo)

                        Campo += 1
                        NumeroVCPU = .GetInt16(Campo)

                        Campo += 1
                        TipoCPU = Trim(.GetString(Campo))
                        Campo += 1
                        VelocitàCPU = .GetInt16(Campo)

                        Campo += 1
                        DominioWorkgroup = Trim(.GetString(Campo))

                        Campo += 1
                        IndirizzoMAC = Trim(.GetString(Campo))

                        Campo += 1
                        IndirizzoIPv4 = Trim(.GetString(Campo))

                        Campo += 1
                        IndirizzoIPv6 = Trim(.GetString(Campo))

                        Campo += 1
                        ' With the address columns included, UUID is ordinal 32 here; in the 350
                        ' function the same field is ordinal 29.
                        UUID = .GetGuid(Campo)

                        Campo += 1
                        DescrizioneHardware = Trim(.GetString(Campo))

                        Campo += 1
                        IMEI = Trim(.GetString(Campo))

                        Campo += 1
                        PUK = Trim(.GetString(Campo))

                        Campo += 1
                        MSISDN = Trim(.GetString(Campo))

                        Campo += 1
                        ' The three flag pairs come as Guid then note, each note at the ordinal
                        ' after its Guid: 37/38, 39/40 and 41/42.
                        SIDFlag1Hardware = .GetGuid(Campo)

                        Campo += 1
                        NoteFlag1Hardware = Trim(.GetString(Campo))

                        Campo += 1
                        SIDFlag2Hardware = .GetGuid(Campo)

                        Campo += 1
                        NoteFlag2Hardware = Trim(.GetString(Campo))

                        Campo += 1
                        SIDFlag3Hardware = .GetGuid(Campo)

                        Campo += 1
                        NoteFlag3Hardware = Trim(.GetString(Campo))

                        Campo += 1
                        ' Last field, at ordinal 43; the Select list has 44 columns, so when the
                        ' mapping is aligned Campo ends at 43.
                        SIDPostazioneProprietario = .GetGuid(Campo)

                    Else
                        ' No matching row: the object is reported as deleted, yet the function
                        ' still returns True because no error occurred. SwOggettoEliminato is only
                        ' ever set to True, so when the row exists it keeps the value the caller
                        ' supplied.
                        SwOggettoEliminato = True
                        ' Text outputs receive SIDHardware as text, numbers get 0, dates get the
                        ' sentinel and the UUID and flag Guids get GUID_NULLO, so any text field
                        ' that is displayed shows the hardware Guid that was requested.
                        NomeNetBIOS = SIDHardware.ToString
                        SerialNumber = SIDHardware.ToString
                        Matricola = SIDHardware.ToString
                        DataDecorrenzaGaranzia = IL_SECOLO_ZERO
                        DurataGaranziaMesi = 0I
                        DataBolla = IL_SECOLO_ZERO
                        NumeroBolla = SIDHardware.ToString
                        Note = SIDHardware.ToString
                        NomeSistemaOperativo = SIDHardware.ToString
                        VersioneSistemaOperativo = SIDHardware.ToString
                        ServicePackSistemaOperativo = SIDHardware.ToString
                        LinguaSistemaOperativo = SIDHardware.ToString
                        VersioneBIOS = SIDHardware.ToString
                        DataBIOS = IL_SECOLO_ZERO
                        RAM = 0I
                        NumeroCPU = 0I
                        NumeroCore = 0I
                        NumeroVCPU = 0I
                        TipoCPU = SIDHardware.ToString
                        VelocitàCPU = 0I
                        DominioWorkgroup = SIDHardware.ToString
                        IndirizzoMAC = SIDHardware.ToString
                        IndirizzoIPv4 = SIDHardware.ToString
                        IndirizzoIPv6 = SIDHardware.ToString
                        UUID = GUID_NULLO
                        DescrizioneHardware = SIDHardware.ToString
                        PUK = SIDHardware.ToString
                        MSISDN = SIDHardware.ToString
                        SIDFlag1Hardware = GUID_NULLO
                        NoteFlag1Hardware = SIDHardware.ToString
                        SIDFlag2Hardware = GUID_NULLO
                        NoteFlag2Hardware = SIDHardware.ToString
                        SIDFlag3Hardware = GUID_NULLO
                        NoteFlag3Hardware = SIDHardware.ToString
                    End If
                    ' Closes the reader on the normal path; the Finally below closes it again for
                    ' paths left through an exception.
                    .Close()
                End With
            End If
            Finally
            ' Dr is Nothing when ExecuteReader failed, hence the check. The connection is closed
            ' here on every path where Open succeeded.
            If Dr IsNot Nothing Then Dr.Close()
            SQLConn.Close()
            End Try
        End If

        ' True means the connection and the query both ran, whether or not a row was found;
        ' callers must also test SwOggettoEliminato to know whether the outputs hold real data.
        LeggiOggettoHardwarePerModuloChiamata302 = Not SwErrore

    End Function

    ''' <summary>
    ''' Effettua la lettura di un HardWare
    ''' </summary>
    ''' <param name="NomeServer">Nome del Server</param>
    ''' <param name="NomeDataBase">Nome del DataBase</param>
    ''' <param name="ConnectionTimeOut">TimeOut della connessione specificato in secondi</param>
    ''' <param name="SIDOrganizzazione">L'IDentificativo Globale Universale dell'Organizzazione a cui appartiene l'HardWare</param>
    ''' <param name="SIDHardware">L'IDentificativo Globale Universale dell'HardWare</param>
    ''' <param name="SwOggettoEliminato">Ritorna un valore booleano che indica se un oggetto è stato cancellato</param>
    ''' <param name="DescrizioneHardware">Ritorna la descrizione dell'HardWare</param>
    ''' <returns>True o False</returns>
    Public Function LeggiOggettoHardwarePerModuloChiamata350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, _
                                                              ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, _
                                                              ByRef SwOggettoEliminato As Boolean, _
                                                              ByRef SIDPostazione As System.Guid, ByRef DescrizioneHardware As String, _
                                                              ByRef NomeNetBIOS As String, ByRef SerialNumber As String, ByRef Matricola As String, _
                                                              ByRef SIDCentroCosto As System.Guid, ByRef SIDCentroSubCosto As System.Guid, _
                                                              ByRef SIDCentroSubSubCosto As System.Guid, ByRef SIDTipoHardware As System.Guid, _
                                                              ByRef SIDProduttoreHardware As System.Guid, ByRef SIDModelloHardware As System.Guid, _
                                                              ByRef SIDFornitore As System.Guid, _
                                                              ByRef DataDecorrenzaGaranzia As Date, ByRef DurataGaranziaMesi As Byte, _
                                                              ByRef DataBolla As Date, ByRef NumeroBolla As String, _
                                                              ByRef Note As String, ByRef NomeSistemaOperativo As String, ByRef VersioneSistemaOperativo As String, _
                                                              ByRef ServicePackSistemaOperativo As String, ByRef LinguaSistemaOperativo As String, _
                                                              ByRef VersioneBIOS As String, ByRef DataBIOS As Date, _
                                                              ByRef RAM As Int64, ByRef NumeroCPU As Int16, ByRef NumeroCore As Int16, ByRef NumeroVCPU As Int16, _
                                                              ByRef TipoCPU As String, ByRef VelocitàCPU As Int16, _
                                                              ByRef DominioWorkgroup As String, _
                                                              ByRef UUID As System.Guid, _
                                                              ByRef IMEI As String, ByRef PUK As String, ByRef MSISDN As String, _
                                                              ByRef SIDFlag1Hardware As System.Guid, ByRef NoteFlag1Hardware As String, ByRef SIDFlag2Hardware As System.Guid, ByRef NoteFlag2Hardware As String, _
                                                              ByRef SIDFlag3Hardware As System.Guid, ByRef NoteFlag3Hardware As String, _
                                                              ByRef SIDPostazioneProprietario As System.Guid) As Boolean
        ' Same sentinel date as in the 302 function, used for the three Date outputs whenever the
        ' row is unavailable.
        Dim IL_SECOLO_ZERO As Date = #1/1/1800#

        Dim SQLConn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader
        Dim SwErrore As Boolean

        Dim StringaSql As String = ""
        Dim Campo As Integer

        Dim SP As New SP(ConnectionTimeOut)

        SQLConn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            SQLConn.Open()
        Catch excErrore As Exception
            ' Error fill for a failed Open. It mirrors the 302 function, except that this
            ' signature has no IndirizzoMAC, IndirizzoIPv4 or IndirizzoIPv6 parameters to set.
            SwErrore = True
            NomeNetBIOS = excErrore.Message
            SerialNumber = excErrore.Message
            Matricola = excErrore.Message
            DataDecorrenzaGaranzia = IL_SECOLO_ZERO
            DurataGaranziaMesi = 0I
            DataBolla = IL_SECOLO_ZERO
            NumeroBolla = excErrore.Message
            Note = excErrore.Message
            NomeSistemaOperativo = excErrore.Message
            VersioneSistemaOperativo = excErrore.Message
            ServicePackSistemaOperativo = excErrore.Message
            LinguaSistemaOperativo = excErrore.Message
            VersioneBIOS = excErrore.Message
            DataBIOS = IL_SECOLO_ZERO
            RAM = 0I
            NumeroCPU = 0I
            NumeroCore = 0I
            NumeroVCPU = 0I
            TipoCPU = excErrore.Message
            VelocitàCPU = 0I
            DominioWorkgroup = excErrore.Message
            UUID = GUID_NULLO
            DescrizioneHardware = excErrore.Message
            PUK = excErrore.Message
            MSISDN = excErrore.Message
            SIDFlag1Hardware = GUID_NULLO
            NoteFlag1Hardware = excErrore.Message
            SIDFlag2Hardware = GUID_NULLO
            NoteFlag2Hardware = excErrore.Message
            SIDFlag3Hardware = GUID_NULLO
            NoteFlag3Hardware = excErrore.Message
        End Try

        ' As in the 302 function, the query and the reader are created only once the connection is
        ' open.
        If SwErrore = False Then
            StringaSql = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
            StringaSql &= "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            StringaSql &= "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            StringaSql &= "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            StringaSql &= "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
            StringaSql &= "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
            StringaSql &= "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
            StringaSql &= "  RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
            ' Here DominioWorkgroup is followed directly by UUID. Without the three address
            ' columns the list has 41 entries, ordinals 0 to 40, and every field from UUID onward
            ' sits three positions earlier than in the 302 function.
            StringaSql &= "  DominioWorkgroup, UUID, DescrizioneHardware,"
            StringaSql &= "  IMEI, PUK, MSISDN, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
            StringaSql &= "  SIDPostazioneProprietario"
            StringaSql &= " from Hardware"
            StringaSql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSql &= "   and SIDHardware = '" & SIDHardware.ToString & "'"

            Cmd = New SqlCommand(StringaSql, SQLConn)
            Try
                Dr = Cmd.ExecuteReader
            Catch excErrore As Exception
                ' A query failure gives the same message-filled outputs and a False result; the
                ' connection is still closed by the Finally of the next Try.
                SwErrore = True
                NomeNetBIOS = excErrore.Message
                SerialNumber = excErrore.Message
                Matricola = excErrore.Message
                DataDecorrenzaGaranzia = IL_SECOLO_ZERO
                DurataGaranziaMesi = 0
                DataBolla = IL_SECOLO_ZERO
                NumeroBolla = excErrore.Message
                Note = excErrore.Message
                NomeSistemaOperativo = excErrore.Message
                VersioneSistemaOperativo = excErrore.Message
                ServicePackSistemaOperativo = excErrore.Message
                LinguaSistemaOperativo = excErrore.Message
                VersioneBIOS = excErrore.Message
                DataBIOS = IL_SECOLO_ZERO
                RAM = 0I
                NumeroCPU = 0I
                NumeroCore = 0I
                NumeroVCPU = 0I
                TipoCPU = excErrore.Message
                VelocitàCPU = 0I
                DominioWorkgroup = excErrore.Message
                UUID = GUID_NULLO
                DescrizioneHardware = excErrore.Message
                PUK = excErrore.Message
                MSISDN = excErrore.Message
                SIDFlag1Hardware = GUID_NULLO
                NoteFlag1Hardware = excErrore.Message
                SIDFlag2Hardware = GUID_NULLO
                NoteFlag2Hardware = excErrore.Message
                SIDFlag3Hardware = GUID_NULLO
                NoteFlag3Hardware = excErrore.Message
            End Try

            Try
            ' Reading runs only after a successful ExecuteReader; as in the 302 function,
            ' exceptions from the typed getters propagate after cleanup rather than setting
            ' SwErrore.
            If SwErrore = False Then
                With Dr

                    If .HasRows Then
                        .Read()

                        ' Ordinals 0 to 28, SIDPostazione through DominioWorkgroup, match the 302
                        ' function; the two sequences diverge only after DominioWorkgroup.
                        Campo = 0
                        SIDPostazione = .GetGuid(Campo)

                        Campo += 1
                        NomeNetBIOS = Trim(.GetString(Campo))

                        Campo += 1
                        SerialNumber = Trim(.GetString(Campo))

                        Campo += 1
                        Matricola = Trim(.GetString(Campo))

                        Campo += 1
                        SIDCentroCosto = .GetGuid(Campo)

                        Campo += 1
                        SIDCentroSubCosto = .GetGuid(Campo)

                        Campo += 1
                        SIDCentroSubSubCosto = .GetGuid(Campo)

                        Campo += 1
                        SIDTipoHardware = .GetGuid(Campo)

                        Campo += 1
                        SIDProduttoreHardware = .GetGuid(Campo)

                        Campo += 1
                        SIDModelloHardware = .GetGuid(Campo)

                        Campo += 1
                        SIDFornitore = .GetGuid(Campo)

                        Campo += 1
                        DataDecorrenzaGaranzia = .GetDateTime(Campo)

                        Campo += 1
                        DurataGaranziaMesi = .GetByte(Campo)

                        Campo += 1
                        DataBolla = .GetDateTime(Campo)

                        Campo += 1
                        NumeroBolla = Trim(.GetString(Campo))

                        Campo += 1
                        Note = Trim(.GetString(Campo))

                        Campo += 1
                        NomeSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        VersioneSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        ServicePackSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        LinguaSistemaOperativo = Trim(.GetString(Campo))

                        Campo += 1
                        VersioneBIOS = Trim(.GetString(Campo))

                        Campo += 1
                        DataBIOS = .GetDateTime(Campo)

                        Campo += 1
                        RAM = .GetInt64(Campo)

                        Campo += 1
                        NumeroCPU = .GetInt16(Campo)

                        Campo += 1
                        NumeroCore = .GetInt16(Campo)

                        Campo += 1
                        NumeroVCPU = .GetInt16(Campo)

                        Campo += 1
                        TipoCPU = Trim(.GetString(Campo))
                        Campo += 1
                        VelocitàCPU = .GetInt16(Campo)

                        Campo += 1
                        DominioWorkgroup = Trim(.GetString(Campo))

                        Campo += 1
                        ' UUID is ordinal 29 here, because the Select list goes straight from
                        ' DominioWorkgroup to UUID. Copying the read block of the 302 function,
                        ' with its three address reads, would misalign every later field.
                        UUID = .GetGuid(Campo)

                        Campo += 1
                        DescrizioneHardware = Trim(.GetString(Campo))

                        Campo += 1
                        IMEI = Trim(.GetString(Campo))

                        Campo += 1
                        PUK = Trim(.GetString(Campo))

                        Campo += 1
                        MSISDN = Trim(.GetString(Campo))

                        Campo += 1
                        ' The flag pairs here sit at ordinals 34/35, 36/37 and 38/39, three lower
                        ' than in the 302 function.
                        SIDFlag1Hardware = .GetGuid(Campo)

                        Campo += 1
                        NoteFlag1Hardware = Trim(.GetString(Campo))

                        Campo += 1
                        SIDFlag2Hardware = .GetGuid(Campo)

                        Campo += 1
                        NoteFlag2Hardware = Trim(.GetString(Campo))

                        Campo += 1
                        SIDFlag3Hardware = .GetGuid(Campo)

                        Campo += 1
                        NoteFlag3Hardware = Trim(.GetString(Campo))

                        Campo += 1
                        ' Final read at ordinal 40, the 41st column of the Select list.
                        SIDPostazioneProprietario = .GetGuid(Campo)

                    Else
                        ' Missing-row handling as in the 302 function: SwOggettoEliminato becomes
                        ' True, text outputs carry SIDHardware as text, and the function still
                        ' returns True.
                        SwOggettoEliminato = True
                        NomeNetBIOS = SIDHardware.ToString
                        SerialNumber = SIDHardware.ToString
                        Matricola = SIDHardware.ToString
                        DataDecorrenzaGaranzia = IL_SECOLO_ZERO
                        DurataGaranziaMesi = 0I
                        DataBolla = IL_SECOLO_ZERO
                        NumeroBolla = SIDHardware.ToString
                        Note = SIDHardware.ToString
                        NomeSistemaOperativo = SIDHardware.ToString
                        VersioneSistemaOperativo = SIDHardware.ToString
                        ServicePackSistemaOperativo = SIDHardware.ToString
                        LinguaSistemaOperativo = SIDHardware.ToString
                        VersioneBIOS = SIDHardware.ToString
                        DataBIOS = IL_SECOLO_ZERO
                        RAM = 0I
                        NumeroCPU = 0I
                        NumeroCore = 0I
                        NumeroVCPU = 0I
                        TipoCPU = SIDHardware.ToString
                        VelocitàCPU = 0I
                        DominioWorkgroup = SIDHardware.ToString
                        UUID = GUID_NULLO
                        DescrizioneHardware = SIDHardware.ToString
                        PUK = SIDHardware.ToString
                        MSISDN = SIDHardware.ToString
                        SIDFlag1Hardware = GUID_NULLO
                        NoteFlag1Hardware = SIDHardware.ToString
                        SIDFlag2Hardware = GUID_NULLO
                        NoteFlag2Hardware = SIDHardware.ToString
                        SIDFlag3Hardware = GUID_NULLO
                        NoteFlag3Hardware = SIDHardware.ToString
                    End If
                    ' Closes the reader on the normal path; the Finally closes it again to cover
                    ' exits by exception.
                    .Close()
                End With
            End If
            Finally
            If Dr IsNot Nothing Then Dr.Close()
            SQLConn.Close()
            End Try
        End If

        ' Returns False only when Open or ExecuteReader threw; a record that is not found returns
        ' True with SwOggettoEliminato set.
        LeggiOggettoHardwarePerModuloChiamata350 = Not SwErrore

    End Function

#End Region

#End Region

#End Region

#End Region


#End Region

End Module
