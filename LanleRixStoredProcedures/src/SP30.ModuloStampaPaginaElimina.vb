' Runs three stored procedures through four methods: one adds an element to a form page, two
' delete a page, and one creates or renames a page. Each method opens its own connection from
' Server and DataBase and follows the same sequence. It resets ErroreFunzione and NumeroErrore,
' opens the connection, checks sysobjects for the procedure, closes that reader, then builds a
' stored-procedure command on the same connection, binds @Ritorno and the arguments, executes it
' and turns the return code into a message. Results are left in ErroreFunzione, NumeroErrore and
' StringaErrore, and NomeComando also stays set, so a caller reads them right after the call and
' before starting another of these methods. The 303 methods add an @StringaErrore output and take
' most message text from StringaDescrizioneErrore30, while the 300 methods pick resource strings
' in their own Select Case.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Adds one element to a form page. Each argument maps one to one onto a procedure parameter of
    ''' the same name. Results go to ErroreFunzione, NumeroErrore and StringaErrore rather than to a
    ''' return value.
    ''' </summary>
    Friend Sub SPModuloStampaPaginaCreaElemento303(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid, ByVal CodiceElemento As Int16, ByVal ElementoTop As Integer, ByVal ElementoLeft As Integer, ByVal ElementoWidth As Integer, ByVal ElementoHeight As Integer, ByVal ResizableNS As Boolean, ByVal ResizableWE As Boolean, ByVal ImageElemento As Byte(), ByVal FontName As String, ByVal FontSize As Byte, ByVal ForeColor As Integer, ByVal ForeColorTransparent As Boolean, ByVal BackColor As Integer, ByVal BackColorTransparent As Boolean, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderline As Boolean, ByVal FontHorizontalAlignment As Byte, ByVal FontVerticalAlignment As Byte, ByVal FontFormatString As String, ByVal RigheElemento As Byte, ByVal Border As Boolean)

        ' NomeComando is resolved through Schema from the procedure code. It serves both as the
        ' name checked in sysobjects and as the command text of the call, and it keeps this value
        ' after the method returns.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaCreaElemento).NomeOggetto
        ' Only ErroreFunzione and NumeroErrore are reset here. StringaErrore is not cleared at
        ' entry, but every path below assigns it before the method ends, so it never carries text
        ' from an earlier call.
        ErroreFunzione = False
        NumeroErrore = 0

        ' StringaConnessione builds the connection string from Server and DataBase. Each call
        ' opens a connection of its own, and it is shared only between the lookup and the
        ' procedure call of this method.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ErroreConnessione As Boolean = False
        Try
            ' Failures such as an unreachable server, a missing database or a rejected login are
            ' caught here, so no exception leaves the method from this step. The message goes to
            ' StringaErrore instead.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' When the connection cannot be opened, NumeroErrore stays 0 and no command is built. Only
        ' StringaErrore carries the cause.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Only whether a row exists matters. No column of the returned row is ever read.
        StringaSQL = "Select * from Sysobjects"
        ' object_id resolves the bracketed name "[dbo].[<procedure>]". No row means this database
        ' version does not have the procedure, so the call stops with a resource message instead
        ' of failing later with a SQL error.
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        ' The procedure name travels as a parameter value, so it never becomes part of the SQL
        ' text of this lookup.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            ' TabellaSQL is read below only when ExecuteReader did not throw, because the HasRows
            ' check is guarded by ErroreFunzione. If the lookup throws, NumeroErrore stays 0 and
            ' every later step is skipped.
            TabellaSQL = Comando.ExecuteReader()

        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                ' The filter is on the object id, so at most one row can come back. HasRows
                ' reports it without reading it.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' NumeroErrore stays 0 here, the same value a procedure return of 0 would
                    ' leave, so only the message text tells the caller that the procedure was
                    ' never called.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the stored procedure runs. It runs on the same
                ' connection, and SqlClient refuses to start another command there while a data
                ' reader is still open.
                .Close()
            End With
        End If

        ' Everything from here runs only when the lookup found the procedure. A missing procedure
        ' keeps the resource message set above and goes straight to Close.
        If Not ErroreFunzione Then
            Try
                ' The earlier lookup command is replaced here. The same open connection is reused
                ' for the procedure call.
                Comando = New SqlCommand(NomeComando, Connessione)
                ' With StoredProcedure the command text is the procedure name itself. SqlClient
                ' passes each parameter added below by name, so every name must match a parameter
                ' the procedure declares.
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then
                ' @Ritorno carries the procedure's status code. It is read back after execution
                ' and decides both ErroreFunzione and the final message.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ' Output direction: the value the procedure assigns is read back after
                ' ExecuteNonQuery.
                ParametroSQL.Direction = ParameterDirection.Output

                ' Unlike @Ritorno, this output carries free text from the procedure. That text is
                ' kept only for codes -1 and -2 further down.
                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' SqlClient rejects a string output parameter whose Size is left at zero, so a
                ' size must be set. 4000 is the longest non-max NVarChar length, and any longer
                ' message from the procedure comes back truncated to 4000 characters.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Add returns the new parameter, and Parameters(name) finds that same parameter
                ' again, so setting Value through either one reaches the same object.
                Comando.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                NomeParametroSQL = "@SIDPagina"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDPagina

                NomeParametroSQL = "@CodiceElemento"
                TipoParametroSQL = SqlDbType.SmallInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = CodiceElemento

                ' Position and size are passed as the Integers received. No range check is made
                ' here, so zero or negative values reach the procedure unchanged.
                NomeParametroSQL = "@ElementoTop"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ElementoTop

                NomeParametroSQL = "@ElementoLeft"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ElementoLeft

                NomeParametroSQL = "@ElementoWidth"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ElementoWidth

                NomeParametroSQL = "@ElementoHeight"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ElementoHeight

                ' Booleans bind to Bit: True is sent as 1 and False as 0.
                NomeParametroSQL = "@ResizableNS"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ResizableNS

                NomeParametroSQL = "@ResizableWE"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ResizableWE

                NomeParametroSQL = "@ImageElemento"
                TipoParametroSQL = SqlDbType.Image
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The byte array is passed as it is. Nothing is not turned into DBNull.Value here,
                ' and SqlClient treats a parameter whose Value is Nothing differently from one
                ' holding DBNull.
                Comando.Parameters(NomeParametroSQL).Value = ImageElemento

                NomeParametroSQL = "@FontName"
                ' No Size is set, so the length is taken from each value. Characters that the
                ' database code page cannot represent in varchar are converted on the way in.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontName

                ' Byte maps to TinyInt and Int16 maps to SmallInt with identical ranges, so these
                ' values cannot overflow on the client side. FontSize, for example, is always
                ' 0–255.
                NomeParametroSQL = "@FontSize"
                TipoParametroSQL = SqlDbType.TinyInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontSize

                ' The color is sent as the raw Integer received. Its Transparent flag travels
                ' beside it as a separate Bit and does not change the color value sent.
                NomeParametroSQL = "@ForeColor"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ForeColor

                NomeParametroSQL = "@ForeColorTransparent"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = ForeColorTransparent

                NomeParametroSQL = "@BackColor"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = BackColor

                NomeParametroSQL = "@BackColorTransparent"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = BackColorTransparent

                NomeParametroSQL = "@FontBold"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontBold

                NomeParametroSQL = "@FontItalic"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontItalic

                NomeParametroSQL = "@FontUnderline"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontUnderline

                ' The alignment codes are bytes. They are not checked here against any set of
                ' allowed values.
                NomeParametroSQL = "@FontHorizontalAlignment"
                TipoParametroSQL = SqlDbType.TinyInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontHorizontalAlignment

                NomeParametroSQL = "@FontVerticalAlignment"
                TipoParametroSQL = SqlDbType.TinyInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontVerticalAlignment

                ' Like @FontName, this is a VarChar with no Size, so its length follows the value
                ' passed.
                NomeParametroSQL = "@FontFormatString"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = FontFormatString

                NomeParametroSQL = "@RigheElemento"
                TipoParametroSQL = SqlDbType.TinyInt
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = RigheElemento

                NomeParametroSQL = "@Border"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = Border

                Try
                    ' The affected-row count that ExecuteNonQuery returns is ignored. The outcome
                    ' is judged only from the output parameters read below.
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    ' 1001 marks an exception raised by the call itself, such as a timeout or a
                    ' parameter list the procedure does not accept. It keeps these apart from the
                    ' codes the procedure returns through @Ritorno.
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    ' The return code is read only when the call did not throw. After an
                    ' exception, NumeroErrore keeps 1001.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        ' If the procedure leaves @StringaErrore as NULL, the DBNull value cannot
                        ' be converted to String and the assignment throws. The catch turns that
                        ' case into an empty message.
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch Errore As Exception
                        ' This empty text survives only for codes -1 and -2. Any other code
                        ' overwrites it just below.
                        StringaErrore = ""
                    End Try
                    ' Only a positive @Ritorno counts as success. Zero and every negative code set
                    ' ErroreFunzione.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes -1 and -2 keep the text the procedure wrote into @StringaErrore. Every
                    ' other code, successes included, replaces it with the description from
                    ' StringaDescrizioneErrore30.
                    If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                        ' For example, @Ritorno = 1 gives ErroreFunzione False and the text
                        ' StringaDescrizioneErrore30 returns for this procedure and code 1.
                        ' @Ritorno = -2 gives ErroreFunzione True and keeps the procedure's own
                        ' @StringaErrore text.
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If

            End If

        End If

        ' Reached on every path where the connection was opened. The early exit above happens only
        ' when Open failed.
        Connessione.Close()

    End Sub

    Friend Sub SPModuloStampaPaginaElimina300(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid)

        ' The procedure code is the same as in SPModuloStampaPaginaElimina303, so both methods
        ' call the same procedure name and differ only in the parameters they bind.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ErroreConnessione As Boolean = False
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        ' The name is bracketed as [dbo].[name], so object_id looks only in the dbo schema.
        ' AddWithValue infers NVarChar from the String, which matches the nvarchar argument
        ' object_id takes.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()

        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ' In this method @Ritorno is the only output. No message text comes back from the
                ' procedure, so every message below comes from resources.
                ParametroSQL.Direction = ParameterDirection.Output

                ' The page is identified by both the form key and the page key.
                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                NomeParametroSQL = "@SIDPagina"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDPagina

                Try
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    ' The status code sets ErroreFunzione first, and the Select Case then chooses
                    ' only the text. A success code such as 1 still goes through it.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Case Else also catches 0 and any unlisted positive code. For example, code 7
                    ' from procedure P gives the unspecified-error text followed by " (P [7])".
                    Select Case NumeroErrore
                        ' 1 is the only success code with text of its own. Any other positive
                        ' code, say 3, leaves ErroreFunzione False but takes the unspecified-error
                        ' text from Case Else.
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        ' -2 has no case here and falls to Case Else, unlike in
                        ' SPModuloStampaPaginaCreaOModifica300, where it has its own entry.
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -5
                            ' -5 means the page's elements could not be deleted, so the page
                            ' itself was not removed.
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_degli_elementi_associati_alla_pagina
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If

        End If

        Connessione.Close()

    End Sub

    Friend Sub SPModuloStampaPaginaElimina303(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ErroreConnessione As Boolean = False
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        ' The lookup is the same as in the other methods: it only proves the procedure exists. It
        ' cannot tell whether the procedure accepts the @StringaErrore parameter bound below, and
        ' a mismatch shows up only as code 1001 from ExecuteNonQuery.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()

        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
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
                ' As in SPModuloStampaPaginaCreaElemento303, the procedure's text is cut to 4000
                ' characters.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                NomeParametroSQL = "@SIDPagina"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDPagina

                Try
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    Try
                        StringaErrore = Comando.Parameters("@StringaErrore").Value
                    Catch Errore As Exception
                        StringaErrore = ""
                    End Try
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' For example, @Ritorno = -1 sets ErroreFunzione and keeps the procedure's
                    ' text. @Ritorno = -5 also sets ErroreFunzione, but its text is replaced. Here
                    ' -2 keeps the procedure's text as well, while SPModuloStampaPaginaElimina300
                    ' sends -2 to its generic Case Else.
                    If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If

            End If

        End If

        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Creates the page if it is new or renames it if it exists. The procedure reports which case
    ''' happened through the return code.
    ''' </summary>
    Friend Sub SPModuloStampaPaginaCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid, ByVal DescrizionePagina As String)

        ' The procedure code is the create-or-modify one. Which of the two happened is known only
        ' from the return code; nothing here checks beforehand whether the page exists.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))

        Dim ErroreConnessione As Boolean = False
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim Comando As New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = Comando.ExecuteReader()

        Catch Errore As Exception
            ErroreFunzione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = CommandType.StoredProcedure
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            ' @Ritorno and the three inputs are all that this method binds. The procedure sends no
            ' message text back, so the texts come from resources.
            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDModuloStampa"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                NomeParametroSQL = "@SIDPagina"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = SIDPagina

                ' @DescrizionePagina is a VarChar with no Size, so its length follows the value
                ' passed, and characters outside the database code page are converted on the way
                ' in.
                NomeParametroSQL = "@DescrizionePagina"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando.Parameters(NomeParametroSQL).Value = DescrizionePagina

                Try
                    Comando.ExecuteNonQuery()
                Catch Errore As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    NumeroErrore = Comando.Parameters("@Ritorno").Value
                    ' For example, a return of 2 sets ErroreFunzione False and gives the modified
                    ' text. A return of 0 sets it True and falls to Case Else, giving the
                    ' unspecified-error text followed by the procedure name and [0].
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    ' Codes 1 and 2 distinguish creation from renaming. -1 and -2 map to the same
                    ' generic execution-error message.
                    Select Case NumeroErrore
                        ' 1 and 2 are the only codes with a success text. Both leave
                        ' ErroreFunzione False from the check above.
                        Case 1
                            StringaErrore = My.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case 2
                            StringaErrore = My.Resources.Oggetto_modificato_correttamente
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -6
                            ' -6 refuses the operation because the form's dimensions have not been
                            ' set yet.
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_impostate
                        ' The same code carries different meanings in different procedures: -5
                        ' here is a missing parent object, while in SPModuloStampaPaginaElimina300
                        ' it reports that the page's elements could not be deleted. So each method
                        ' keeps its own mapping.
                        Case -5
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        ' Any code not listed ends here, including positive codes other than 1 and
                        ' 2. For those, ErroreFunzione stays False from the check above even
                        ' though the text is the unspecified-error one.
                        Case Else
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If

        End If

        ' With the pooling that SqlClient uses by default, Close returns the connection to the
        ' pool rather than ending the session with the server.
        Connessione.Close()

    End Sub

End Class
