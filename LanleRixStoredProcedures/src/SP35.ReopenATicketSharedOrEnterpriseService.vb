' Runs one of three stored procedures that reopen a ticket, and reports the outcome through class
' fields rather than through return values. Each method follows the same sequence. It opens a
' connection built by StringaConnessione, checks sysobjects to confirm the procedure exists, binds
' two output and seven input parameters, and executes. It then turns the @Ritorno code into
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. The three methods
' differ only in the object code used to look up the procedure name in Schema_internal, and every
' call overwrites the shared fields, so callers must read them before the next call on the same
' instance.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class SP35

#Region "Variabili"

#End Region ' Variabili

#Region "SP3.5.0 SPs"

    ''' <summary>
    ''' Permette la Riapertura di un WorkItem condiviso con il Caller.
    ''' </summary>
    ''' <param name="NomeServer">Nome del Server SQL.</param>
    ''' <param name="NomeDataBase">Nome del DataBase.</param>
    ''' <param name="SwTestaDirittiEsecuzione">True per eseguire il controllo dei Diritti di Accesso.</param>
    ''' <param name="SIDOrganizzazione">SID della Organizzazione Richiedente.</param>
    ''' <param name="SIDTipoChiamata">SID del Tipo Chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di Riferimento.</param>
    ''' <param name="NumeroChiamata">Numero Chiamata.</param>
    ''' <param name="TestoWorkinfo">Testo dell'Intervento di Riapertura.</param>
    ''' <param name="SwPublic">True per Workinfo Public.</param>
    ''' <remarks>Il valore di Ritorno viene inserito in "NumeroErrore_internal", mentre la Stringa di Errore si trova in "StringaErrore_internal".</remarks>
    Friend Sub SPReopenATicketSharedWithMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' The procedure name is looked up once and used three more times below: in the sysobjects
        ' existence check, as the text of the stored-procedure command, and as the key passed to
        ' StringaDescrizioneErrore35 when the return code is turned into a message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketSharedWithMe).NomeOggetto

        ' Both status fields are reset first because they are class-level state that an earlier
        ' call on this instance may have left in an error state. StringaErrore_internal is not
        ' cleared here, but every later path assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' *******************************************************
        ' Apertura connessione
        ' *******************************************************
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open leaves NumeroErrore_internal at 0 and ErroreFunzione_internal True, so the
        ' caller sees an error with code 0 and the exception text. The early exit skips Close
        ' because the connection never opened.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' *******************************************************
        ' Verifico l'esistenza della Procedura
        ' *******************************************************
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for a name that does not exist, so a missing procedure yields an
        ' empty result instead of an exception.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        ' The name is qualified with the dbo schema and bracket-quoted, and it is passed as a
        ' parameter rather than concatenated into the query text.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' If the query throws, TabellaSQL_internal is not assigned from this call and the With
            ' block below is skipped, so the error flag alone carries the failure forward.
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' A row means the procedure is installed in this database. With no row, the call
                ' is marked unavailable with the resource message while NumeroErrore_internal
                ' stays 0, and every later block is skipped through ErroreFunzione_internal.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed before the stored procedure runs, because a
                ' SqlConnection with an open reader rejects further commands unless multiple
                ' active result sets are enabled.
                .Close()
            End With
        End If

        ' ****************************************************************
        ' Parametri di Input/Output:
        ' 0) @Ritorno                        Int         Output  Codice di Errore/Informazione
        ' 1) @StringaErrore                  NVarChar    Output  Eventuale Stringa Errore/Informazione
        ' 2) @SwTestaDirittiEsecuzione       Bit         Input   Obbligatorio,  
        ' 3) @SIDOrganizzazione              UniqueIdentifier  Input 
        ' 4) @SIDTipoChiamata                UniqueIdentifier  Input 
        ' 5) @AnnoRiferimento                Short       Input 
        ' 6) @NumeroChiamata                Integer     Input 
        ' 7) @TestoWorkinfo                 NVarChar    Input Obbligatorio
        ' 8) @SwPublic                       Bit         Input Obbligatorio
        ' ****************************************************************
        If Not ErroreFunzione_internal Then
            Try
                ' Comando is replaced by a new command on the same open connection.
                ' CommandType.StoredProcedure makes SqlClient call the named procedure with the
                ' parameters below instead of parsing the name as SQL.
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then

                ' *******************************************************
                ' Parametri Ritorno
                ' *******************************************************

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' SqlClient binds stored-procedure parameters by name, so the names here, not
                ' their order, must match the procedure's signature.
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' With Output direction, ExecuteNonQuery overwrites Value with whatever the
                ' procedure assigns, and that code later decides success.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size, because SqlClient
                ' rejects a Size of 0 for an output string. 4000 is the largest NVarChar length
                ' short of MAX.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' *******************************************************
                ' Parametri di Input
                ' *******************************************************


                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The value is set through a lookup by name, which returns the same SqlParameter
                ' just stored in ParametroSQL_internal. The Boolean maps onto Bit.
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                ' SmallInt matches the Short argument, so any year value the caller can pass fits
                ' without conversion.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' No Size is given for this input, so SqlClient takes the length from the string
                ' value when the command runs.
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    ' Any exception here, including a SqlException raised by the procedure on the
                    ' server, becomes code 1001 with the exception text, and the output parameters
                    ' are then not read. For example, a timeout leaves NumeroErrore_internal =
                    ' 1001, ErroreFunzione_internal = True and the timeout message.
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' *******************************************************
                    ' Return di Ritorno
                    ' *******************************************************
                    Try
                        ' The conversion fails when @Ritorno comes back NULL, because DBNull
                        ' cannot convert to Integer. That case is recorded as -1 together with the
                        ' cast message.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' This runs even after the -1 case above and replaces that cast message
                        ' with the procedure's own text. If @StringaErrore came back NULL, the
                        ' cast throws and the message becomes an empty string.
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Only a strictly positive code counts as success. For example, 1 or 12 clear
                    ' the error flag, while 0, -1 or -5 set it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Not binds more loosely than =, so this reads as code <> -1 And code <> -2.
                    ' For every other code, successes included, the procedure's message is
                    ' replaced by the text StringaDescrizioneErrore35 returns for this procedure
                    ' and the code cast to CodiciErrore35. For example, code 5 gets that
                    ' description, while code -1 keeps the string read just above.
                    If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If
            End If
        End If
        ' The missing-procedure, failed-execution and completed paths all fall through to here, so
        ' the connection opened above is released before control returns to the caller.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Permette la Riapertura di un WorkItem su un Enterprise Service a cui si e' connessi.
    ''' </summary>
    ''' <param name="NomeServer">Nome del Server SQL.</param>
    ''' <param name="NomeDataBase">Nome del DataBase.</param>
    ''' <param name="SwTestaDirittiEsecuzione">True per eseguire il controllo dei Diritti di Accesso.</param>
    ''' <param name="SIDOrganizzazione">SID della Organizzazione Richiedente.</param>
    ''' <param name="SIDTipoChiamata">SID del Tipo Chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di Riferimento.</param>
    ''' <param name="NumeroChiamata">Numero Chiamata.</param>
    ''' <param name="TestoWorkinfo">Testo dell'Intervento di Riapertura.</param>
    ''' <param name="SwPublic">True per Workinfo Public.</param>
    ''' <remarks>Il valore di Ritorno viene inserito in "NumeroErrore_internal", mentre la Stringa di Errore si trova in "StringaErrore_internal".</remarks>
    Friend Sub SPReopenATicketOnAnEnterpriseServiceImConnectedWith350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' This method runs the same sequence as SPReopenATicketSharedWithMe350, with the same nine
        ' parameters and the same status rules. Only the object code differs, so here the
        ' procedure is the one registered under
        ' SPReopenATicketOnAnEnterpriseServiceImConnectedWith. A change to the parameter list or
        ' to the result handling has to be repeated in all three methods to keep them consistent.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAnEnterpriseServiceImConnectedWith).NomeOggetto

        ' The status fields are shared with the other two methods, so a result left by any of them
        ' is cleared here.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' *******************************************************
        ' Apertura connessione
        ' *******************************************************
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' The connection never opened, so returning without Close is correct, and
            ' NumeroErrore_internal stays 0 for this failure.
            Exit Sub
        End Try

        ' *******************************************************
        ' Verifico l'esistenza della Procedura
        ' *******************************************************
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        ' The name check runs against the database just opened, so a database that lacks this
        ' procedure is reported as unavailable rather than failing at execution.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                ' An empty result reuses the same resource message as the other methods, so
                ' callers cannot tell from the text which of the three procedures was missing,
                ' only from the method they called.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed on both branches, which frees the connection for the
                ' stored-procedure command.
                .Close()
            End With
        End If

        ' ****************************************************************
        ' Parametri di Input/Output:
        ' 0) @Ritorno                        Int         Output  Codice di Errore/Informazione
        ' 1) @StringaErrore                  NVarChar    Output  Eventuale Stringa Errore/Informazione
        ' 2) @SwTestaDirittiEsecuzione       Bit         Input   Obbligatorio,  
        ' 3) @SIDOrganizzazione              UniqueIdentifier  Input 
        ' 4) @SIDTipoChiamata                UniqueIdentifier  Input 
        ' 5) @AnnoRiferimento                Short       Input 
        ' 6) @NumeroChiamata                Integer     Input 
        ' 7) @TestoWorkinfo                 NVarChar    Input Obbligatorio
        ' 8) @SwPublic                       Bit         Input Obbligatorio
        ' ****************************************************************
        If Not ErroreFunzione_internal Then
            Try
                ' If the existence check failed, this block never runs and Comando still refers to
                ' the sysobjects query.
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then

                ' *******************************************************
                ' Parametri Ritorno
                ' *******************************************************

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' As in the first method, the output parameters are added before the inputs. Their
                ' names and the explicit 4000 size on @StringaErrore are what the read-back below
                ' depends on.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' *******************************************************
                ' Parametri di Input
                ' *******************************************************


                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 is assigned only on this path, so a caller seeing 1001 knows the
                    ' procedure call itself threw rather than returning a code.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' *******************************************************
                    ' Return di Ritorno
                    ' *******************************************************
                    Try
                        ' The read-back runs only after a successful ExecuteNonQuery. A NULL
                        ' result turns into -1 through the Catch.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Zero counts as failure here, the same as negative codes, so a procedure that
                    ' returns 0 on success would be reported as an error.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' Because -1 and -2 skip the lookup, those two codes keep whatever text came
                    ' back from @StringaErrore or the empty string. Every other code gets the
                    ' catalogue text keyed by this procedure's name.
                    If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If
            End If
        End If
        ' The connection is closed on every route that got past Open, including the
        ' missing-procedure route, where no stored procedure was executed.
        Connessione.Close()
    End Sub

    ''' <summary>
    ''' Permette la Riapertura di un WorkItem su un Enterprise Service di proprieta'.
    ''' </summary>
    ''' <param name="NomeServer">Nome del Server SQL.</param>
    ''' <param name="NomeDataBase">Nome del DataBase.</param>
    ''' <param name="SwTestaDirittiEsecuzione">True per eseguire il controllo dei Diritti di Accesso.</param>
    ''' <param name="SIDOrganizzazione">SID della Organizzazione Richiedente.</param>
    ''' <param name="SIDTipoChiamata">SID del Tipo Chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di Riferimento.</param>
    ''' <param name="NumeroChiamata">Numero Chiamata.</param>
    ''' <param name="TestoWorkinfo">Testo dell'Intervento di Riapertura.</param>
    ''' <param name="SwPublic">True per Workinfo Public.</param>
    ''' <remarks>Il valore di Ritorno viene inserito in "NumeroErrore_internal", mentre la Stringa di Errore si trova in "StringaErrore_internal".</remarks>
    Friend Sub SPReopenATicketOnAnEnterpriseServiceIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' This method is the third copy of the same sequence, this time resolving the procedure
        ' registered under SPReopenATicketOnAnEnterpriseServiceIOwn. Inputs, outputs, the
        ' existence check and the translation of @Ritorno into the status fields match the other
        ' two methods exactly.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAnEnterpriseServiceIOwn).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' *******************************************************
        ' Apertura connessione
        ' *******************************************************
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' The early exit leaves StringaErrore_internal holding the Open exception message, and
            ' no later step runs.
            Exit Sub
        End Try

        ' *******************************************************
        ' Verifico l'esistenza della Procedura
        ' *******************************************************
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim Comando As New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
        ' The same 776-length NVarChar parameter and dbo-qualified name are used here as in the
        ' other methods, so all three check the dbo schema only.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' When this branch runs, ErroreFunzione_internal True stops both the command
                    ' setup and the execution below.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing here is needed before the next command can use the same connection.
                .Close()
            End With
        End If

        ' ****************************************************************
        ' Parametri di Input/Output:
        ' 0) @Ritorno                        Int         Output  Codice di Errore/Informazione
        ' 1) @StringaErrore                  NVarChar    Output  Eventuale Stringa Errore/Informazione
        ' 2) @SwTestaDirittiEsecuzione       Bit         Input   Obbligatorio,  
        ' 3) @SIDOrganizzazione              UniqueIdentifier  Input 
        ' 4) @SIDTipoChiamata                UniqueIdentifier  Input 
        ' 5) @AnnoRiferimento                Short       Input 
        ' 6) @NumeroChiamata                Integer     Input 
        ' 7) @TestoWorkinfo                 NVarChar    Input Obbligatorio
        ' 8) @SwPublic                       Bit         Input Obbligatorio
        ' ****************************************************************
        If Not ErroreFunzione_internal Then
            Try
                Comando = New SqlCommand(NomeComando_internal, Connessione)
                ' A failure building the command is recorded with its exception text and leaves
                ' NumeroErrore_internal at 0.
                Comando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then

                ' *******************************************************
                ' Parametri Ritorno
                ' *******************************************************

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' @StringaErrore starts as an empty string, and after execution it holds the
                ' procedure's message, which may be replaced below.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' *******************************************************
                ' Parametri di Input
                ' *******************************************************


                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' TestoWorkinfo is passed as given, with no length limit or trimming in this
                ' method.
                Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                Try
                    Comando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    ' On this path NumeroErrore_internal is 1001 and the output parameters are
                    ' never read, so StringaErrore_internal keeps the exception text.
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then

                    ' *******************************************************
                    ' Return di Ritorno
                    ' *******************************************************
                    Try
                        ' The cast succeeds for any integer the procedure returns. Only a NULL
                        ' value reaches the Catch and becomes -1.
                        NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' For example, a return of 3 gives ErroreFunzione_internal False and
                    ' NumeroErrore_internal 3, while a return of -4 gives True and -4.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                        ' The code is cast to CodiciErrore35 without any range check, so the
                        ' description comes entirely from StringaDescrizioneErrore35 for this
                        ' procedure name and number.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If
            End If
        End If
        ' The connection is released here on every path that reached Open successfully, before the
        ' caller inspects the three status fields.
        Connessione.Close()
    End Sub

#End Region

End Class
