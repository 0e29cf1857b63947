' Runs four stored procedures that act on a hardware item identified by organization and hardware
' GUIDs: removing an approval or disapproval, deleting the item, adding a service by hand, and
' deleting a service. Each Sub follows the same sequence. It looks up the procedure name from
' Schema_internal, opens a connection and checks in Sysobjects that a dbo object of that name
' exists. It then calls the procedure, passing the output parameters @Ritorno and @StringaErrore
' ahead of its inputs. No Sub returns a value: the outcome is left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so a caller must read
' them before the next call on the same instance.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class SP35

#Region " Generale "

#End Region

#Region " SPHardware* "

    'INIZIO SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione.sql
    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione
    ''' 
    ''' Rimozione approvazione e disapprovazione di un hardware
    ''' </summary>
    ''' <param name="NomeServer">istanza di SQL Server []</param>
    ''' <param name="NomeDataBase">nome del database []</param>
    ''' <param name="SwTestaDirittiEsecuzione">effettuare il controllo dei diritti di esecuzione []</param>
    ''' <param name="SIDOrganizzazione">SID univoco dell'organizzazione []</param>
    ''' <param name="SIDHardware">SID univoco dell’hardware []</param>
    ''' <param name="NomeDominio">nome del dominio e legacy (per compatibilita con le versioni client minori o uguali alla 4.0)  []</param>
    ''' <param name="NomeUtente">nome dell'utente []</param>
    ''' ---------------------------------------------------------------------------------------------
    Friend Sub SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione350( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As System.Guid, _
                ByVal SIDHardware As System.Guid, _
                ByVal NomeDominio As String, _
                ByVal NomeUtente As String)

        ' Looks up the procedure's database name from its CodiceOggetto35 code. The existence
        ' check, the stored procedure command and the final error-text lookup all use this name,
        ' so it must be set before any of them.
        NomeComando_internal = Schema_internal.OggettoDataBase( _
                    CodiceOggetto35.SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione).NomeOggetto

        ' Clears the flag and code left by a previous call on this instance.
        ' StringaErrore_internal is not cleared here; it keeps its old text until a later step
        ' writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'istanza di Microsoft SQL Server
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is caught rather than thrown. The flag is raised and the exception message
        ' is kept, and the flag guards every later step in this method, so none of them runs.
        Try
            'Apertura della connessione
            ConnessioneSQL.Open()

        Catch Ecc As Exception
            'Errore di connessione
            ErroreFunzione_internal = True
            StringaErrore_internal = Ecc.Message
        End Try

        ' The existence check runs before the call, so a database without this procedure gives the
        ' resource message Procedura_non_disponibile_per_questa_versione instead of a SQL
        ' exception from the call.
        If Not ErroreFunzione_internal Then

            StringaSQL_internal = _
                    "Select * from Sysobjects"

            ' The server builds the bracketed, dbo-qualified name from the @NomeOggetto parameter,
            ' so the procedure name is never spliced into the SQL text. object_id yields NULL for
            ' an unknown name, and NULL matches no row.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

            'comando SQL per verificare l'esistenza dell'SP
            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)

            Try
                ' The reader is kept in the shared field TabellaSQL_internal. Only whether it has
                ' rows is used; the columns returned by Select * are never read.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ecc As Exception
                'Errore di lettura
                ErroreFunzione_internal = True
                StringaErrore_internal = Ecc.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' A row means an object of that name exists in dbo. The type of that object is
                    ' not checked, so any object with the name passes.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this connection,
                    ' because a SqlConnection without multiple active result sets allows only one
                    ' open reader at a time.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then
                Try
                    'Definizione comando contenente la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' With CommandType.StoredProcedure the command text is the procedure name and
                    ' parameters are bound by name. Each name added below must therefore match a
                    ' parameter declared by the procedure, and the order in which they are added
                    ' does not matter.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ecc As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ecc.Message
                End Try

                If Not ErroreFunzione_internal Then
                    With ComandoSQL

                        'creazione e definizione parametro: valore di ritorno
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ' @Ritorno is an OUTPUT parameter of the procedure, not its RETURN value.
                        ' The procedure's result code comes back through it.
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'creazione e definizione parametro: stringa di errore
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' An output NVarChar parameter needs an explicit Size to receive data.
                        ' With 4000, the procedure's message is received up to 4000 characters.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'Parametro SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The Boolean goes to the server as a bit, True as 1 and False as 0.
                        ' Whether rights are then checked is decided by the procedure.
                        .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        'Parametro SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        'Parametro SIDHardware
                        NomeParametroSQL_internal = "@SIDHardware"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                        'Parametro NomeDominio
                        NomeParametroSQL_internal = "@NomeDominio"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' NomeDominio and NomeUtente are sent as NVarChar with no Size set, so
                        ' SqlClient sizes each one from the string passed. A Nothing string leaves
                        ' the value null, and SqlClient then sends no value for that parameter.
                        .Parameters(NomeParametroSQL_internal).Value = NomeDominio

                        'Parametro NomeUtente
                        NomeParametroSQL_internal = "@NomeUtente"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NomeUtente

                        ' An exception from the call is recorded as code 1001 with the exception
                        ' message. Because the flag is then set, the output parameters are not
                        ' read and no description lookup replaces that message.
                        Try
                            'esecuzione della stored procedure nel DB
                            .ExecuteNonQuery()
                        Catch Ecc As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = Ecc.Message
                        End Try

                        If Not ErroreFunzione_internal Then

                            ' If @Ritorno comes back as DBNull or cannot be converted, CInt throws
                            ' and the code is forced to -1. The exception text stored here is then
                            ' overwritten by the next step.
                            Try
                                'lettura valore di ritorno della funzione
                                NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)
                            Catch Ecc As System.Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = Ecc.Message
                            End Try

                            Try
                                ' The procedure's own @StringaErrore text replaces whatever
                                ' message is held. If it is DBNull, CStr throws and the message
                                ' becomes empty.
                                StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)
                            Catch Ecc As System.Exception
                                StringaErrore_internal = ""
                            End Try

                            ' Only a positive code counts as success. For example, @Ritorno = 1
                            ' clears the flag, while 0 or any negative value, including the -1
                            ' forced above, raises it.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' Codes -1 and -2 keep the text read from @StringaErrore. Every
                                ' other code, success included, has its message replaced by the
                                ' description looked up for this procedure name and the code cast
                                ' to CodiciErrore35. For example, @Ritorno = -2 keeps the
                                ' procedure's text, while @Ritorno = 1 replaces it with the
                                ' looked-up description.
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If

                    End With
                End If
            End If
            ' Closes the connection after the check and the call, whatever outcome they left in
            ' the flag.
            ConnessioneSQL.Close()
        Else
            ' Reached only when Open failed. The flag stays raised and the message set in that
            ' Catch is what the caller reads; no connection was opened, so none is closed.
            ErroreFunzione_internal = True
        End If

    End Sub
    ' FINE SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione.sql

    'INIZIO SPHardwareAmministratoreLocaleElimina.sql
    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' SPHardwareAmministratoreLocaleElimina
    ''' 
    ''' Cancellazione di un hardware nell’ambito delle funzioni di amministrazione locale
    ''' </summary>
    ''' <param name="NomeServer">istanza di SQL Server []</param>
    ''' <param name="NomeDataBase">nome del database []</param>
    ''' <param name="SwTestaDirittiEsecuzione">effettuare il controllo dei diritti di esecuzione []</param>
    ''' <param name="SIDOrganizzazione">SID univoco dell'organizzazione []</param>
    ''' <param name="SIDHardware">SID univoco dell’hardware []</param>
    ''' <param name="NomeDominio">nome del dominio e legacy (per compatibilita con le versioni client minori o uguali alla 4.0)  []</param>
    ''' <param name="NomeUtente">nome dell'utente []</param>
    ''' ---------------------------------------------------------------------------------------------
    Friend Sub SPHardwareAmministratoreLocaleElimina350( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As System.Guid, _
                ByVal SIDHardware As System.Guid, _
                ByVal NomeDominio As String, _
                ByVal NomeUtente As String)

        ' Same sequence as the removal method above, with the same input parameters in the same
        ' order. Only the procedure differs: it is the one resolved from
        ' CodiceOggetto35.SPHardwareAmministratoreLocaleElimina.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareAmministratoreLocaleElimina).NomeOggetto

        ' The flag and code start clean on every call, so a result from the previously called
        ' procedure cannot be mistaken for this one's.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'istanza di Microsoft SQL Server
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A connection failure ends the method with the flag raised and the exception text as the
        ' message. NumeroErrore_internal stays 0 in that case.
        Try
            'Apertura della connessione
            ConnessioneSQL.Open()

        Catch Ecc As Exception
            'Errore di connessione
            ErroreFunzione_internal = True
            StringaErrore_internal = Ecc.Message
        End Try

        If Not ErroreFunzione_internal Then

            StringaSQL_internal = _
                    "Select * from Sysobjects"

            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

            'comando SQL per verificare l'esistenza dell'SP
            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' Because the name is passed as the @NomeOggetto value, this SQL text stays fixed
            ' whatever name Schema_internal supplies.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ecc As Exception
                'Errore di lettura
                ErroreFunzione_internal = True
                StringaErrore_internal = Ecc.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' HasRows is tested without calling Read. Existence is all that matters, so an
                    ' empty result is the only case treated as a missing procedure.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' In this case NumeroErrore_internal stays 0, so the caller sees the flag
                        ' raised with code 0 and the resource text.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure command is created, so that command can run on
                    ' the same connection.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then
                Try
                    'Definizione comando contenente la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' Creating the command is guarded like the steps before it, so a failure here
                    ' also ends as a flag and message rather than an exception to the caller.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ecc As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ecc.Message
                End Try

                If Not ErroreFunzione_internal Then
                    With ComandoSQL

                        'creazione e definizione parametro: valore di ritorno
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ' The initial value 0 only fills the parameter before the call. The value
                        ' read after the call is the one the procedure assigned.
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'creazione e definizione parametro: stringa di errore
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ' The empty initial text is overwritten by whatever the procedure puts in
                        ' @StringaErrore. That text is read back only when the call itself raised
                        ' no exception.
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'Parametro SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        'Parametro SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The organization and hardware identifiers travel as uniqueidentifier
                        ' values and are not checked here. Which rows they reach is decided by the
                        ' procedure.
                        .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        'Parametro SIDHardware
                        NomeParametroSQL_internal = "@SIDHardware"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                        'Parametro NomeDominio
                        NomeParametroSQL_internal = "@NomeDominio"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NomeDominio

                        'Parametro NomeUtente
                        NomeParametroSQL_internal = "@NomeUtente"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NomeUtente

                        ' 1001 is recorded only when execution throws. It never reaches the
                        ' description lookup below, since that lookup runs only while the flag is
                        ' clear.
                        Try
                            'esecuzione della stored procedure nel DB
                            .ExecuteNonQuery()
                        Catch Ecc As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = Ecc.Message
                        End Try

                        If Not ErroreFunzione_internal Then

                            Try
                                'lettura valore di ritorno della funzione
                                NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)
                            Catch Ecc As System.Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = Ecc.Message
                            End Try

                            Try
                                StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)
                            Catch Ecc As System.Exception
                                StringaErrore_internal = ""
                            End Try

                            ' For example, @Ritorno = 3 means success, and the message becomes the
                            ' description for code 3 under this procedure's name. @Ritorno = -5
                            ' means failure, and the description for -5 replaces the procedure's
                            ' text.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' The lookup is keyed by both the procedure name and the code, so
                                ' the same code can map to a different description for each
                                ' procedure.
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If

                    End With
                End If
            End If
            ' Closed on the path where Open succeeded, after the existence check and any call.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ' FINE SPHardwareAmministratoreLocaleElimina.sql

    'INIZIO SPHardwareServizioAggiuntaManuale.sql
    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' SPHardwareServizioAggiuntaManuale 
    ''' 
    ''' Aggiunta di un servizio rilevato su un hardware
    ''' </summary>
    ''' <param name="NomeServer">istanza di SQL Server []</param>
    ''' <param name="NomeDatabase">nome del database []</param>
    ''' <param name="SwTestaDirittiEsecuzione">effettuare il controllo dei diritti di esecuzione []</param>
    ''' <param name="SIDOrganizzazione">SID univoco dell'organizzazione []</param>
    ''' <param name="SIDHardware">SID univoco dell’hardware []</param>
    ''' <param name="ServiceName">nome del servizio  []</param>
    ''' <param name="DisplayName">nome visualizzato del servizio   []</param>
    ''' <param name="StartMode">tipo di avvio del servizio (Automatic, Manual, Disabled)  []</param>
    ''' <param name="StartName">account utilizzato per l'esecuzione del servizio   []</param>
    ''' ---------------------------------------------------------------------------------------------
    Friend Sub SPHardwareServizioAggiuntaManuale350( _
                ByVal NomeServer As String, _
                ByVal NomeDatabase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As System.Guid, _
                ByVal SIDHardware As System.Guid, _
                ByVal ServiceName As String, _
                ByVal DisplayName As String, _
                ByVal StartMode As String, _
                ByVal StartName As String)

        ' Resolves the procedure that records a service on a hardware item by hand. It takes
        ' service details in place of domain and user names; the check, the call and the result
        ' handling match the methods above.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareServizioAggiuntaManuale).NomeOggetto

        ' Reset for this call, as in the other methods, so the result fields describe only this
        ' procedure.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'istanza di Microsoft SQL Server
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        ' If Open throws, this method does no further work, and the caller reads the exception
        ' text from StringaErrore_internal.
        Try
            'Apertura della connessione
            ConnessioneSQL.Open()

        Catch Ecc As Exception
            'Errore di connessione
            ErroreFunzione_internal = True
            StringaErrore_internal = Ecc.Message
        End Try

        If Not ErroreFunzione_internal Then

            StringaSQL_internal = _
                    "Select * from Sysobjects"

            ' The check looks only in the dbo schema, so the procedure must exist there under the
            ' name Schema_internal gives.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

            'comando SQL per verificare l'esistenza dell'SP
            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)

            Try
                ' The check's reader goes into the same shared field the other methods use. It is
                ' closed again below, before the call.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ecc As Exception
                'Errore di lettura
                ErroreFunzione_internal = True
                StringaErrore_internal = Ecc.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' This message marks a database where the procedure is not found. The
                        ' procedure is not called in that case.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure command created
                    ' next.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then
                Try
                    'Definizione comando contenente la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' From here the same ComandoSQL variable holds the stored procedure command in
                    ' place of the existence query.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ecc As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ecc.Message
                End Try

                If Not ErroreFunzione_internal Then
                    With ComandoSQL

                        'creazione e definizione parametro: valore di ritorno
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'creazione e definizione parametro: stringa di errore
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ' The two output parameters come first by convention only; binding by name
                        ' makes their place in the collection irrelevant.
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'Parametro SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        'Parametro SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        'Parametro SIDHardware
                        NomeParametroSQL_internal = "@SIDHardware"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The hardware GUID names the item the service is recorded against.
                        .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                        'Parametro ServiceName 
                        NomeParametroSQL_internal = "@ServiceName"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' ServiceName and DisplayName are passed as given. Nothing here trims them
                        ' or checks for empty text.
                        .Parameters(NomeParametroSQL_internal).Value = ServiceName

                        'Parametro DisplayName
                        NomeParametroSQL_internal = "@DisplayName"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = DisplayName

                        'Parametro StartMode
                        NomeParametroSQL_internal = "@StartMode"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' StartMode is sent as a free string. Nothing here limits it to the modes
                        ' listed in the summary, so any such check is left to the procedure.
                        .Parameters(NomeParametroSQL_internal).Value = StartMode

                        'Parametro StartName
                        NomeParametroSQL_internal = "@StartName"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' StartName, the account named in the summary, is passed unchanged like
                        ' the other service fields.
                        .Parameters(NomeParametroSQL_internal).Value = StartName

                        Try
                            'esecuzione della stored procedure nel DB
                            .ExecuteNonQuery()
                        Catch Ecc As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = Ecc.Message
                        End Try

                        If Not ErroreFunzione_internal Then

                            Try
                                'lettura valore di ritorno della funzione
                                NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)
                            Catch Ecc As System.Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = Ecc.Message
                            End Try

                            Try
                                ' Read whether the code conversion above succeeded, so for -1 the
                                ' final message is the procedure's text or an empty string.
                                StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)
                            Catch Ecc As System.Exception
                                StringaErrore_internal = ""
                            End Try

                            ' A zero result is treated as failure just like a negative one; only
                            ' codes of 1 and above clear the flag.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' For example, a result of 2 yields a flag of False and the
                                ' description registered for code 2 of this procedure.
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If

                    End With
                End If
            End If
            ' Closes the connection once the call and result reading are done.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub
    ' FINE SPHardwareServizioAggiuntaManuale.sql

    'INIZIO SPHardwareServizioElimina.sql
    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' SPHardwareServizioElimina 
    ''' 
    ''' Cancellazione di un servizio rilevato su un hardware 
    ''' </summary>
    ''' <param name="NomeServer">istanza di SQL Server []</param>
    ''' <param name="NomeDatabase">nome del database []</param>
    ''' <param name="SwTestaDirittiEsecuzione">effettuare il controllo dei diritti di esecuzione []</param>
    ''' <param name="SIDOrganizzazione">SID univoco dell'organizzazione []</param>
    ''' <param name="SIDHardware">SID univoco dell’hardware []</param>
    ''' <param name="ServiceName">nome del servizio []</param>
    ''' ---------------------------------------------------------------------------------------------
    Friend Sub SPHardwareServizioElimina350( _
                ByVal NomeServer As String, _
                ByVal NomeDatabase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As System.Guid, _
                ByVal SIDHardware As System.Guid, _
                ByVal ServiceName As String)

        ' Resolves the procedure that deletes a service from a hardware item. Only ServiceName is
        ' sent to identify the service, together with the organization and hardware identifiers.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareServizioElimina).NomeOggetto

        ' Starting values for this call: no error and code 0, until a later step records
        ' otherwise.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'istanza di Microsoft SQL Server
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        ' A connection failure is caught and recorded in the flag and message instead of being
        ' thrown to the caller.
        Try
            'Apertura della connessione
            ConnessioneSQL.Open()

        Catch Ecc As Exception
            'Errore di connessione
            ErroreFunzione_internal = True
            StringaErrore_internal = Ecc.Message
        End Try

        If Not ErroreFunzione_internal Then

            StringaSQL_internal = _
                    "Select * from Sysobjects"

            ' Only the presence of a matching row in Sysobjects is used, to decide whether the
            ' procedure can be called on this database.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

            'comando SQL per verificare l'esistenza dell'SP
            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Ecc As Exception
                'Errore di lettura
                ErroreFunzione_internal = True
                StringaErrore_internal = Ecc.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal
                    ' No rows means the name is unknown in dbo, and the method stops with the
                    ' resource message and code 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed here, or the procedure command created next could
                    ' not run on this connection.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then
                Try
                    'Definizione comando contenente la stored procedure
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ' Parameter names below must match those declared by the deletion procedure,
                    ' since the call binds them by name.
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Ecc As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ecc.Message
                End Try

                If Not ErroreFunzione_internal Then
                    With ComandoSQL

                        'creazione e definizione parametro: valore di ritorno
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ' @Ritorno is read back after the call and decides the flag, as in the
                        ' other methods.
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'creazione e definizione parametro: stringa di errore
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ' Size 4000 is set on the output text parameter so the procedure's message
                        ' can be received.
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        'Parametro SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        'Parametro SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        'Parametro SIDHardware
                        NomeParametroSQL_internal = "@SIDHardware"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDHardware

                        'Parametro ServiceName
                        NomeParametroSQL_internal = "@ServiceName"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' ServiceName is the only service field sent; no display name, start mode
                        ' or account is passed to the deletion procedure.
                        .Parameters(NomeParametroSQL_internal).Value = ServiceName

                        Try
                            'esecuzione della stored procedure nel DB
                            .ExecuteNonQuery()
                        Catch Ecc As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = Ecc.Message
                        End Try

                        If Not ErroreFunzione_internal Then

                            Try
                                'lettura valore di ritorno della funzione
                                NumeroErrore_internal = CInt(.Parameters("@Ritorno").Value)
                            Catch Ecc As System.Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = Ecc.Message
                            End Try

                            Try
                                ' An empty string replaces a DBNull message, so
                                ' StringaErrore_internal ends as a string after this step.
                                StringaErrore_internal = CStr(.Parameters("@StringaErrore").Value)
                            Catch Ecc As System.Exception
                                StringaErrore_internal = ""
                            End Try

                            ' The flag follows the sign of the code: for example, 1 means success,
                            ' while 0 or -2 means failure.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' For any code other than -1 and -2, the text shown is the
                                ' description registered for this procedure and code, not the
                                ' procedure's own @StringaErrore.
                                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If

                    End With
                End If
            End If
            ' The connection opened above is closed before the method ends.
            ConnessioneSQL.Close()
        Else
            ' Reached only after a failed Open; the exception text set in that Catch is what
            ' remains in StringaErrore_internal.
            ErroreFunzione_internal = True
        End If

    End Sub
    ' FINE SPHardwareServizioElimina.sql

#End Region

End Class
