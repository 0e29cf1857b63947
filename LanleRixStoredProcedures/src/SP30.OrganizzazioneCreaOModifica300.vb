' Calls four SQL Server stored procedures: two that delete a flag component for an organization
' and two that create or modify an organization. Each method follows the same sequence. It
' resolves the procedure name through Schema.OggettoDataBase, opens its own connection and checks
' in Sysobjects that the procedure exists in dbo. It then binds an integer @Ritorno output and the
' typed inputs, executes, and turns the returned code into a localized message. Callers read the
' results afterwards from the shared fields ErroreFunzione, NumeroErrore and StringaErrore, while
' NomeComando, StringaSQL, TabellaSQL and the parameter fields are scratch state that every call
' overwrites, so overlapping calls on one instance would overwrite each other's results.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Public Class SP30

#Region " Query Rentador "
    ' Elimina 
    Friend Sub SPQueryRentadorFlag3ComponenteElimina300(Server As String, DataBase As String, QGFlag As Guid, Organizzazione As Guid, Flag As Guid)

        ' This local flag is used only for a failed connection open, which leaves through Exit Sub
        ' rather than Fine because there is no open connection to close.
        Dim Errore As Boolean

        ' Compone il nome dello stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3ComponenteElimina).NomeOggetto

        ' Inizializza variabili di ritorno
        ErroreFunzione = False
        ' Reset at the start so a caller never sees an earlier call's code. Any failure before
        ' execution leaves NumeroErrore at 0, with ErroreFunzione True and the reason in
        ' StringaErrore.
        NumeroErrore = 0

        ' Cerca la connessione
        Dim CnLocal As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Cmd As SqlCommand
        ' Apre la connessione
        Try
            ' The connection string comes from StringaConnessione for the given server and
            ' database. An open failure such as an unreachable server or rejected login is
            ' reported only through StringaErrore.
            CnLocal.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controlla esistenza della procedura nel database
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, so the query yields no rows and the
        ' procedure is treated as missing here instead of failing later at execution.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Cmd = New SqlCommand(StringaSQL, CnLocal)
        ' The name is schema-qualified and bracketed so object_id resolves it in dbo even with
        ' spaces or special characters, and it is bound as a parameter rather than concatenated
        ' into the SQL text.
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the next command runs on this connection, since
            ' SqlClient allows only one open reader per connection unless MARS is enabled.
            .Close()
        End With
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Prepara la stored procedure da eseguire
        Try
            ' The command is rebuilt on the same open connection, now naming the procedure instead
            ' of the existence query.
            Cmd = New SqlCommand(NomeComando, CnLocal)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Aggiunge parametri di ritorno
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = Data.SqlDbType.Int
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ' @Ritorno is a declared OUTPUT parameter, not the procedure's RETURN value, so the
        ' procedure must have an int parameter with exactly this name and must set it; 0 is the
        ' value sent in.
        ParametroSQL.Direction = Data.ParameterDirection.Output

        ' Aggiunge parametri alla procedura
        NomeParametroSQL = "@SIDQGFlag3"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Parameter names must match the procedure's declaration exactly, and the three Guids are
        ' sent unchanged, Guid.Empty included.
        Cmd.Parameters(NomeParametroSQL).Value = QGFlag
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Cmd.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDFlag3"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Cmd.Parameters(NomeParametroSQL).Value = Flag

        ' Esegue la procedura
        Try
            ' An execution exception, such as a SQL error raised inside the procedure or a
            ' timeout, is marked with code 1001 and skips the code mapping, so the exception text
            ' stays in StringaErrore.
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Esamina valore di ritorno
        NumeroErrore = Cmd.Parameters("@Ritorno").Value
        ' Only positive codes count as success: 1 gives ErroreFunzione False, while 0, -1, -3 or
        ' -4 all give True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Compone la stringa del messaggio dopo aver analizzato il codice errore di ritorno
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' Every path after a successful open reaches this label, so the connection is closed exactly once
' here.
Fine:
        ' Chiude la connessione
        CnLocal.Close()
    End Sub
    ' Elimina 
    Friend Sub SPQueryRentadorFlag3ComponenteElimina303(Server As String, DataBase As String, QGFlag As Guid, Organizzazione As Guid, Flag As Guid)

        ' Resolves the same object code as SPQueryRentadorFlag3ComponenteElimina300, so it calls
        ' the same procedure name. The database procedure must also declare the @StringaErrore
        ' output.
        Dim Errore As Boolean

        ' Compone il nome dello stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag3ComponenteElimina).NomeOggetto

        ' Inizializza variabili di ritorno
        ErroreFunzione = False
        NumeroErrore = 0

        ' Cerca la connessione
        Dim CnLocal As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Cmd As SqlCommand
        ' Apre la connessione
        Try
            CnLocal.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            ' The method leaves before Fine because the connection never opened.
            Exit Sub
        End If

        ' Controlla esistenza della procedura nel database
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Cmd = New SqlCommand(StringaSQL, CnLocal)
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' As in the other methods, the reader is closed before the procedure command reuses
            ' the connection.
            .Close()
        End With
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Prepara la stored procedure da eseguire
        Try
            Cmd = New SqlCommand(NomeComando, CnLocal)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Aggiunge parametri di ritorno
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = Data.SqlDbType.Int
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = Data.ParameterDirection.Output
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = Data.SqlDbType.NVarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ' SqlClient requires a Size on a variable-length output parameter, and 4000 is the largest
        ' non-max NVarChar length, which caps the message the procedure can return.
        ParametroSQL.Direction = Data.ParameterDirection.Output

        ' Aggiunge parametri alla procedura
        NomeParametroSQL = "@SIDQGFlag3"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Cmd.Parameters(NomeParametroSQL).Value = QGFlag
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Cmd.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDFlag3"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' These are the same three Guid inputs as the 300 variant; only the extra output parameter
        ' differs in the call.
        Cmd.Parameters(NomeParametroSQL).Value = Flag

        ' Esegue la procedura
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Esamina valore di ritorno
        NumeroErrore = Cmd.Parameters("@Ritorno").Value
        Try
            ' The procedure's own message is taken first. If reading or converting the output
            ' value throws, it falls back to an empty string.
            StringaErrore = Cmd.Parameters("@StringaErrore").Value
        Catch
            StringaErrore = ""
        End Try
        ' The success rule matches the other methods: only a positive code clears ErroreFunzione.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Compone la stringa del messaggio dopo aver analizzato il codice errore di ritorno
        If NumeroErrore <> -1 _
            And NumeroErrore <> -2 _
            Then
            ' For -1 and -2 the procedure's own text is kept. Every other code, success codes
            ' included, replaces it with the text StringaDescrizioneErrore30 builds from the
            ' procedure name and code.
            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If
Fine:
        ' Chiude la connessione
        CnLocal.Close()
    End Sub
#End Region

#Region " Organizzazione "
    ' Crea o Modifica 
    Friend Sub SPOrganizzazioneCreaOModifica300(Server As String, DataBase As String, SIDOrganizzazione As Guid, DescrizioneOrganizzazione As String)

        ' As in the delete methods, this local flag covers only the connection open, which is the
        ' one failure that exits without closing.
        Dim Errore As Boolean

        ' Compone il nome dello stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneCreaOModifica).NomeOggetto

        ' Inizializza variabili di ritorno
        ErroreFunzione = False
        NumeroErrore = 0

        ' Cerca la connessione
        Dim CnLocal As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Cmd As SqlCommand
        ' Apre la connessione
        Try
            CnLocal.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controlla esistenza della procedura nel database
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Cmd = New SqlCommand(StringaSQL, CnLocal)
        ' The procedure existence check is identical to the delete methods, so a database without
        ' this procedure gets the not-available message and no execution.
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If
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
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Prepara la stored procedure da eseguire
        Try
            Cmd = New SqlCommand(NomeComando, CnLocal)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Aggiunge parametri di ritorno
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = Data.SqlDbType.Int
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = Data.ParameterDirection.Output
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = Data.SqlDbType.NVarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ' Unlike the delete 300 variant, this procedure hands back its own message in
        ' @StringaErrore, which the -1 and -2 branches below keep.
        ParametroSQL.Direction = Data.ParameterDirection.Output

        ' Aggiunge parametri alla procedura
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The Guid identifies the organization. The procedure decides whether the call creates or
        ' modifies it and reports that back as code 1 or 2.
        ParametroSQL.Value = SIDOrganizzazione
        NomeParametroSQL = "@DescrizioneOrganizzazione"
        TipoParametroSQL = Data.SqlDbType.VarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' VarChar with no Size lets SqlClient infer the length from the value. As a non-Unicode
        ' type, characters outside the database code page may not be stored as sent.
        ParametroSQL.Value = DescrizioneOrganizzazione

        ' Esegue la procedura
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            ' Code 1001 marks an exception during execution and bypasses the Select below, so the
            ' exception message is what the caller sees.
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Esamina valore di ritorno
        NumeroErrore = Cmd.Parameters("@Ritorno").Value
        Try
            ' If the output value cannot be read or converted, the message becomes empty, and the
            ' Select below may still overwrite it.
            StringaErrore = Cmd.Parameters("@StringaErrore").Value
        Catch
            StringaErrore = ""
        End Try
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Compone la stringa del messaggio dopo aver analizzato il codice errore di ritorno
        Select Case NumeroErrore
            ' The empty branch for -2 and -1 keeps the message the procedure put in
            ' @StringaErrore, with ErroreFunzione True.
            Case -2 _
                    , -1

            Case 1
                ' Example: a new organization returns 1 and a changed one returns 2. Both give
                ' ErroreFunzione False and replace any procedure text with a resource message.
                StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
            Case -5
                ' -5 and -4 are refusals specific to the organization (read-only, not present),
                ' and -3 is the same licence refusal the delete 300 variant maps.
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' Any other code, including 0, gets the generic message tagged with the procedure
                ' name and code, for example " (name [0])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' Both the early failures and the normal path end here, so the connection opened above is always
' closed before returning.
Fine:
        ' Chiude la connessione
        CnLocal.Close()
    End Sub
    ' Crea o Modifica 
    Friend Sub SPOrganizzazioneCreaOModifica301(Server As String, DataBase As String, SIDOrganizzazione As Guid, DescrizioneOrganizzazione As String, DescrizioneContrattoPredefinito As String, DescrizionePrioritàPredefinita As String, DescrizioneCoperturaPredefinita As String)

        Dim Errore As Boolean

        ' Compone il nome dello stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneCreaOModifica).NomeOggetto

        ' Inizializza variabili di ritorno
        ErroreFunzione = False
        NumeroErrore = 0

        ' Cerca la connessione
        Dim CnLocal As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Cmd As SqlCommand
        ' Apre la connessione
        Try
            CnLocal.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controlla esistenza della procedura nel database
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Cmd = New SqlCommand(StringaSQL, CnLocal)
        Cmd.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = Cmd.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If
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
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Prepara la stored procedure da eseguire
        Try
            Cmd = New SqlCommand(NomeComando, CnLocal)
            Cmd.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Aggiunge parametri di ritorno
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = Data.SqlDbType.Int
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = Data.ParameterDirection.Output
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = Data.SqlDbType.NVarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ' The output parameters match the 300 variant exactly, so the code and message handling
        ' below is the same.
        ParametroSQL.Direction = Data.ParameterDirection.Output

        ' Aggiunge parametri alla procedura
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = Data.SqlDbType.UniqueIdentifier
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDOrganizzazione
        NomeParametroSQL = "@DescrizioneOrganizzazione"
        TipoParametroSQL = Data.SqlDbType.VarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = DescrizioneOrganizzazione
        NomeParametroSQL = "@DescrizioneContrattoPredefinito"
        TipoParametroSQL = Data.SqlDbType.VarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = DescrizioneContrattoPredefinito
        ' The parameter name includes the accented à, which must match the procedure's declaration
        ' character for character.
        NomeParametroSQL = "@DescrizionePrioritàPredefinita"
        TipoParametroSQL = Data.SqlDbType.VarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = DescrizionePrioritàPredefinita
        NomeParametroSQL = "@DescrizioneCoperturaPredefinita"
        TipoParametroSQL = Data.SqlDbType.VarChar
        ParametroSQL = Cmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' A Nothing description is sent with no value, so the procedure's default applies if it
        ' declares one; otherwise execution fails with code 1001.
        ParametroSQL.Value = DescrizioneCoperturaPredefinita

        ' Esegue la procedura
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            GoTo Fine
        End If

        ' Esamina valore di ritorno
        NumeroErrore = Cmd.Parameters("@Ritorno").Value
        Try
            ' The procedure's message is read before the Select, which overwrites it for every
            ' code except -1 and -2.
            StringaErrore = Cmd.Parameters("@StringaErrore").Value
        Catch
            StringaErrore = ""
        End Try
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Compone la stringa del messaggio dopo aver analizzato il codice errore di ritorno
        Select Case NumeroErrore
            Case -2 _
                    , -1

            Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

' The connection is closed here on every path that got past the open.
Fine:
        ' Chiude la connessione
        CnLocal.Close()
    End Sub
#End Region

End Class
