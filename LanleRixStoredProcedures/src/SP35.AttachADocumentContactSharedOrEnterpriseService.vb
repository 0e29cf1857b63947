' Attaches a document or link to a ticket by calling one of three SQL Server stored procedures.
' The three Subs differ only in the schema code that picks the procedure. Each call runs the same
' steps: look up the procedure name in Schema_internal, open a connection, check in sysobjects
' that the procedure exists in dbo, bind thirteen parameters, execute it, then translate the
' integer return code. No Sub returns a value. Results go into the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Callers must read
' those fields right after the call, before another method of the class overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Variabili Locali"

#End Region

#Region "Stored"

    ''' <summary>
    ''' Consente di associare un documento ad un ticket di cui sono il contact
    ''' </summary>
    ''' <param name="NomeServer">Nome Server</param>
    ''' <param name="NomeDataBase">Nome Data Base</param>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoChiamata">Id Customer</param>
    ''' <param name="AnnoRiferimento">Anno Riferimento</param>
    ''' <param name="NumeroChiamata">Numero chiamata</param>
    ''' <param name="SIDDocumento">Id documento da agganciare</param>
    ''' <param name="NomeDocumento">Nome documento da agganciare</param>
    ''' <param name="IsLink">Indica se si tratta di un link (vero) oppure di un documento (False)</param>
    ''' <param name="ImageDocumento">Binario documento da agganciare</param>
    ''' <param name="TestoWorkinfo">Testo Workinfo</param>
    ''' <param name="SwPublic">Visibilita del workinfo da creare</param>
    Friend Sub SPAttachADocumentToATicketWhereWelteRiaTheContact350(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Int16, _
                                                        ByVal NumeroChiamata As Int32, _
                                                        ByVal SIDDocumento As System.Guid, _
                                                        ByVal NomeDocumento As System.String, _
                                                        ByVal IsLink As Boolean, _
                                                        ByVal ImageDocumento As Byte(),
                                                        ByVal TestoWorkinfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' The schema table maps the fixed code to the real procedure name, so the name in the
        ' database can differ from the code. The name is kept in a shared field because both the
        ' existence check and the error translation below reuse it.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketWhereWelteRiaTheContact).NomeOggetto

        ' The shared status is reset first so that a failure left by an earlier call cannot leak
        ' into this one.
        ErroreFunzione_internal = False
        ' NumeroErrore_internal stays 0 on every path that stops before execution: a failed open,
        ' a failed existence query, a missing procedure or a failed command setup.
        NumeroErrore_internal = 0

        'Definizione Ambiente ADO
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' This is the only early exit in the Sub. Every later path, success or failure, reaches
        ' the Close at the end.
        Try
            cn.Open()
        Catch ex As Exception
            ' Only the flag and the message are set here. The connection never opened, so nothing
            ' needs closing.
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        ' The procedure is looked up before it is called. A database without this procedure then
        ' gives a readable message instead of a SQL execution error.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim cm As New SqlCommand(StringaSQL_internal, cn)
        ' object_id gets the dbo-qualified, bracketed name, so a procedure named X is looked up as
        ' [dbo].[X]. A procedure in another schema is not found. Passing the name as a parameter
        ' keeps it out of the SQL text.
        cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' If the query throws, the flag is already set, so the reader below is never touched
            ' and the procedure is not called.
            TabellaSQL_internal = cm.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Any row means the object exists. The returned columns are never read.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' This is the message callers see when the database does not contain the
                    ' procedure.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the procedure runs on the same connection. By
                ' default SqlClient refuses a second command while a reader is open.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                'Preparazione Comando SQL
                cm = New SqlCommand(NomeComando_internal, cn)
                ' The command text is only the procedure name. CommandType.StoredProcedure makes
                ' SqlClient call it by name with the parameters bound below.
                cm.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                'Definizione Parametri
                NomeParametroSQL_internal = "@Ritorno"
                ' @Ritorno is bound as an Output parameter, not a ReturnValue. The procedure must
                ' therefore declare it as an OUTPUT argument with this exact name.
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A string output parameter needs an explicit size, and 4000 caps the length of
                ' the message that can come back.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The rights switch is passed through unchanged. This method makes no rights check
                ' of its own.
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                ' Int16 matches SmallInt, so the year value is sent without conversion.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                ' No size is given, so SqlClient infers it from the length of the string. VarChar
                ' is not Unicode, unlike the NVarChar used for the workinfo text.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                ' The whole Byte array goes in one parameter of the Image type, so it is held in
                ' memory for the whole call.
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' With no size set, the NVarChar length is inferred from TestoWorkinfo, as for the
                ' document name.
                cm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                'Esecuzione
                Try
                    ' The output parameters are filled once the procedure completes, even though
                    ' ExecuteNonQuery returns only a row count, which is ignored here.
                    cm.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' The value 1001 marks a failure of the call itself. The return-code handling
                    ' below is skipped, so StringaErrore_internal keeps the raw exception text,
                    ' and any error the procedure raises arrives here as an exception.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try


                ' This block runs only when the call completed, so the output parameters hold
                ' whatever the procedure set.
                If ErroreFunzione_internal = False Then
                    'Controllo contenuto valore di ritorno
                    Try
                        ' If @Ritorno comes back as DBNull or cannot be converted, CInt throws and
                        ' the code is forced to -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' The procedure's own message replaces any conversion text stored just
                        ' above. A DBNull here makes CStr throw, which leaves an empty string.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' A positive code means success, and zero or a negative code means failure.
                    ' For example, @Ritorno = 5 sets the flag to False, while 0 or -3 sets it to
                    ' True.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ' Zero counts as failure too, so a procedure that never assigns @Ritorno
                        ' is reported as an error: the 0 sent in comes back unchanged.
                        ErroreFunzione_internal = True
                    End If

                    'Traduzione Codice Errore
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        ' For every code except -1 and -2, including positive success codes, the
                        ' @StringaErrore text is replaced by the description for this procedure
                        ' and code. The procedure's own message survives only for -1 and -2. For
                        ' example, 5 yields the description of code 5, while -2 keeps the server
                        ' text.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If
        End If

        ' Releases the connection on every path that got past the open, whether the existence
        ' check or the execution failed or succeeded.
        cn.Close()

    End Sub

    ''' <summary>
    ''' Consente di associare un documento ad un ticket shared with me
    ''' </summary>
    ''' <param name="NomeServer">Nome Server</param>
    ''' <param name="NomeDataBase">Nome Data Base</param>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoChiamata">Id Customer</param>
    ''' <param name="AnnoRiferimento">Anno Riferimento</param>
    ''' <param name="NumeroChiamata">Numero chiamata</param>
    ''' <param name="SIDDocumento">Id documento da agganciare</param>
    ''' <param name="NomeDocumento">Nome documento da agganciare</param>
    ''' <param name="IsLink">Indica se si tratta di un link (vero) oppure di un documento (False)</param>
    ''' <param name="ImageDocumento">Binario documento da agganciare</param>
    ''' <param name="TestoWorkinfo">Testo Workinfo</param>
    ''' <param name="SwPublic">Visibilita del workinfo da creare</param>
    Friend Sub SPAttachADocumentToATicketSharedWithMe350(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Int16, _
                                                        ByVal NumeroChiamata As Int32, _
                                                        ByVal SIDDocumento As System.Guid, _
                                                        ByVal NomeDocumento As System.String, _
                                                        ByVal IsLink As Boolean, _
                                                        ByVal ImageDocumento As Byte(),
                                                        ByVal TestoWorkinfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' The flow is the same as the first Sub; only the schema code differs. Any change to the
        ' parameter list must be made in all three Subs, because each builds its own command.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketSharedWithMe).NomeOggetto

        ' The reset comes before any work so that the shared fields describe this call only.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Definizione Ambiente ADO
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Leaves before the existence query, with NumeroErrore_internal still 0.
            Exit Sub
        End Try

        ' object_id returns NULL for an unknown name, so the query returns no rows and the version
        ' message below is set.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim cm As New SqlCommand(StringaSQL_internal, cn)
        ' The same dbo-qualified, bracketed form as in the first Sub.
        cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' A failed reader leaves the flag set and skips both the row check and the procedure
            ' call.
            TabellaSQL_internal = cm.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing here frees the connection for the stored procedure command built next.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                'Preparazione Comando SQL
                cm = New SqlCommand(NomeComando_internal, cn)
                ' A new SqlCommand starts with an empty parameter collection, so @NomeOggetto from
                ' the existence check is not carried into the procedure call.
                cm.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                'Definizione Parametri
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SqlClient passes stored procedure parameters by name. Each name added here must
                ' therefore match the procedure's argument name exactly, while the order of Add
                ' calls does not matter.
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ' Both output parameters are read back after execution by these same names.
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                'Esecuzione
                Try
                    ' An error raised inside the procedure surfaces here as an exception. It is
                    ' caught like a connection failure and gets the same 1001 marker.
                    cm.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try


                If ErroreFunzione_internal = False Then
                    'Controllo contenuto valore di ritorno
                    Try
                        ' The code is read and interpreted as in the first Sub: positive means
                        ' success, and an unreadable value becomes -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' The server message is read only when the call completed. It is kept only
                        ' if the code turns out to be -1 or -2.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' The flag is set from the code alone, whatever text came back in
                    ' @StringaErrore.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    'Traduzione Codice Errore
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        ' Translation uses the resolved procedure name and the code cast to
                        ' CodiciErrore35. Visual Basic allows the cast even when the integer has
                        ' no matching enum member.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If
        End If

        ' The connection is closed whether the procedure succeeded or failed.
        cn.Close()

    End Sub

    ''' <summary>
    ''' Consente di associare un documento ad un ticket su un servizio di impresa
    ''' </summary>
    ''' <param name="NomeServer">Nome Server</param>
    ''' <param name="NomeDataBase">Nome Data Base</param>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoChiamata">Id Customer</param>
    ''' <param name="AnnoRiferimento">Anno Riferimento</param>
    ''' <param name="NumeroChiamata">Numero chiamata</param>
    ''' <param name="SIDDocumento">Id documento da agganciare</param>
    ''' <param name="NomeDocumento">Nome documento da agganciare</param>
    ''' <param name="IsLink">Indica se si tratta di un link (vero) oppure di un documento (False)</param>
    ''' <param name="ImageDocumento">Binario documento da agganciare</param>
    ''' <param name="TestoWorkinfo">Testo Workinfo</param>
    ''' <param name="SwPublic">Visibilita del workinfo da creare</param>
    Friend Sub SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith350(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Int16, _
                                                        ByVal NumeroChiamata As Int32, _
                                                        ByVal SIDDocumento As System.Guid, _
                                                        ByVal NomeDocumento As System.String, _
                                                        ByVal IsLink As Boolean, _
                                                        ByVal ImageDocumento As Byte(),
                                                        ByVal TestoWorkinfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' Selects the enterprise-service procedure. Everything after this line mirrors the other
        ' two Subs step for step.
        NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith).NomeOggetto

        ' As in the other Subs, the status is cleared before the connection is opened.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Definizione Ambiente ADO
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            cn.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' The early exit leaves no connection to close, and NumeroErrore_internal stays 0.
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        Dim cm As New SqlCommand(StringaSQL_internal, cn)
        ' The procedure must sit in the dbo schema to pass this check.
        cm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = cm.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The same resource message as in the other Subs, so a caller cannot tell from
                    ' the text alone which procedure was missing.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the second command reuses the connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                'Preparazione Comando SQL
                cm = New SqlCommand(NomeComando_internal, cn)
                ' Building the command only names the procedure. A missing procedure was already
                ' caught by the sysobjects check.
                cm.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                'Definizione Parametri
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same 4000-character cap on the returned message as in the other Subs.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDDocumento"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                NomeParametroSQL_internal = "@NomeDocumento"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                NomeParametroSQL_internal = "@IsLink"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = IsLink

                NomeParametroSQL_internal = "@ImageDocumento"
                TipoParametroSQL_internal = SqlDbType.Image
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The Byte array is bound as given, in a single Image parameter.
                cm.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = cm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                cm.Parameters(NomeParametroSQL_internal).Value = SwPublic

                'Esecuzione
                Try
                    ' Output values are available only after this call completes without an
                    ' exception.
                    cm.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' Same 1001 marker as the other Subs. The exception text is kept because
                    ' translation is skipped.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try


                If ErroreFunzione_internal = False Then
                    'Controllo contenuto valore di ritorno
                    Try
                        ' A positive code means success, and any code that cannot be converted
                        ' becomes -1.
                        NumeroErrore_internal = CInt(cm.Parameters("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' A DBNull message leaves an empty string rather than throwing.
                        StringaErrore_internal = CStr(cm.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' For example, a returned 0 sets the flag to True even if @StringaErrore is
                    ' empty.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    'Traduzione Codice Errore
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        ' Only -1 and -2 keep the server text; every other code gets the
                        ' translated description.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If
        End If

        ' Closed on every path after a successful open, as in the other two Subs.
        cn.Close()

    End Sub


#End Region

End Class
