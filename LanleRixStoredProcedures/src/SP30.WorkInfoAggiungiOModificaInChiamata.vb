' Calls a database stored procedure that adds or changes a work-info entry on a call, and turns
' its return code into a localized message. Each method follows the same path: resolve the
' procedure name from Schema.OggettoDataBase, open a connection, and confirm in Sysobjects that
' the procedure exists in dbo. It then binds the output parameters @Ritorno and @StringaErrore and
' the call's inputs, and executes the command. Results come back only through class fields shared
' across the partial class: ErroreFunzione, NumeroErrore and StringaErrore. Working fields such as
' NomeComando, StringaSQL, TabellaSQL and ParametroSQL are shared too, so the caller must read the
' results before making the next call. The 302 variants map codes to messages locally, while the
' 303 variant delegates to FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPWorkInfoAggiungiOModificaInChiamata302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Numero As Integer, ByVal Data As Date, ByVal GruppoSupporto As Guid, ByVal OperatoreCreazioneWorkInfo As Guid, ByVal TipoWorkInfo As Guid, ByVal TestoWorkInfo As String)
        Dim ConnessioneSQL As SqlConnection

        ' NomeComando is a class field, so each call overwrites it. It is reused for the existence
        ' check, as the command text, and inside the fallback message for unknown codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamata).NomeOggetto

        ' Resetting the shared result fields keeps values from an earlier call from leaking into
        ' this one when an early exit skips the later assignments.
        ErroreFunzione = False
        NumeroErrore = 0
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' If Open throws, control jumps to ErroreRilevato and skips Fine, so Close is never
            ' called on a connection that did not open. NumeroErrore stays 0 in that case.
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreRilevato
        End Try

        ' Looks the procedure up in Sysobjects first, so a database schema without it gets a clear
        ' message instead of a SQL execution error. object_id yields NULL for an unknown name, so
        ' no row matches.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is passed as a parameter and wrapped as [dbo].[name], which restricts the
        ' lookup to the dbo schema.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' The reader is kept in the class field TabellaSQL rather than a local.
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        With TabellaSQL
            ' Any returned row means the procedure exists. An empty result sets the
            ' version-unavailable message and ends the call through Fine.
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the same connection runs the second command,
            ' because a SqlConnection without MARS allows only one open reader.
            .Close()
        End With

        If ErroreFunzione Then
            GoTo Fine
        End If

        Try
            ' ComandoSQL is reassigned, replacing the lookup command with a call to the stored
            ' procedure by name.
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        ' @Ritorno carries the procedure's outcome code. Its sign decides ErroreFunzione below.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        ' Variable-length output parameters need an explicit Size. Without Size = 4000, SqlClient
        ' rejects the NVarChar output at execution time.
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        ' With CommandType.StoredProcedure the parameters are sent by name, so the order of these
        ' Add calls does not have to match the procedure's declaration order.
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@AnnoRiferimento"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

        NomeParametroSQL = "@NumeroChiamata"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Numero

        ' SqlDbType.DateTime only accepts dates from 1753 onward. An earlier Date, such as
        ' Date.MinValue, fails inside ExecuteNonQuery and ends up as error 1001.
        NomeParametroSQL = "@DataCreazione"
        TipoParametroSQL = SqlDbType.DateTime
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Data

        NomeParametroSQL = "@SIDGruppoSupporto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

        NomeParametroSQL = "@SIDOperatoreCreazioneWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = OperatoreCreazioneWorkInfo

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = TipoWorkInfo

        NomeParametroSQL = "@TestoWorkInfo"
        ' No Size is set, so SqlClient infers the VarChar length from the string passed in.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = TestoWorkInfo

        Try
            ' Any exception from execution is reported as NumeroErrore 1001, a client-side value
            ' that sits outside the procedure's own codes. It then jumps straight to Fine,
            ' skipping the code-to-message mapping.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        ' The Object value is converted to Integer implicitly, which relies on late-bound
        ' conversion being allowed in this project.
        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

        Try
            ' Wrapped in Try because a DBNull output cannot convert to String. In that case the
            ' message falls back to empty.
            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ' Only positive codes count as success. For example, 1 (created) or 2 (modified) leave
        ' ErroreFunzione False, while 0 or any negative code sets it True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Every path through this Select assigns StringaErrore, thanks to Case Else. For example,
        ' a return of 0 becomes the unspecified-error text followed by " (name [0])", built from
        ' NomeComando.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -13
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_tipo_workinfo_selezionato_non_esiste
            Case -12
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente
            Case -11
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
            Case -10
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corrente
            Case -9
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_chiusa
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -4
                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' Fine is reached by every path after a successful Open, including the missing-procedure and
' execution-failure exits, so the connection is closed there.
Fine:
        ConnessioneSQL.Close()
        Exit Sub
' Reached only when Open failed. The error text was already set from the exception.
ErroreRilevato:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Same flow and parameters as the 302 variant for the same procedure. The difference is that
    ''' messages come from FunzioniComuni30.StringaDescrizioneErrore30 rather than a local Select,
    ''' so new codes are described in one shared place.
    ''' </summary>
    Friend Sub SPWorkInfoAggiungiOModificaInChiamata303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Numero As Integer, ByVal Data As Date, ByVal GruppoSupporto As Guid, ByVal OperatoreCreazioneWorkInfo As Guid, ByVal TipoWorkInfo As Guid, ByVal TestoWorkInfo As String)
        Dim ConnessioneSQL As SqlConnection

        ' Resolves the same object code as the 302 variant, so both versions call the same
        ' procedure and differ only in how they describe its outcome.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamata).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreRilevato
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ' Same dbo-qualified existence check as above. Without the procedure, the call stops with
        ' the version-unavailable message.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing the reader frees the connection for the stored-procedure call that follows.
            .Close()
        End With

        If ErroreFunzione Then
            GoTo Fine
        End If

        Try
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@AnnoRiferimento"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

        NomeParametroSQL = "@NumeroChiamata"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Numero

        NomeParametroSQL = "@DataCreazione"
        TipoParametroSQL = SqlDbType.DateTime
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Data

        NomeParametroSQL = "@SIDGruppoSupporto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

        NomeParametroSQL = "@SIDOperatoreCreazioneWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = OperatoreCreazioneWorkInfo

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = TipoWorkInfo

        NomeParametroSQL = "@TestoWorkInfo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = TestoWorkInfo

        Try
            ' An execution exception again yields 1001 and bypasses StringaDescrizioneErrore30, so
            ' the exception text stays in StringaErrore.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        ' The return code is converted to Integer implicitly here as well.
        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

        Try
            ' An empty string is the fallback when the procedure leaves @StringaErrore NULL.
            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ' The sign rule matches the 302 variant: positive codes succeed, and zero or negative
        ' codes fail.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' For -1 and -2 the text the procedure wrote into @StringaErrore is kept as the message.
        ' Every other code, including success codes and 0, is cast to CodiciErrore30 and replaced
        ' by the shared description. For example, -7 gets the shared text, while -2 keeps the
        ' procedure's own.
        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
        End If

' Closes the connection on every path that got past Open.
Fine:
        ConnessioneSQL.Close()
        Exit Sub
' Only the failed-Open path lands here, leaving ErroreFunzione True and the exception message in
' StringaErrore.
ErroreRilevato:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Same flow, parameters and local code-to-message mapping as
    ''' SPWorkInfoAggiungiOModificaInChiamata302, but for the procedure registered under
    ''' CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamataPropria.
    ''' </summary>
    Friend Sub SPWorkInfoAggiungiOModificaInChiamataPropria302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Numero As Integer, ByVal Data As Date, ByVal GruppoSupporto As Guid, ByVal OperatoreCreazioneWorkInfo As Guid, ByVal TipoWorkInfo As Guid, ByVal TestoWorkInfo As String)
        Dim ConnessioneSQL As SqlConnection

        ' Only this lookup differs from the first method. The name it returns drives both the
        ' existence check and the command text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamataPropria).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreRilevato
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL, ConnessioneSQL)
        ' If this procedure is absent, the method ends with the version-unavailable message even
        ' when the non-Propria procedure exists.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed here too, before the connection is reused.
            .Close()
        End With

        If ErroreFunzione Then
            GoTo Fine
        End If

        Try
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ' Initialized to 0, so a procedure that never sets @Ritorno would fall into the failure
        ' branch.
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@AnnoRiferimento"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

        NomeParametroSQL = "@NumeroChiamata"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Numero

        NomeParametroSQL = "@DataCreazione"
        TipoParametroSQL = SqlDbType.DateTime
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Data

        NomeParametroSQL = "@SIDGruppoSupporto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

        NomeParametroSQL = "@SIDOperatoreCreazioneWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = OperatoreCreazioneWorkInfo

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = TipoWorkInfo

        NomeParametroSQL = "@TestoWorkInfo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The text is bound as VarChar, like the other variants, with its length inferred from the
        ' value.
        ComandoSQL.Parameters(NomeParametroSQL).Value = TestoWorkInfo

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks a client-side execution failure here as well, with the exception text
            ' kept in StringaErrore.
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

        Try
            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        ' Positive codes succeed, and zero or negative codes fail, as in the other methods.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Uses the same code table as the first method. For example, -8 selects the call-closed
        ' message and -13 the missing work-info type message.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -13
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_tipo_workinfo_selezionato_non_esiste
            Case -12
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_selezionato_non_corrisponde_all_utente_corrente
            Case -11
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
            Case -10
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_è_diverso_dall_operatore_corrente
            Case -9
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_chiusa
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -4
                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' An unmapped code, such as 3 or -20, produces the unspecified-error text with the
            ' procedure name and the code in brackets.
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' Closes the connection on all paths after a successful Open.
Fine:
        ConnessioneSQL.Close()
        Exit Sub
' Reached only when the connection could not be opened.
ErroreRilevato:
        ErroreFunzione = True
    End Sub

End Class
