' Three variants call the same create-or-modify stored procedure for a hardware model record in a
' SQL Server database, and they share one flow. Each opens a connection and queries sysobjects to
' confirm the procedure exists. It then binds the organisation, hardware type, producer and model
' GUIDs plus the three text fields, executes the procedure, and reads back a return code, a
' message and the model GUID, which it hands to the caller through the ByRef argument. The outcome
' is left in class-level fields (NomeComando, ErroreFunzione, NumeroErrore, StringaErrore) that
' the caller reads after the call. The variants differ in how the model GUID travels (one
' InputOutput parameter, or separate input and output parameters) and in where the result message
' text comes from.
Imports System.Data.SqlClient
Imports LanleRix.Utility

Imports lx = LanleRix.StoredProcedures.Modulo_Comune

Partial Public Class SP30

#Region "Modelli Hardware"

#Region "SPModelloHardwareCreaOModifica"

    ''' <summary>
    ''' Sends the model GUID through a single InputOutput parameter. On return ErroreFunzione is
    ''' False only when the procedure reports a positive code. An exception during execution sets
    ''' NumeroErrore to 1001, and a failed connection leaves NumeroErrore at 0 with ErroreFunzione
    ''' True.
    ''' </summary>
    Friend Sub SPModelloHardwareCreaOModifica300(Server As String,
                                                 DataBase As String,
                                                 Organizzazione As System.Guid,
                                                 TipoHardware As System.Guid,
                                                 ProduttoreHardware As System.Guid,
                                                 ByRef ModelloHardware As System.Guid,
                                                 DescrizioneModello As String,
                                                 PartNumber As String,
                                                 NoteModello As String)

        ' Defaults to False and becomes True only when Open throws, so it alone decides whether
        ' any database work is attempted.
        Dim ErroreConnessione As Boolean

        ' The resolved procedure name is used three times: in the existence check, as the command
        ' text and in the fallback error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModelloHardwareCreaOModifica).NomeOggetto

        ' The status fields are shared by the class, so they are reset here to stop a previous
        ' call's outcome from leaking into this one.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection is closed only on the branch where Open succeeded; a failed Open leaves
        ' nothing to close.
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMD As SqlCommand
        Try
            ' Any Open failure is caught and its message is kept in StringaErrore instead of being
            ' propagated to the caller.
            CN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' object_id on the bracketed name returns the id only if the object exists. For
            ' example, NomeComando "X" becomes "[dbo].[X]", so a match is made only in the dbo
            ' schema.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMD = New SqlCommand(StringaSQL, CN)
            CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' The reader is kept in the shared TabellaSQL field, and only its HasRows flag is
                ' inspected.
                TabellaSQL = CMD.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' A row means the procedure exists in this database. No row produces the "not
                    ' available" resource message and blocks execution.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the procedure,
                    ' because a connection without multiple active result sets allows only one
                    ' open reader.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    ' CMD is replaced, so the existence-check command and its @NomeOggetto
                    ' parameter play no further part.
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then


                    ' @Ritorno is bound as an OUTPUT parameter rather than a ReturnValue, so the
                    ' procedure must declare a parameter with exactly this name; its value becomes
                    ' NumeroErrore.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' A variable-length output parameter needs an explicit Size for SqlClient to
                    ' accept it. At 4000, any longer text from the procedure is cut to 4000
                    ' characters.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    ' The three context GUIDs are input-only, and the procedure receives them
                    ' unchanged.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = Organizzazione


                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = ProduttoreHardware

                    ' InputOutput sends the caller's GUID in and lets the procedure overwrite it.
                    ' This is how a newly created model's identifier reaches the ByRef argument.
                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.InputOutput

                    ParametroSQL.Value = ModelloHardware

                    ' No Size is set on the VarChar inputs, so SqlClient infers the length from
                    ' each string value.
                    NomeParametroSQL = "@DescrizioneModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneModello

                    NomeParametroSQL = "@PartNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PartNumber

                    NomeParametroSQL = "@NoteModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteModello

                    Try
                        ' Any failure here, whether SQL error, timeout or lost connection, is
                        ' recorded as code 1001 with the exception text and skips reading the
                        ' output parameters.
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The Object value is converted implicitly to Integer; it holds the
                        ' procedure's result code.
                        NumeroErrore = CMD.Parameters("@Ritorno").Value

                        Try
                            ' If the procedure leaves the message as DBNull, the conversion to
                            ' String throws and the message falls back to an empty string.
                            StringaErrore = CMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        Try
                            ' A DBNull model id cannot convert to Guid, so the caller then
                            ' receives lx.GUID_NULLO_internal instead of an exception.
                            ModelloHardware = CMD.Parameters("@SIDModelloHardware").Value
                        Catch ex As Exception
                            ModelloHardware = lx.GUID_NULLO_internal
                        End Try

                        ' Only positive codes count as success. For example, 2 gives
                        ' ErroreFunzione False, while 0 or -3 gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore

                            ' For -1 and -2 the text returned by the procedure in @StringaErrore
                            ' is kept as is.
                            Case -2, -1

                            ' 1 and 2 are the two success outcomes (created, modified), and each
                            ' replaces the procedure's text with a localized resource string.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente

                            ' Codes -3 to -8 are failures, and each is mapped to its own localized
                            ' resource message.
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any unlisted code, including 0 and positive values above 2, gets a
                            ' generic text. For example, code 5 with NomeComando "X" yields the
                            ' generic text followed by " (X [5])", while ErroreFunzione stays
                            ' False because 5 is positive.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached whether or not the existence check or execution failed, so an opened
            ' connection is always closed on the normal path.
            CN.Close()
        Else
            ' This branch is taken on a connection failure: StringaErrore already holds the Open
            ' exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the same flow as the first variant, but sends the model GUID in through one input
    ''' parameter and receives the resulting GUID through a separate output parameter.
    ''' </summary>
    Friend Sub SPModelloHardwareCreaOModifica301(Server As String,
                                                 DataBase As String,
                                                 Organizzazione As System.Guid,
                                                 TipoHardware As System.Guid,
                                                 ProduttoreHardware As System.Guid,
                                                 ByRef ModelloHardware As System.Guid,
                                                 DescrizioneModello As String,
                                                 PartNumber As String,
                                                 NoteModello As String)

        Dim ErroreConnessione As Boolean

        ' Uses the same schema lookup as the first variant, so both variants target a procedure
        ' with the same object code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModelloHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMD As SqlCommand
        Try
            CN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ' Performs the same dbo-qualified sysobjects existence check before the procedure is
            ' attempted.
            CMD = New SqlCommand(StringaSQL, CN)
            CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CMD.ExecuteReader()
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the connection is reused for the procedure call, for the same
                    ' single-reader reason.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then


                    ' The @Ritorno and @StringaErrore output parameters are declared exactly as in
                    ' the first variant.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = Organizzazione


                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = ProduttoreHardware

                    ' Explicitly Input, so the caller's GUID is sent but never written back
                    ' through this parameter.
                    NomeParametroSQL = "@I_SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.Input

                    ParametroSQL.Value = ModelloHardware

                    ' No value is assigned because the parameter is output-only. Whatever the
                    ' procedure sets here is the only source for the returned model id.
                    NomeParametroSQL = "@O_SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@DescrizioneModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneModello

                    NomeParametroSQL = "@PartNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PartNumber

                    NomeParametroSQL = "@NoteModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteModello

                    ' Failures are handled as in the first variant: code 1001 and the exception
                    ' message, with no output parameters read.
                    Try
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = CMD.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = CMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        Try
                            ' Reads the separate output parameter; a DBNull here is replaced with
                            ' lx.GUID_NULLO_internal through the caught conversion failure.
                            ModelloHardware = CMD.Parameters("@O_SIDModelloHardware").Value
                        Catch ex As Exception
                            ModelloHardware = lx.GUID_NULLO_internal
                        End Try

                        ' Uses the same positive-means-success rule as the first variant.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The code-to-message mapping is identical to the first variant, including
                        ' the generic text that embeds the command name and code.
                        Select Case NumeroErrore

                            Case -2, -1

                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente

                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed once every step on the opened-connection branch has
            ' finished.
            CN.Close()
        Else
            ' A failed Open leaves NumeroErrore at 0 and StringaErrore holding the connection
            ' exception text.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Uses the same parameter layout as the second variant, with separate input and output model
    ''' GUIDs. The message text for most result codes comes from
    ''' FunzioniComuni30.StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPModelloHardwareCreaOModifica303(Server As String,
                                                 DataBase As String,
                                                 Organizzazione As System.Guid,
                                                 TipoHardware As System.Guid,
                                                 ProduttoreHardware As System.Guid,
                                                 ByRef ModelloHardware As System.Guid,
                                                 DescrizioneModello As String,
                                                 PartNumber As String,
                                                 NoteModello As String)

        ' The name feeds the existence check, the command text and the call to
        ' StringaDescrizioneErrore30.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModelloHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMD As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            CN.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMD = New SqlCommand(StringaSQL, CN)
            ' The bracketed dbo-qualified name is passed as a parameter, so the procedure name
            ' never becomes part of the SQL text.
            CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = CMD.ExecuteReader()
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure runs on the same connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then


                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = Organizzazione


                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = ProduttoreHardware

                    ' The caller's current model GUID is sent in input-only, matching the second
                    ' variant.
                    NomeParametroSQL = "@I_SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.Input

                    ParametroSQL.Value = ModelloHardware

                    ' The output-only GUID is what the procedure returns, and it is copied into
                    ' the ByRef argument after execution.
                    NomeParametroSQL = "@O_SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@DescrizioneModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneModello

                    NomeParametroSQL = "@PartNumber"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PartNumber

                    NomeParametroSQL = "@NoteModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = NoteModello

                    ' An execution exception yields code 1001 and skips the message lookup below,
                    ' so the exception text is what the caller sees.
                    Try
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        NumeroErrore = CMD.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = CMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        Try
                            ' A missing or DBNull output falls back to lx.GUID_NULLO_internal.
                            ModelloHardware = CMD.Parameters("@O_SIDModelloHardware").Value
                        Catch ex As Exception
                            ModelloHardware = lx.GUID_NULLO_internal
                        End Try

                        ' Success is still decided only by a positive code, independently of the
                        ' message chosen below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the procedure's own message. Every other code,
                        ' including 1, 2, 0 and unlisted values, is cast to CodiciErrore30 and
                        ' passed with the command name to StringaDescrizioneErrore30 for its text.
                        If NumeroErrore <> -1 And _
                            NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If
            ' This branch is reached only when Open succeeded, so there is always an open
            ' connection to close here.
            CN.Close()
        Else
            ' Signals failure on a connection error: NumeroErrore stays 0 and StringaErrore holds
            ' the Open exception text.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#End Region

End Class
