' Reads single workstation and hardware records from SQL Server, with each call opening its own
' connection, running one parameterized SELECT filtered by organization and object SID, and
' handing every column back through ByRef arguments. Columns are read by ordinal with a running
' counter, so each SELECT list and the order of the getter calls after it must stay in step. A
' failure to open the connection or to run the query is caught, not thrown: the text outputs
' receive the exception message, and the two hardware readers also return False. The workstation
' reader answers the GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO SIDs without touching the
' database.
Imports System.Data.SqlClient
Imports LanleRix.ModuliStampa.FunzioniDiStampa

Partial Friend Module LetturaOggettiEValori

#Region "Lettura singoli oggetti"
#Region "Lettura oggetti che compaiono nei moduli hardware"
    ''' <summary>
    ''' Fills the location, contact, flag and cost-centre outputs of one workstation of the given
    ''' organization. It returns no status. After a connection or query failure the caller sees the
    ''' exception message in every string output and GUID_POSTAZIONE_PREDEFINITA as the type, while
    ''' the location, flag and cost-centre Guids keep whatever the caller passed in. If no row
    ''' matches, no output is assigned at all.
    ''' </summary>
    Public Sub LeggiOggettoPostazione350(
                         ByVal NomeServer As String,
                         ByVal NomeDataBase As String,
                         ByVal ConnectionTimeOut As Short,
                         ByVal SIDOrganizzazione As Guid,
                         ByRef SIDArea As Guid,
                         ByRef SIDSito As Guid,
                         ByRef SIDBuilding As Guid,
                         ByRef SIDPiano As Guid,
                         ByRef SIDRoom As Guid,
                         ByVal SIDPostazione As Guid,
                         ByRef DescrizionePostazione As String,
                         ByRef SIDTipoPostazione As Guid,
                         ByRef UtenteDominioAssociato As String,
                         ByRef Telefono As String,
                         ByRef Telefono2 As String,
                         ByRef TelefonoMobile As String,
                         ByRef TelefonoFax As String,
                         ByRef TelefonoAbitazione As String,
                         ByRef TelefonoAbitazione2 As String,
                         ByRef EMail As String,
                         ByRef Dipartimento As String,
                         ByRef NotePostazione As String,
                         ByRef SIDFlag1Postazione As Guid,
                         ByRef NoteFlag1Postazione As String,
                         ByRef SIDFlag2Postazione As Guid,
                         ByRef NoteFlag2Postazione As String,
                         ByRef SIDFlag3Postazione As Guid,
                         ByRef NoteFlag3Postazione As String,
                         ByRef SIDCentroCosto As Guid,
                         ByRef SIDCentroSubCosto As Guid,
                         ByRef SIDCentroSubSubCosto As Guid
                         )

        Dim DbConn As SqlConnection
        Dim DBcmd As SqlCommand
        ' Starts as Nothing because it is assigned only inside the Try around ExecuteReader, and
        ' it is used only when that call succeeded.
        Dim RsDati As SqlDataReader = Nothing

        ' Set when either Try fails. It gates every later step, so a failed open skips the query
        ' and a failed query skips the reading.
        Dim SwErrore As Boolean
        Dim Comando As String = ""

        ' Ordinal of the next column to read. Each increment must match one position in the SELECT
        ' list.
        Dim Contatore As Integer


        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        ' Select Case compares Guids by value, so the two fixed workstation SIDs are recognized
        ' whatever instance the caller passes. For them the outputs are built here and the method
        ' returns before any connection is opened.
        Select Case SIDPostazione
            Case GUID_POSTAZIONE_CARICO
                ' Every location Guid is set to GUID_SISTEMA, and the type is the workstation SID
                ' itself.
                SIDArea = GUID_SISTEMA
                SIDSito = GUID_SISTEMA
                SIDBuilding = GUID_SISTEMA
                SIDPiano = GUID_SISTEMA
                SIDRoom = GUID_SISTEMA
                ' The description comes from the project resources. The text fields are emptied
                ' rather than left as the caller passed them.
                DescrizionePostazione = My.Resources.Carico
                SIDTipoPostazione = GUID_POSTAZIONE_CARICO
                UtenteDominioAssociato = ""
                Telefono = ""
                Telefono2 = ""
                TelefonoMobile = ""
                TelefonoFax = ""
                TelefonoAbitazione = ""
                TelefonoAbitazione2 = ""
                EMail = ""
                Dipartimento = ""
                NotePostazione = ""

                ' The flags and cost centres also point at GUID_SISTEMA, so no output keeps a
                ' caller value on this branch.
                SIDFlag1Postazione = GUID_SISTEMA
                SIDFlag2Postazione = GUID_SISTEMA
                SIDFlag3Postazione = GUID_SISTEMA

                NoteFlag1Postazione = ""
                NoteFlag2Postazione = ""
                NoteFlag3Postazione = ""

                SIDCentroCosto = GUID_SISTEMA
                SIDCentroSubCosto = GUID_SISTEMA
                SIDCentroSubSubCosto = GUID_SISTEMA

                Exit Sub

            ' Same synthesized values as the branch above. Only the description resource and the
            ' type SID differ.
            Case GUID_POSTAZIONE_SCARICO
                SIDArea = GUID_SISTEMA
                SIDSito = GUID_SISTEMA
                SIDBuilding = GUID_SISTEMA
                SIDPiano = GUID_SISTEMA
                SIDRoom = GUID_SISTEMA
                DescrizionePostazione = My.Resources.Scarico
                SIDTipoPostazione = GUID_POSTAZIONE_SCARICO
                UtenteDominioAssociato = ""
                Telefono = ""
                Telefono2 = ""
                TelefonoMobile = ""
                TelefonoFax = ""
                TelefonoAbitazione = ""
                TelefonoAbitazione2 = ""
                EMail = ""
                Dipartimento = ""
                NotePostazione = ""

                SIDFlag1Postazione = GUID_SISTEMA
                SIDFlag2Postazione = GUID_SISTEMA
                SIDFlag3Postazione = GUID_SISTEMA

                NoteFlag1Postazione = ""
                NoteFlag2Postazione = ""
                NoteFlag3Postazione = ""

                SIDCentroCosto = GUID_SISTEMA
                SIDCentroSubCosto = GUID_SISTEMA
                SIDCentroSubSubCosto = GUID_SISTEMA

                Exit Sub

        End Select

        SwErrore = False
        ' A new connection is created for each call, and every path after a successful open
        ' reaches a Close before the method ends.
        DbConn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' Any exception from Open, such as an unreachable server or a refused login, is caught
            ' here. Its message is copied into the string outputs, so whatever displays them shows
            ' the cause instead of data.
            DbConn.Open()
        Catch Ex As Exception
            SwErrore = True
            DescrizionePostazione = Ex.Message
            ' The type is reset to GUID_POSTAZIONE_PREDEFINITA. The location, flag and cost-centre
            ' Guids are not touched on this path.
            SIDTipoPostazione = GUID_POSTAZIONE_PREDEFINITA
            UtenteDominioAssociato = Ex.Message
            Telefono = Ex.Message
            Telefono2 = Ex.Message
            TelefonoMobile = Ex.Message
            TelefonoFax = Ex.Message
            TelefonoAbitazione = Ex.Message
            TelefonoAbitazione2 = Ex.Message
            EMail = Ex.Message
            Dipartimento = Ex.Message
            NotePostazione = Ex.Message
            NoteFlag1Postazione = Ex.Message
            NoteFlag2Postazione = Ex.Message
            NoteFlag3Postazione = Ex.Message
        End Try
        If Not SwErrore Then

            ' The column order here is the contract for the ordinals read below: 26 columns,
            ' numbered 0 to 25. For example, DescrizionePostazione is ordinal 5 and
            ' SIDCentroSubSubCosto is 25. Inserting a column shifts every later ordinal.
            Comando = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizionePostazione,"
            ' suser_sname turns the stored SID into a login name, which arrives at ordinal 7. That
            ' read has its own Try below.
            Comando &= "   SIDTipoPostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            Comando &= "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, NotePostazione,"
            Comando &= "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            Comando &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            Comando &= " from Postazioni"
            ' Both keys are sent as parameters rather than concatenated into the text, so the
            ' Guids travel typed and the statement text stays the same on every call.
            Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando += "   and SIDPostazione = @SIDPostazione"


            DBcmd = New SqlCommand(Comando, DbConn)
            ' AddWithValue infers the parameter type from the Guid value, which gives
            ' uniqueidentifier parameters.
            DBcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            DBcmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            Try
                ' A failure here, for example an unknown column or a timeout, fills the outputs as
                ' after a failed open. The connection is still open at that point and is closed by
                ' the last Close of the method.
                RsDati = DBcmd.ExecuteReader()
            Catch Ex As Exception
                SwErrore = True
                DescrizionePostazione = Ex.Message
                SIDTipoPostazione = GUID_POSTAZIONE_PREDEFINITA
                UtenteDominioAssociato = Ex.Message
                Telefono = Ex.Message
                Telefono2 = Ex.Message
                TelefonoMobile = Ex.Message
                TelefonoFax = Ex.Message
                TelefonoAbitazione = Ex.Message
                TelefonoAbitazione2 = Ex.Message
                EMail = Ex.Message
                Dipartimento = Ex.Message
                NotePostazione = Ex.Message
                NoteFlag1Postazione = Ex.Message
                NoteFlag2Postazione = Ex.Message
                NoteFlag3Postazione = Ex.Message
            End Try
            If Not SwErrore Then
                With RsDati
                    Try
                    ' HasRows followed by one Read means only the first matching row is used and
                    ' any further rows are ignored. With no row, nothing is assigned and the
                    ' outputs keep the caller's values.
                    If .HasRows Then
                        .Read()

                        ' Each getter below is typed. GetGuid and GetString do no conversion, so a
                        ' column of another SQL type, or a NULL value, makes the getter throw.
                        ' That exception is not caught here. It passes through Finally, which
                        ' closes the reader and the connection, and reaches the caller with the
                        ' outputs up to that column already assigned.
                        Contatore = 0

                        SIDArea = .GetGuid(Contatore)
                        Contatore += 1
                        SIDSito = .GetGuid(Contatore)
                        Contatore += 1
                        SIDBuilding = .GetGuid(Contatore)
                        Contatore += 1
                        SIDPiano = .GetGuid(Contatore)
                        Contatore += 1
                        SIDRoom = .GetGuid(Contatore)
                        Contatore += 1
                        ' Trim drops leading and trailing spaces from the stored text. For
                        ' example, "Ufficio 1   " comes back as "Ufficio 1".
                        DescrizionePostazione = Trim(.GetString(Contatore))
                        Contatore += 1
                        SIDTipoPostazione = .GetGuid(Contatore)
                        Contatore += 1
                        ' Only this column is guarded. If the login name cannot be read, for
                        ' instance because it is NULL, the output becomes an empty string and
                        ' reading continues at ordinal 8.
                        Try
                            UtenteDominioAssociato = Trim(.GetString(Contatore))
                        Catch ex As Exception
                            UtenteDominioAssociato = ""
                        End Try
                        Contatore += 1
                        ' Ordinals 8 to 16 are the contact texts and NotePostazione, all unguarded
                        ' GetString reads.
                        Telefono = Trim(.GetString(Contatore))
                        Contatore += 1
                        Telefono2 = Trim(.GetString(Contatore))
                        Contatore += 1
                        TelefonoMobile = Trim(.GetString(Contatore))
                        Contatore += 1
                        TelefonoFax = Trim(.GetString(Contatore))
                        Contatore += 1
                        TelefonoAbitazione = Trim(.GetString(Contatore))
                        Contatore += 1
                        TelefonoAbitazione2 = Trim(.GetString(Contatore))
                        Contatore += 1
                        EMail = Trim(.GetString(Contatore))
                        Contatore += 1
                        Dipartimento = Trim(.GetString(Contatore))
                        Contatore += 1
                        NotePostazione = Trim(.GetString(Contatore))

                        Contatore += 1
                        ' Each flag is a Guid followed by its note, at ordinals 17–18, 19–20 and
                        ' 21–22.
                        SIDFlag1Postazione = .GetGuid(Contatore)
                        Contatore += 1
                        NoteFlag1Postazione = Trim(.GetString(Contatore))

                        Contatore += 1
                        SIDFlag2Postazione = .GetGuid(Contatore)
                        Contatore += 1
                        NoteFlag2Postazione = Trim(.GetString(Contatore))

                        Contatore += 1
                        SIDFlag3Postazione = .GetGuid(Contatore)
                        Contatore += 1
                        NoteFlag3Postazione = Trim(.GetString(Contatore))

                        Contatore += 1
                        ' The three cost-centre levels close the list at ordinals 23, 24 and 25.
                        SIDCentroCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCentroSubCosto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCentroSubSubCosto = .GetGuid(Contatore)

                    End If
                    Finally
                    ' The reader is closed before the connection, also when a getter throws.
                    .Close()
                    DbConn.Close()
                    End Try
                End With
            End If

            ' This line is also reached when ExecuteReader failed and the Finally above never ran,
            ' so the connection opened earlier is closed on that path too. After a normal read it
            ' repeats a Close on an already closed connection, which SqlConnection allows.
            DbConn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reads one hardware row of the organization, including the contract, priority, coverage and
    ''' support-group Guids. It returns True unless opening the connection or running the query
    ''' failed. A missing row still returns True, so the return value reports whether the query ran,
    ''' not whether the row exists.
    ''' </summary>
    Public Function LeggiOggettoHardwarePerModuloHardware250(
                         ByVal NomeServer As String,
                         ByVal NomeDataBase As String,
                         ByVal ConnectionTimeOut As Short,
                         ByVal SIDOrganizzazione As Guid,
                         ByVal SIDHardware As Guid,
                         ByRef SIDPostazione As Guid,
                         ByRef DescrizioneHardware As String,
                         ByRef NomeNetBIOS As String,
                         ByRef SerialNumber As String,
                         ByRef Matricola As String,
                         ByRef SIDCentroCosto As Guid,
                         ByRef SIDCentroSubCosto As Guid,
                         ByRef SIDCentroSubSubCosto As Guid,
                         ByRef SIDTipoHardware As Guid,
                         ByRef SIDProduttoreHardware As Guid,
                         ByRef SIDModelloHardware As Guid,
                         ByRef SIDFornitore As Guid,
                         ByRef SIDContratto As Guid,
                         ByRef SIDPriorità As Guid,
                         ByRef SIDCopertura As Guid,
                         ByRef SIDGruppoSupporto As Guid,
                         ByRef DataDecorrenzaGaranzia As Date,
                         ByRef DurataGaranziaMesi As Byte,
                         ByRef DataBolla As Date,
                         ByRef NumeroBolla As String,
                         ByRef Note As String,
                         ByRef NomeSistemaOperativo As String,
                         ByRef VersioneSistemaOperativo As String,
                         ByRef ServicePackSistemaOperativo As String,
                         ByRef LinguaSistemaOperativo As String,
                         ByRef VersioneBIOS As String,
                         ByRef DataBIOS As Date,
                         ByRef RAM As Long,
                         ByRef NumeroCPU As Byte,
                         ByRef TipoCPU As String,
                         ByRef VelocitàCPU As Short,
                         ByRef DominioWorkgroup As String,
                         ByRef IndirizzoMAC As String,
                         ByRef IndirizzoIPv4 As String
                         ) As Boolean

        ' Date written to every date output when no value was read, both on failure and on a
        ' missing row. Comparing a result with 1 January 1800 identifies that case.
        Dim Datanulla As New Date(1800, 1, 1, 0, 0, 0)

        Dim DbConn As SqlConnection
        Dim DBcmd As SqlCommand
        Dim RsDati As SqlDataReader = Nothing

        Dim SwErrore As Boolean
        Dim Comando As String = ""

        Dim Contatore As Integer

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        SwErrore = False
        DbConn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            DbConn.Open()
        Catch Ex As Exception
            ' On failure the string outputs take the message, the dates take Datanulla and the
            ' numeric outputs take 0. The Guid outputs, SIDPostazione included, keep the caller's
            ' values.
            SwErrore = True

            SwErrore = True
            NomeNetBIOS = Ex.Message
            SerialNumber = Ex.Message
            Matricola = Ex.Message
            DataDecorrenzaGaranzia = Datanulla
            DurataGaranziaMesi = 0
            DataBolla = Datanulla
            NumeroBolla = Ex.Message
            Note = Ex.Message
            NomeSistemaOperativo = Ex.Message
            VersioneSistemaOperativo = Ex.Message
            ServicePackSistemaOperativo = Ex.Message
            LinguaSistemaOperativo = Ex.Message
            VersioneBIOS = Ex.Message
            DataBIOS = Datanulla
            RAM = 0
            NumeroCPU = 0
            TipoCPU = Ex.Message
            VelocitàCPU = 0
            DominioWorkgroup = Ex.Message
            IndirizzoMAC = Ex.Message
            IndirizzoIPv4 = Ex.Message
            DescrizioneHardware = Ex.Message

        End Try
        If Not SwErrore Then

            ' 34 columns, ordinals 0 to 33: SIDGruppoSupporto is 14, DataDecorrenzaGaranzia is 15,
            ' RAM is 26, and DescrizioneHardware is last at 33. The column IndirizzoIP is read
            ' into the IndirizzoIPv4 output.
            Comando = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
            Comando += "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            Comando += "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            Comando += "  SIDFornitore, SIDContratto, SIDPriorità, SIDCopertura,"
            Comando += "  SIDGruppoSupporto, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            Comando += "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
            Comando += "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
            Comando += "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
            Comando += "  RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
            Comando += "  DominioWorkgroup, IndirizzoMAC, IndirizzoIP, DescrizioneHardware"
            Comando += " from Hardware"
            Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando += "   and SIDHardware = @SIDHardware"

            DBcmd = New SqlCommand(Comando, DbConn)
            DBcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            DBcmd.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            Try
                ' A failed query sets the same fallback values as a failed open. The still-open
                ' connection is closed by the last Close of the block.
                RsDati = DBcmd.ExecuteReader()
            Catch Ex As Exception
                SwErrore = True
                NomeNetBIOS = Ex.Message
                SerialNumber = Ex.Message
                Matricola = Ex.Message
                DataDecorrenzaGaranzia = Datanulla
                DurataGaranziaMesi = 0
                DataBolla = Datanulla
                NumeroBolla = Ex.Message
                Note = Ex.Message
                NomeSistemaOperativo = Ex.Message
                VersioneSistemaOperativo = Ex.Message
                ServicePackSistemaOperativo = Ex.Message
                LinguaSistemaOperativo = Ex.Message
                VersioneBIOS = Ex.Message
                DataBIOS = Datanulla
                RAM = 0
                NumeroCPU = 0
                TipoCPU = Ex.Message
                VelocitàCPU = 0
                DominioWorkgroup = Ex.Message
                IndirizzoMAC = Ex.Message
                IndirizzoIPv4 = Ex.Message
                DescrizioneHardware = Ex.Message

            End Try
            If Not SwErrore Then
                With RsDati
                    Try
                    ' Only the first row is read. The Else branch handles an empty result.
                    If .HasRows Then
                        .Read()

                        Contatore = 0

                        ' As in the workstation reader, a NULL or a type mismatch in any column
                        ' throws out through Finally, with earlier outputs already assigned.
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
                        SIDContratto = .GetGuid(Contatore)
                        Contatore += 1
                        SIDPriorità = .GetGuid(Contatore)
                        Contatore += 1
                        SIDCopertura = .GetGuid(Contatore)

                        Contatore += 1
                        SIDGruppoSupporto = .GetGuid(Contatore)

                        Contatore += 1
                        ' The typed getters require matching SQL types. GetDateTime needs a date
                        ' or time column and GetByte a tinyint. Further down, GetInt64 needs a
                        ' bigint and GetInt16 a smallint. A mismatch throws InvalidCastException.
                        DataDecorrenzaGaranzia = .GetDateTime(Contatore)
                        Contatore += 1
                        ' The output is a Byte, so durations are limited to 0–255 months.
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
                        ' RAM is read as a 64-bit integer into a Long.
                        RAM = .GetInt64(Contatore)

                        Contatore += 1
                        NumeroCPU = .GetByte(Contatore)

                        Contatore += 1
                        TipoCPU = Trim(.GetString(Contatore))

                        Contatore += 1
                        ' VelocitàCPU is a Short, so values range from -32768 to 32767.
                        VelocitàCPU = .GetInt16(Contatore)

                        Contatore += 1
                        DominioWorkgroup = Trim(.GetString(Contatore))

                        Contatore += 1
                        IndirizzoMAC = Trim(.GetString(Contatore))

                        Contatore += 1
                        ' Ordinal 32 is the IndirizzoIP column of the SELECT.
                        IndirizzoIPv4 = Trim(.GetString(Contatore))

                        Contatore += 1
                        DescrizioneHardware = Trim(.GetString(Contatore))

                    Else
                        'Popola tutti i valori con SIDHardware
                        NomeNetBIOS = SIDHardware.ToString
                        ' With no row, the text outputs echo the SIDHardware Guid in its
                        ' 36-character string form, the dates become Datanulla and the numbers
                        ' become 0. The Guid outputs are not touched, and the function still
                        ' returns True.
                        SerialNumber = SIDHardware.ToString
                        Matricola = SIDHardware.ToString
                        DataDecorrenzaGaranzia = Datanulla
                        DurataGaranziaMesi = 0
                        DataBolla = Datanulla
                        NumeroBolla = SIDHardware.ToString
                        Note = SIDHardware.ToString
                        NomeSistemaOperativo = SIDHardware.ToString
                        VersioneSistemaOperativo = SIDHardware.ToString
                        ServicePackSistemaOperativo = SIDHardware.ToString
                        LinguaSistemaOperativo = SIDHardware.ToString
                        VersioneBIOS = SIDHardware.ToString
                        DataBIOS = Datanulla
                        RAM = 0
                        NumeroCPU = 0
                        TipoCPU = SIDHardware.ToString
                        VelocitàCPU = 0
                        DominioWorkgroup = SIDHardware.ToString
                        IndirizzoMAC = SIDHardware.ToString
                        IndirizzoIPv4 = SIDHardware.ToString
                        DescrizioneHardware = SIDHardware.ToString

                    End If
                    Finally
                    .Close()
                    ' Runs whether the row was read, was missing or a getter threw, closing the
                    ' reader before the connection.
                    DbConn.Close()
                    End Try
                End With
            End If

            ' Closes the connection on the path where ExecuteReader failed and Finally was never
            ' entered.
            DbConn.Close()
        End If

        ' True after a completed query, with or without a row. False only when the open or the
        ' query failed.
        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Reads the same hardware row as the variant above, but without the contract, priority,
    ''' coverage and support-group columns, and reports an absent row through SwOggettoEliminato.
    ''' That flag is only ever set True here, on an empty result. A found row, a failure or a getter
    ''' exception leave it as the caller passed it, so the caller must initialise it.
    ''' </summary>
    Public Function LeggiOggettoHardwarePerModuloChiamata250(
                        ByVal NomeServer As String,
                        ByVal NomeDataBase As String,
                        ByVal ConnectionTimeOut As Short,
                        ByVal SIDOrganizzazione As Guid,
                        ByVal SIDHardware As Guid,
                        ByRef SwOggettoEliminato As Boolean,
                        ByRef SIDPostazione As Guid,
                        ByRef DescrizioneHardware As String,
                        ByRef NomeNetBIOS As String,
                        ByRef SerialNumber As String,
                        ByRef Matricola As String,
                        ByRef SIDCentroCosto As Guid,
                        ByRef SIDCentroSubCosto As Guid,
                        ByRef SIDCentroSubSubCosto As Guid,
                        ByRef SIDTipoHardware As Guid,
                        ByRef SIDProduttoreHardware As Guid,
                        ByRef SIDModelloHardware As Guid,
                        ByRef SIDFornitore As Guid,
                        ByRef DataDecorrenzaGaranzia As Date,
                        ByRef DurataGaranziaMesi As Byte,
                        ByRef DataBolla As Date,
                        ByRef NumeroBolla As String,
                        ByRef Note As String,
                        ByRef NomeSistemaOperativo As String,
                        ByRef VersioneSistemaOperativo As String,
                        ByRef ServicePackSistemaOperativo As String,
                        ByRef LinguaSistemaOperativo As String,
                        ByRef VersioneBIOS As String,
                        ByRef DataBIOS As Date,
                        ByRef RAM As Long,
                        ByRef NumeroCPU As Byte,
                        ByRef TipoCPU As String,
                        ByRef VelocitàCPU As Short,
                        ByRef DominioWorkgroup As String,
                        ByRef IndirizzoMAC As String,
                        ByRef IndirizzoIPv4 As String
                        ) As Boolean

        ' Same role as in the other hardware reader: the date assigned when no real value was
        ' read.
        Dim Datanulla As New Date(1800, 1, 1, 0, 0, 0)

        Dim DbConn As SqlConnection
        Dim DBcmd As SqlCommand
        Dim RsDati As SqlDataReader = Nothing

        Dim SwErrore As Boolean
        Dim Comando As String = ""

        Dim Contatore As Integer

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        SwErrore = False
        DbConn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            DbConn.Open()
        Catch Ex As Exception
            ' Same fallback as the other hardware reader. The Guid outputs keep the caller's
            ' values and the function will return False.
            SwErrore = True
            NomeNetBIOS = Ex.Message
            SerialNumber = Ex.Message
            Matricola = Ex.Message
            DataDecorrenzaGaranzia = Datanulla
            DurataGaranziaMesi = 0
            DataBolla = Datanulla
            NumeroBolla = Ex.Message
            Note = Ex.Message
            NomeSistemaOperativo = Ex.Message
            VersioneSistemaOperativo = Ex.Message
            ServicePackSistemaOperativo = Ex.Message
            LinguaSistemaOperativo = Ex.Message
            VersioneBIOS = Ex.Message
            DataBIOS = Datanulla
            RAM = 0
            NumeroCPU = 0
            TipoCPU = Ex.Message
            VelocitàCPU = 0
            DominioWorkgroup = Ex.Message
            IndirizzoMAC = Ex.Message
            IndirizzoIPv4 = Ex.Message
            DescrizioneHardware = Ex.Message

        End Try
        If Not SwErrore Then

            ' 30 columns, ordinals 0 to 29. Because four columns are absent,
            ' DataDecorrenzaGaranzia is ordinal 11 here but 15 in the hardware-module query, so
            ' ordinals cannot be copied between the two readers.
            Comando = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
            Comando += "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            Comando += "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            Comando += "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
            Comando += "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
            Comando += "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
            Comando += "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
            Comando += "  RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
            Comando += "  DominioWorkgroup, IndirizzoMAC, IndirizzoIP, DescrizioneHardware"
            Comando += " from Hardware"
            Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando += "   and SIDHardware = @SIDHardware"

            DBcmd = New SqlCommand(Comando, DbConn)
            DBcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            DBcmd.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            Try
                ' A failure here also leaves SwOggettoEliminato untouched and makes the function
                ' return False.
                RsDati = DBcmd.ExecuteReader()
            Catch Ex As Exception
                SwErrore = True
                NomeNetBIOS = Ex.Message
                SerialNumber = Ex.Message
                Matricola = Ex.Message
                DataDecorrenzaGaranzia = Datanulla
                DurataGaranziaMesi = 0
                DataBolla = Datanulla
                NumeroBolla = Ex.Message
                Note = Ex.Message
                NomeSistemaOperativo = Ex.Message
                VersioneSistemaOperativo = Ex.Message
                ServicePackSistemaOperativo = Ex.Message
                LinguaSistemaOperativo = Ex.Message
                VersioneBIOS = Ex.Message
                DataBIOS = Datanulla
                RAM = 0
                NumeroCPU = 0
                TipoCPU = Ex.Message
                VelocitàCPU = 0
                DominioWorkgroup = Ex.Message
                IndirizzoMAC = Ex.Message
                IndirizzoIPv4 = Ex.Message
                DescrizioneHardware = Ex.Message

            End Try
            If Not SwErrore Then
                With RsDati
                    Try
                    ' Only the first row is read. An empty result goes to the Else branch, which
                    ' marks the object as absent.
                    If .HasRows Then
                        .Read()

                        Contatore = 0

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
                        ' From ordinal 11 on, the reads have the same types as in the other
                        ' hardware reader, each ordinal four lower.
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
                        ' DescrizioneHardware is the last column, ordinal 29. Any column added
                        ' after it continues from 30.
                        DescrizioneHardware = Trim(.GetString(Contatore))

                    Else
                        ' The fallback values that follow match the other hardware reader. The
                        ' function still returns True, so this flag is the only sign that the row
                        ' was missing.
                        SwOggettoEliminato = True

                        'Popola tutti i valori con SIDHardware
                        NomeNetBIOS = SIDHardware.ToString
                        SerialNumber = SIDHardware.ToString
                        Matricola = SIDHardware.ToString
                        DataDecorrenzaGaranzia = Datanulla
                        DurataGaranziaMesi = 0
                        DataBolla = Datanulla
                        NumeroBolla = SIDHardware.ToString
                        Note = SIDHardware.ToString
                        NomeSistemaOperativo = SIDHardware.ToString
                        VersioneSistemaOperativo = SIDHardware.ToString
                        ServicePackSistemaOperativo = SIDHardware.ToString
                        LinguaSistemaOperativo = SIDHardware.ToString
                        VersioneBIOS = SIDHardware.ToString
                        DataBIOS = Datanulla
                        RAM = 0
                        NumeroCPU = 0
                        TipoCPU = SIDHardware.ToString
                        VelocitàCPU = 0
                        DominioWorkgroup = SIDHardware.ToString
                        IndirizzoMAC = SIDHardware.ToString
                        IndirizzoIPv4 = SIDHardware.ToString
                        DescrizioneHardware = SIDHardware.ToString

                    End If
                    Finally
                    .Close()
                    ' Closes the reader before the connection in every case once the reader
                    ' exists, including when a getter throws.
                    DbConn.Close()
                    End Try
                End With
            End If

            ' Needed when ExecuteReader failed, because the Finally above only runs once a reader
            ' was obtained.
            DbConn.Close()
        End If

        ' True when the query ran, whether or not the row was found. Check SwOggettoEliminato to
        ' tell the two apart.
        Return Not SwErrore

    End Function

#End Region

#End Region

End Module
