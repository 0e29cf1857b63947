' Sends one detected machine's hardware, operating-system, network and user data to a SQL Server
' stored procedure that creates or updates the matching record, then turns the procedure's reply
' into the shared status fields. The method opens a connection, checks that the procedure exists,
' binds every argument as a typed parameter, and executes it. Each stage runs only if the previous
' one left ErroreFunzione False. Callers read ErroreFunzione, NumeroErrore and StringaErrore
' afterwards, since the method returns nothing itself.
Imports System
Imports System.Data.SqlDbType
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports LanleRix.StoredProcedures.DeclareCreaTabelleTemp

Partial Public Class SP30

    ''' <summary>
    ''' TipoAggiornamento selects which key the procedure matches on: domain/workgroup plus NetBIOS
    ''' name, or MAC address. The limit arguments are passed through unchanged for the procedure to
    ''' apply.
    ''' </summary>
    Friend Sub SPLanleRixConHardwareCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazioneLimite As Guid, ByVal SwCreaMacchineNuoveInCarico As Boolean, ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, ByVal TipoAggiornamento As TipoAggiornamento, ByVal NomeNetBIOS As String, ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal TipoCPU As String, ByVal VelocitàCPU As Short, ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As Guid, ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String)

        ' The procedure name comes from the schema table by object code, not from a literal, so
        ' the existence check and the call below always use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConHardwareCreaOModifica).NomeOggetto

        ' The status fields are reset first because they are not locals and would otherwise keep
        ' the outcome of an earlier call.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string is built from Server and DataBase alone.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        ' An open failure is caught rather than thrown. It records the message and skips all
        ' remaining work down to the final Else, which sets ErroreFunzione.
        Try
            Connessione.Open()
        Catch SqlException As Exception
            ErroreConnessione = True
            StringaErrore = SqlException.Message
        End Try

        If Not ErroreConnessione Then
            ' Looks the procedure up in sysobjects before calling it. A database without it then
            ' yields a readable resource message instead of a raw SQL error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' object_id is given the bracketed dbo-qualified name so that names with unusual
            ' characters still resolve.
            Comando.Parameters.Add("@NomeOggetto", NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch SqlException As Exception
                ErroreFunzione = True
                StringaErrore = SqlException.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any returned row means the object exists. No rows marks the call as failed
                    ' with the not-available message.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because an open reader blocks further commands on it.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ' Reuses the Comando variable for the real call. CommandType.StoredProcedure
                    ' makes the command text a procedure name rather than SQL.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch SqlException As Exception
                    ErroreFunzione = True
                    StringaErrore = SqlException.Message
                End Try
                If Not ErroreFunzione Then

                    ' @Ritorno is an output parameter seeded with 0. Its returned value becomes
                    ' NumeroErrore and decides success below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit size. 4000 is the
                    ' largest NVarChar length that is not MAX.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' SqlClient binds parameters by name, so the order of these Add calls does not
                    ' have to match the procedure's declaration order.
                    NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL = Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL = Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL = UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL = "@DominioWorkGroupLimite"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

                    NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
                    TipoParametroSQL = Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Converts the update-mode enum to the @AggiornaPerNomeNetBIOS bit. Matching
                    ' by domain/workgroup and NetBIOS name sends True, and matching by MAC address
                    ' sends False.
                    Select Case TipoAggiornamento
                        Case TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
                            Comando.Parameters(NomeParametroSQL).Value = True
                        Case TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
                            Comando.Parameters(NomeParametroSQL).Value = False
                    End Select

                    NomeParametroSQL = "@NomeNetBIOS"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeNetBIOS

                    NomeParametroSQL = "@DataUltimaLogin"
                    ' The type is fully qualified so that DateTime cannot resolve to the
                    ' System.DateTime type.
                    TipoParametroSQL = System.Data.SqlDbType.DateTime
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DataUltimaLogin

                    NomeParametroSQL = "@LoginUtente"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = LoginUtente

                    NomeParametroSQL = "@NomeUtente"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeUtente

                    NomeParametroSQL = "@DominioWorkgroup"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DominioWorkgroup

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo


                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

                    ' RAM is a Long, so it maps to BigInt. An Int parameter would overflow above
                    ' about 2 GB if it were counted in bytes.
                    NomeParametroSQL = "@RAM"
                    TipoParametroSQL = BigInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = RAM

                    ' The CPU counts and speed are Short values, matching SmallInt's 16-bit range.
                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@NumeroCore"
                    TipoParametroSQL = SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroCore

                    NomeParametroSQL = "@NumeroVCPU"
                    TipoParametroSQL = SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroVCPU

                    NomeParametroSQL = "@TipoCPU"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    TipoParametroSQL = SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IndirizzoMAC

                    NomeParametroSQL = "@IndirizzoIPv4"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

                    NomeParametroSQL = "@IndirizzoIPv6"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

                    NomeParametroSQL = "@VersioneBIOS"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = VersioneBIOS

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = System.Data.SqlDbType.DateTime
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DataBIOS

                    NomeParametroSQL = "@Matricola"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Matricola

                    NomeParametroSQL = "@SerialNumber"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SerialNumber

                    ' The detected hardware UUID is passed as a Guid to a UniqueIdentifier
                    ' parameter, like SIDOrganizzazioneLimite above.
                    NomeParametroSQL = "@UUID"
                    TipoParametroSQL = UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = UUID

                    NomeParametroSQL = "@DescrizioneProduttoreRilevata"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

                    NomeParametroSQL = "@DescrizioneModelloRilevata"
                    TipoParametroSQL = VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata

                    ' An execution exception gets the fixed code 1001 and its own message. The
                    ' output parameters are then not read.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch SqlException As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = SqlException.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Reads the procedure's return code from the output parameter once
                        ' execution has succeeded.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' If the procedure leaves @StringaErrore NULL, assigning DBNull to a
                        ' String throws. The catch turns that case into an empty message.
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch SqlException As Exception
                            StringaErrore = ""
                        End Try
                        ' Only a positive return code counts as success. For example, 3 gives
                        ' ErroreFunzione False, while 0, -1 or -5 all give True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the text the procedure returned in @StringaErrore.
                        ' Every other code, including positive ones, replaces it with the
                        ' description from StringaDescrizioneErrore30. For example, -2 keeps the
                        ' procedure's text, while 7 or -3 get the looked-up description.
                        If Not NumeroErrore = -1 And
                           Not NumeroErrore = -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' The connection is closed on every path that opened it, whether the existence check,
            ' command setup or execution failed or succeeded.
            Connessione.Close()
        Else
            ' Reached only when Open failed. StringaErrore already holds the connection message
            ' and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

End Class
