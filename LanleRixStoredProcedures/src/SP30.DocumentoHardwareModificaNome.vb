' Calls the stored procedures registered under the hardware-document delete and rename codes.
' Every method follows the same sequence: resolve the procedure name from the schema table, open a
' connection, confirm through sysobjects that the procedure exists in dbo, bind parameters,
' execute, and turn the integer result into a message. Nothing is returned. Instead the outcome is
' left in fields shared across the partial class: ErroreFunzione tells whether the call failed,
' NumeroErrore holds the code and StringaErrore the text, so a caller reads them after the method
' returns. The working fields NomeComando, StringaSQL, TabellaSQL and the ParametroSQL trio are
' also shared and overwritten by each call.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Stored Procedures"

#Region "SPDocumentoHardware"

    ''' <summary>
    ''' Runs the procedure registered under SPDocumentoHardwareElimina with only the organization,
    ''' hardware and document identifiers. Unlike the rename methods it sends no name, and its
    ''' message comes from the shared description lookup rather than a local table.
    ''' </summary>
    Friend Sub SPDocumentoHardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDDocumento As Guid)

        ' The name comes from the schema table rather than a literal, so the existence check and
        ' the call below both use the same object name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareElimina).NomeOggetto


        ' Reset before any work so that a previous call's outcome does not carry over.
        ' NumeroErrore stays 0 when the connection fails, because only the execution step sets
        ' 1001.
        ErroreFunzione = False
        NumeroErrore = 0


        ' StringaConnessione builds the connection string from the server and database arguments;
        ' nothing is opened until the Try below.
        Dim CNSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        Dim ErroreConnessione As Boolean
        ' A failed open is tracked in its own flag so the whole body can be skipped. The Else
        ' branch at the end then sets ErroreFunzione, while StringaErrore keeps the exception text
        ' written here.
        Try
            CNSQL.Open()
            ErroreConnessione = False
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' object_id yields NULL for a name that does not exist, so the WHERE matches no row
            ' and HasRows is False. A database lacking this procedure therefore gets a readable
            ' message instead of a SQL exception at execution time.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDSQL = New SqlCommand(StringaSQL, CNSQL)
            ' The name is sent as a parameter and wrapped as [dbo].[name], so the lookup is tied
            ' to the dbo schema and the name is never spliced into the SQL text.
            CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' The reader must be closed before the next command runs on the same connection,
                ' because a SqlConnection allows only one open reader at a time unless multiple
                ' active result sets are enabled.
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

            If Not ErroreFunzione Then

                Try
                    ' The lookup command is replaced by a stored-procedure call on the same open
                    ' connection; CommandType makes SqlClient treat NomeComando as a procedure
                    ' name rather than SQL text.
                    CMDSQL = New SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    'Parameters
                    'Ritorno
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is an output parameter, not the procedure's RETURN value. The
                    ' procedure reports its outcome by setting it, and the sign of that value
                    ' decides success further down.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    ' Output string parameters need an explicit Size or SqlClient rejects the
                    ' command when it executes. 4000 is the largest fixed NVarChar length, and the
                    ' empty initial value is replaced by whatever the procedure sets.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Guids are sent as uniqueidentifier with no client-side check, so deciding
                    ' whether the identifiers refer to existing rows is left to the procedure.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'SIDHardware
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDHardware

                    'SIDDocumento
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        ' Any SQL exception lands here, including errors raised inside the
                        ' procedure. The value 1001 marks this client-side failure so it can be
                        ' told apart from the procedure's own return codes.
                        CMDSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'codici di errore specifici
                        NumeroErrore = CMDSQL.Parameters("@Ritorno").Value
                        'valore di ritorno
                        Try
                            ' Assigning the output value to a String throws when the procedure
                            ' left it NULL, since DBNull does not convert to String; the Catch
                            ' turns that case into an empty message.
                            StringaErrore = CMDSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only positive codes count as success: 1 clears ErroreFunzione, while 0
                        ' or any negative value sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the text the procedure wrote into @StringaErrore.
                        ' Every other code, success included, is replaced by the shared lookup.
                        ' For example, -5 becomes StringaDescrizioneErrore30(NomeComando, -5),
                        ' while -1 leaves the procedure's own text untouched.
                        If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' Reached after any outcome of the guarded steps above, each of which catches its own
            ' exception, so the connection is closed here rather than left open for the caller.
            CNSQL.Close()

        Else
            ' Only a failed open reaches this branch; StringaErrore already holds the exception
            ' message from the open attempt.
            ErroreFunzione = True
        End If


    End Sub

    Friend Sub SPDocumentoHardwareModificaNome300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' Uses the same procedure code as the 302 and 303 variants. They differ in the parameters
        ' bound and in how codes are read, so the variant used has to agree with the procedure
        ' present in the target database.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareModificaNome).NomeOggetto


        ErroreFunzione = False
        NumeroErrore = 0


        Dim CNSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        Dim ErroreConnessione As Boolean
        Try
            CNSQL.Open()
            ErroreConnessione = False
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' Same existence check as the other methods. Without it, a missing procedure would
            ' surface only at ExecuteNonQuery, as code 1001 with a raw SQL message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDSQL = New SqlCommand(StringaSQL, CNSQL)
            CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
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

            If Not ErroreFunzione Then

                Try
                    CMDSQL = New SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    'Parameters
                    'Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is the only output bound in this variant, so the procedure never
                    ' fills StringaErrore here; its text always comes from the Select Case.
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'SIDHardware
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDHardware

                    'SIDDocumento
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

                    'NomeDocumento
                    NomeParametroSQL = "@NomeDocumento"
                    ' The name is sent as non-Unicode VarChar with no Size set, so SqlClient sizes
                    ' the parameter from the value passed in.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        CMDSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 is not one of the cases in the Select below, but that Select is
                        ' skipped on this path, so StringaErrore keeps the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'codici di errore specifici
                        NumeroErrore = CMDSQL.Parameters("@Ritorno").Value
                        'valore di ritorno

                        If NumeroErrore > 0 Then
                            ' ErroreFunzione is set from the sign before the message is chosen, so
                            ' a code with no matching Case still reports failure. For example, 0
                            ' gives ErroreFunzione True and falls through to Case Else.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Table of codes for this variant: 1 is success; -1, -3, -4, -5 and -6
                        ' each get a fixed localized message. Any other value, such as 0 or -2,
                        ' gets the unspecified-error text with the procedure name and number
                        ' appended, e.g. "(name [-2])".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Nome_documento_modificato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' No reader is open at this point, because the existence check closed it before the
            ' procedure ran.
            CNSQL.Close()

        Else
            ErroreFunzione = True
        End If


    End Sub

    Friend Sub SPDocumentoHardwareModificaNome302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareModificaNome).NomeOggetto


        ErroreFunzione = False
        NumeroErrore = 0


        Dim CNSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        Dim ErroreConnessione As Boolean
        Try
            CNSQL.Open()
            ErroreConnessione = False
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDSQL = New SqlCommand(StringaSQL, CNSQL)
            ' The existence check runs on every call, so each rename costs an extra round trip
            ' before the procedure itself executes.
            CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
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

            If Not ErroreFunzione Then

                Try
                    CMDSQL = New SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    'Parameters
                    'Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    ' Declared before the identifiers, but with CommandType.StoredProcedure
                    ' SqlClient passes parameters by name, so this position is not what binds it.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'SIDHardware
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDHardware

                    'SIDDocumento
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

                    'NomeDocumento
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Bound the same way as in the 300 variant; @StringaErrore is the only
                    ' parameter added relative to it.
                    CMDSQL.Parameters(NomeParametroSQL).Value = NomeDocumento


                    Try
                        CMDSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'codici di errore specifici
                        NumeroErrore = CMDSQL.Parameters("@Ritorno").Value
                        'valore di ritorno
                        Try
                            ' Read before the Select so that Case -1, which assigns nothing,
                            ' leaves the procedure's own text in StringaErrore.
                            StringaErrore = CMDSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' 1 and each code from -3 to -9 get a fixed localized message. -1 keeps
                        ' the text read from @StringaErrore. Any other value, such as 0 or -2,
                        ' gets the unspecified-error text with name and number.
                        Select Case NumeroErrore
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Resources.Nome_documento_modificato_correttamente
                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' The number is concatenated in brackets after the procedure name,
                                ' so an unmapped code such as -2 reads as "(name [-2])" after the
                                ' generic text.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Closed once the guarded steps are done, whether they succeeded or recorded an error
            ' in the shared fields.
            CNSQL.Close()

        Else
            ' As in the other methods, ErroreFunzione is raised here because the body was skipped;
            ' NumeroErrore is still the 0 set at the start.
            ErroreFunzione = True
        End If


    End Sub

    ''' <summary>
    ''' Same parameters as 302, but the message for every code except -1 and -2 comes from
    ''' FunzioniComuni30.StringaDescrizioneErrore30, keyed by procedure name and code, instead of a
    ''' local table.
    ''' </summary>
    Friend Sub SPDocumentoHardwareModificaNome303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareModificaNome).NomeOggetto


        ErroreFunzione = False
        NumeroErrore = 0


        Dim CNSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        Dim ErroreConnessione As Boolean
        Try
            CNSQL.Open()
            ErroreConnessione = False
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDSQL = New SqlCommand(StringaSQL, CNSQL)
            CMDSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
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

            If Not ErroreFunzione Then

                Try
                    CMDSQL = New SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    'Parameters
                    'Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    'SIDHardware
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDHardware

                    'SIDDocumento
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

                    'NomeDocumento
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The three identifiers and the new name are the only inputs; the two output
                    ' parameters above carry the result back.
                    CMDSQL.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        CMDSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'codici di errore specifici
                        NumeroErrore = CMDSQL.Parameters("@Ritorno").Value
                        'valore di ritorno
                        Try
                            ' Whatever the procedure wrote is kept only if the code turns out to
                            ' be -1 or -2; otherwise it is overwritten a few lines below.
                            StringaErrore = CMDSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Worked case: the procedure sets @Ritorno to -2 and @StringaErrore to its
                        ' own text, so ErroreFunzione becomes True and that text is kept. With
                        ' @Ritorno = 1, the fetched text is discarded and the lookup's description
                        ' for code 1 is used instead.
                        If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' Closing here ends this call's use of the connection; the shared result fields stay
            ' set for the caller to read.
            CNSQL.Close()

        Else
            ' Reached only when Open threw; the caller sees ErroreFunzione True, NumeroErrore 0
            ' and the exception text in StringaErrore.
            ErroreFunzione = True
        End If


    End Sub

#End Region


#End Region

End Class
