' Runs three stored-procedure operations: creating or modifying a print-module page, deleting a
' print module, and creating or modifying a print module. The page and delete operations each have
' two variants; the module operation has one. Every method follows the same sequence: look up the
' procedure name through Schema, open a connection, confirm through sysobjects that the procedure
' exists in dbo, bind parameters, execute it, then turn the integer @Ritorno into ErroreFunzione,
' NumeroErrore and StringaErrore. Those outcome values and the SQL working variables (StringaSQL,
' TabellaSQL, ParametroSQL and the rest) are class members rather than locals, so each call
' overwrites the previous call's results, and callers must read them before making another call.
' The 303 variants also receive a text @StringaErrore from the procedure, and keep it only for
' codes -1 and -2.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " Dichiarazioni "

#End Region

    Friend Sub SPModuloStampaPaginaCreaOModifica301(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByRef SIDPagina As Guid, ByVal DescrizionePagina As String)

        ' This local flag is set only by a failed Open and is tested immediately afterwards, so
        ' nothing else runs without a connection.
        Dim Errore1 As Boolean

        '*** inizializzazione della nuova stored procedure. Viene anche verificata la compatibilita'
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaCreaOModifica).NomeOggetto

        ' Both shared outcome values are reset so a previous call's result cannot leak into this
        ' one. StringaErrore is not reset here; whichever step runs last overwrites it.
        ErroreFunzione = False
        NumeroErrore = 0

        '*** connessione al database
        Dim Connessione1 As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' If Open fails, the method exits with ErroreFunzione True, NumeroErrore still 0 and
            ' StringaErrore holding the exception text. Callers must test ErroreFunzione, not
            ' NumeroErrore, to detect this case.
            Connessione1.Open()
        Catch ex As Exception
            Errore1 = True
            StringaErrore = ex.Message
        End Try

        If Errore1 = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        '*** verifica compatibilita'
        StringaSQL = "Select * from Sysobjects"
        ' The server builds the string '[dbo].[name]' from the bound parameter and passes it to
        ' object_id. The name is never spliced into the SQL text, and a row comes back only if an
        ' object with that name exists in the dbo schema.
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

        Dim Comando1 As New SqlCommand(StringaSQL, Connessione1)
        Comando1.Parameters.AddWithValue("@NomeComando", NomeComando)

        Try
            ' If the query throws, ErroreFunzione becomes True and every later block is skipped
            ' down to the final Close.
            TabellaSQL = Comando1.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                ' An empty result means this database lacks the procedure. That is reported
                ' through a resource message, with NumeroErrore left at 0.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the stored procedure.
                ' A connection cannot run a second command while a reader is open on it unless
                ' multiple active result sets are enabled.
                .Close()
            End With
        End If

        '*** inizializzazione comando
        If ErroreFunzione = False Then
            Try
                ' Comando1 is replaced with a new command, so the @NomeComando parameter of the
                ' check query is not carried into the procedure call.
                Comando1 = New SqlCommand(NomeComando, Connessione1)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        '*** esecuzione comando
        If ErroreFunzione = False Then

            '--- ritorno (1=inserito, 2=modificato, <0=errore)
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The procedure reports its outcome only through this output integer. The results
            ' block below treats values above 0 as success and maps each known code to a resource
            ' message.
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output

            '--- parametro identificativo del modulo di stampa di interesse
            NomeParametroSQL = "@SIDModuloStampa"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDModuloStampa

            '--- parametro identificativo della pagina in ingresso
            NomeParametroSQL = "@I_SIDPagina"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDPagina

            '--- parametro di output
            NomeParametroSQL = "@O_SIDPagina"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' No value is assigned because this parameter is output only; the results block reads
            ' it back after execution.
            Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

            '--- parametro descrizione della pagina
            NomeParametroSQL = "@DescrizionePagina"
            ' No Size is set, so SqlClient sizes the parameter from the length of
            ' DescrizionePagina.
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = DescrizionePagina

            Try
                ' NumeroErrore is set to 1001 only when running the procedure throws, which
                ' distinguishes that failure from codes the procedure returns. Because
                ' ErroreFunzione is now True, the results block is skipped and 1001 survives to
                ' the caller.
                Comando1.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

        End If

        '*** composizione dei risultati
        If ErroreFunzione = False Then

            ' From here on, NumeroErrore carries the procedure's own code instead of 0 or 1001.
            NumeroErrore = CInt(Comando1.Parameters("@Ritorno").Value)

            '--- recupera l'identificativo della pagina restituito dalla stored procedure
            Try
                ' If the output cannot be converted to a Guid, for example when it comes back as
                ' DBNull, SIDPagina becomes GUID_NULLO_internal and the caller's input value is
                ' discarded.
                SIDPagina = CType(Comando1.Parameters("@O_SIDPagina").Value, Guid)
            Catch ex As Exception
                SIDPagina = GUID_NULLO_internal
            End Try

            ' Only strictly positive codes count as success. A return of 0 sets ErroreFunzione
            ' True and falls to Case Else.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' StringaErrore is a status text, not only an error text: success codes 1 and 2 also
            ' fill it with a confirmation message.
            Select Case NumeroErrore
                Case 1 : StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                Case 2 : StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                Case -2 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                Case -6 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Le_dimensioni_del_modulo_non_sono_ancora_state_impostate
                Case -5 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                ' For example, a code of -7 produces the unspecified-error text followed by " (",
                ' NomeComando, " [-7])", so the procedure name and the raw code both appear in the
                ' message.
                Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
            End Select

        End If

        '*** disconnessione dal database
        Connessione1.Close()

    End Sub

    Friend Sub SPModuloStampaPaginaCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByRef SIDPagina As Guid, ByVal DescrizionePagina As String)

        '*** inizializzazione della nuova stored procedure. Viene anche verificata la compatibilita'
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaPaginaCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        '*** connessione al database
        Dim Connessione1 As New SqlConnection(StringaConnessione(Server, DataBase))
        ' The open-failure flag is declared after the connection here; its role is the same as in
        ' the other methods.
        Dim Errore1 As Boolean

        Try
            Connessione1.Open()
        Catch ex As Exception
            Errore1 = True
            StringaErrore = ex.Message
        End Try

        ' An open failure leaves NumeroErrore at 0 with the exception text in StringaErrore,
        ' exactly as in the 301 variant.
        If Errore1 = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        '*** verifica compatibilita'
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

        Dim Comando1 As New SqlCommand(StringaSQL, Connessione1)
        Comando1.Parameters.AddWithValue("@NomeComando", NomeComando)

        Try
            TabellaSQL = Comando1.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                ' The same dbo existence check applies. A missing procedure sets the not-available
                ' message and skips execution.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        '*** inizializzazione comando
        If ErroreFunzione = False Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione1)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        '*** esecuzione comando
        If ErroreFunzione = False Then

            '--- ritorno (1=inserito, 2=modificato, <0=errore)
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output

            '--- stringa errore di ritorno
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' A variable-length output parameter needs an explicit Size so SqlClient can receive
            ' the value. 4000 is the largest non-max nvarchar length.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output

            '--- parametro identificativo del modulo di stampa di interesse
            NomeParametroSQL = "@SIDModuloStampa"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDModuloStampa

            '--- parametro identificativo della pagina in ingresso
            NomeParametroSQL = "@I_SIDPagina"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDPagina

            '--- parametro di output
            NomeParametroSQL = "@O_SIDPagina"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output

            '--- parametro descrizione della pagina
            NomeParametroSQL = "@DescrizionePagina"
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = DescrizionePagina

            Try
                ' An exception here sets 1001 and the exception text. The results block is
                ' skipped, so neither the procedure's @StringaErrore nor the description function
                ' is consulted.
                Comando1.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

        End If

        '*** composizione dei risultati
        If ErroreFunzione = False Then

            NumeroErrore = CInt(Comando1.Parameters("@Ritorno").Value)

            '--- recupera l'identificativo della pagina restituito dalla stored procedure
            Try
                ' The empty Catch leaves SIDPagina at its input value when the output cannot be
                ' converted, which differs from the 301 variant.
                SIDPagina = CType(Comando1.Parameters("@O_SIDPagina").Value, Guid)
            Catch ex As Exception
            End Try

            '--- legge lo stato restituito dalla stored procedure
            Try
                ' CStr throws on DBNull, so a procedure that leaves @StringaErrore unset ends with
                ' an empty string here.
                StringaErrore = CStr(Comando1.Parameters("@StringaErrore").Value)
            Catch ex As Exception
                StringaErrore = ""  '*** buona norma
            End Try

            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' Only codes -1 and -2 keep the text sent by the procedure. Every other code,
            ' including the success codes 1 and 2, has its text replaced by
            ' StringaDescrizioneErrore30, which receives NumeroErrore cast to CodiciErrore30. For
            ' example, -1 keeps the server text, while 1 or -4 get the description function's
            ' text.
            If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                '--- errore non gestito
                StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
            End If

        End If

        '*** disconnessione dal database
        Connessione1.Close()

    End Sub

    ''' <summary>
    ''' Deletes the print module identified by SIDModuloStampa, which is the only input parameter. A
    ''' return of 1 is the only success code in this method's mapping.
    ''' </summary>
    Friend Sub SPModuloStampaElimina300(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid)

        Dim Errore1 As Boolean

        '*** inizializzazione della nuova stored procedure. Viene anche verificata la compatibilita'
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaElimina).NomeOggetto

        ' The outcome values are reset here just as in the create methods, because they are shared
        ' with every other call on this object.
        ErroreFunzione = False
        NumeroErrore = 0

        '*** connessione al database
        Dim Connessione1 As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione1.Open()
        Catch ex As Exception
            Errore1 = True
            StringaErrore = ex.Message
        End Try

        ' Exiting here skips the compatibility check and execution. NumeroErrore stays 0 and
        ' StringaErrore holds the connection exception text.
        If Errore1 = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        '*** verifica compatibilita'
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

        Dim Comando1 As New SqlCommand(StringaSQL, Connessione1)
        Comando1.Parameters.AddWithValue("@NomeComando", NomeComando)

        Try
            TabellaSQL = Comando1.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                ' A row means the named procedure exists in dbo, and the error text is cleared
                ' before execution.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed so the connection is free for the delete command.
                .Close()
            End With
        End If

        '*** inizializzazione comando
        If ErroreFunzione = False Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione1)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        '*** esecuzione comando
        If ErroreFunzione = False Then

            '--- ritorno (1=eliminato, <0=errore)
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ' The output is initialised to 0 before execution; after the run, a positive value
            ' means the delete succeeded.
            ParametroSQL.Direction = ParameterDirection.Output

            '--- parametro identificativo del modulo di stampa di interesse
            NomeParametroSQL = "@SIDModuloStampa"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDModuloStampa

            Try
                Comando1.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                ' As in the other methods, 1001 marks an exception during execution and bypasses
                ' the result mapping.
                StringaErrore = ex.Message
            End Try

        End If

        '*** composizione dei risultati
        If ErroreFunzione = False Then

            NumeroErrore = CInt(Comando1.Parameters("@Ritorno").Value)

            ' The success test is the same sign check: anything not above 0, including 0, is an
            ' error.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' The codes mean different things here than in the create methods. In this method -5
            ' maps to the object not existing and -4 to the object still having at least one
            ' child. In the page method, -4 means the object does not exist and -5 means its
            ' parent does not exist. Keep each method's mapping separate when editing.
            Select Case NumeroErrore
                Case 1 : StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                Case -5 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_ha_almeno_un_oggetto_figlio
                Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
            End Select

        End If

        '*** disconnessione dal database
        Connessione1.Close()

    End Sub

    Friend Sub SPModuloStampaElimina303(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid)

        '*** inizializzazione della nuova stored procedure. Viene anche verificata la compatibilita'
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        '*** connessione al database
        Dim Connessione1 As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore1 As Boolean

        Try
            Connessione1.Open()
        Catch ex As Exception
            Errore1 = True
            StringaErrore = ex.Message
        End Try

        If Errore1 = True Then
            ErroreFunzione = True
            ' On an open failure the method exits with ErroreFunzione True, leaving the rest of
            ' the sequence unrun.
            Exit Sub
        End If

        '*** verifica compatibilita'
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

        Dim Comando1 As New SqlCommand(StringaSQL, Connessione1)
        Comando1.Parameters.AddWithValue("@NomeComando", NomeComando)

        Try
            TabellaSQL = Comando1.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' A missing procedure is reported with the same resource message used by every
                    ' method in this class.
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        '*** inizializzazione comando
        If ErroreFunzione = False Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione1)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        '*** esecuzione comando
        If ErroreFunzione = False Then

            '--- ritorno (1=eliminato, <0=errore)
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output

            '--- stringa errore di ritorno
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The size must be set for the same reason as in the page variant: the returned
            ' nvarchar text needs room to arrive.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output

            '--- parametro identificativo del modulo di stampa di interesse
            NomeParametroSQL = "@SIDModuloStampa"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDModuloStampa

            Try
                Comando1.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                ' The exception message replaces any earlier status text, and 1001 stays as the
                ' code.
                StringaErrore = ex.Message
            End Try

        End If

        '*** composizione dei risultati
        If ErroreFunzione = False Then

            NumeroErrore = CInt(Comando1.Parameters("@Ritorno").Value)

            '--- legge lo stato restituito dalla stored procedure
            Try
                ' If the value cannot be converted to a string, the fallback is an empty string
                ' rather than stale text from the compatibility check.
                StringaErrore = CStr(Comando1.Parameters("@StringaErrore").Value)
            Catch ex As Exception
                StringaErrore = ""  '*** buona norma
            End Try

            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' As in the page variant, only -1 and -2 keep the procedure's text. A successful
            ' delete returning 1 therefore shows the description function's text for code 1.
            If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                '--- errore non gestito
                StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
            End If

        End If

        '*** disconnessione dal database
        Connessione1.Close()

    End Sub

    ''' <summary>
    ''' Creates or modifies the print module identified by SIDModuloStampa, sending its description,
    ''' type and page size. There is no output id, so the caller must already own the identifier it
    ''' passes.
    ''' </summary>
    Friend Sub SPModuloStampaCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As Guid, ByVal DescrizioneModuloStampa As String, ByVal TipoModulo As Short, ByVal PaginaWidth As Integer, ByVal PaginaHeight As Integer)

        Dim Errore1 As Boolean

        '*** inizializzazione della nuova stored procedure. Viene anche verificata la compatibilita'
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaCreaOModifica).NomeOggetto

        ' The shared outcome values are cleared first, so the caller only ever sees this call's
        ' result.
        ErroreFunzione = False
        NumeroErrore = 0

        '*** connessione al database
        Dim Connessione1 As New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione1.Open()
        Catch ex As Exception
            Errore1 = True
            StringaErrore = ex.Message
        End Try

        ' If Open fails, the rest of the method is skipped and the error stays in the shared
        ' fields.
        If Errore1 = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        '*** verifica compatibilita'
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

        Dim Comando1 As New SqlCommand(StringaSQL, Connessione1)
        Comando1.Parameters.AddWithValue("@NomeComando", NomeComando)

        Try
            TabellaSQL = Comando1.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then
            With TabellaSQL
                ' Execution proceeds only when the dbo object exists.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the stored procedure reuses the connection.
                .Close()
            End With
        End If

        '*** inizializzazione comando
        If ErroreFunzione = False Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione1)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        '*** esecuzione comando
        If ErroreFunzione = False Then

            '--- ritorno (1=inserito, 2=modificato, <0=errore)
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ' The output uses the same 1 = inserted, 2 = modified, negative = error convention as
            ' the page procedure.
            ParametroSQL.Direction = ParameterDirection.Output

            '--- parametro identificativo del modulo di stampa di interesse
            NomeParametroSQL = "@SIDModuloStampa"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = SIDModuloStampa

            '--- parametro descrizione del modulo di stampa di interesse
            NomeParametroSQL = "@DescrizioneModuloStampa"
            TipoParametroSQL = SqlDbType.VarChar
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = DescrizioneModuloStampa

            '--- parametro tipo modulo
            NomeParametroSQL = "@TipoModulo"
            ' TipoModulo is a Short and is bound as SmallInt, so its range is -32768 to 32767 on
            ' both sides.
            TipoParametroSQL = SqlDbType.SmallInt
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = TipoModulo

            '--- parametro larghezza della pagina di stampa
            NomeParametroSQL = "@PaginaWidth"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' Width and height go through as plain Int values; this method applies no range check
            ' to them.
            Comando1.Parameters(NomeParametroSQL).Value = PaginaWidth

            '--- parametro altezza della pagina di stampa
            NomeParametroSQL = "@PaginaHeight"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando1.Parameters(NomeParametroSQL).Value = PaginaHeight

            Try
                Comando1.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                ' An execution exception leaves NumeroErrore at 1001 and skips the mapping below.
                StringaErrore = ex.Message
            End Try

        End If

        '*** composizione dei risultati
        If ErroreFunzione = False Then

            NumeroErrore = CInt(Comando1.Parameters("@Ritorno").Value)

            ' A code of 2, for example, sets ErroreFunzione False and selects the
            ' modified-correctly message.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' This mapping has no -5 or -6 case. If those codes came back, they would fall to Case
            ' Else and show as the unspecified error with the raw code in brackets.
            Select Case NumeroErrore
                Case 1 : StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                Case 2 : StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                Case -2 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
            End Select

        End If

        '*** disconnessione dal database
        Connessione1.Close()

    End Sub

End Class
