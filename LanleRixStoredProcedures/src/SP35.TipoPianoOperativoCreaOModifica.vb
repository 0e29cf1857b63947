' Calls SQL Server stored procedures that create or update operational plan type records at three
' levels, and one that takes only first-level keys. Each record is identified by an organization
' GUID plus its own GUID, and a deeper level also receives the GUIDs of the levels above it. Every
' method follows the same sequence: reset the shared result fields, open a connection, confirm
' through Sysobjects that the procedure named by NomeComando_internal exists, bind output and
' input parameters, execute, then turn the returned code into a message. Results are not returned
' but left in ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, so each
' call overwrites what the previous one left and the caller reads them afterwards.
' NomeComando_internal is read but never set here, so it must already name the right procedure
' before any call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Parametrizazioni Operative"

    ''' <summary>
    ''' Nothing in this method distinguishes creating from modifying: the same key, description, two
    ''' flags and note are sent in both cases, so that choice is left to the procedure named by
    ''' NomeComando_internal.
    ''' </summary>
    Friend Sub SPTipoPianoOperativo1CreaOModifica350(ByVal Server As String,
                            ByVal DataBase As String,
                            ByVal SIDOrganizzazione As Guid,
                            ByVal TipoPianoOperativo1 As Guid,
                            ByVal Descrizione As String,
                            ByVal SwDisattivato As Boolean,
                            ByVal SwConsentiAperturaAllUsers As Boolean,
                            ByVal Note As String)

        ' Both result fields are reset first, so a flag or code left by an earlier call on the
        ' same instance cannot survive into this one; every path below also sets
        ' StringaErrore_internal before leaving.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'read connection connection
        Dim ConnessioneSQLRead As New SqlConnection(StringaConnessione(Server, DataBase))
        ' The connection string is built by StringaConnessione from the caller's server and
        ' database, and this one connection serves both the existence check and the procedure
        ' call.
        Dim ComandoSQL As SqlCommand
        Dim ErroreSQL As Boolean

        ' When the connection cannot open, the method returns with ErroreFunzione_internal True,
        ' NumeroErrore_internal still 0 and the exception text as the message, before any command
        ' exists.
        Try
            ConnessioneSQLRead.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'begin of the procedure
        StringaSQL_internal = "Select * from Sysobjects"
        ' The query yields a row only if object_id resolves the name; for a name with no matching
        ' object, object_id returns NULL, the comparison id = NULL matches nothing, and the reader
        ' comes back empty.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQLRead)
        ' The name travels as a parameter value in bracketed [dbo].[...] form, so object_id looks
        ' it up in the dbo schema only; a procedure under another schema would count as missing.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        ' An empty result is turned into the resource message for a procedure not available in
        ' this version, so a database lacking the procedure gets that message instead of a SQL
        ' error from the call.
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the same connection runs the procedure, because a
                ' connection with an open data reader refuses further commands unless multiple
                ' active result sets are enabled.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            'comando principale
            Try
                ' With CommandType.StoredProcedure the command text is just the procedure name and
                ' SqlClient binds parameters by name, so each name added below must match one the
                ' procedure declares, and the order of the Add calls has no effect.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQLRead)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ''@ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int

                ' @Ritorno is added with Direction Output, not ReturnValue, so the procedure must
                ' declare it as an OUTPUT parameter and write its result code there; the 0 set
                ' here is the value sent in.
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' An output string parameter needs an explicit Size or execution throws; 4000 is
                ' the largest fixed nvarchar length, and any longer text from the procedure comes
                ' back cut to 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @SIDTipoPianoOperativo1
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

                '' @DescrizioneTipoPianoOperativo1
                NomeParametroSQL_internal = "@DescrizioneTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is set for input strings, so SqlClient sizes them from the value; a
                ' Descrizione of Nothing leaves Value null, which SqlClient sends as a parameter
                ' not supplied rather than as SQL NULL.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Descrizione

                ' @SwDisattivato
                NomeParametroSQL_internal = "@SwDisattivato"
                TipoParametroSQL_internal = SqlDbType.Bit

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Booleans go out as bit, True as 1 and False as 0.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisattivato

                ' @SwConsentiAperturaAllUsers
                NomeParametroSQL_internal = "@SwConsentiAperturaAllUsers"
                TipoParametroSQL_internal = SqlDbType.Bit

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwConsentiAperturaAllUsers

                ' @NoteTipoPianoOperativo1
                NomeParametroSQL_internal = "@NoteTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Note

                Try
                    ' Any exception during execution, such as an error raised inside the procedure
                    ' or a timeout, marks failure with code 1001 and the exception text; the flag
                    ' then skips the block below, so that text is what the caller sees.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'ottengo il valore di ritorno
                    Try
                        ' A @Ritorno that cannot convert to Integer, such as a DBNull output,
                        ' turns into code -1.
                        NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    'eventuale stringa d'errore
                    Try
                        ' This read replaces whatever message is held, including the exception
                        ' text just stored for a -1; a DBNull output fails the String conversion
                        ' and leaves an empty message.
                        StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a positive code counts as success; zero and every negative value,
                    ' including the -1 above, mark failure. For example, @Ritorno 1 gives
                    ' ErroreFunzione_internal False, while 0 or -2 gives True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' For -1 and -2 the text from @StringaErrore is kept; any other code, success
                    ' or not, has its text replaced by what StringaDescrizioneErrore35 gives for
                    ' this procedure name and the code cast to CodiciErrore35. So @Ritorno 1 with
                    ' @StringaErrore "abc" ends with the description for code 1, not "abc".
                    If NumeroErrore_internal <> -1 And _
                     NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        'read connection close
        ConnessioneSQLRead.Close()

    End Sub

    ''' <summary>
    ''' Second-level counterpart of the method above: it also sends the parent first-level key, and
    ''' its description and note go under the level-2 parameter names; checking, execution and
    ''' result mapping follow the same steps.
    ''' </summary>
    Friend Sub SPTipoPianoOperativo2CreaOModifica350(ByVal Server As String,
                        ByVal DataBase As String,
                        ByVal SIDOrganizzazione As Guid,
                        ByVal TipoPianoOperativo1 As Guid,
                        ByVal TipoPianoOperativo2 As Guid,
                        ByVal Descrizione As String,
                        ByVal SwDisattivato As Boolean,
                        ByVal SwConsentiAperturaAllUsers As Boolean,
                        ByVal Note As String)

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'read connection connection
        Dim ConnessioneSQLRead As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreSQL As Boolean

        Try
            ConnessioneSQLRead.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        ' On this exit NumeroErrore_internal stays 0, the same number a procedure returning 0
        ' leaves, so the number alone does not tell the two cases apart.
        If ErroreSQL Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'begin of the procedure
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQLRead)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' If the Sysobjects query throws, the flag set here bypasses both the reader check and
            ' the procedure call, and control goes straight to closing the connection.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' HasRows only reports whether any row exists; no row is read, since the object's
                ' presence is all the check needs.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        ' Each later step is gated on ErroreFunzione_internal, so the first failure that sets the
        ' flag stops the chain and its message is the one the caller receives.
        If Not ErroreFunzione_internal Then
            'comando principale
            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQLRead)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ''@ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' If the procedure leaves @Ritorno unassigned, the 0 passed in here comes back
                ' unchanged and is treated as a failure by the mapping below.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @SIDTipoPianoOperativo1
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A second-level record is addressed by organization, parent first-level key and
                ' its own key together, so the caller passes the parent it belongs to alongside
                ' its own GUID.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

                ' @SIDTipoPianoOperativo2
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo2

                '' @DescrizioneTipoPianoOperativo2
                NomeParametroSQL_internal = "@DescrizioneTipoPianoOperativo2"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same Descrizione argument is bound here to @DescrizioneTipoPianoOperativo2;
                ' the parameter name changes with the level while the argument name does not.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Descrizione

                ' @SwDisattivato
                NomeParametroSQL_internal = "@SwDisattivato"
                TipoParametroSQL_internal = SqlDbType.Bit

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisattivato

                ' @SwConsentiAperturaAllUsers
                NomeParametroSQL_internal = "@SwConsentiAperturaAllUsers"
                TipoParametroSQL_internal = SqlDbType.Bit

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwConsentiAperturaAllUsers

                ' @NoteTipoPianoOperativo2
                NomeParametroSQL_internal = "@NoteTipoPianoOperativo2"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Note is bound like Descrizione: sized from its value, and sent as a parameter
                ' not supplied when it is Nothing.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Note

                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'ottengo il valore di ritorno
                    Try
                        NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        ' Example: if @Ritorno comes back unconvertible and @StringaErrore holds
                        ' "x", the method ends with code -1, ErroreFunzione_internal True and
                        ' message "x", since -1 skips the description lookup.
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    'eventuale stringa d'errore
                    Try
                        StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And _
                     NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        'read connection close
        ConnessioneSQLRead.Close()

    End Sub

    ''' <summary>
    ''' Third-level counterpart: it sends the whole chain of first-, second- and third-level keys,
    ''' and its description and note under the level-3 names; all other steps repeat the first-level
    ''' method.
    ''' </summary>
    Friend Sub SPTipoPianoOperativo3CreaOModifica350(ByVal Server As String,
                        ByVal DataBase As String,
                        ByVal SIDOrganizzazione As Guid,
                        ByVal TipoPianoOperativo1 As Guid,
                        ByVal TipoPianoOperativo2 As Guid,
                        ByVal TipoPianoOperativo3 As Guid,
                        ByVal Descrizione As String,
                        ByVal SwDisattivato As Boolean,
                        ByVal SwConsentiAperturaAllUsers As Boolean,
                        ByVal Note As String)

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'read connection connection
        Dim ConnessioneSQLRead As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreSQL As Boolean

        Try
            ConnessioneSQLRead.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'begin of the procedure
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQLRead)
        ' Because NomeComando_internal is read both here and for the call, the existence check
        ' concerns the same procedure that is then executed.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' Apart from the descriptions from StringaDescrizioneErrore35, this resource
                    ' text is the only non-empty message that comes from neither an exception nor
                    ' the procedure.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed in both branches, so the connection is free for the
                ' procedure call and the check leaves nothing open.
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            'comando principale
            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQLRead)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ''@ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @SIDTipoPianoOperativo1
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

                ' @SIDTipoPianoOperativo2
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo2

                ' @SIDTipoPianoOperativo3
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo3"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' All three level keys are sent together with the organization, giving the
                ' procedure the full path from the first level down to this record.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo3

                '' @DescrizioneTipoPianoOperativo3
                NomeParametroSQL_internal = "@DescrizioneTipoPianoOperativo3"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Descrizione

                ' @SwDisattivato
                NomeParametroSQL_internal = "@SwDisattivato"
                TipoParametroSQL_internal = SqlDbType.Bit

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisattivato

                ' @SwConsentiAperturaAllUsers
                NomeParametroSQL_internal = "@SwConsentiAperturaAllUsers"
                TipoParametroSQL_internal = SqlDbType.Bit

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwConsentiAperturaAllUsers

                ' @NoteTipoPianoOperativo3
                NomeParametroSQL_internal = "@NoteTipoPianoOperativo3"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Note

                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' Code 1001 set here never reaches StringaDescrizioneErrore35, because the
                    ' flag set in this catch also bypasses the translation block.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'ottengo il valore di ritorno
                    Try
                        NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    'eventuale stringa d'errore
                    Try
                        StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And _
                     NumeroErrore_internal <> -2 Then
                        ' The cast to CodiciErrore35 accepts any integer, including codes the
                        ' enumeration does not name; what the lookup returns for such a code is
                        ' decided inside StringaDescrizioneErrore35.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        'read connection close
        ConnessioneSQLRead.Close()

    End Sub

    ''' <summary>
    ''' Sends only the organization and first-level keys, with no description, flags or note, to the
    ''' procedure named by NomeComando_internal; the outcome lands in the same fields through the
    ''' same code mapping as the create-or-modify methods.
    ''' </summary>
    Friend Sub SPTipoPianoOperativo1Elimina350(ByVal Server As String,
                            ByVal DataBase As String,
                            ByVal SIDOrganizzazione As Guid,
                            ByVal TipoPianoOperativo1 As Guid)

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'read connection connection
        Dim ConnessioneSQLRead As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreSQL As Boolean

        Try
            ConnessioneSQLRead.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSQL Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'begin of the procedure
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQLRead)
        ' The check looks up whichever name NomeComando_internal holds at call time, so it must
        ' already name the procedure meant for this call and not one of the create-or-modify
        ' procedures.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione_internal Then
            'comando principale
            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQLRead)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                ''@ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' Only four parameters are bound here, so the procedure must accept exactly these
                ' names, with any others optional, since SqlClient sends only the parameters it
                ' was given.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @StringaErrore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                '' @SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' This method and the create-or-modify methods share the names @SIDOrganizzazione
                ' and @SIDTipoPianoOperativo1, so these two keys are bound the same way in all
                ' four calls.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' @SIDTipoPianoOperativo1
                NomeParametroSQL_internal = "@SIDTipoPianoOperativo1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoPianoOperativo1

                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'ottengo il valore di ritorno
                    Try
                        NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    'eventuale stringa d'errore
                    Try
                        StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Here too success means a positive @Ritorno; a procedure that returns 0 after
                    ' completing its work is reported as failed.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If NumeroErrore_internal <> -1 And _
                     NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        'read connection close
        ConnessioneSQLRead.Close()

    End Sub

#End Region

End Class
