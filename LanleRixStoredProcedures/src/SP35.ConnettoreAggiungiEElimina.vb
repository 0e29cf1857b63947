' Calls four stored procedures through one repeated sequence per Friend method: resolve the
' procedure name from Schema_internal, open a connection, confirm in sysobjects that a dbo object
' of that name exists, bind the arguments, then run it. No value is returned; the outcome is left
' in the class fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which every call overwrites. A caller must read them after one call and before the next, and
' calls on one instance must not overlap. Success is decided by the procedure's @Ritorno output:
' positive means success, anything else is an error.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Strings
Imports System.Xml.Serialization
Imports System.Data.SqlTypes

Partial Public Class SP35

#Region "Variabili per le proprietà interne"
#End Region

#Region "Stored Procedure Aggiorna"
    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPConnettoreAggiungi with the connector
    ''' data. Every failure, from connection to execution, is reported only through the shared error
    ''' fields, never as an exception to the caller.
    ''' </summary>
    Friend Sub SPConnettoreAggiungi350(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal GUIDConnettore As System.Guid, _
                                       ByVal NomeConnettore As String, _
                                       ByVal NomeServizioNT As String, _
                                       ByVal NomeServerConnettore As String, _
                                       ByVal PortaTCP As Integer, _
                                       ByVal TipoConnettore As Byte, _
                                       ByVal IconaConnettore() As Byte, _
                                       ByVal ManageHardwareObjects As Boolean, _
                                       ByVal ManageWorkstations As Boolean, _
                                       ByVal ApprovazioneClientRichiesta As Boolean)

        ' The same resolved name serves twice: first as the value searched for in sysobjects, then
        ' as the command text of the stored procedure call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreAggiungi).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        ' StringaErrore_internal is not cleared here, but every path that follows assigns it
        ' before the method ends.
        NumeroErrore_internal = 0

        ' Connessione al database
        Dim sqlConnection1 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' If Open fails the method exits with ErroreFunzione_internal True and
            ' NumeroErrore_internal still 0. The connection was never opened, so there is nothing
            ' to close.
            sqlConnection1.Open()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
            Exit Sub
        End Try

        ' Creazione commando per le prove
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL when no dbo object has the bracketed name, so the query yields no
        ' rows. That lets a missing procedure be reported as unavailable instead of failing later
        ' at execution.
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Dim DatiComando As New SqlCommand(StringaSQL_internal, sqlConnection1)
        ' The name is passed as a parameter and bracketed by QUOTENAME on the server, not
        ' concatenated into the SQL. A Nothing name becomes an empty string, which matches no
        ' object and so takes the unavailable branch.
        DatiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")
        Try
            ' The reader is kept in a shared field and must be closed before this connection runs
            ' the stored procedure. Without multiple active result sets, a connection refuses a
            ' new command while a reader is still open.
            TabellaSQL_internal = DatiComando.ExecuteReader()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Any row at all means the object exists; its columns are never read.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ' Procedura non disponibile
                    ErroreFunzione_internal = True
                    ' Reported with NumeroErrore_internal left at 0, so the caller can tell it
                    ' apart from the numbered codes set after execution.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Chiusura database richiesto
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Creazione del comando per inserimento della procedura
                DatiComando = New SqlCommand(NomeComando_internal, sqlConnection1)
                ' With StoredProcedure the command text is only the procedure name; the arguments
                ' travel solely as the named parameters added below.
                DatiComando.CommandType = CommandType.StoredProcedure
            Catch objException As Exception
                ' Ritorno l'errore specifico
                ErroreFunzione_internal = True
                StringaErrore_internal = objException.Message
            End Try

            If ErroreFunzione_internal = False Then

                ' Forma la stringa di richiesta per la creazione stored procedure
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ' @Ritorno carries the procedure's result code back; its value after execution
                ' decides success or failure further down.
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output NVarChar needs an explicit size; with only the empty initial value,
                ' ADO.NET would infer size 0 and the execution would be rejected. Up to 4000
                ' characters of procedure message can come back.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Each input value is set by looking the parameter up again by name in the
                ' collection; the returned ParametroSQL_internal would serve equally.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' UniqueIdentifier maps the .NET Guid directly, with no string conversion.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                NomeParametroSQL_internal = "@NomeConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No size is given for these NVarChar inputs, so ADO.NET derives it from the
                ' length of each string value.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = NomeConnettore

                NomeParametroSQL_internal = "@NomeServizioNT"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = NomeServizioNT

                NomeParametroSQL_internal = "@NomeServerConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' This one is VarChar, not NVarChar, so the value is sent as non-Unicode text.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = NomeServerConnettore

                NomeParametroSQL_internal = "@PortaTCP"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = PortaTCP

                NomeParametroSQL_internal = "@TipoConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.TinyInt
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = TipoConnettore

                NomeParametroSQL_internal = "@IconaConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.Image
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The icon bytes go in unchanged as an Image (binary) parameter.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = IconaConnettore

                NomeParametroSQL_internal = "@ManageHardwareObjects"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = ManageHardwareObjects

                NomeParametroSQL_internal = "@ManageWorkstations"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = ManageWorkstations

                NomeParametroSQL_internal = "@ApprovazioneClientRichiesta"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = ApprovazioneClientRichiesta

                ' Esecuzione della procedura
                Try
                    ' ExecuteNonQuery is enough because the procedure's results come back only
                    ' through the two output parameters, not a result set.
                    DatiComando.ExecuteNonQuery()
                Catch objException As Exception
                    ' Ritorno l'errore specifico
                    ErroreFunzione_internal = True
                    ' 1001 marks an exception raised during execution, with the exception's own
                    ' message. Because ErroreFunzione_internal is now True, the output parameters
                    ' are not read and the code lookup below is skipped.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = objException.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' Value is an Object converted on assignment. If it cannot be converted,
                        ' for instance DBNull when the procedure leaves it unset, the code becomes
                        ' -1.
                        NumeroErrore_internal = DatiComando.Parameters("@Ritorno").Value
                    Catch objException As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = objException.Message
                    End Try
                    Try
                        ' This read runs after the one above, so it replaces any exception text
                        ' stored there. If the output cannot become a string, such as DBNull, the
                        ' text falls back to empty.
                        StringaErrore_internal = DatiComando.Parameters("@StringaErrore").Value
                    Catch objException As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Controllo errore
                    If NumeroErrore_internal > 0 Then
                        ' Worked case: @Ritorno = 3 gives ErroreFunzione_internal False and a text
                        ' from StringaDescrizioneErrore35(name, 3). A value of 0 or -5 gives an
                        ' error with the looked-up text. A value of -1 gives an error keeping the
                        ' text read from @StringaErrore.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' -1 and -2 keep the procedure's own @StringaErrore text; -2 is never set in
                    ' this method, so it can only arrive from @Ritorno. Every other code,
                    ' including success codes, has its text replaced by the lookup.
                    If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        ' Errore non standard SQL
                    Else
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' Reached on every path except the failed Open, including when the existence check or
        ' command creation failed.
        sqlConnection1.Close()

    End Sub
#End Region

#Region "Stored Procedure Elimina"
    ''' <summary>
    ''' Same sequence as SPConnettoreAggiungi350, for the SPConnettoreElimina procedure, which here
    ''' takes only the connector GUID and server name besides the rights flag.
    ''' </summary>
    Friend Sub SPConnettoreElimina350(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal GUIDConnettore As System.Guid, _
                                    ByVal NomeServerConnettore As String)

        ' Only the error flag and the number are reset. Results of the previous call on this
        ' instance stay visible in StringaErrore_internal until the paths below overwrite it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreElimina).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connessione al database
        Dim sqlConnection1 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            sqlConnection1.Open()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
            ' Early exit with no number set: NumeroErrore_internal stays 0, as for the
            ' unavailable-procedure case.
            Exit Sub
        End Try

        ' Creazione commando per le prove
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Dim DatiComando As New SqlCommand(StringaSQL_internal, sqlConnection1)
        ' A null resolved name becomes an empty string, which finds no object and ends with the
        ' not-available message.
        DatiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")
        Try
            TabellaSQL_internal = DatiComando.ExecuteReader()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ' Procedura non disponibile
                    ErroreFunzione_internal = True
                    ' This branch and the existence query both use the name resolved from the
                    ' schema, so the check and the later call always target the same object.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Chiusura database richiesto
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Creazione del comando per inserimento della procedura
                DatiComando = New SqlCommand(NomeComando_internal, sqlConnection1)
                DatiComando.CommandType = CommandType.StoredProcedure
            Catch objException As Exception
                ' Ritorno l'errore specifico
                ErroreFunzione_internal = True
                StringaErrore_internal = objException.Message
            End Try

            If ErroreFunzione_internal = False Then

                ' Forma la stringa di richiesta per la creazione stored procedure
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Without this explicit size the output NVarChar would be inferred as size 0 from
                ' the empty value and execution would fail.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The GUID is the only identifying argument besides the server name; both are
                ' passed unchanged.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                NomeParametroSQL_internal = "@NomeServerConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' VarChar here, matching the add method; the log method below binds the same
                ' parameter name as Char.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = NomeServerConnettore

                ' Esecuzione della procedura
                Try
                    ' An exception here sets code 1001 and skips reading the outputs.
                    DatiComando.ExecuteNonQuery()
                Catch objException As Exception
                    ' Ritorno l'errore specifico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = objException.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' Conversion failure of the output gives -1, which the check below treats
                        ' as an error with no table lookup.
                        NumeroErrore_internal = DatiComando.Parameters("@Ritorno").Value
                    Catch objException As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = objException.Message
                    End Try
                    Try
                        StringaErrore_internal = DatiComando.Parameters("@StringaErrore").Value
                    Catch objException As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Controllo errore
                    If NumeroErrore_internal > 0 Then
                        ' Only strictly positive codes count as success; 0 means failure even
                        ' though no exception occurred.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Apart from -1 and -2, the message shown comes from
                    ' StringaDescrizioneErrore35 for this procedure name and code, not from the
                    ' procedure's output text.
                    If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        ' Errore non standard SQL
                    Else
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' Closing here also releases the connection after a failed existence check, since that
        ' path does not exit early.
        sqlConnection1.Close()

    End Sub
#End Region

#Region "Stored Procedure Elimina Log"
    ''' <summary>
    ''' Runs the SPConnettoreEliminaLog procedure with a connector identity, a day count and a
    ''' description, using the same check-then-execute sequence and the same result fields as the
    ''' methods above.
    ''' </summary>
    Friend Sub SPConnettoreEliminaLog350(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal GUIDConnettore As System.Guid, _
                                       ByVal ServerConnettore As String, _
                                       ByVal GiorniDaTenere As Integer, _
                                       ByVal DescrizioneEventoCancellazione As String)

        ' The schema lookup decides which database object is called; the method name plays no
        ' part.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreEliminaLog).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connessione al database
        Dim sqlConnection1 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            sqlConnection1.Open()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
            Exit Sub
        End Try

        ' Creazione commando per le prove
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Dim DatiComando As New SqlCommand(StringaSQL_internal, sqlConnection1)
        ' The existence check is repeated on every call; nothing is cached between calls.
        DatiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")
        Try
            TabellaSQL_internal = DatiComando.ExecuteReader()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' An existing object of any type with that name passes this check, since
                ' sysobjects is searched by id only.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ' Procedura non disponibile
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Chiusura database richiesto
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Creazione del comando per inserimento della procedura
                DatiComando = New SqlCommand(NomeComando_internal, sqlConnection1)
                DatiComando.CommandType = CommandType.StoredProcedure
            Catch objException As Exception
                ' Ritorno l'errore specifico
                ErroreFunzione_internal = True
                StringaErrore_internal = objException.Message
            End Try

            If ErroreFunzione_internal = False Then

                ' Forma la stringa di richiesta per la creazione stored procedure
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The initial 0 is only a placeholder; the procedure's output replaces it after
                ' execution.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                NomeParametroSQL_internal = "@NomeServerConnettore"
                ' Bound as Char, not VarChar, with no size given, so the size is derived from the
                ' string's length. The parameter name is @NomeServerConnettore although the
                ' argument is ServerConnettore.
                TipoParametroSQL_internal = System.Data.SqlDbType.Char
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = ServerConnettore

                NomeParametroSQL_internal = "@GiorniDaTenere"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The day count is passed as is; no range check is done in this method, so zero or
                ' negative values reach the procedure unchanged.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = GiorniDaTenere

                NomeParametroSQL_internal = "@DescrizioneEventoCancellazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Char
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Char again for the description, sized from the passed string.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = DescrizioneEventoCancellazione

                ' Esecuzione della procedura
                Try
                    ' A timeout or server error lands here as code 1001 with the exception
                    ' message.
                    DatiComando.ExecuteNonQuery()
                Catch objException As Exception
                    ' Ritorno l'errore specifico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = objException.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' Read only when execution raised nothing.
                        NumeroErrore_internal = DatiComando.Parameters("@Ritorno").Value
                    Catch objException As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = objException.Message
                    End Try
                    Try
                        StringaErrore_internal = DatiComando.Parameters("@StringaErrore").Value
                    Catch objException As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Controllo errore
                    If NumeroErrore_internal > 0 Then
                        ' Example: a return of 1 clears the error flag; a return of 0 sets it.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' For -1, the text is whatever @StringaErrore delivered, or empty if it could
                    ' not be read.
                    If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        ' Errore non standard SQL
                    Else
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' The connection is closed here on every path that got past Open.
        sqlConnection1.Close()

    End Sub
#End Region

#Region "Stored Procedure Elimina Lista Approvazione Oggetti Hardware"
    ''' <summary>
    ''' Runs the SPConnettoreEliminaListaApprovazioneOggettiHardware procedure for one connector
    ''' with a minutes value, following the same check, bind, execute and decode steps as the other
    ''' methods.
    ''' </summary>
    Friend Sub SPConnettoreEliminaListaApprovazioneOggettiHardware350(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal GUIDConnettore As System.Guid, _
                                                    ByVal MinutiDaTenere As Integer)

        ' The resolved name is kept in NomeComando_internal, also used later to pick the error
        ' text for this procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreEliminaListaApprovazioneOggettiHardware).NomeOggetto
        ' Inizializzazione variabili
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Connessione al database
        Dim sqlConnection1 As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            sqlConnection1.Open()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
            ' The connection was not opened, so leaving without Close loses nothing.
            Exit Sub
        End Try

        ' Creazione commando per le prove
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
        Dim DatiComando As New SqlCommand(StringaSQL_internal, sqlConnection1)
        ' A name longer than the declared 128 characters would not fit this parameter, so the
        ' lookup could not match it.
        DatiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")
        Try
            TabellaSQL_internal = DatiComando.ExecuteReader()
        Catch objException As Exception
            ' Ritorno l'errore specifico
            ErroreFunzione_internal = True
            StringaErrore_internal = objException.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ' Procedura non disponibile
                    ErroreFunzione_internal = True
                    ' The resource text is the only message on this path; the number stays 0.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Chiusura database richiesto
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ' Creazione del comando per inserimento della procedura
                DatiComando = New SqlCommand(NomeComando_internal, sqlConnection1)
                ' If setting up the command fails, the error is recorded and parameters are never
                ' bound.
                DatiComando.CommandType = CommandType.StoredProcedure
            Catch objException As Exception
                ' Ritorno l'errore specifico
                ErroreFunzione_internal = True
                StringaErrore_internal = objException.Message
            End Try

            If ErroreFunzione_internal = False Then

                ' Forma la stringa di richiesta per la creazione stored procedure
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                DatiComando.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                NomeParametroSQL_internal = "@MinutiDaTenere"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = DatiComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Minutes are sent as Int with no validation here; the procedure receives zero or
                ' negative values as given.
                DatiComando.Parameters(NomeParametroSQL_internal).Value = MinutiDaTenere

                ' Esecuzione della procedura
                Try
                    ' The procedure runs on the same connection that the closed reader used.
                    DatiComando.ExecuteNonQuery()
                Catch objException As Exception
                    ' Ritorno l'errore specifico
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = objException.Message
                End Try

                If ErroreFunzione_internal = False Then
                    Try
                        ' The output arrives only after execution completes, so it is read here
                        ' and not earlier.
                        NumeroErrore_internal = DatiComando.Parameters("@Ritorno").Value
                    Catch objException As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = objException.Message
                    End Try
                    Try
                        ' Empty fallback when the output text is missing or cannot be converted.
                        StringaErrore_internal = DatiComando.Parameters("@StringaErrore").Value
                    Catch objException As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Controllo errore
                    If NumeroErrore_internal > 0 Then
                        ' A positive code is success; the message is still replaced by the lookup
                        ' below.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes -1 and -2 bypass StringaDescrizioneErrore35; all others, including
                    ' 1001 from a failed read, would be looked up, but 1001 never reaches here
                    ' because the exception path skips this block.
                    If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        ' Errore non standard SQL
                    Else
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If

        ' Final Close for every path after a successful Open; the shared fields keep the outcome
        ' for the caller.
        sqlConnection1.Close()

    End Sub
#End Region

End Class
