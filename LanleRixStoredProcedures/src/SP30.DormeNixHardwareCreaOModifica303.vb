' Wraps calls to SQL Server stored procedures: one creates or updates a hardware record from
' collected machine data, and two change the listening TCP port of a connector service. Every
' method follows the same sequence. It resolves the procedure name into NomeComando through
' Schema.OggettoDataBase and opens a connection from StringaConnessione. It then confirms the
' procedure exists under dbo in sysobjects and calls it with an integer output @Ritorno and an
' nvarchar output @StringaErrore ahead of its inputs. Nothing is returned; callers must read
' ErroreFunzione, NumeroErrore and StringaErrore afterwards, fields these methods overwrite on
' each call.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPDormeNixHardwareCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazioneLimite As System.Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, ByVal NomeNetBIOS As String, ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal TipoCPU As String, ByVal VelocitàCPU As Short, ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As System.Guid, ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String)

        ' ***************************************************************************
        ' Routine:      SPDormeNixHardwareCreaOModifica.
        ' Descrizione:  Crea od aggiorna un record nella tabella "Hardware".
        ' Parametri:    vedi manuale tecnico.
        ' Note:         vedi manuale tecnico.
        '               Per i tipi di ritorno possibili fare riferimento all'enum CodiciErrore.
        ' ***************************************************************************

        Dim ConnessioneSQL As SqlConnection
        ' Starts False by default and is set only when Open fails; kept apart from ErroreFunzione
        ' so that a failed connection skips every later step, including Close.
        Dim ErroreConnessioneSQL As Boolean

        ' The same variable first holds the sysobjects lookup and is then replaced by the stored
        ' procedure command on the same connection.
        Dim ComandoSQL As SqlCommand



        ' -----------------------------------------------------------------------
        ' Impostazione della stored procedure corrente.
        ' -----------------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixHardwareCreaOModifica).NomeOggetto


        ' Inizializzazione flag e variabili d'errore.
        ErroreFunzione = False
        ' Reset so a result left by an earlier call cannot leak into this one; on a connection
        ' failure NumeroErrore stays 0 and only StringaErrore explains the cause.
        NumeroErrore = 0


        ' Apertura connessione verso il server che contiene il database.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        ' Open errors are caught rather than thrown, so the caller learns of them only through the
        ' shared error fields.
        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessioneSQL = True
            ' ErroreFunzione is not set here; the Else branch at the end of the method raises it
            ' once the connection flag has been tested.
            StringaErrore = ExceptionSQL.Message
        End Try

        ' -----------------------------------------------------------------------
        ' Azione: controllo presenza routine.
        ' -----------------------------------------------------------------------
        If ErroreConnessioneSQL = False Then
            ' Creazione stringa di selezione.
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the lookup yields an empty
            ' reader instead of an exception and the absence is detected by HasRows.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The procedure name is bracket-quoted under the dbo schema and passed as a parameter
            ' value, so it is never spliced into the SQL text itself.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                ' TabellaSQL is not a local variable; the reader lives in that field until it is
                ' closed below.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ExceptionSQL As Exception
                ' A failed lookup stops the procedure call; the message from SQL Server is kept
                ' and NumeroErrore stays 0.
                ErroreFunzione = True
                StringaErrore = ExceptionSQL.Message
            End Try

            ' Controllo presenza routine.
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Any row in sysobjects for the name counts as present; the object type is not
                    ' checked.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure is reported with ErroreFunzione True, NumeroErrore 0
                        ' and the resource text, without trying the call.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' A SqlConnection allows only one open data reader unless multiple active
                    ' result sets are enabled, so the reader must be closed before the stored
                    ' procedure runs on the same connection.
                    .Close()
                End With
            End If

            ' -----------------------------------------------------------------------
            ' Azione: creazione routine.
            ' -----------------------------------------------------------------------
            If ErroreFunzione = False Then
                ' Definizione dell'oggetto comando.
                Try
                    ' With CommandType.StoredProcedure the command text is just the procedure
                    ' name, and the arguments travel as parameters bound by name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                ' -----------------------------------------------------------------------
                ' Creazione parametri.
                ' -----------------------------------------------------------------------
                If ErroreFunzione = False Then
                    ' Valore di ritorno.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' Because stored procedure parameters are bound by name, the order of these
                    ' Add calls does not have to follow the procedure's declaration order, but
                    ' each name must match it exactly.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' Output direction makes SqlClient copy the procedure's value back into the
                    ' parameter once ExecuteNonQuery completes; the 0 set above is only the
                    ' starting value.
                    ParametroSQL.Direction = ParameterDirection.Output


                    ' Stringa di errore.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Output strings need an explicit Size because SqlClient rejects a
                    ' variable-length output parameter whose size is 0; 4000 is the largest
                    ' non-max nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    ' @SwCreaMacchineNuoveInCarico
                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Parameters(name) returns the same object just stored in ParametroSQL, so
                    ' setting the value through either reference has the same effect.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico


                    ' @LimiteMacchineNuoveInCarico
                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Integer maps to the 32-bit SQL int, so any LimiteMacchineNuoveInCarico value
                    ' passes without narrowing.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico


                    ' @SIDOrganizzazioneLimite
                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Guid goes straight into a uniqueidentifier parameter with no string
                    ' conversion.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite


                    ' @DominioWorkGroupLimite
                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' String parameters are added without a Size, so SqlClient derives the length
                    ' from the string assigned to each one.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite


                    ' Tipo di aggiornamento.
                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' TipoAggiornamento is reduced to one bit.
                    ' AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS sends True and
                    ' AGGIORNA_PER_MAC_ADDRESS sends False. No other enum member is handled, so
                    ' any other value leaves the parameter without an assigned value.
                    Select Case TipoAggiornamento
                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = True
                        Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            ComandoSQL.Parameters(NomeParametroSQL).Value = False
                    End Select

                    ' @NomeNetBIOS
                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeNetBIOS


                    ' @DataUltimaLogin
                    NomeParametroSQL = "@DataUltimaLogin"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SQL datetime covers a narrower range than the .NET Date type, so an
                    ' out-of-range DataUltimaLogin or DataBIOS fails at ExecuteNonQuery and ends
                    ' in the 1001 branch.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataUltimaLogin


                    ' @LoginUtente
                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LoginUtente


                    ' @NomeUtente
                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeUtente


                    ' @DominioWorkgroup
                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DominioWorkgroup


                    ' @NomeSistemaOperativo
                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo


                    ' @VersioneSistemaOperativo
                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo


                    ' @ServicePackSistemaOperativo
                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo


                    ' @LinguaSistemaOperativo
                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo


                    ' @RAM
                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = SqlDbType.BigInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' RAM is a Long and the parameter is BigInt, both 64-bit, so the full value
                    ' reaches the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RAM


                    ' @NumeroCPU
                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Short maps to SmallInt, so the CPU and core counts and VelocitàCPU share the
                    ' range -32768 to 32767 on both sides.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU


                    ' @NumeroCore
                    NomeParametroSQL = "@NumeroCore"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCore


                    ' @NumeroVCPU
                    NomeParametroSQL = "@NumeroVCPU"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroVCPU


                    ' @TipoCPU
                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoCPU


                    ' @VelocitàCPU
                    NomeParametroSQL = "@VelocitàCPU"
                    ' The parameter name contains an accented letter and must match the
                    ' procedure's declaration character for character, since binding is by name.
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU


                    ' @IndirizzoMAC
                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoMAC


                    ' @IndirizzoIPv4
                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv4


                    ' @IndirizzoIPv6
                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = IndirizzoIPv6


                    ' @VersioneBIOS
                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VersioneBIOS


                    ' @DataBIOS
                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS


                    ' @Matricola
                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Matricola


                    ' @SerialNumber
                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = SerialNumber


                    ' @UUID
                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' UUID is sent as a uniqueidentifier, like SIDOrganizzazioneLimite.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = UUID


                    ' @DescrizioneProduttoreRilevata
                    NomeParametroSQL = "@DescrizioneProduttoreRilevata"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata


                    ' @DescrizioneModelloRilevata
                    NomeParametroSQL = "@DescrizioneModelloRilevata"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata


                    ' -----------------------------------------------------------------------
                    ' Esecuzione del comando.
                    ' -----------------------------------------------------------------------
                    Try
                        ' Output parameters hold the procedure's values only after this call
                        ' returns normally; an exception leaves them at their starting values.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione = True
                        ' 1001 is set on the client side to mark an execution exception. The
                        ' analysis block below is skipped, so StringaErrore keeps the exception
                        ' message unchanged.
                        NumeroErrore = 1001
                        StringaErrore = ExceptionSQL.Message
                    End Try

                    ' Analisi errore.
                    If ErroreFunzione = False Then
                        ' Lettura valore ritornato dalla stored procedure e stringa di errore.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' Assigning a DBNull output to a String throws InvalidCastException,
                            ' which the Catch turns into an empty message.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ExceptionSQL As Exception
                            StringaErrore = ""
                        End Try

                        ' Only a positive code counts as success. For example, @Ritorno = 1 gives
                        ' ErroreFunzione False, while 0 or -3 gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the text the procedure put in @StringaErrore.
                        Select Case NumeroErrore
                            Case -1, -2
                            Case Else
                                ' Every other code, positive ones included, has its text replaced
                                ' by StringaDescrizioneErrore30, built from the procedure name and
                                ' the code.
                                StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End Select
                    End If
                End If
            End If

            ' Chiusura connessione SQL.
            ConnessioneSQL.Close()
        Else
            ' Reached only when Open failed. StringaErrore already holds the connection message
            ' and NumeroErrore stays at its reset value.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPConnettoreModificaPorta300(ByVal Server As String, ByVal DataBase As String, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String, ByVal PortaTCP As Integer)

        ' ***************************************************************************
        ' Routine:      SPConnettoreModificaPorta.
        ' Descrizione:  Modifica la porta di ascolto di un servizio.
        ' Parametri:
        '  In input:    - NomeServerConnettore = nome del server dove è installato il connettore.
        '               - NomeServizioNT = nome del servizio sotto Windows.        
        '               - PortaTCP = porta TCP di ascolto.
        '  In output:   - il valore di ritorno è inserito nelle variabili:
        '                 NumeroErrore ed ErroreFunzione.
        ' Note:         Per i tipi di ritorno possibili fare riferimento all'enum CodiciErrore.
        ' ***************************************************************************

        Dim ConnessioneSQL As SqlConnection
        ' Set only by a failed Open; while it stays False the sysobjects check and the call go
        ' ahead.
        Dim ErroreConnessioneSQL As Boolean

        ' Holds first the existence query, then the stored procedure command.
        Dim ComandoSQL As SqlCommand


        ' -----------------------------------------------------------------------
        ' Impostazione della stored procedure corrente.
        ' -----------------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreModificaPorta).NomeOggetto


        ' Inizializzazione flag e variabili d'errore.
        ErroreFunzione = False
        NumeroErrore = False


        ' Apertura connessione verso il server che contiene il database.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' On failure the exception message is kept and the Else branch at the end marks the
            ' call as failed.
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessioneSQL = True
            StringaErrore = ExceptionSQL.Message
        End Try

        ' -----------------------------------------------------------------------
        ' Azione: controllo presenza routine.
        ' -----------------------------------------------------------------------
        If ErroreConnessioneSQL = False Then
            ' Creazione stringa di selezione.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is passed as a parameter value in the dbo-qualified, bracketed form that
            ' object_id expects.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ExceptionSQL As Exception
                ErroreFunzione = True
                StringaErrore = ExceptionSQL.Message
            End Try

            ' Controllo presenza routine.
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' A row means the procedure exists; otherwise the call is never attempted.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command can run on this
                    ' connection.
                    .Close()
                End With
            End If

            ' -----------------------------------------------------------------------
            ' Azione: creazione routine.
            ' -----------------------------------------------------------------------
            If ErroreFunzione = False Then
                ' Definizione dell'oggetto comando.
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ' The procedure's arguments are sent as named parameters.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                ' -----------------------------------------------------------------------
                ' Creazione parametri.
                ' -----------------------------------------------------------------------
                If ErroreFunzione = False Then
                    ' Valore di ritorno.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' Overwritten with the procedure's return code after execution.
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Stringa di errore.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The size lets SqlClient accept this output string.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' NomeServerConnettore.
                    NomeParametroSQL = "@NomeServerConnettore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Identifies the server where the connector is installed; the value is sent
                    ' unchanged.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeServerConnettore

                    ' NomeServizioNT.
                    NomeParametroSQL = "@NomeServizioNT"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeServizioNT

                    ' PortaTCP.
                    NomeParametroSQL = "@PortaTCP"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The port is not range-checked here; a value rejected by the procedure comes
                    ' back as code -4 and is mapped to the invalid-port message below.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = PortaTCP

                    ' -----------------------------------------------------------------------
                    ' Esecuzione del comando.
                    ' -----------------------------------------------------------------------
                    Try
                        ' An exception here skips the code mapping and leaves NumeroErrore at 1001
                        ' with the exception message.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ExceptionSQL.Message
                    End Try

                    ' Analisi errore.
                    If ErroreFunzione = False Then
                        ' Lettura valore ritornato dalla stored procedure e stringa di errore.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' A DBNull output cannot convert to String, so the Catch falls back to
                            ' an empty message.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ExceptionSQL As Exception
                            StringaErrore = ""
                        End Try

                        ' For example, @Ritorno = 1 leaves ErroreFunzione False, while -4 sets it
                        ' True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            ' Code -1 keeps the procedure's own text.
                            Case -1
                            Case -2
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case 1
                                ' Success still writes a message, so a non-empty StringaErrore
                                ' does not by itself mean failure.
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_valore_della_porta_è_errato
                            Case Else
                                ' Unlisted codes produce a composite message. For example, code 5
                                ' with procedure text "x" yields the Errore_non_specificato text
                                ' followed by " (" & NomeComando & " [5] - [x])". ErroreFunzione
                                ' is still False in that case, since 5 is positive.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "] - " & "[" & StringaErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Chiusura connessione SQL.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Takes the same arguments, resolves the same procedure and builds the same parameters as
    ''' SPConnettoreModificaPorta300. The only difference is the last step: message text for most
    ''' codes comes from FunzioniComuni30.StringaDescrizioneErrore30 instead of fixed resources.
    ''' </summary>
    Friend Sub SPConnettoreModificaPorta303(ByVal Server As String, ByVal DataBase As String, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String, ByVal PortaTCP As Integer)

        ' ***************************************************************************
        ' Routine:      SPConnettoreModificaPorta.
        ' Descrizione:  Modifica la porta di ascolto di un servizio.
        ' Parametri:
        '  In input:    - NomeServerConnettore = nome del server dove è installato il connettore.
        '               - NomeServizioNT = nome del servizio sotto Windows.        
        '               - PortaTCP = porta TCP di ascolto.
        '  In output:   - il valore di ritorno è inserito nelle variabili:
        '                 NumeroErrore ed ErroreFunzione.
        ' Note:         Per i tipi di ritorno possibili fare riferimento all'enum CodiciErrore.
        ' ***************************************************************************

        Dim ConnessioneSQL As SqlConnection
        ' Guards every database step after Open.
        Dim ErroreConnessioneSQL As Boolean

        Dim ComandoSQL As SqlCommand


        ' -----------------------------------------------------------------------
        ' Impostazione della stored procedure corrente.
        ' -----------------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPConnettoreModificaPorta).NomeOggetto


        ' Inizializzazione flag e variabili d'errore.
        ErroreFunzione = False
        ' ErroreFunzione starts False here and changes only when a step fails or when @Ritorno
        ' turns out not to be positive.
        NumeroErrore = False


        ' Apertura connessione verso il server che contiene il database.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessioneSQL = True
            StringaErrore = ExceptionSQL.Message
        End Try

        ' -----------------------------------------------------------------------
        ' Azione: controllo presenza routine.
        ' -----------------------------------------------------------------------
        If ErroreConnessioneSQL = False Then
            ' Creazione stringa di selezione.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try
                ' The lookup reader is kept in TabellaSQL until the existence check closes it.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ExceptionSQL As Exception
                ErroreFunzione = True
                StringaErrore = ExceptionSQL.Message
            End Try

            ' Controllo presenza routine.
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure ends the call with this resource message and
                        ' NumeroErrore unchanged from its reset.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing frees the connection for the stored procedure command.
                    .Close()
                End With
            End If

            ' -----------------------------------------------------------------------
            ' Azione: creazione routine.
            ' -----------------------------------------------------------------------
            If ErroreFunzione = False Then
                ' Definizione dell'oggetto comando.
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ' The procedure name alone is the command text for this command type.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ExceptionSQL.Message
                End Try

                ' -----------------------------------------------------------------------
                ' Creazione parametri.
                ' -----------------------------------------------------------------------
                If ErroreFunzione = False Then
                    ' Valore di ritorno.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Stringa di errore.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' Initial empty text; the procedure's string replaces it after a normal
                    ' execution.
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' NomeServerConnettore.
                    NomeParametroSQL = "@NomeServerConnettore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeServerConnettore

                    ' NomeServizioNT.
                    NomeParametroSQL = "@NomeServizioNT"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NomeServizioNT

                    ' PortaTCP.
                    NomeParametroSQL = "@PortaTCP"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Sent without validation; the procedure's return code reports any rejection.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = PortaTCP

                    ' -----------------------------------------------------------------------
                    ' Esecuzione del comando.
                    ' -----------------------------------------------------------------------
                    Try
                        ' Completion fills @Ritorno and @StringaErrore; an exception jumps to the
                        ' 1001 branch.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ExceptionSQL.Message
                    End Try

                    ' Analisi errore.
                    If ErroreFunzione = False Then
                        ' Lettura valore ritornato dalla stored procedure e stringa di errore.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        Try
                            ' A DBNull here makes the String conversion throw, and the message
                            ' becomes empty.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ExceptionSQL As Exception
                            StringaErrore = ""
                        End Try

                        ' A positive code means success; zero and negative codes mean failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            ' Codes -1 and -2 fall through empty branches, so the procedure's own
                            ' @StringaErrore text is kept for both.
                            Case -1
                            Case -2
                            Case Else
                                ' Every other code gets its text from StringaDescrizioneErrore30
                                ' for this procedure name and code.
                                StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End Select
                    End If
                End If
            End If

            ' Chiusura connessione SQL.
            ConnessioneSQL.Close()
        Else
            ' Reached only after a failed Open; StringaErrore holds the connection exception
            ' message.
            ErroreFunzione = True
        End If

    End Sub

End Class
