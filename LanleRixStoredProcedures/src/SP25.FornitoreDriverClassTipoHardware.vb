' Wraps the database stored procedures that create, modify or delete supplier, driver class and
' hardware type records, with one Friend Sub of the partial SP25 class per procedure. Every method
' runs the same sequence. It looks up the procedure name in Schema by a CodiceOggetto25 code,
' opens a connection and confirms the procedure exists in dbo through sysobjects. It then binds an
' input-output @Ritorno SmallInt plus the record's fields, executes, and turns the returned code
' into a resource message. Nothing is returned directly: the outcome is left in the class members
' ErroreFunzione, NumeroErrore and StringaErrore, and the caller reads them after the call.
' Positive codes mean success, zero or negative mean failure, and 1001 marks an exception raised
' while executing.
Imports System.Data.SqlClient
Imports System.IO
Imports LanleRix.Topologia
Imports LanleRix.Organizzazione
Imports LanleRix.Foreste
Imports LanleRix.Rete
Imports LanleRix.Sicurezza
Imports LanleRix.Allarmi
Imports LanleRix.Reports
Imports LanleRix.ModalitaOperative
Imports LanleRix.Monitoraggio
Imports LanleRix.Azioni
Imports LanleRix.ServerTime
Imports System.Environment
Imports System.Security.Cryptography

Partial Public Class SP25

#Region " Property Path Procedure"

#Region " Tabella Fornitori"

    ''' <summary>
    ''' Creates a supplier in an organisation or modifies it, and the procedure reports which one
    ''' through NumeroErrore 1 (created) or 2 (modified). Results reach the caller only through the
    ''' shared class members, so check ErroreFunzione first and then read StringaErrore for the
    ''' matching message.
    ''' </summary>
    Friend Sub NuovoFornitore(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Fornitore As System.Guid, ByVal Descrizione As String)

        ' Kept apart from ErroreFunzione so that a failed Open skips every database step and falls
        ' through to the final Else. That Else then sets ErroreFunzione, and NumeroErrore stays 0
        ' in that case.
        Dim ErroreConnessione As Boolean

        ' The procedure name is resolved at run time from the Schema catalog, so this code calls
        ' whatever name the catalog maps to this code. NomeComando is also reused in the existence
        ' check and in the fallback error message below.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFornitoreCreaOModifica).NomeOggetto

        ' These members are shared by all methods of the class, so they are reset on every call to
        ' stop the previous call's outcome leaking into this one.
        ErroreFunzione = False
        NumeroErrore = 0

        ' StringaConnessione builds the connection string from the server and database names the
        ' caller passes. Each call opens its own connection instead of reusing one.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            ' A failure to open, such as an unreachable server or refused login, is stored as text
            ' in StringaErrore rather than propagated to the caller.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Existence check: object_id returns NULL for an unknown name, so this query yields a
            ' row only when the procedure is installed. A database without it is reported with a
            ' readable message instead of a raw SQL error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is wrapped as [dbo].[name] and passed as a parameter, which limits the
            ' lookup to the dbo schema.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' TabellaSQL is a class-level reader reused by every method of the class, not a
                ' local variable.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the presence of a row matters here; its columns are never read.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because SqlClient allows only one open reader per connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ' Comando is replaced by a new command whose text is the bare procedure name.
                    ' With CommandType.StoredProcedure, SqlClient calls it by name and passes the
                    ' parameters added below.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno carries the procedure's status. It is InputOutput and seeded with
                    ' 0, so if the procedure never assigns it the value read back is 0. The check
                    ' below treats 0 as a failure and gives it the generic unspecified-error
                    ' message.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A System.Guid maps directly to UniqueIdentifier with no conversion.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Fornitore

                    NomeParametroSQL = "@DescrizioneFornitore"
                    ' No size is set, so SqlClient infers the VarChar length from the string that
                    ' is assigned.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ' The procedure runs only for its output parameter; the affected-row count
                        ' returned by ExecuteNonQuery is discarded.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 lies outside every return code mapped below and marks an exception
                        ' during execution. It is positive yet comes with ErroreFunzione True, so
                        ' callers must test ErroreFunzione rather than the sign of NumeroErrore.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' CInt widens the SmallInt status, and its sign decides the outcome. For
                        ' example, 2 gives ErroreFunzione False with the modified message, -5
                        ' gives True with the read-only organisation message, and 0 gives True
                        ' with the generic message.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' On success StringaErrore holds a confirmation text, so it is meaningful
                        ' for both outcomes. Here -1 and -2 share the same execution-error text.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code not listed, including 0, gets the generic text with the
                            ' procedure name and code appended; for example, -9 ends with " (name
                            ' [-9])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The inner checks only set flags and never leave the method early, so this single
            ' Close follows every outcome reached once Open has succeeded.
            Connessione.Close()
        Else
            ' StringaErrore already holds the exception text from Open; only the flag is set here.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub EliminaFornitore(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Fornitore As System.Guid)

        Dim ErroreConnessione As Boolean

        ' The delete procedure has its own catalog code, and its return codes differ from those of
        ' the create procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFornitoreElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ' NumeroErrore stays 0 on this path, so callers can tell a connection failure from an
            ' execution failure (1001).
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Same dbo-qualified lookup as in NuovoFornitore, applied to the delete procedure's
            ' name.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the stored procedure command is built, because a connection
                    ' allows only one open reader at a time.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' An untouched status reads back as 0 and counts as a failure, as in the other
                    ' methods.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The supplier is identified only by the organisation and supplier Guids; no
                    ' description is sent for a deletion.
                    Comando.Parameters(NomeParametroSQL).Value = Fornitore

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Same 1001 marker for an exception raised during execution; in that case
                        ' the return-code mapping below is skipped.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' These codes belong to this procedure. Here -8 means the object does not
                        ' exist and -7 means the supplier is still assigned to at least one
                        ' hardware object, whereas in NuovoFornitore -7 means not found. Keep each
                        ' Select in step with its own procedure when changing either one.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unmapped codes, including 0 and any positive code other than 1, get
                            ' the generic message. A positive unmapped code still leaves
                            ' ErroreFunzione False.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection after every inner outcome, success or failure.
            Connessione.Close()
        Else
            ' Connection failure path: the error text came from Open and NumeroErrore remains 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#Region " Tabella HardwareDriverClass"

    ''' <summary>
    ''' Creates or modifies a hardware driver class keyed by its string name rather than a Guid,
    ''' together with an icon and a description. Unlike the supplier and hardware type methods it
    ''' takes no organisation, and its procedure's mapped codes are only 1, 2, -1, -2 and -3.
    ''' </summary>
    Friend Sub NuovaDriverClass(ByVal Server As String, ByVal DataBase As String, ByVal DVClass As String, ByVal Icona() As Byte, ByVal Descrizione As String)

        Dim ErroreConnessione As Boolean

        ' Resolves the driver class create-or-modify procedure from the catalog; the rest of the
        ' flow matches the other methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareDriverClassCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The existence check needs the procedure in dbo; if it is missing, StringaErrore gets
            ' the not-available-for-this-version message and nothing is executed.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Zero-seeded input-output status, read back after execution as in the other
                    ' methods.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The driver class name is the key, sent as VarChar with its length inferred
                    ' from the value.
                    Comando.Parameters(NomeParametroSQL).Value = DVClass

                    NomeParametroSQL = "@TipoIcona"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The icon bytes are sent as an Image (binary) parameter, and the array is
                    ' passed as it is, with no resizing or conversion here.
                    Comando.Parameters(NomeParametroSQL).Value = Icona

                    NomeParametroSQL = "@DescrizioneDriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' No organisation or system-object codes exist for this procedure, so -4
                        ' to -7 fall to the generic message with the code appended.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection whichever branch ran inside.
            Connessione.Close()
        Else
            ' The failed Open left its message in StringaErrore.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes a driver class by name. Its status numbering differs from the supplier deletion: -5
    ''' means the class is still in use and -4 means it does not exist.
    ''' </summary>
    Friend Sub EliminaDriverClass(ByVal Server As String, ByVal DataBase As String, ByVal DVClass As String)

        Dim ErroreConnessione As Boolean

        ' The delete procedure for driver classes has its own catalog code, separate from the
        ' create-or-modify one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareDriverClassElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Confirms the delete procedure is installed under dbo before building the call.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Status parameter handled exactly as in NuovaDriverClass: seeded with 0 and
                    ' read back after execution.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@DriverClass"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The only key is the class name, so it must match the stored name exactly as
                    ' the database compares strings.
                    Comando.Parameters(NomeParametroSQL).Value = DVClass

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -5 and -4 here carry other meanings than in the supplier methods,
                        ' so the same number means different things depending on which method set
                        ' NumeroErrore.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                StringaErrore = My.Resources.La_DriverClass_è_ancora_in_uso
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Unmapped codes get the generic text with the procedure name and
                                ' code, which lets a new code from the procedure be identified.
                                StringaErrore = My.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection after the status has been read.
            Connessione.Close()
        Else
            ' Signals the connection failure; NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#Region " Tabella TipiHardware"

    ''' <summary>
    ''' Creates or modifies a hardware type within an organisation. Its parameters are those of
    ''' NuovoFornitore plus an icon, and its return-code table is the same as NuovoFornitore's.
    ''' </summary>
    Friend Sub NuovoTipoHardware(ByVal Server As String, ByVal DataBase As String, _
                                 ByVal Organizzazione As System.Guid, ByVal TipoHardware As System.Guid, _
                                 ByVal Icona() As Byte, ByVal Descrizione As String)

        Dim ErroreConnessione As Boolean

        ' Looks up the hardware type create-or-modify procedure; the steps that follow are the
        ' same as in the supplier methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPTipoHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The same dbo existence check guards against calling a procedure the database does
            ' not have.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Seeded with 0; if the procedure leaves it unchanged, the call counts as a
                    ' failure.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The hardware type Guid, together with the organisation Guid, identifies the
                    ' record to create or modify.
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware

                    NomeParametroSQL = "@DescrizioneTipoHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    NomeParametroSQL = "@TipoIcona"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' For stored procedure calls SqlClient passes parameters by name, so adding
                    ' the icon after the description, unlike in NuovaDriverClass, does not affect
                    ' binding.
                    Comando.Parameters(NomeParametroSQL).Value = Icona

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Exception during execution: 1001 is set and the status mapping is
                        ' skipped.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The codes match NuovoFornitore's table: -7 not found, -6 system object,
                        ' -5 read-only organisation, -4 missing organisation, -3 outside the
                        ' licence terms.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any other code, including 0, gets the generic message with the
                            ' procedure name and code appended.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection opened at the start of the call.
            Connessione.Close()
        Else
            ' Connection failure: ErroreFunzione is raised and the message from Open is kept.
            ErroreFunzione = True
        End If

    End Sub


#End Region

#End Region

End Class
