' Wraps three SQL Server stored procedures: adding a manually entered IP address to a hardware
' interface, removing one, and moving hardware between locations. Each method follows the same
' sequence. It resolves the procedure name from the schema lookup, opens a connection and confirms
' the procedure exists in sysobjects. It then binds the arguments plus two output parameters,
' executes the procedure and translates the outcome into the class-level fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Nothing is returned,
' so callers must read those shared fields after one call and before the next, since every call
' overwrites them. Failures jump to labels at the end of each method instead of using Finally
' blocks.
Imports System.Data.SqlClient

Partial Public Class SP35


    '''*******************************************************************************
    ''' <summary>
    ''' Inserimento indirizzo IP manuale Hardware
    ''' </summary>
    ''' <param name="NomeServer">Nome SQL Server</param>
    ''' <param name="NomeDataBase">Nome Database</param>
    ''' <param name="SwTestaDirittiEsecuzione">TRUE per test dei diritti per la procedura</param>   
    ''' <param name="SIDOrganizzazione">
    ''' Nome organizzazione
    ''' </param>
    ''' <param name="SIDHardware">
    ''' Hardware su cui inserire indirizzo
    ''' </param>    
    ''' <param name="SIDInterfaccia">
    ''' Interfaccia su cui inserire indirizzo
    ''' </param>    
    ''' <param name="IndirizzoIP">
    ''' Indirizzo IP
    ''' </param>
    '''*******************************************************************************
    Friend Sub SPHardwareInterfacciaIndirizzoIPManualeAggiungi350(NomeServer As String _
                                                        , NomeDataBase As String _
                                                        , SwTestaDirittiEsecuzione As Boolean _
                                                        , SIDOrganizzazione As Guid _
                                                        , SIDHardware As Guid _
                                                        , SIDInterfaccia As Guid _
                                                        , IndirizzoIP As String)

        'Nome Stored Procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareInterfacciaIndirizzoIPManualeAggiungi).NomeOggetto

        'inizializza variabili locali

        ErroreFunzione_internal = False
        ' The flag and number are cleared first so a result left by an earlier call on this
        ' instance cannot leak into this one; the message field is not cleared here, but every
        ' later path assigns it.
        NumeroErrore_internal = 0


        'Connessione all Database
        Dim cn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' If opening fails, control jumps straight to ErroreConnessione at the end of the method,
        ' which only raises the error flag; NumeroErrore_internal stays 0 and the message is the
        ' exception text.
        Try

            'apre connessione
            cn.Open()

        Catch ex As Exception

            ' The close step is skipped on this path because the connection never opened.
            StringaErrore_internal = ex.Message
            GoTo ErroreConnessione

        End Try

        'Verifica presenza stored procedure
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL when no object of that name exists, and comparing id to NULL
        ' matches no row, so an empty result means the procedure is not in this database.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim cmdVerificaProcedure As New SqlCommand(StringaSQL_internal, cn)
        ' The name is sent as a parameter wrapped in [dbo].[...], so the lookup is
        ' schema-qualified: for a procedure name X the value sent is [dbo].[X].
        cmdVerificaProcedure.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            ' The reader lives in the shared field TabellaSQL_internal and is closed below before
            ' the same connection runs the procedure command, since one connection cannot run a
            ' second command while a reader is still open on it.
            TabellaSQL_internal = cmdVerificaProcedure.ExecuteReader

        Catch ex As Exception

            'Errore di read della tabella Sysobjects

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' EliminaReader only forwards to EliminaConnection, so a failed existence query closes
            ' the connection and exits with the exception text as the message and number 0.
            GoTo EliminaReader

        End Try

        With TabellaSQL_internal

            ' Only the presence of a row matters; no column is read. A match clears the message,
            ' while absence sets the flag with the resource text and skips the whole execution
            ' block.
            If .HasRows Then

                StringaErrore_internal = ""
                ErroreFunzione_internal = False

            Else

                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

            End If

            'chiude il datareader
            .Close()

        End With

        'Il DataReader e' chiuso

        If Not ErroreFunzione_internal Then

            Dim cmd As SqlCommand

            Try

                'crea un comando SQL
                cmd = New SqlCommand(NomeComando_internal, cn)

                'definisce il comando 
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                'non riesce a creare il comando SQL

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EliminaConnection

            End Try

            With cmd
                'definisce parametri

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' The name, type and parameter _internal fields are scratch state reused for every
                ' parameter; each block overwrites them, so afterwards they hold only the last
                ' parameter's values.
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno and @StringaErrore are output parameters that the procedure fills; 0
                ' and the empty string are only their starting values.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An NVarChar output parameter needs an explicit size to receive a value; 4000
                ' characters is the buffer for the message the procedure returns.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Inputs are added by name and then assigned through the collection indexer.
                ' Because the command type is StoredProcedure, they bind by name, so each name
                ' must match the procedure's parameter name exactly, while their order in the
                ' collection does not matter.
                .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@SIDInterfaccia"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDInterfaccia

                NomeParametroSQL_internal = "@IndirizzoIP"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The address is sent as text exactly as received, with no format check in this
                ' method; with no Size set, SqlClient takes the length from the value.
                .Parameters(NomeParametroSQL_internal).Value = IndirizzoIP

            End With

            ' An execution failure, such as an error raised inside the procedure or a dropped
            ' connection, records the fixed number 1001 and the exception text. It then jumps to
            ' the close step, skipping all output-parameter decoding below.
            Try

                'esegue la stored procedure
                cmd.ExecuteNonQuery()

            Catch ex As Exception

                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EliminaConnection

            End Try

            'Verifica del parametro di ritorno

            With cmd

                'recupera il parametro di ritorno dell'Stored Procedure
                Try

                    ' If CInt cannot convert the output value, for example when it comes back as a
                    ' database NULL, the number becomes -1 and the message becomes the exception
                    ' text.
                    NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)

                Catch ex As Exception

                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message

                End Try

                Try

                    ' This read always runs and replaces the message, including any exception text
                    ' just set by the -1 branch; if the conversion fails, the message becomes
                    ' empty instead.
                    StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)

                Catch ex As Exception

                    StringaErrore_internal = ""

                End Try

                ' Only a positive return code counts as success; zero or any negative code raises
                ' the flag even though no exception occurred. Example: @Ritorno = 3 clears the
                ' flag, while 0 or -5 sets it.
                If NumeroErrore_internal > 0 Then

                    ErroreFunzione_internal = False

                Else

                    ErroreFunzione_internal = True

                End If

                ' For every code except -1 and -2, the message is replaced by the text
                ' FunzioniComuni35.StringaDescrizioneErrore35 gives for this procedure name and
                ' code. The procedure's own @StringaErrore therefore survives only for those two
                ' codes. Example: 3 yields the lookup text for code 3, -2 keeps the procedure's
                ' text, and an unreadable code becomes -1 and keeps the @StringaErrore text read
                ' above.
                If NumeroErrore_internal <> -1 And _
                   NumeroErrore_internal <> -2 Then

                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                End If

            End With

        End If

' The normal end and the reader, command-creation and execution failure paths all converge here,
' so the connection is closed before the method leaves.
EliminaConnection:

        cn.Close()

        Exit Sub

EliminaReader:

        ' Exists only to route a reader failure to the shared close step above.
        GoTo EliminaConnection

ErroreConnessione:

        ' Reached only when opening the connection fails; the method ends here with the flag
        ' raised and nothing to close.
        ErroreFunzione_internal = True

    End Sub


    '''*******************************************************************************
    ''' <summary>
    ''' Eliminazione indirizzo IP manuale Hardware
    ''' </summary>
    ''' <param name="NomeServer">Nome SQL Server</param>
    ''' <param name="NomeDataBase">Nome Database</param>
    ''' <param name="SwTestaDirittiEsecuzione">TRUE per test dei diritti per la procedura</param>   
    ''' <param name="SIDOrganizzazione">
    ''' Nome organizzazione
    ''' </param>
    ''' <param name="SIDHardware">
    ''' Hardware da cui eliminare indirizzo
    ''' </param>    
    ''' <param name="SIDInterfaccia">
    ''' Interfaccia da cui eliminare indirizzo
    ''' </param>    
    ''' <param name="IndirizzoIP">
    ''' Indirizzo IP
    ''' </param>
    '''*******************************************************************************
    Friend Sub SPHardwareInterfacciaIndirizzoIPElimina350(NomeServer As String _
                                                        , NomeDataBase As String _
                                                        , SwTestaDirittiEsecuzione As Boolean _
                                                        , SIDOrganizzazione As Guid _
                                                        , SIDHardware As Guid _
                                                        , SIDInterfaccia As Guid _
                                                        , IndirizzoIP As String)

        'Nome Stored Procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareInterfacciaIndirizzoIPElimina).NomeOggetto

        'inizializza variabili locali

        ErroreFunzione_internal = False
        ' The reset and flow match the insert method above. Only the object code that selects the
        ' procedure name differs, and the parameter list sent is identical.
        NumeroErrore_internal = 0


        'Connessione all Database
        Dim cn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' As in the insert method, an open failure bypasses the close step and ends at
        ' ErroreConnessione with number 0 and the exception text.
        Try

            'apre connessione
            cn.Open()

        Catch ex As Exception

            StringaErrore_internal = ex.Message
            GoTo ErroreConnessione

        End Try

        'Verifica presenza stored procedure
        StringaSQL_internal = "Select * from Sysobjects"
        ' An empty result from this existence check marks the removal procedure as unavailable in
        ' this database and suppresses execution.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim cmdVerificaProcedure As New SqlCommand(StringaSQL_internal, cn)
        cmdVerificaProcedure.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            ' A failure of the existence query reaches the close step through EliminaReader.
            TabellaSQL_internal = cmdVerificaProcedure.ExecuteReader

        Catch ex As Exception

            'Errore di read della tabella Sysobjects

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EliminaReader

        End Try

        With TabellaSQL_internal

            ' Finding the row clears the message and flag; not finding it sets the resource
            ' message.
            If .HasRows Then

                StringaErrore_internal = ""
                ErroreFunzione_internal = False

            Else

                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

            End If

            'chiude il datareader
            .Close()

        End With

        'Il DataReader e' chiuso

        If Not ErroreFunzione_internal Then

            Dim cmd As SqlCommand

            Try

                'crea un comando SQL
                cmd = New SqlCommand(NomeComando_internal, cn)

                'definisce il comando 
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                'non riesce a creare il comando SQL

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EliminaConnection

            End Try

            With cmd
                'definisce parametri

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' Both output parameters are declared the same way as in the insert method, so the
                ' result decoding below behaves the same.
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                NomeParametroSQL_internal = "@SIDInterfaccia"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDInterfaccia

                NomeParametroSQL_internal = "@IndirizzoIP"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The address is passed unchanged; this method does not normalise or validate it
                ' before the procedure matches it.
                .Parameters(NomeParametroSQL_internal).Value = IndirizzoIP

            End With

            ' An execution failure gives number 1001 with the exception text and skips the output
            ' decoding.
            Try

                'esegue la stored procedure
                cmd.ExecuteNonQuery()

            Catch ex As Exception

                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EliminaConnection

            End Try

            'Verifica del parametro di ritorno

            With cmd

                'recupera il parametro di ritorno dell'Stored Procedure
                Try

                    ' An unreadable return code is recorded as -1.
                    NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)

                Catch ex As Exception

                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message

                End Try

                Try

                    ' The message read here replaces any text from a failed code conversion; a
                    ' failed read leaves it empty.
                    StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)

                Catch ex As Exception

                    StringaErrore_internal = ""

                End Try

                ' Success again requires a positive code; anything else reports failure.
                If NumeroErrore_internal > 0 Then

                    ErroreFunzione_internal = False

                Else

                    ErroreFunzione_internal = True

                End If

                ' Codes other than -1 and -2 take their message from the shared description lookup
                ' keyed by procedure name and code.
                If NumeroErrore_internal <> -1 And _
                   NumeroErrore_internal <> -2 Then

                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                End If

            End With

        End If

EliminaConnection:

        ' Common exit for every path except a failed connection open.
        cn.Close()

        Exit Sub

EliminaReader:

        GoTo EliminaConnection

ErroreConnessione:

        ' Open-failure exit: flag raised, NumeroErrore_internal left at 0.
        ErroreFunzione_internal = True

    End Sub


    '''*******************************************************************************
    ''' <summary>
    ''' Aggiorna (sposta) Hardware in una postazione di lavoro
    ''' </summary>
    ''' <param name="NomeServer">Nome SQL Server</param>
    ''' <param name="NomeDataBase">Nome Database</param>
    ''' <param name="SwTestaDirittiEsecuzione">TRUE per test dei diritti per la procedura</param>   
    ''' <param name="SIDOrganizzazione">
    ''' Nome organizzazione
    ''' </param>
    ''' <param name="SIDAreaDa">
    ''' Chiave Area di provenienza
    ''' </param>    
    ''' <param name="SIDSitoDa">
    ''' Chiave Sito di provenienza
    ''' </param>    
    ''' <param name="SIDBuildingDa">
    ''' Chiave Building di provenienza
    ''' </param>    
    ''' <param name="SIDPianoDa">
    ''' Chiave Piano di provenienza
    ''' </param>    
    ''' <param name="SIDRoomDa">
    ''' Chiave Room di provenienza
    ''' </param>    
    ''' <param name="SIDPostazioneDa">
    ''' Chiave Postazione di provenienza
    ''' </param>   
    ''' <param name="SIDAreaA">
    ''' Chiave Area in cui spostare
    ''' </param>    
    ''' <param name="SIDSitoA">
    ''' Chiave Sito in cui spostare
    ''' </param>       
    ''' <param name="SIDBuildingA">
    ''' Chiave Building in cui spostare
    ''' </param>    
    ''' <param name="SIDPianoA">
    ''' Chiave Piano in cui spostare
    ''' </param>    
    ''' <param name="SIDRoomA">
    ''' Chiave Room in cui spostare
    ''' </param>    
    ''' <param name="SIDPostazioneA">
    ''' Chiave Postazione in cui spostare
    ''' </param>    
    ''' <param name="SIDHardware">
    ''' Hardware da spostare
    ''' </param>    
    ''' <param name="CausaleTrasferimento">
    ''' Causale dello spostamento
    ''' </param>    
    ''' <param name="NoLogModifiche">
    ''' TRUE per non registrare il log delle modifiche
    ''' </param>    
    '''*******************************************************************************
    Friend Sub SPHardwareSposta350(NomeServer As String _
                                    , NomeDataBase As String _
                                    , SwTestaDirittiEsecuzione As Boolean _
                                    , SIDOrganizzazione As Guid _
                                    , SIDAreaDa As Guid _
                                    , SIDSitoDa As Guid _
                                    , SIDBuildingDa As Guid _
                                    , SIDPianoDa As Guid _
                                    , SIDRoomDa As Guid _
                                    , SIDPostazioneDa As Guid _
                                    , SIDAreaA As Guid _
                                    , SIDSitoA As Guid _
                                    , SIDBuildingA As Guid _
                                    , SIDPianoA As Guid _
                                    , SIDRoomA As Guid _
                                    , SIDPostazioneA As Guid _
                                    , SIDHardware As Guid _
                                    , CausaleTrasferimento As String _
                                    , NoLogModifiche As Boolean)


        'Nome Stored Procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareSposta).NomeOggetto

        'inizializza variabili locali

        ErroreFunzione_internal = False
        ' Same control flow as the IP methods. Here the inputs are the organisation key, six
        ' source and six destination location keys, the hardware key, a reason text and a logging
        ' switch.
        NumeroErrore_internal = 0


        'Connessione all Database
        Dim cn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' An open failure ends at ErroreConnessione without running the move.
        Try

            'apre connessione
            cn.Open()

        Catch ex As Exception

            StringaErrore_internal = ex.Message
            GoTo ErroreConnessione

        End Try

        'Verifica presenza stored procedure
        StringaSQL_internal = "Select * from Sysobjects"
        ' The move procedure must exist in this database; otherwise the resource message is set
        ' and nothing runs.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim cmdVerificaProcedure As New SqlCommand(StringaSQL_internal, cn)
        cmdVerificaProcedure.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try

            ' A failure of the existence query closes the connection through EliminaReader and
            ' keeps the exception text.
            TabellaSQL_internal = cmdVerificaProcedure.ExecuteReader

        Catch ex As Exception

            'Errore di read della tabella Sysobjects

            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EliminaReader

        End Try

        With TabellaSQL_internal

            ' Only row presence is tested before execution is allowed.
            If .HasRows Then

                StringaErrore_internal = ""
                ErroreFunzione_internal = False

            Else

                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

            End If

            'chiude il datareader
            .Close()

        End With

        'Il DataReader e' chiuso

        If Not ErroreFunzione_internal Then

            Dim cmd As SqlCommand

            Try

                'crea un comando SQL
                cmd = New SqlCommand(NomeComando_internal, cn)

                'definisce il comando 
                cmd.CommandType = CommandType.StoredProcedure

            Catch ex As Exception

                'non riesce a creare il comando SQL

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo EliminaConnection

            End Try

            With cmd
                'definisce parametri

                NomeParametroSQL_internal = "@Ritorno"
                ' The output parameters are declared exactly as in the IP methods, so the same
                ' decoding applies to the move result.
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' Source keys run Area, Sito, Building, Piano, Room, Postazione, each sent as
                ' given with no check here that they form a consistent chain.
                NomeParametroSQL_internal = "@SIDAreaDa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDAreaDa

                NomeParametroSQL_internal = "@SIDSitoDa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDSitoDa

                NomeParametroSQL_internal = "@SIDBuildingDa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDBuildingDa

                NomeParametroSQL_internal = "@SIDPianoDa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDPianoDa

                NomeParametroSQL_internal = "@SIDRoomDa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDRoomDa

                NomeParametroSQL_internal = "@SIDPostazioneDa"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDPostazioneDa

                ' Destination keys mirror the source list one for one and in the same order.
                NomeParametroSQL_internal = "@SIDAreaA"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDAreaA

                NomeParametroSQL_internal = "@SIDSitoA"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDSitoA

                NomeParametroSQL_internal = "@SIDBuildingA"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDBuildingA

                NomeParametroSQL_internal = "@SIDPianoA"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDPianoA

                NomeParametroSQL_internal = "@SIDRoomA"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDRoomA

                NomeParametroSQL_internal = "@SIDPostazioneA"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDPostazioneA

                'hardware
                NomeParametroSQL_internal = "@SIDHardware"
                ' The hardware being moved is identified only by this key.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                'causale
                NomeParametroSQL_internal = "@CausaleTrasferimento"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The reason is sent as NVarChar with no Size set, so its length is taken from the
                ' value.
                .Parameters(NomeParametroSQL_internal).Value = CausaleTrasferimento

                'log
                NomeParametroSQL_internal = "@NoLogModifiche"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The logging switch is passed through as a bit; this method does no logging of
                ' its own either way.
                .Parameters(NomeParametroSQL_internal).Value = NoLogModifiche

            End With

            ' An execution failure records 1001 and the exception text and skips the output
            ' decoding.
            Try

                'esegue la stored procedure
                cmd.ExecuteNonQuery()

            Catch ex As Exception

                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                GoTo EliminaConnection

            End Try

            'Verifica del parametro di ritorno

            With cmd

                'recupera il parametro di ritorno dell'Stored Procedure
                Try

                    ' An unreadable return code becomes -1, and its exception text is then
                    ' overwritten by the message read below.
                    NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)

                Catch ex As Exception

                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message

                End Try

                Try

                    ' This read replaces the message; if the conversion fails, the message is set
                    ' to empty.
                    StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)

                Catch ex As Exception

                    StringaErrore_internal = ""

                End Try

                ' A positive code is the only success outcome for the move.
                If NumeroErrore_internal > 0 Then

                    ErroreFunzione_internal = False

                Else

                    ErroreFunzione_internal = True

                End If

                ' Except for -1 and -2, the message shown to callers comes from the description
                ' lookup for this procedure and code, not from the procedure's own output text.
                If NumeroErrore_internal <> -1 And _
                   NumeroErrore_internal <> -2 Then

                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                End If

            End With

        End If

EliminaConnection:

        ' Shared close step for every path that got past opening the connection.
        cn.Close()

        Exit Sub


EliminaReader:

        ' Forwards reader failures to the close step.
        GoTo EliminaConnection

ErroreConnessione:

        ' Reached only when the connection cannot be opened; the method ends with the flag raised.
        ErroreFunzione_internal = True

    End Sub

End Class
