' Deletes, or creates and modifies, a document attached to an enterprise service by calling stored
' procedures, in pairs of methods that differ only in how the procedure's return code becomes a
' message. Each method follows the same sequence: resolve the procedure name from Schema, open a
' connection, confirm through Sysobjects that the procedure exists in this database, bind the
' output and input parameters, execute, then translate @Ritorno. Results are not returned but left
' in the shared class members ErroreFunzione, NumeroErrore and StringaErrore, so a caller reads
' them right after the call and before any other method of the class overwrites them. NomeComando,
' StringaSQL, TabellaSQL, NomeParametroSQL, TipoParametroSQL and ParametroSQL are likewise
' class-level state reused as scratch by every method. Option Strict Off lets the Object values of
' output parameters be assigned straight to Integer and String members.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.StoredProcedures.FunzioniComuni30

Partial Public Class SP30

    '    Elimina in DB il documento SIDDocumento associato al servizio enterprise.
    '    Parametri:
    '     - Server DB
    '     - Nome DB
    '     - SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, SIDDocumento
    '    Imposta:
    '     - Codice di errore
    '     - Descrizione dell'eventuale errore	
    '    versione 2.5.0
    '    -------------------------------
    '    SIDDocumento, SIDServizioEnterprise e SIDGruppodiServizi non facoltativi 
    '    versione 2.0
    '   -------------------------------
    '   SIDGruppodiServizio non facoltativo
    '   versione 1.0
    '   Creazione: 07/03/2007

    Friend Sub SPDocumentoServizioEnterpriseElimina302(ByVal Server As String, ByVal DataBase As String, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDGruppoDiServizi As Guid, _
                                           ByVal SIDServizioEnterprise As Guid, _
                                           ByVal SIDDocumento As Guid)


        ' Connessione belongs to this call alone: it is created here, opened in the Try below and
        ' closed only on the branch where opening succeeded.
        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand
        ' Errore is local and starts False; it records only a failure to open the connection,
        ' while every later failure is tracked in the class-level ErroreFunzione.
        Dim Errore As Boolean

        ' The procedure name is looked up by code rather than written inline; the same name feeds
        ' the existence check, the call itself and the fallback error text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoServizioEnterpriseElimina).NomeOggetto

        ' Reset before any work so a previous call's outcome cannot leak into this one;
        ' StringaErrore needs no reset because every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0
        'Apro la connessione al DB presente sul Server
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ' A failed open is caught rather than thrown; the exception text becomes StringaErrore and
        ' the final Else marks the call as failed with NumeroErrore still 0.
        Try
            Connessione.Open()

        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        ' Everything that needs the database runs only when the connection opened; checking
        ' Sysobjects first turns a missing procedure into a localized message instead of an
        ' execution error.
        If Not Errore Then
            'verifico se il comando è disponibile nella versione indicata
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the query then returns no
            ' rows and HasRows below is False.
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            'creo un oggetto Command 
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema;
            ' passing it as a parameter keeps the name out of the SQL text.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' The reader stays open until the Close below, and it must be closed before the
                ' next command runs on this connection, because a connection without multiple
                ' active result sets allows only one open reader.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL
                    ' Only the presence of a row matters; no column is read. Example: name not
                    ' found, HasRows False, ErroreFunzione True with the not-available message,
                    ' and the procedure is never called.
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

            ' Reached with ErroreFunzione still carrying the outcome of the existence check, so a
            ' failed check skips binding and execution entirely.
            If Not ErroreFunzione Then
                Try

                    ' The command text is just the procedure name; with CommandType
                    ' StoredProcedure the parameters are bound by name, so the Add order below
                    ' need not match the procedure's declaration order.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    With Comando
                        .CommandType = CommandType.StoredProcedure
                    End With
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' @Ritorno is bound as an output parameter, not as the RETURN value, so the
                    ' procedure has to declare it OUTPUT; its final value drives everything after
                    ' execution.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output string parameter needs an explicit Size, otherwise execution is
                    ' rejected; 4000 is the largest non-MAX NVarChar length, so a longer message
                    ' from the procedure is cut to it.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Guid is a value type, so each identifier always carries a value; whether the
                    ' organization, group, service and document exist is judged by the procedure
                    ' and reported through @Ritorno.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDGruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDServizioEnterprise

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        ' ExecuteNonQuery fits because only the output parameters are read
                        ' afterwards; any server error raised during execution is caught below
                        ' instead of escaping the method.
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an execution exception; although positive, it leaves
                        ' ErroreFunzione True because the translation block below is skipped, so
                        ' callers must test ErroreFunzione rather than the sign of NumeroErrore.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The output value, an Object, is converted implicitly to the Integer
                        ' NumeroErrore; the preset 0 is replaced by whatever the procedure
                        ' assigned.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' If converting the output value to String throws, for instance when
                            ' the procedure left it NULL, the message falls back to empty instead
                            ' of aborting the method.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        ' Sign convention for the return code: positive is success, zero or
                        ' negative is failure. Example: 1 gives ErroreFunzione False, -6 gives
                        ' True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The code is mapped to a localized resource text that replaces the
                        ' procedure's own message. Example: -7 yields the document-does-not-exist
                        ' text with ErroreFunzione True; 0 and -2 have no case and reach Case
                        ' Else.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' For -1 nothing is assigned, so the text the procedure left in
                            ' @StringaErrore stays as the message.
                            Case -1
                            Case Else
                                ' Unmapped codes get the generic text tagged with procedure name
                                ' and code; for example a return of -2 produces the
                                ' unspecified-error text followed by " (name [-2])".
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Runs once work on the opened connection is over, whichever inner step set
            ' ErroreFunzione.
            Connessione.Close()
        Else
            ' Opening failed, so there is nothing to close; StringaErrore already holds the
            ' exception text from the open attempt.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Same steps, parameters and procedure as SPDocumentoServizioEnterpriseElimina302; only the
    ''' final translation differs, handing the procedure name and return code to
    ''' StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPDocumentoServizioEnterpriseElimina303(ByVal Server As String, ByVal DataBase As String, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDGruppoDiServizi As Guid, _
                                                        ByVal SIDServizioEnterprise As Guid, _
                                                        ByVal SIDDocumento As Guid)


        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand
        Dim Errore As Boolean

        ' Uses the same schema entry as the 302 delete method, so both reach the same procedure;
        ' choosing between them changes only how the message is produced.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoServizioEnterpriseElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        'Apro la connessione al DB presente sul Server
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()

        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            'verifico se il comando è disponibile nella versione indicata
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            'creo un oggetto Command 
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' As in the 302 method, the procedure is called only if this dbo object appears in
            ' Sysobjects, and the reader is closed before the second command runs.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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

                    ' A fresh SqlCommand replaces the Sysobjects query, so no parameter of the
                    ' existence check is carried into the procedure call.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    With Comando
                        .CommandType = CommandType.StoredProcedure
                    End With
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDGruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDServizioEnterprise

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        ' Execution exceptions follow the same path as in the 302 method:
                        ' NumeroErrore 1001, exception text kept, translation skipped.
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Because the block below is skipped, StringaDescrizioneErrore30 is not
                        ' consulted for 1001 and the exception message stays in StringaErrore.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        ' ErroreFunzione depends only on the sign of the code, independently of
                        ' which message is chosen next.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the procedure's own @StringaErrore text; every
                        ' other code, success codes included, is replaced by
                        ' StringaDescrizioneErrore30's text. Example: 1 gives ErroreFunzione False
                        ' with the looked-up text for (name, 1); -2 gives ErroreFunzione True with
                        ' the procedure's message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' Same single close point as the 302 method: reached after any outcome on an opened
            ' connection.
            Connessione.Close()
        Else
            ' Open failed: ErroreFunzione True, NumeroErrore 0, and StringaErrore holding the
            ' exception text.
            ErroreFunzione = True
        End If

    End Sub

    '   Crea o modifica il documento SIDDocumento del servizio SIDServizioEnterprise,
    '   SIDGruppoDiServizi e SIDOrganizzazione con gli argomenti inseriti
    '   Parametri:
    '   - SIDOrganizzazione, SIDDocumento, Nome Documento, IsLink,
    '   - SIDServizioEnterprise e SIDGruppodiServizi (non facoltativi)
    '    versione 2.0
    '   SIDGruppodiServizio non facoltativo
    '   versione 1.0
    '   Creazione: 06/03/2007
    Friend Sub SPDocumentoServizioEnterpriseCreaOModifica302(ByVal Server As String, ByVal DataBase As String, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDGruppoDiServizi As Guid, _
                                           ByVal SIDServizioEnterprise As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento As Byte())


        ' Same connection, existence-check and parameter sequence as the delete methods, with
        ' three extra inputs for the document's name, link flag and content bytes.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Errore As Boolean


        'Indico l'azione che deve essere compiuta
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoServizioEnterpriseCreaOModifica).NomeOggetto

        ' Reset here as in every method; the shared members then describe only this
        ' create-or-modify call.
        ErroreFunzione = False
        NumeroErrore = 0
        'Apro la connessione al DB presente sul Server
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()

        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            'verifico se il comando è disponibile nella versione indicata
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            'creo un oggetto Command 
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The check uses the create-or-modify procedure's name, so a database that has the
            ' delete procedure but lacks this one still stops here with the not-available message.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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

                    ' From here the same binding pattern applies: two output parameters first,
                    ' then the inputs, all matched to the procedure by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    With Comando
                        .CommandType = CommandType.StoredProcedure
                    End With
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The four identifiers locate the document within organization, service group
                    ' and service; which ones must already exist is decided by the procedure and
                    ' reported through @Ritorno.
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDGruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDServizioEnterprise

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    ' Sent as VarChar rather than NVarChar, so characters outside the database
                    ' code page may be altered on the way; with no Size set, the length is taken
                    ' from the value.
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    ' The Boolean becomes a SQL bit, 1 for True and 0 for False.
                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    ' The byte array is sent whole as the Image type; the method neither inspects
                    ' nor limits its size before execution.
                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    Try
                        ' Execution failures here also set NumeroErrore 1001 and skip translation,
                        ' exactly as in the delete methods.
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The output Object converts implicitly to Integer; this code alone
                        ' decides both ErroreFunzione and the message below.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' Same fallback as elsewhere: a value that cannot become a String
                            ' leaves an empty message.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Create-or-modify mapping: 1 created and 2 modified are both success; -2
                        ' and -1 share an empty case so the procedure's own message survives.
                        ' Example: 2 gives ErroreFunzione False with the modified text, -10 gives
                        ' True with the same-name text.
                        Select Case NumeroErrore
                            Case -2, -1
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                            Case -10
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            ' Codes mean different things per procedure: -7 here is an empty name,
                            ' while in the delete procedure it is a missing document, so mappings
                            ' cannot be shared by number alone.
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Codes with no case get the generic text tagged with name and
                                ' code; a positive unmapped code such as 3 leaves ErroreFunzione
                                ' False while StringaErrore carries this unspecified-error text.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select
                    End If
                End If
            End If

            ' Single close point for every outcome on an opened connection.
            Connessione.Close()
        Else
            ' Open failed: nothing to close, and StringaErrore already holds the exception text.
            ErroreFunzione = True
        End If

    End Sub

    '   Crea o modifica il documento SIDDocumento del servizio SIDServizioEnterprise,
    '   SIDGruppoDiServizi e SIDOrganizzazione con gli argomenti inseriti
    '   Parametri:
    '   - SIDOrganizzazione, SIDDocumento, Nome Documento, IsLink,
    '   - SIDServizioEnterprise e SIDGruppodiServizi (non facoltativi)
    '    versione 2.0
    '   SIDGruppodiServizio non facoltativo
    '   versione 1.0
    '   Creazione: 06/03/2007
    Friend Sub SPDocumentoServizioEnterpriseCreaOModifica303(ByVal Server As String, ByVal DataBase As String, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDGruppoDiServizi As Guid, _
                                           ByVal SIDServizioEnterprise As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento As Byte())

        ' Identical to SPDocumentoServizioEnterpriseCreaOModifica302 up to execution; afterwards
        ' the return code is translated by StringaDescrizioneErrore30 rather than by a local
        ' Select Case.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Errore As Boolean

        'Indico l'azione che deve essere compiuta
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoServizioEnterpriseCreaOModifica).NomeOggetto

        ' Reset as in every method, since the shared members still hold the previous call's
        ' outcome.
        ErroreFunzione = False
        NumeroErrore = 0
        'Apro la connessione al DB presente sul Server
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()

        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            'verifico se il comando è disponibile nella versione indicata
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            'creo un oggetto Command 
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Same existence check as the other methods; the procedure is called only if this dbo
            ' object exists in Sysobjects.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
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

                    Comando = New SqlCommand(NomeComando, Connessione)
                    With Comando
                        .CommandType = CommandType.StoredProcedure
                    End With
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDGruppoDiServizi

                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDServizioEnterprise

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink

                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image

                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' As in the 302 create-or-modify method, the content bytes are passed
                    ' unchanged as the Image type.
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

                    Try
                        Comando.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 again marks an execution exception; translation is skipped, so the
                        ' exception text stays in StringaErrore.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        ' The sign alone sets ErroreFunzione: codes 1 and 2 succeed, zero and
                        ' negatives fail, whatever message follows.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the procedure's message; all others, including the
                        ' success codes 1 and 2, take the text StringaDescrizioneErrore30 returns
                        ' for this procedure name and code.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' Closed once work on the opened connection is over; an open failure goes to the Else
            ' instead.
            Connessione.Close()
        Else
            ' Open failed: ErroreFunzione True, NumeroErrore 0, and StringaErrore holding the
            ' exception text.
            ErroreFunzione = True
        End If

    End Sub


End Class
