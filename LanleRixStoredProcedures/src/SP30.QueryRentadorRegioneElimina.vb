' Wraps five SQL Server stored procedures that delete a region or create, modify or delete a link
' between a region, an organization and an area, and reports each outcome through class-level
' fields instead of return values. Every sub runs the same sequence: resolve the procedure name
' into NomeComando, reset ErroreFunzione and NumeroErrore, open a connection, confirm the
' procedure exists in sysobjects, build a StoredProcedure command with an @Ritorno output plus
' GUID inputs, execute it, and turn @Ritorno into ErroreFunzione and StringaErrore. Subs ending in
' 300 map codes with a local Select Case, while those ending in 303 also read an @StringaErrore
' output and call StringaDescrizioneErrore30. Callers read ErroreFunzione, NumeroErrore and
' StringaErrore after the call, so overlapping calls on one instance overwrite each other's
' results. Option Strict Off lets the Object values of output parameters be assigned straight to
' Integer and String fields.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient

Partial Public Class SP30

    #Region "Dichiarazione variabili"

    #End Region

    Friend Sub SPQueryRentadorRegioneComponenteCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Regione As System.Guid, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid)

        ' CodiceOggetto30.SPQueryRentadorRegioneComponenteCreaOModifica
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneComponenteCreaOModifica).NomeOggetto

        ' Inizializzazione delle variabili
        ErroreFunzione = False
        ' Starts at 0 so that early exits, such as a failed Open or a missing procedure, report 0
        ' rather than a code left over from an earlier call; only a failed ExecuteNonQuery sets
        ' 1001, and only a successful one reads @Ritorno.
        NumeroErrore = 0

        ' Dichiarazione degli oggetti SQL
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        ' One variable serves two commands: first the sysobjects existence query, then the
        ' stored-procedure call that replaces it.
        Dim Comando As SqlCommand

        ' When Open fails, the sub returns at once with ErroreFunzione True, NumeroErrore 0 and
        ' the exception text, so nothing else runs on a connection that never opened.
        Try
            ' Apertura della connessione
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        ' Verifica della versione
        StringaSQL = "Select * from Sysobjects"
        ' object_id resolves the bracketed dbo name, so the query returns one row when the
        ' procedure exists and none when it does not.
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The object name travels as a parameter value, not as part of the SQL text.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' Esecuzione della query()
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ' A failed query leaves TabellaSQL unassigned here, and ErroreFunzione skips every
            ' later step that would use it.
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                ' Only whether a row came back matters; no column is read. With no rows, the
                ' resource message for a procedure unavailable in this version is reported.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection can run the stored
                ' procedure, because SqlClient allows one open reader per connection unless MARS
                ' is enabled.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dell'oggetto Command
            Try
                ' With CommandType StoredProcedure, the command text is just the procedure name,
                ' and parameters bind by the names added below.
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dei parametri della stored procedure
            ' valore di ritorno
            NomeParametroSQL = "@Ritorno"
            ' @Ritorno uses Output direction, not ReturnValue, so the procedure must declare a
            ' matching OUTPUT parameter rather than pass its code through RETURN.
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' A variable-length output parameter needs an explicit Size, so any message longer
            ' than 4000 characters comes back cut to that length.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output

            NomeParametroSQL = "@SIDRegione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' Parameters.Item returns the object just stored in ParametroSQL, so this sets the
            ' value on the parameter that was just added.
            Comando.Parameters.Item(NomeParametroSQL).Value = Regione

            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Area

            Try
                ' Esecuzione della stored procedure
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                ' 1001 marks an exception raised by the client or server, as opposed to a code
                ' returned by the procedure. Although it is positive, ErroreFunzione is already
                ' True and the greater-than-zero rule below is never applied to it.
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' Lettura della risposta
                NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                Try
                    ' Converting a NULL output (DBNull) to String throws, and the Catch turns that
                    ' case into an empty message.
                    StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore = ""
                End Try
                ' Positive codes count as success, while 0 and negative codes count as failure:
                ' for example, 1 gives ErroreFunzione False and -4 gives True.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' For -1 and -2 the procedure's own @StringaErrore text is kept; every other code,
                ' success codes such as 1 included, is replaced by StringaDescrizioneErrore30's
                ' text for this command and code.
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If

        ' Chiusura della connessione
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto30.SPQueryRentadorRegioneElimina with the
    ''' region GUID only; this variant reads no message from the database and builds StringaErrore
    ''' locally from the code.
    ''' </summary>
    Friend Sub SPQueryRentadorRegioneElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Regione As System.Guid)

        ' CodiceOggetto30.SPQueryRentadorRegioneElimina
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneElimina).NomeOggetto

        ' Inizializzazione delle variabili
        ErroreFunzione = False
        ' Reset for the same reason as in the other subs: only the execution branches below give
        ' it a new value.
        NumeroErrore = 0

        ' Dichiarazione degli oggetti SQL
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            ' Apertura della connessione
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' Returns before any command exists, leaving ErroreFunzione True and the connection
            ' exception text in StringaErrore.
            Exit Sub
        End Try

        ' Verifica della versione
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        ' Same existence check as before: a missing dbo procedure yields no rows.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' Esecuzione della query()
            TabellaSQL = Comando.ExecuteReader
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
                ' Closing the reader frees the connection for the stored-procedure command built
                ' next.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dell'oggetto Command
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dei parametri della stored procedure
            ' valore di ritorno
            NomeParametroSQL = "@Ritorno"
            ' This variant declares only @Ritorno and @SIDRegione, so the procedure's parameter
            ' list must match those two names.
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output

            NomeParametroSQL = "@SIDRegione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Regione

            Try
                ' Esecuzione della stored procedure
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                ' As elsewhere, 1001 is set only when ExecuteNonQuery throws, and ErroreFunzione
                ' stays True for it.
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' Lettura della risposta
                NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Known codes map to resource strings, and every other code falls to Case Else.
                ' For example, -5 gives the "object not empty" message, while -2 or 2 both give
                ' the generic text; 2 still counts as success because it is positive.
                Select Case NumeroErrore

                    Case 1
                        StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -5
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                    Case -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' Appends the procedure name and the code so that unmapped results stay
                        ' traceable, for example "(NomeComando [7])" for a code of 7.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

        End If

        ' Chiusura della connessione
        Connessione.Close()

    End Sub

    Friend Sub SPQueryRentadorRegioneElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Regione As System.Guid)

        ' CodiceOggetto30.SPQueryRentadorRegioneElimina
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneElimina).NomeOggetto

        ' Inizializzazione delle variabili
        ErroreFunzione = False
        ' Stays 0 on every path that ends before execution.
        NumeroErrore = 0

        ' Dichiarazione degli oggetti SQL
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            ' Apertura della connessione
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        ' Verifica della versione
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        ' The name is wrapped as [dbo].[name] so that object_id looks in the dbo schema.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' Esecuzione della query()
            TabellaSQL = Comando.ExecuteReader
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
                    ' When the existence check finds nothing, this message and ErroreFunzione True
                    ' are the only result, and the stored procedure is never called.
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dell'oggetto Command
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dei parametri della stored procedure
            ' valore di ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ParametroSQL.Direction = ParameterDirection.Output
            NomeParametroSQL = "@StringaErrore"
            TipoParametroSQL = SqlDbType.NVarChar
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' 4000 characters is the largest non-MAX nvarchar length, and it caps the message the
            ' procedure can return.
            ParametroSQL.Size = 4000
            ParametroSQL.Value = ""
            ParametroSQL.Direction = ParameterDirection.Output

            NomeParametroSQL = "@SIDRegione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Regione

            Try
                ' Esecuzione della stored procedure
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                ' An exception message replaces anything in StringaErrore, and @Ritorno is not
                ' read.
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' Lettura della risposta
                NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                Try
                    ' A NULL message makes this assignment throw, and the Catch leaves
                    ' StringaErrore empty.
                    StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore = ""
                End Try
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Example: a code of -2 keeps the procedure's own text, while 1 or -4 take the
                ' text from StringaDescrizioneErrore30 for this command.
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If

        ' Chiusura della connessione
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina
    ''' with the three GUIDs, and maps the code to a message locally without reading a message from
    ''' the database.
    ''' </summary>
    Friend Sub SPQueryRentadorRegioneComponenteElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Regione As System.Guid, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid)

        ' CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina).NomeOggetto

        ' Inizializzazione delle variabili
        ErroreFunzione = False
        ' Reset so that the early-exit paths report 0.
        NumeroErrore = 0

        ' Dichiarazione degli oggetti SQL
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            ' Apertura della connessione
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' No command has been created yet, so leaving here skips every later step.
            Exit Sub
        End Try

        ' Verifica della versione
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' Esecuzione della query()
            TabellaSQL = Comando.ExecuteReader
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
                ' The reader has to be closed before the connection can take the stored-procedure
                ' call.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dell'oggetto Command
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dei parametri della stored procedure
            ' valore di ritorno
            NomeParametroSQL = "@Ritorno"
            TipoParametroSQL = SqlDbType.Int
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ParametroSQL.Value = 0
            ' Only @Ritorno comes back from this variant; the three GUID parameters are input
            ' only.
            ParametroSQL.Direction = ParameterDirection.Output

            NomeParametroSQL = "@SIDRegione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Regione

            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            ' The parameter names must match the procedure's declared names, because
            ' StoredProcedure commands bind by name.
            Comando.Parameters.Item(NomeParametroSQL).Value = Area

            Try
                ' Esecuzione della stored procedure
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                ' Marks a client or server exception, as distinct from a code returned by the
                ' procedure.
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' Lettura della risposta
                NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                ' As in the other subs, only a positive code means success.
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Unlike the region delete, this list has no -5 case, so -5 gets the generic
                ' message with the name and code appended. For example, -3 gives the licence-terms
                ' message and 1 gives the deletion-confirmed message.
                Select Case NumeroErrore

                    Case 1
                        StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                    Case -1
                        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                    Case -4
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                    Case -3
                        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                    Case Else
                        ' Also covers positive codes other than 1, which keep ErroreFunzione False
                        ' but still show the generic unspecified-error text.
                        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                End Select

            End If

        End If

        ' Chiusura della connessione
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Removes one region, organization and area link. Messages follow the -1/-2 rule of
    ''' SPQueryRentadorRegioneComponenteCreaOModifica303.
    ''' </summary>
    Friend Sub SPQueryRentadorRegioneComponenteElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Regione As System.Guid, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid)

        ' CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina).NomeOggetto

        ' Inizializzazione delle variabili
        ErroreFunzione = False
        ' Reset to 0 before any database work starts.
        NumeroErrore = 0

        ' Dichiarazione degli oggetti SQL
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            ' Apertura della connessione
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' The connection never opened, so there is nothing to close before returning.
            Exit Sub
        End Try

        ' Verifica della versione
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Comando = New SqlCommand(StringaSQL, Connessione)
        ' Same sysobjects check as in the other subs, and it must pass before the procedure is
        ' called.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' Esecuzione della query()
            TabellaSQL = Comando.ExecuteReader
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
                    ' Reports the procedure as unavailable for this version, and the remaining
                    ' steps are skipped.
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dell'oggetto Command
            Try
                Comando = New SqlCommand(NomeComando, Connessione)
                Comando.CommandType = System.Data.CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
        End If

        If Not ErroreFunzione Then
            ' Dichiarazione dei parametri della stored procedure
            ' valore di ritorno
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
            ' Declared before the GUID inputs; because binding is by name, the order does not
            ' affect matching.
            ParametroSQL.Direction = ParameterDirection.Output

            NomeParametroSQL = "@SIDRegione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Regione

            NomeParametroSQL = "@SIDOrganizzazione"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Organizzazione

            NomeParametroSQL = "@SIDArea"
            TipoParametroSQL = SqlDbType.UniqueIdentifier
            ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
            Comando.Parameters.Item(NomeParametroSQL).Value = Area

            Try
                ' Esecuzione della stored procedure
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                ' Set only when execution throws, so @Ritorno and @StringaErrore are not read.
                NumeroErrore = 1001
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' Lettura della risposta
                NumeroErrore = Comando.Parameters.Item("@Ritorno").Value
                Try
                    ' A NULL message is turned into an empty string by the Catch.
                    StringaErrore = Comando.Parameters.Item("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore = ""
                End Try
                If NumeroErrore > 0 Then
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                End If

                ' Codes -1 and -2 keep the database message, and all others take
                ' StringaDescrizioneErrore30's text.
                If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                    StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
            End If
        End If

        ' Chiusura della connessione
        Connessione.Close()

    End Sub

End Class
