' Wraps the SQL Server stored procedures that create or modify a priority, and that delete one,
' for a given organization and contract. The delete wrapper has three variants, suffixed 300, 302
' and 303, which differ in their parameters and in how return codes become messages. Every method
' takes the same path. It resolves the procedure name into NomeComando, opens a fresh connection
' and confirms the procedure exists in Sysobjects. It then binds GUID and value parameters, runs
' the procedure and turns the integer @Ritorno into a success flag and a message. Nothing is
' returned: results are left in the shared ErroreFunzione, NumeroErrore and StringaErrore,
' together with NomeComando, StringaSQL, TabellaSQL and the parameter fields, which each call
' overwrites, so a caller must read them before the next call on the same instance.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Math
Imports SP = LanleRix.StoredProcedures

Partial Public Class SP30

    Friend Sub SPPrioritàCreaOModifica303(ByVal Server As String, ByVal DataBase As String, _
                                          ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, _
                                          ByVal Descrizione As String, ByVal MinutiResponse As Integer, ByVal MinutiFix As Integer)

        ' The name is looked up once and used by both the existence query and the stored-procedure
        ' call, so the two always refer to the same object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPrioritàCreaOModifica).NomeOggetto

        ' Reset because these fields carry the previous call's outcome, and each later step runs
        ' only while ErroreFunzione is still False.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection is made per call from the Server and DataBase arguments, and it is
        ' closed again before the method ends on every path where Open succeeded.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try

            ' A failure here is recorded in the local ErroreConnessione, not ErroreFunzione, so
            ' the whole block below, including Close, is skipped, and the final Else marks the
            ' call as failed.
            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If ErroreConnessione = False Then

            'Verifichiamo se esiste il comando
            StringaSQL = "Select * from Sysobjects"
            ' object_id yields NULL for a name that doesn't exist, so the WHERE matches no row;
            ' this is how a database without the procedure is detected before trying to call it.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)

            Try

                ' The reader is kept in the shared TabellaSQL only long enough to test HasRows.
                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' Any row proves the procedure exists; no row leaves the localized "not
                    ' available for this version" text and blocks the call.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before ExecuteNonQuery runs on the same
                    ' connection, since a SqlConnection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ' The command variable is reused, now naming the procedure directly with
                    ' CommandType StoredProcedure, so the parameters below bind by name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    'Parametro 1 @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' The 0 only seeds the value; because the direction is Output, the procedure's
                    ' status code is read back from this parameter after ExecuteNonQuery.
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 1 @StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' An output NVarChar parameter needs an explicit Size so SqlClient can hold
                    ' the returned text; 4000 is the largest non-max NVarChar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 2 @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro 3 @SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto

                    'Parametro 4 @SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Priorità

                    'Parametro 5 @DescrizionePriorità
                    NomeParametroSQL = "@DescrizionePriorità"
                    ' VarChar rather than NVarChar, so the description reaches the server as
                    ' non-Unicode text.
                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    'Parametro 6 @MinutiResponse
                    NomeParametroSQL = "@MinutiResponse"
                    ' SmallInt holds -32768 to 32767, so the Integer minute counts passed in are
                    ' expected to stay within that range.
                    TipoParametroSQL = SqlDbType.SmallInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = MinutiResponse

                    'Parametro 7 @MinutiFix
                    NomeParametroSQL = "@MinutiFix"
                    TipoParametroSQL = SqlDbType.SmallInt

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = MinutiFix

                    Try

                        ' Any exception raised while the procedure runs lands here, tagged with
                        ' NumeroErrore 1001 and the exception's own message.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try

                            ' If the procedure leaves @StringaErrore NULL, its Value is DBNull,
                            ' which cannot convert to String; the catch turns that into an empty
                            ' string instead of failing the call.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception

                            StringaErrore = ""

                        End Try

                        ' Only positive codes count as success, so a return of 0 is treated as a
                        ' failure just like the negative codes.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the text the procedure wrote to @StringaErrore, and
                        ' every other code, positive ones included, gets the message
                        ' StringaDescrizioneErrore30 returns for this procedure name and code. For
                        ' example @Ritorno = -2 gives ErroreFunzione True with the procedure's own
                        ' text, while @Ritorno = 1 gives ErroreFunzione False with the looked-up
                        ' text for code 1.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If
                End If
            End If

            ' Reached whenever Open succeeded, whether or not the existence check or the call
            ' itself failed.
            ConnessioneSQL.Close()

        Else

            ' StringaErrore already holds the exception text from Open, and NumeroErrore keeps the
            ' 0 set at the start.
            ErroreFunzione = True

        End If


    End Sub

    Friend Sub SPPrioritàElimina300(ByVal Server As String, ByVal DataBase As String, _
                                    ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPrioritàElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If ErroreConnessione = False Then

            'Verifichiamo se esiste il comando
            StringaSQL = "Select * from Sysobjects"
            ' Same existence check as in the create-or-modify wrapper: no row from Sysobjects
            ' means the procedure is absent and nothing is executed.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)

            Try

                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ' From here the parameter list is the three GUIDs plus the @Ritorno output
                    ' only.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    'Parametro 1 @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 2 @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro 3 @SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto

                    'Parametro 4 @SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Priorità

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        ' 1001 marks an exception from execution, as distinct from a code returned
                        ' by the procedure.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' Read straight from the output parameter; the Select Case below depends
                        ' on this value alone.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Case 1 is the only code with a success message, though any positive code
                        ' leaves ErroreFunzione False. For example @Ritorno = 2 gives
                        ' ErroreFunzione False but falls to Case Else, producing the
                        ' unspecified-error text with the procedure name and [2]; -2 and 0 also
                        ' reach Case Else, with ErroreFunzione True.
                        Select Case NumeroErrore

                            Case 1

                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente

                            Case -1

                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -9

                                ' In this variant -9 means the priority is still assigned to an
                                ' assistance call and -8 to a hardware object; the 302 variant
                                ' puts these same messages under -12 and -9.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza

                            Case -8

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware

                            Case -7

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -6

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                            Case -5

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                ' -4 here means the organization is missing, whereas the 302
                                ' variant uses -4 for a database being updated and -5 for a
                                ' missing organization.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' The procedure name and raw code are appended so that a code with
                                ' no mapped message can still be traced back to its source.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ConnessioneSQL.Close()

        Else

            ' Connection failure: only the flag is set here, since StringaErrore was filled when
            ' Open threw.
            ErroreFunzione = True

        End If

    End Sub

    Friend Sub SPPrioritàElimina302(ByVal Server As String, ByVal DataBase As String, _
                                    ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPrioritàElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If ErroreConnessione = False Then

            'Verifichiamo se esiste il comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)

            Try

                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    'Parametro 1 @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Seed value only; the procedure's status code comes back here after
                    ' execution.
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 1 @StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' The explicit Size is required for the returned text to be received, as in
                    ' the create-or-modify wrapper.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 2 @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro 3 @SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto

                    'Parametro 4 @SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' The three GUIDs are the only inputs; the variants differ only in the output
                    ' parameters and in how the codes are read.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Priorità

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' Sign decides ErroreFunzione; the exact value then chooses the message
                        ' below.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore

                            ' -1 takes the text the procedure put in @StringaErrore, while
                            ' ErroreFunzione stays True.
                            Case -1

                                Try

                                    ' The DBNull-to-String conversion fails when the procedure
                                    ' leaves this output NULL, so the catch falls back to an empty
                                    ' message.
                                    StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value

                                Catch ex As Exception

                                    StringaErrore = ""

                                End Try

                            Case 1

                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente

                            Case -12

                                ' The same text that the 300 variant maps to -9 sits at -12 here,
                                ' so this table must match the procedure version it calls.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza

                            Case -11

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise

                            Case -10

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione

                            Case -9

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware

                            Case -8

                                ' "Object does not exist" is -8 here and -7 in the 300 variant;
                                ' each code from -9 to -5 is shifted by one against that table.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -7

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                            Case -6

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -4

                                ' New in this table: the procedure can report that the database is
                                ' being updated.
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Reached by -2, 0 and any positive code other than 1; a positive
                                ' code still leaves ErroreFunzione False despite the
                                ' unspecified-error text.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Closed after both the existence-check path and the execution path once Open has
            ' succeeded.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub


    Friend Sub SPPrioritàElimina303(ByVal Server As String, ByVal DataBase As String, _
                                        ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPrioritàElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try

            ConnessioneSQL.Open()

        Catch ex As Exception

            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        If ErroreConnessione = False Then

            'Verifichiamo se esiste il comando
            StringaSQL = "Select * from Sysobjects"
            ' Same Sysobjects check as the other wrappers; a missing procedure stops here with the
            ' version message.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)

            Try

                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    'Parametro 1 @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 1 @StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' A 4000-character output buffer, so the procedure's text is returned in full
                    ' up to that length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro 2 @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro 3 @SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto

                    'Parametro 4 @SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ComandoSQL.Parameters(NomeParametroSQL).Value = Priorità

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        ' Execution exceptions are reported with NumeroErrore 1001, the same as in
                        ' the other wrappers.
                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try

                            ' Read for every code, so the procedure's text is at hand for -1 and
                            ' -2 before the lookup below may replace it.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception

                            StringaErrore = ""

                        End Try

                        ' Success again means a positive @Ritorno only; 0 and all negative codes
                        ' set ErroreFunzione True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example @Ritorno = -7 replaces the procedure's text with the
                        ' looked-up message for -7, while @Ritorno = -1 keeps whatever the
                        ' procedure wrote, or "" if it left NULL.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If
                End If
            End If

            ' Close runs whether or not the procedure call succeeded, as long as the connection
            ' was opened.
            ConnessioneSQL.Close()

        Else

            ' Marks the call as failed when the connection could not be opened, leaving
            ' NumeroErrore at 0 and the exception text in StringaErrore.
            ErroreFunzione = True

        End If

    End Sub

End Class
