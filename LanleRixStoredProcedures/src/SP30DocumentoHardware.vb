' Runs the stored procedures that create, modify or delete a document or link attached to a
' hardware item, with one method per procedure version. Each method resolves the procedure name
' from Schema, opens its own connection and checks in Sysobjects that the procedure exists. It
' then calls the procedure with typed parameters and turns the integer in @Ritorno into
' ErroreFunzione, NumeroErrore and StringaErrore. These results, like NomeComando, StringaSQL,
' TabellaSQL and the ParametroSQL helpers, are members of SP30 rather than locals, so they are
' shared by every method of the class and are overwritten by each call. A caller reads the three
' results right after the call returns.
Imports Microsoft.VisualBasic.DateAndTime
Imports LanleRix.Functions.FunzioniComuni30
Imports System.Math
Imports System.Data.SqlClient

Partial Public Class SP30

#Region "Dichiarazione variabili locali"

#End Region

    ''' <summary>
    ''' Creates or modifies a document or link on a hardware item. The result goes into
    ''' ErroreFunzione, NumeroErrore and StringaErrore. A positive code means success: 1 is created
    ''' and 2 is modified.
    ''' </summary>
    Friend Sub SPDocumentoHardwareCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        ' The name is looked up by object code rather than written here, and NomeComando is used
        ' three times: in the Sysobjects check, as the command text, and in the generic error
        ' message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareCreaOModifica).NomeOggetto

        ' The flags are reset because they are class members that still hold the last call's
        ' outcome. StringaErrore is not cleared here because every path below assigns it before
        ' the method returns.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection belongs to this call only. Once Open succeeds, every path reaches Salita,
        ' where it is closed.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDiConnessione As Boolean

        Dim Comando As SqlCommand

        Try
            ' If Open throws, ex.Message becomes StringaErrore while NumeroErrore stays 0. A
            ' caller can therefore tell a connection failure apart from an execution failure,
            ' which sets 1001.
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        ' This uses Exit Sub rather than Salita because the connection never opened, so there is
        ' nothing to close.
        If ErroreDiConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        ' The procedure is checked in Sysobjects before it is called. If the row is missing, the
        ' caller gets a "not available for this version" message rather than a SQL error.
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for a name that does not exist, and "id = NULL" matches no row. A
        ' missing procedure therefore shows up as an empty result, not as an exception.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema even if
        ' it holds characters that need quoting.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            ' A failure here goes straight to Salita without touching TabellaSQL, so the With
            ' block below never runs on a reader left over from an earlier call.
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita
        With TabellaSQL
            ' Only the presence of a row matters. None of the columns of Sysobjects are read.
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the next command runs on this connection, because
            ' one connection allows only one open reader unless multiple active result sets are
            ' enabled.
            .Close()
        End With
        If ErroreFunzione Then GoTo Salita

        Try
            ' With CommandType.StoredProcedure the command text is only the procedure name, and
            ' the parameters are matched by name. The order of the Add calls below therefore does
            ' not matter, but every name must match the procedure's declaration exactly.
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' @Ritorno is an output parameter, not a return value, so the procedure must declare
        ' @Ritorno OUTPUT under this exact name.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The initial value of 0 is overwritten by whatever the procedure assigns to @Ritorno
        ' during execution.
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output


        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' A variable-length output parameter needs an explicit Size, and 4000 is the largest fixed
        ' NVarChar length.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output


        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The indexer finds, by name, the same parameter object that Add has just returned into
        ' ParametroSQL.
        Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

        NomeParametroSQL = "@SIDHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDHardware

        NomeParametroSQL = "@SIDDocumento"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

        NomeParametroSQL = "@NomeDocumento"
        ' No Size is set for this input, so SqlClient takes the length from the string passed in
        ' NomeDocumento.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = NomeDocumento

        NomeParametroSQL = "@IsLink"
        ' The Boolean goes to the bit column as 1 for True and 0 for False.
        TipoParametroSQL = SqlDbType.Bit
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = IsLink

        NomeParametroSQL = "@ImageDocumento"
        TipoParametroSQL = SqlDbType.Image
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The byte array is passed as the Image value, so the whole document content travels in
        ' this one call.
        Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

        ' Any failure in execution is tagged with 1001 so the caller can tell it apart from codes
        ' returned by the procedure.
        Try
            ' All inputs and outputs must be added before this call, because the parameter
            ' collection is sent to the server as it stands at execution.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' This reads the code only after ExecuteNonQuery has returned, because output values are
        ' filled in only when the command completes.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        ' The procedure may leave @StringaErrore as NULL. Converting DBNull to String throws, so
        ' that case becomes an empty string.
        Try
            ' Assigning the parameter's Object value to StringaErrore converts it to a string,
            ' which is why a NULL output needs the catch below.
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try
        ' Only codes above zero count as success. Zero and all negative codes set ErroreFunzione.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Example: if the procedure returns 2, ErroreFunzione is False and StringaErrore becomes
        ' the "modified" resource. If it returns -7, ErroreFunzione is True and the text is the
        ' empty-name resource.
        Select Case NumeroErrore
            ' For -1 and -2 the text returned by the procedure in @StringaErrore is kept as it is.
            Case -1, -2
            ' A 1 or a 2 replaces whatever the procedure wrote into @StringaErrore with a
            ' localized success message.
            Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
            ' In this create version, -9 is the "document does not exist" code. The delete methods
            ' use other numbers for the same message, so codes cannot be shared between methods.
            Case -10
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
            Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
            Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
            Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
            Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -4
                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' Codes not listed here produce a generic message with the procedure name and code,
            ' for example "(name [-11])".
            Case Else
                ' The & operator turns NumeroErrore into text. A return of 0, which also counts as
                ' a failure above, ends up here as "(name [0])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
Salita:
        ' Every path after a successful Open reaches this label, including the check failures that
        ' jump here with GoTo. The reader from the existence check has already been closed at this
        ' point.
        Connessione.Close()

    End Sub
    ''' <summary>
    ''' Takes the same inputs and gives the same outcome as version 302. The difference is that
    ''' codes are turned into text by StringaDescrizioneErrore30, so success codes are mapped there
    ''' too.
    ''' </summary>
    Friend Sub SPDocumentoHardwareCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)


        ' This uses the same object code as version 302, so both methods call the same procedure
        ' name. Which one runs is decided only by which method the caller invokes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDiConnessione As Boolean

        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        ' As in version 302, a failed Open leaves NumeroErrore at 0 and returns without reaching
        ' Salita.
        If ErroreDiConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then GoTo Salita

        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' The parameter set is identical to version 302, so a procedure that works with one of
        ' these methods works with the other.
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

        NomeParametroSQL = "@SIDHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDHardware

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
        Comando.Parameters(NomeParametroSQL).Value = ImageDocumento

        Try
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' NumeroErrore is read before the text, because the Select below and the call to
        ' StringaDescrizioneErrore30 depend on it.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        Try
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try
        ' The success rule is the same as in version 302: only codes greater than zero clear
        ' ErroreFunzione.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Only -1 and -2 keep the procedure's own text. Every other code, including 1 and 2, gets
        ' the text from StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If
Salita:
        Connessione.Close()
        Exit Sub

    End Sub

    Friend Sub SPDocumentoHardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDDocumento As System.Guid)


        ' Both delete methods use this object code, so they call the same procedure name and
        ' differ only in the parameters they send and in how they map the codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDiConnessione As Boolean

        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreDiConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The existence check is the same as in the create methods. A missing procedure sets the
        ' "not available for this version" text and skips the call.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then GoTo Salita

        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' @Ritorno is the only output here, so the procedure called by this version must not
        ' require an @StringaErrore parameter.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output


        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

        NomeParametroSQL = "@SIDHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDHardware

        NomeParametroSQL = "@SIDDocumento"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

        Try
            ' A failure during execution sets 1001, which is positive. ErroreFunzione stays True
            ' only because the jump to Salita skips the check below.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' No error text is read back in this version. StringaErrore therefore holds the empty
        ' string from the existence check until the Select below sets it.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        ' Example: a return of 1 clears ErroreFunzione and gives the "deleted" message. A return
        ' of 0 or 2 falls through to Case Else with the generic text, and 2 clears ErroreFunzione
        ' even so.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        Select Case NumeroErrore
            ' The meanings of these codes belong to this procedure version and must not be copied
            ' from the 302 mapping, where -4 means something else.
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            ' Unlike version 302, -1 gets a fixed resource text here, because this version never
            ' receives text from the procedure.
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' The generic message carries the procedure name and the raw code, for example
                ' "(name [-5])", so an unmapped code can still be traced.
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
Salita:
        Connessione.Close()
        Exit Sub

    End Sub
    Friend Sub SPDocumentoHardwareElimina302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDDocumento As System.Guid)


        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDiConnessione As Boolean

        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreDiConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione Then GoTo Salita

        Try
            Comando = New SqlCommand(NomeComando, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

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
        ' The output text is sized like the one in the create methods. A longer message from the
        ' procedure is cut to fit this Size.
        ParametroSQL.Direction = ParameterDirection.Output


        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

        NomeParametroSQL = "@SIDHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDHardware

        NomeParametroSQL = "@SIDDocumento"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = SIDDocumento

        Try
            ' This call can fail before @Ritorno is set. That is why the 1001 path jumps to Salita
            ' before @Ritorno is read.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione Then GoTo Salita

        ' The text read just below is kept only for -1. Every other code replaces it in the
        ' Select.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        Try
            StringaErrore = Comando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Example: -7 gives "document does not exist", a message that the create version 302 gives
        ' for -9. -5 here means the organization does not exist, while -4 means the database is
        ' being updated, which version 300 reports as -4 "object does not exist".
        Select Case NumeroErrore
            ' For -1 the text from @StringaErrore is kept as it is.
            Case -1
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
            Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
            Case -4
                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
Salita:
        ' The connection is closed on every path after Open, including a missing procedure or a
        ' failed execution. The results already set in the shared members are kept for the caller.
        Connessione.Close()
        Exit Sub

    End Sub
End Class
