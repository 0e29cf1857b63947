' Calls one of three stored procedures that each take the same nine parameters: a ticket key made
' of two GUIDs, a year and a number, plus a work-info text and a public flag. Each method opens
' its own connection and uses sysobjects to check that the procedure exists under dbo. It then
' binds the parameters, runs the procedure and turns the returned code and text into the shared
' fields NumeroErrore_internal, StringaErrore_internal and ErroreFunzione_internal. The methods
' return nothing directly, so callers read those fields after the call. Every call overwrites the
' fields, so they hold only the latest outcome.
Imports System.Data.SqlClient

Partial Public Class SP35
    ''' <summary>
    ''' Steps are: resolve the procedure name, open the connection, check the procedure exists, then
    ''' run it. The outcome lives in the class fields, not in a return value.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketSharedWithMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        'Impostazione degli attributi della classe
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketSharedWithMe).NomeOggetto
        ' The flag and code are reset first, so a later failure starts from a clean state.
        ' StringaErrore_internal is not reset and keeps the previous call's text until some step
        ' writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Creo un nuovo oggetto connessione
        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        ' Se non riesce allora ...
        Try
            ' If opening fails, the message is kept and the method leaves through Exit Sub instead
            ' of the closing label, because there is no open connection to close.
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione_internal = True
            Exit Sub
        End If
        ' Impostazione dell'oggetto comando capire se la stored esiste
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id resolves the bracketed name, and a matching sysobjects row means the procedure
        ' is present. A database without it then gets a resource message instead of a SQL
        ' execution error.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        ' Example: a schema name MyProc becomes [dbo].[MyProc], so only the dbo schema is
        ' searched. The name goes in as a parameter, not into the SQL text.
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' A failed lookup jumps to the label, so the open connection is still closed.
        If ErroreFunzione_internal = True Then GoTo EsciDaSPAddAWorkinfoToATicketSharedWithMe350
        With TabellaSQL_internal
            ' HasRows is enough here; the row contents are never read.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before ExecuteNonQuery below, because a connection cannot
            ' run another command while a reader is open on it unless multiple active result sets
            ' are enabled.
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsciDaSPAddAWorkinfoToATicketSharedWithMe350
        ' Creo un nuovo oggetto comando
        Try
            ' The check command is replaced. StoredProcedure makes the text a procedure name, and
            ' parameters are matched by name.
            Cmd = New SqlCommand(NomeComando_internal, Cn)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EsciDaSPAddAWorkinfoToATicketSharedWithMe350
        End Try
        ' Aggiungo i parametri
        ' Parametro 1
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno is an Output parameter, not ReturnValue, so the procedure must declare it. Its
        ' value after execution becomes the status code.
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione della Direzione e del Valore Iniziale del Parametro 1
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        ' Parametro 2
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione della Dimensione, della Direzione e del Valore Iniziale del Parametro 2
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output
        ' Parametro 3
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 3
        Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        ' Parametro 4
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 4
        Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        ' Parametro 5
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 5
        Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
        ' Parametro 6
        NomeParametroSQL_internal = "@AnnoRiferimento"
        ' SmallInt matches the Short argument, range -32768 to 32767.
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 6
        Cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
        ' Parametro 7
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 7
        Cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
        ' Parametro 8
        NomeParametroSQL_internal = "@TestoWorkInfo"
        ' VarChar with no Size: the length sent follows the string, and the text is sent as
        ' non-Unicode, unlike the NVarChar error text.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 8
        Cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
        ' Parametro 9
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 9
        Cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic
        ' Chiamata alla Stored Procedure
        Try
            ' A SQL error raised inside the procedure arrives here as code 1001 with the exception
            ' text. The jump then skips reading the output parameters.
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo EsciDaSPAddAWorkinfoToATicketSharedWithMe350
        End Try
        ' Gestione della Valore di Ritorno
        Try
            ' If the procedure leaves @Ritorno NULL, casting the DBNull fails and the code becomes
            ' -1.
            NumeroErrore_internal = CType(Cmd.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        ' Valorizzazione dell'Attributo Stringa di Errore
        Try
            ' This overwrites any message set just above. After a failed @Ritorno cast, the text
            ' comes from @StringaErrore, or is empty when that is also NULL.
            StringaErrore_internal = CType(Cmd.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try
        ' Valorizzazione dell'Attributo Errore Funzione
        If NumeroErrore_internal > 0 Then
            ' Only a positive code counts as success. Example: @Ritorno 1 gives
            ' ErroreFunzione_internal False, while 0 or -2 gives True.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Gestione di Errori Specifica della Stored Procedure
        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            ' The cast to CodiciErrore35 accepts any integer, whether or not it names a defined
            ' member. The description is looked up by both procedure name and code.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If
' Every path after a successful open ends here, so the connection is closed once. Only the
' open-failure path skips this label.
EsciDaSPAddAWorkinfoToATicketSharedWithMe350:
        ' Chiusura della Connessione
        Cn.Close()
    End Sub
    ''' <summary>
    ''' Runs the same sequence, with the same nine parameters, as
    ''' SPAddAWorkinfoToATicketSharedWithMe350. Only the object code that picks the procedure name
    ''' differs, which also changes the name used for the error description.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        'Impostazione degli attributi della classe
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Creo un nuovo oggetto connessione
        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        ' Se non riesce allora ...
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        ' On an open failure ErroreFunzione_internal becomes True, but NumeroErrore_internal stays
        ' 0. Callers should test the flag, not the code.
        If ErroreConnessione Then
            ErroreFunzione_internal = True
            Exit Sub
        End If
        ' Impostazione dell'oggetto comando capire se la stored esiste
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        ' The existence check is bound to dbo, so a procedure in another schema reads as
        ' unavailable.
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' A lookup exception and a missing procedure both end at the label, but only the missing
        ' case sets the resource message.
        If ErroreFunzione_internal = True Then GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350
        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing here frees the connection for the procedure call below.
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350
        ' Creo un nuovo oggetto comando
        Try
            Cmd = New SqlCommand(NomeComando_internal, Cn)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350
        End Try
        ' Aggiungo i parametri
        ' Parametro 1
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione della Direzione e del Valore Iniziale del Parametro 1
        ParametroSQL_internal.Value = 0
        ' The initial value 0 is only a placeholder. The procedure's output replaces it, or DBNull
        ' if the procedure never sets it.
        ParametroSQL_internal.Direction = ParameterDirection.Output
        ' Parametro 2
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione della Dimensione, della Direzione e del Valore Iniziale del Parametro 2
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ' Direction Output lets the procedure send back its own message, which the mapping step
        ' may later replace.
        ParametroSQL_internal.Direction = ParameterDirection.Output
        ' Parametro 3
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 3
        Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        ' Parametro 4
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 4
        Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        ' Parametro 5
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 5
        Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
        ' Parametro 6
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 6
        Cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
        ' Parametro 7
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 7
        Cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
        ' Parametro 8
        NomeParametroSQL_internal = "@TestoWorkInfo"
        ' The work-info text is passed as-is, with no trimming or length check on this side.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 8
        Cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
        ' Parametro 9
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 9
        Cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic
        ' Chiamata alla Stored Procedure
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            ' 1001 is the only code set on this side rather than returned by the procedure.
            ' Because of the jump, it never reaches the description mapping.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350
        End Try
        ' Gestione della Valore di Ritorno
        Try
            NumeroErrore_internal = CType(Cmd.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        ' Valorizzazione dell'Attributo Stringa di Errore
        Try
            ' Text left NULL by the procedure becomes an empty string here, not Nothing.
            StringaErrore_internal = CType(Cmd.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try
        ' Valorizzazione dell'Attributo Errore Funzione
        If NumeroErrore_internal > 0 Then
            ' With @Ritorno 5, for example, the call counts as a success and 5 is still mapped to
            ' a description below.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Gestione di Errori Specifica della Stored Procedure
        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If
' The connection is closed only here, after the output values have been read.
EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350:
        ' Chiusura della Connessione
        Cn.Close()
    End Sub
    ''' <summary>
    ''' Identical to the two methods above, except that the object code resolves to a third
    ''' procedure name.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        'Impostazione degli attributi della classe
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Creo un nuovo oggetto connessione
        Dim Cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreConnessione As Boolean
        ' Se non riesce allora ...
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione Then
            ErroreFunzione_internal = True
            Exit Sub
        End If
        ' Impostazione dell'oggetto comando capire se la stored esiste
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Cn)
        ' Example: if the schema maps this code to ProcX, the lookup searches for [dbo].[ProcX].
        Cmd.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' The flag was set False just before, so True here can only mean the lookup threw.
        If ErroreFunzione_internal = True Then GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350
        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader stored in TabellaSQL_internal is closed but left assigned, so the field
            ' still refers to the closed reader after the call.
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350
        ' Creo un nuovo oggetto comando
        Try
            ' Creating the command and setting its type rarely fail, but any error still routes
            ' through the label so the connection gets closed.
            Cmd = New SqlCommand(NomeComando_internal, Cn)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350
        End Try
        ' Aggiungo i parametri
        ' Parametro 1
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione della Direzione e del Valore Iniziale del Parametro 1
        ParametroSQL_internal.Value = 0
        ' The parameters can be added in any order, since a StoredProcedure command matches them
        ' by name.
        ParametroSQL_internal.Direction = ParameterDirection.Output
        ' Parametro 2
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione della Dimensione, della Direzione e del Valore Iniziale del Parametro 2
        ParametroSQL_internal.Size = 4000
        ' Starting from an empty string keeps the value non-null before execution.
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output
        ' Parametro 3
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 3
        Cmd.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        ' Parametro 4
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 4
        Cmd.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        ' Parametro 5
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 5
        Cmd.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
        ' Parametro 6
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 6
        Cmd.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
        ' Parametro 7
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 7
        Cmd.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
        ' Parametro 8
        NomeParametroSQL_internal = "@TestoWorkInfo"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 8
        Cmd.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo
        ' Parametro 9
        NomeParametroSQL_internal = "@SwPublic"
        ' The Boolean maps to Bit: True is sent as 1 and False as 0.
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        'Gestione del Valore Iniziale del Parametro 9
        Cmd.Parameters(NomeParametroSQL_internal).Value = SwPublic
        ' Chiamata alla Stored Procedure
        Try
            ' ExecuteNonQuery does not read result sets, so only the output parameters carry data
            ' back.
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350
        End Try
        ' Gestione della Valore di Ritorno
        Try
            ' The code comes from the Output parameter, not from a RETURN statement.
            NumeroErrore_internal = CType(Cmd.Parameters("@Ritorno").Value, Integer)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        ' Valorizzazione dell'Attributo Stringa di Errore
        Try
            StringaErrore_internal = CType(Cmd.Parameters("@StringaErrore").Value, String)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try
        ' Valorizzazione dell'Attributo Errore Funzione
        If NumeroErrore_internal > 0 Then
            ' Zero counts as failure, together with every negative value.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Gestione di Errori Specifica della Stored Procedure
        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If
' The method's final step: closing the connection here covers success as well as every failure
' after the open.
EsciDaSPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350:
        ' Chiusura della Connessione
        Cn.Close()
    End Sub
End Class
