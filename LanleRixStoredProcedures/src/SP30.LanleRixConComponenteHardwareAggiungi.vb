' Calls two SQL Server stored procedures, one renaming a contract document and one adding a
' hardware component with a driver class and description, in two variants each that differ only in
' how they turn the procedure's return code into a message. Every method follows the same
' sequence: open a connection built by StringaConnessione, look the procedure up in sysobjects,
' bind the @Ritorno and @StringaErrore output parameters plus the inputs, execute, then derive the
' outcome. No method returns a value; each leaves its result in the class fields ErroreFunzione,
' NumeroErrore and StringaErrore. A caller must read those fields before making the next call,
' because each call resets them.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Renames a contract document. The organization, contract and document identifiers and the new
    ''' name go to the procedure that Schema maps to SPDocumentoContrattoModificaNome. The return
    ''' code is turned into a localized message through a Select Case local to this method.
    ''' </summary>
    Friend Sub SPDocumentoContrattoModificaNome302(Server As String, DataBase As String, _
                                                   SIDOrganizzazione As Guid, SIDContratto As Guid, _
                                                   SIDDocumento As Guid, NomeDocumento As String)

        Dim ConnessioneSqlServer As SqlConnection
        Dim ComandoSql As SqlCommand
        ' Errore starts False by Visual Basic default and is set only when Open fails. It is kept
        ' apart from ErroreFunzione, which tracks every later step.
        Dim Errore As Boolean


        ' One resolved name is used for the existence check, as the command text, and inside the
        ' fallback error message, so all three always refer to the same object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoContrattoModificaNome).NomeOggetto
        ' Resets the shared status fields so a result left by an earlier call on this class cannot
        ' be mistaken for the outcome of this one.
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSqlServer = New SqlConnection(StringaConnessione(Server, DataBase))
        Try

            ' Opening inside Try turns a connection failure, such as an unreachable server or a
            ' login refusal, into status fields instead of an exception for the caller.
            ConnessioneSqlServer.Open()

        Catch e As Exception

            Errore = True
            StringaErrore = e.Message

        End Try

        ' Every database step runs only when the connection opened; the Else branch at the end
        ' reports the open failure.
        If Errore = False Then

            '******************************************************************************************************************************
            'Verifico se la procedura è disponibile sul database corrente
            '******************************************************************************************************************************
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, and no sysobjects row has a
            ' NULL id, so the reader comes back empty when the procedure is absent.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSql = New SqlCommand(StringaSQL, ConnessioneSqlServer)
            ' The name is bound as a parameter rather than concatenated into the SQL text, and the
            ' brackets quote it as a single dbo-qualified identifier.
            ComandoSql.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                ' The reader is stored in the shared TabellaSQL field; if the query throws,
                ' ErroreFunzione is set and every later block is skipped.
                TabellaSQL = ComandoSql.ExecuteReader

            Catch eccezione As Exception

                ErroreFunzione = True
                StringaErrore = eccezione.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' HasRows only tests existence, so any row from sysobjects counts as the
                    ' procedure being present; no columns are read.
                    If .HasRows Then

                        ' Clears any text left in StringaErrore so the success path starts with an
                        ' empty message.
                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because by default a connection cannot run a new command while a
                    ' reader is still open on it.
                    .Close()

                End With

            End If
            '******************************************************************************************************************************

            '******************************************************************************************************************************
            'Imposto la stored procedure
            '******************************************************************************************************************************
            If ErroreFunzione = False Then

                Try
                    'Imposto la stored procedure
                    ComandoSql = New SqlCommand(NomeComando, ConnessioneSqlServer)
                    ' With CommandType.StoredProcedure, NomeComando is sent as a procedure name
                    ' and the parameters below are matched to it by name instead of being embedded
                    ' in SQL text.
                    ComandoSql.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                If ErroreFunzione = False Then

                    'Imposto il parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno carries the procedure's status code back. The initial 0 is replaced
                    ' by whatever value the procedure assigns.
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Imposto il parametro StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size; 4000 is the upper
                    ' limit of NVarChar, so the procedure's message text can be returned up to
                    ' that many characters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Passo alla stored procedure l'SID dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Indexing Parameters by name returns the parameter just added, so this is
                    ' equivalent to setting ParametroSQL.Value.
                    ComandoSql.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'Passo alla stored procedure l'SID del contratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = SIDContratto

                    'Passo alla stored procedure l'SID del documento contrattuale
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = SIDDocumento

                    'Passo alla stored procedure il nome visualizzato del documento contrattuale
                    NomeParametroSQL = "@NomeDocumento"
                    ' No Size is set, so the length sent is taken from the length of
                    ' NomeDocumento.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try

                        ' Any exception raised here, including an error raised inside the
                        ' procedure or a timeout, skips the reading of output parameters.
                        ComandoSql.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True

                        ' In this branch NumeroErrore is the positive value 1001 while
                        ' ErroreFunzione is True, so callers must judge failure by ErroreFunzione
                        ' and not by the sign of NumeroErrore.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' Output values are available once ExecuteNonQuery has returned, because
                        ' no reader is left open on the command.
                        NumeroErrore = ComandoSql.Parameters("@Ritorno").Value

                        Try
                            ' A NULL returned in @StringaErrore arrives as DBNull, and converting
                            ' DBNull to String throws; the Catch turns that case into an empty
                            ' message.
                            StringaErrore = ComandoSql.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore = ""
                        End Try

                        ' Any positive code counts as success and zero or a negative code as
                        ' failure; for example, 1 gives ErroreFunzione False, while 0 or -8 gives
                        ' True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Each code replaces StringaErrore with a resource message, except -1.
                        ' Codes 0, -2 and any unlisted value go to Case Else.
                        Select Case NumeroErrore

                            ' For -1 the text the procedure placed in @StringaErrore is kept as
                            ' the message.
                            Case -1

                                'Vedi stringa errore

                            Case 1

                                StringaErrore = My.Resources.Nome_documento_modificato_correttamente

                            Case -9

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste

                            Case -8

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente

                            Case -7

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto

                            Case -6

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste

                            Case -4

                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento

                            Case -3

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' For example, a return of 0 yields the generic resource text
                                ' followed by the procedure name and "[0]" in brackets, which
                                ' identifies both the procedure and the code.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If
            '******************************************************************************************************************************

            ConnessioneSqlServer.Close()
        Else

            ' Here NumeroErrore stays 0 and StringaErrore holds the exception message from Open.
            ' No connection was opened, so none is closed.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Performs the same rename, with the same parameters, as the method above. For codes other
    ''' than -1 and -2, the message is built by StringaDescrizioneErrore30 instead of a local Select
    ''' Case.
    ''' </summary>
    Friend Sub SPDocumentoContrattoModificaNome303(Server As String, DataBase As String, _
                                                   SIDOrganizzazione As Guid, SIDContratto As Guid, _
                                                   SIDDocumento As Guid, NomeDocumento As String)

        Dim ConnessioneSqlServer As SqlConnection
        Dim ComandoSql As SqlCommand
        ' As in the other methods, this flag covers only the failure of Open.
        Dim Errore As Boolean

        ' Uses the same schema object as the 302 variant, so both variants call the same stored
        ' procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoContrattoModificaNome).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ConnessioneSqlServer = New SqlConnection(StringaConnessione(Server, DataBase))

        Try

            ' If this throws, the Else branch at the end reports the failure and nothing else
            ' runs.
            ConnessioneSqlServer.Open()

        Catch e As Exception

            Errore = True
            StringaErrore = e.Message

        End Try

        If Errore = False Then

            '******************************************************************************************************************************
            'Verifico se la procedura è disponibile sul database corrente
            '******************************************************************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSql = New SqlCommand(StringaSQL, ConnessioneSqlServer)
            ' Bound as a bracketed dbo name so object_id resolves it in the dbo schema of the
            ' current database.
            ComandoSql.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                ' An exception here stores its message and leaves TabellaSQL unused.
                TabellaSQL = ComandoSql.ExecuteReader

            Catch eccezione As Exception

                ErroreFunzione = True
                StringaErrore = eccezione.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' An empty result means the procedure is not present in this database, which
                    ' is reported with the resource message rather than by attempting the call.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closing here frees the connection for the stored procedure command created
                    ' below.
                    .Close()

                End With

            End If
            '******************************************************************************************************************************

            '******************************************************************************************************************************
            'Imposto la stored procedure
            '******************************************************************************************************************************
            If ErroreFunzione = False Then

                Try
                    'Imposto la stored procedure
                    ComandoSql = New SqlCommand(NomeComando, ConnessioneSqlServer)
                    ' The command replaces the existence-check command in the same variable; the
                    ' check command's parameter is not carried over.
                    ComandoSql.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                If ErroreFunzione = False Then

                    'Imposto il parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' Added first, although binding to a stored procedure is by name, so the order
                    ' of parameters does not matter.
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Imposto il parametro StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without this Size the output string could not hold the returned message.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Passo alla stored procedure l'SID dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'Passo alla stored procedure l'SID del contratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = SIDContratto

                    'Passo alla stored procedure l'SID del documento contrattuale
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = SIDDocumento

                    'Passo alla stored procedure il nome visualizzato del documento contrattuale
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try

                        ' Runs the procedure; output parameters are read only if this call does
                        ' not throw.
                        ComandoSql.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True

                        ' 1001 is assigned on this failure path only and sits alongside
                        ' ErroreFunzione True, unlike positive codes returned by the procedure.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' The procedure's code overwrites the 0 set at the start of the method.
                        NumeroErrore = ComandoSql.Parameters("@Ritorno").Value

                        Try
                            ' Catches the failed conversion when the procedure leaves
                            ' @StringaErrore as NULL, so StringaErrore becomes empty.
                            StringaErrore = ComandoSql.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore = ""
                        End Try

                        ' Same rule as the other variant: greater than zero means success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In Visual Basic, "=" binds tighter than Not, so this reads as (N <> -1)
                        ' And (N <> -2). For -1 and -2 the procedure's own text is kept; every
                        ' other code, including 1, gets its message from
                        ' StringaDescrizioneErrore30.
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then

                            ' The procedure name is passed along with the code so the description
                            ' can depend on which procedure returned it.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                        End If


                    End If

                End If

            End If
            '******************************************************************************************************************************

            ConnessioneSqlServer.Close()

        Else

            ' Reached only when Open failed; StringaErrore already holds that exception's message.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Adds a hardware component to an organization's hardware item, sending the driver class and
    ''' the description from OggettoComponenteHardware. The return code is translated by a local
    ''' Select Case whose codes mean different things from those of the rename procedure.
    ''' </summary>
    Friend Sub SPLanleRixConComponenteHardwareAggiungi300(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid, OggettoComponenteHardware As OggettoHardwareComponenteHardware)
        Dim ConnessioneSqlServer As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim Errore As Boolean


        ' Resolves the component-add procedure by its object code; this name drives the existence
        ' check, the command and the fallback message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConComponenteHardwareAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSqlServer = New SqlConnection(StringaConnessione(Server, DataBase))
        Try

            ' Failure to open leaves ErroreFunzione True and NumeroErrore 0, through the Else
            ' branch at the end.
            ConnessioneSqlServer.Open()

        Catch e As Exception

            Errore = True
            StringaErrore = e.Message

        End Try

        If Errore = False Then

            '******************************************************************************************************************************
            'Verifico se la procedura è disponibile sul database corrente
            '******************************************************************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSql = New SqlCommand(StringaSQL, ConnessioneSqlServer)
            ' The same sysobjects check as the rename methods, applied to this procedure's name.
            ComandoSql.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                TabellaSQL = ComandoSql.ExecuteReader

            Catch eccezione As Exception

                ErroreFunzione = True
                StringaErrore = eccezione.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' No rows means the procedure is not present, and the call is not attempted.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader is closed before the connection is reused for the stored
                    ' procedure command.
                    .Close()

                End With

            End If
            '******************************************************************************************************************************

            '******************************************************************************************************************************
            'Imposto la stored procedure
            '******************************************************************************************************************************
            If ErroreFunzione = False Then

                Try
                    'Imposto la stored procedure
                    ComandoSql = New SqlCommand(NomeComando, ConnessioneSqlServer)
                    ComandoSql.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                If ErroreFunzione = False Then

                    'Imposto il parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' Status code output parameter, read back after execution to decide success.
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Imposto il parametro StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Room for a message of up to 4000 characters from the procedure.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'GUID dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The method argument Organizzazione is bound to the procedure parameter named
                    ' @SIDOrganizzazione.
                    ComandoSql.Parameters(NomeParametroSQL).Value = Organizzazione

                    'GUID del hardware dell'organizzazione
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Hardware identifier names the existing hardware item that receives the
                    ' component.
                    ComandoSql.Parameters(NomeParametroSQL).Value = Hardware

                    'Passo alla stored procedure il DriverClass
                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' OggettoComponenteHardware must not be Nothing, because its members are read
                    ' directly here, outside any Try.
                    ComandoSql.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

                    'Passo alla stored procedure la descrizione visualizzata del componente hardware
                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' VarChar without an explicit Size, so the length sent follows the
                    ' description's length.
                    ComandoSql.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

                    Try

                        ' Executes the insert; any exception moves to the 1001 branch, and the
                        ' output parameters are not read.
                        ComandoSql.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True

                        ' The failure code is set here, as positive 1001, together with
                        ' ErroreFunzione True.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' The procedure's status code, which the sign rule and the Select below
                        ' both use.
                        NumeroErrore = ComandoSql.Parameters("@Ritorno").Value

                        Try
                            ' A NULL message would throw on conversion to String, so it falls back
                            ' to empty.
                            StringaErrore = ComandoSql.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore = ""
                        End Try

                        ' For example, a return of 1 means the component was created, and -7 means
                        ' a failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this procedure -5 means read-only and -4 means organization not
                        ' present, whereas in the rename procedure -6 and -5 carry those meanings,
                        ' so the mapping cannot be shared between the two procedures.
                        Select Case NumeroErrore

                            ' For -1 the procedure's @StringaErrore text is passed through
                            ' unchanged.
                            Case -1

                                'Vedi stringa errore

                            Case 1

                                StringaErrore = My.Resources.Oggetto_creato_correttamente

                            Case -9

                                'Errore durante la registrazione di una nuova driver class
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class

                            Case -8

                                'Il modulo hardware ha la descrizione vuota
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modulo_hardware_ha_la_descrizione_vuota

                            Case -7

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

                            Case -6

                                StringaErrore = My.Resources.La_DriverClass_specificata_non_è_valida

                            Case -5

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Covers 0, -2 and any code not listed, adding the procedure name
                                ' and the numeric code to the generic message.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If
            '******************************************************************************************************************************

            ConnessioneSqlServer.Close()

        Else

            ' Marks failure when the connection did not open; no later step ran.
            ErroreFunzione = True

        End If
    End Sub

    ''' <summary>
    ''' Adds a hardware component with the same inputs as the 300 variant. Messages for codes other
    ''' than -1 and -2 come from StringaDescrizioneErrore30 rather than a local Select Case.
    ''' </summary>
    Friend Sub SPLanleRixConComponenteHardwareAggiungi303(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid, OggettoComponenteHardware As OggettoHardwareComponenteHardware)
        Dim ConnessioneSqlServer As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim Errore As Boolean


        ' Same schema object as the 300 variant, so both reach the same stored procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConComponenteHardwareAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSqlServer = New SqlConnection(StringaConnessione(Server, DataBase))
        Try

            ConnessioneSqlServer.Open()

        Catch e As Exception

            Errore = True
            StringaErrore = e.Message

        End Try

        If Errore = False Then

            '******************************************************************************************************************************
            'Verifico se la procedura è disponibile sul database corrente
            '******************************************************************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            ComandoSql = New SqlCommand(StringaSQL, ConnessioneSqlServer)
            ' The bracketed dbo-qualified name is passed to object_id as a bound parameter.
            ComandoSql.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            Try

                TabellaSQL = ComandoSql.ExecuteReader

            Catch eccezione As Exception

                ErroreFunzione = True
                StringaErrore = eccezione.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    ' Existence is shown by any returned row; an empty result stops the method
                    ' with the resource message.
                    If .HasRows Then

                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Must run before the stored procedure command executes on this connection.
                    .Close()

                End With

            End If
            '******************************************************************************************************************************

            '******************************************************************************************************************************
            'Imposto la stored procedure
            '******************************************************************************************************************************
            If ErroreFunzione = False Then

                Try
                    'Imposto la stored procedure
                    ComandoSql = New SqlCommand(NomeComando, ConnessioneSqlServer)
                    ' The procedure name is used directly as command text, so parameters are
                    ' matched to it by name.
                    ComandoSql.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                If ErroreFunzione = False Then

                    'Imposto il parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Starts at 0; the procedure writes its status code here.
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Imposto il parametro StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Size is required for this output string and caps the returned message at
                    ' 4000 characters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'GUID dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = Organizzazione

                    'GUID del hardware dell'organizzazione
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = Hardware

                    'Passo alla stored procedure il DriverClass
                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' DriverClass is sent as VarChar, with its length taken from the value.
                    ComandoSql.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.DriverClass

                    'Passo alla stored procedure la descrizione visualizzata del componente hardware
                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSql.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSql.Parameters(NomeParametroSQL).Value = OggettoComponenteHardware.Descrizione

                    Try

                        ' Output parameters are read only when this call completes without an
                        ' exception.
                        ComandoSql.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True

                        ' This positive code marks an exception and comes with ErroreFunzione
                        ' True, so it is not a success code.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    If ErroreFunzione = False Then

                        ' This value overwrites the initial 0 and is the code passed to
                        ' StringaDescrizioneErrore30 below.
                        NumeroErrore = ComandoSql.Parameters("@Ritorno").Value

                        Try
                            ' Keeps a NULL output from throwing by replacing it with an empty
                            ' message.
                            StringaErrore = ComandoSql.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore = ""
                        End Try

                        ' Zero and all negative codes count as failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example, -2 keeps the procedure's own text, while -7 or 1 is
                        ' replaced by the shared description for this procedure.
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then

                            ' The description depends on both the procedure name and the code, so
                            ' the same number can produce a different text for another procedure.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                        End If


                    End If

                End If

            End If
            '******************************************************************************************************************************

            ConnessioneSqlServer.Close()

        Else

            ' Open failed: NumeroErrore stays 0 and StringaErrore already holds the exception
            ' message.
            ErroreFunzione = True

        End If
    End Sub

End Class
