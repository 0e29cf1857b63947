' Calls SQL Server stored procedures, one per method, each taking an organisation GUID, a second
' GUID and, in three of the five methods, a description string. Every method follows the same
' sequence: resolve the procedure name from the schema table, open a connection, confirm the
' procedure exists, build a command with two output parameters plus the inputs, execute it, and
' turn the returned code into a result. Nothing is returned directly: the outcome is left in the
' shared fields ErroreFunzione, NumeroErrore and StringaErrore. Each call overwrites those fields,
' so a caller must read them before making the next call.
Imports System.Data.SqlClient


Partial Public Class SP30

'-------------------------------------------------------------------------------------------------------

#Region " Servizio Enterprise 3.0 [SERVIZI] "

Friend Sub SPFlag2ServizioEnterpriseElimina( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As Guid, _
    ByVal Flag As Guid _
     )

    Dim ComandoSQL As SqlCommand
    Dim ConnessioneDB As SqlConnection
    Dim Errore As Boolean

    ' The name comes from the schema table, not from a literal, so the existence check and the
    ' command below both depend on it. NomeComando is also reused afterwards when building the
    ' error text.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag2ServizioEnterpriseElimina).NomeOggetto

    ' Both fields are reset first so that values from a previous call on this instance cannot leak
    ' into this result. StringaErrore is not reset here; every path below assigns it.
    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))

    ' A failed Open sets only the local Errore and keeps the exception text. ErroreFunzione is
    ' raised in the Else branch at the end, and no close is attempted because nothing was opened.
    Try
        ConnessioneDB.Open()
    Catch ex As Exception
        Errore = True
        StringaErrore = ex.Message
    End Try

    If Errore = False Then

    ' object_id returns NULL for a name that does not exist, so the query then matches no rows.
    ' HasRows becomes the test of whether this database has the procedure at all. The name is
    ' passed as a parameter, wrapped in [dbo].[...].
    StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
        ' The reader must be closed before the stored procedure runs on the same connection. A
        ' connection cannot execute another command while a data reader is still open on it.
        .Close()
    End With
        End If

        ' The procedure is only built and called when the existence check succeeded. A missing
        ' procedure leaves ErroreFunzione True with the "not available for this version" message
        ' and NumeroErrore at 0.
        If ErroreFunzione = False Then

    Try
        ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
        ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

        '------------------------------------------
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ' @Ritorno carries the procedure's status code back. Its sign alone decides success below,
        ' and its value selects the message text.
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' An output string parameter needs an explicit size to receive text. 4000 is the largest
        ' fixed NVarChar length.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------

        '------------------------------------------
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
        '------------------------------------------
        NomeParametroSQL = "@SIDFlag2ServizioEnterprise"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The input parameter names must match the procedure's declared parameters exactly, or
        ' execution fails and lands in the Catch below.
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag
        '------------------------------------------

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' ErroreSconosciuto marks a thrown exception, as opposed to a code returned by the
            ' procedure. StringaErrore keeps the exception message, and the code-to-text mapping
            ' below is skipped.
            NumeroErrore = CodiciErrore30.ErroreSconosciuto
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
                ' If the procedure leaves this output NULL, the value is DBNull, and assigning it
                ' to a String throws. The Catch turns that case into an empty string.
                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore = ""
            End Try

            ' Only a strictly positive code counts as success. For example, @Ritorno = 1 gives
            ' ErroreFunzione False, while 0 or -3 gives True, even though the command itself ran
            ' without an exception.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' For the two codes NessunDatoTrovato and DatoDuplicato, the text written by the
            ' procedure into @StringaErrore is kept. Every other code, success included, has its
            ' text replaced by StringaDescrizioneErrore30 built from the procedure name and the
            ' code.
            If NumeroErrore <> CodiciErrore30.OperazioneEffettuataNessunDatoTrovato And NumeroErrore <> CodiciErrore30.OperazioneEffettuataDatoDuplicato Then
                StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If

        End If

    End If

        End If

    ' The connection is closed on every path that opened it, including a failed existence check or
    ' a failed execution, because all of those errors are caught above.
    ConnessioneDB.Close()

    Else
        ' Reached only when Open failed. StringaErrore already holds the connection exception's
        ' message and NumeroErrore is still 0.
        ErroreFunzione = True
    End If

End Sub

''' <summary>
''' Same sequence as the method above, calling the procedure registered under
''' SPFlag3ServizioEnterpriseCreaOModifica. It passes a description as a third input after the
''' organisation and flag GUIDs, and ErroreFunzione, NumeroErrore and StringaErrore end up set the
''' same way.
''' </summary>
Friend Sub SPFlag3ServizioEnterpriseCreaOModifica( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As Guid, _
    ByVal Flag As Guid, _
    ByVal Descrizione As String _
     )

    Dim ComandoSQL As SqlCommand
    Dim ConnessioneDB As SqlConnection
    Dim Errore As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3ServizioEnterpriseCreaOModifica).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
        ConnessioneDB.Open()
    Catch ex As Exception
        Errore = True
        StringaErrore = ex.Message
    End Try

    If Errore = False Then

    ' Same existence check as in the other methods. A database without this procedure yields the
    ' resource message and no call.
    StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
        ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
        ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

        '------------------------------------------
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------

        '------------------------------------------
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
        '------------------------------------------
        NomeParametroSQL = "@SIDFlag3ServizioEnterprise"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag
        '------------------------------------------
        NomeParametroSQL = "@DescrizioneFlag3ServizioEnterprise"
        ' The description is typed VarChar with no size set, so SqlClient takes the length from
        ' the value supplied. Any text the procedure rejects comes back through @Ritorno or as an
        ' exception.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione
        '------------------------------------------

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = CodiciErrore30.ErroreSconosciuto
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore = ""
            End Try

            ' Same rule as before: a code above zero is success, and zero or below sets
            ' ErroreFunzione.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' As in the first method, the procedure's own text survives only for NessunDatoTrovato
            ' and DatoDuplicato.
            If NumeroErrore <> CodiciErrore30.OperazioneEffettuataNessunDatoTrovato And NumeroErrore <> CodiciErrore30.OperazioneEffettuataDatoDuplicato Then
                StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If

        End If

    End If

        End If

    ConnessioneDB.Close()

    Else
        ErroreFunzione = True
    End If

End Sub

''' <summary>
''' Same flow with two inputs, an organisation GUID and a flag GUID, against the procedure
''' registered under SPFlag3ServizioEnterpriseElimina. It shares the output parameter layout and the
''' result rules of the methods above.
''' </summary>
Friend Sub SPFlag3ServizioEnterpriseElimina( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As Guid, _
    ByVal Flag As Guid _
     )

    Dim ComandoSQL As SqlCommand
    Dim ConnessioneDB As SqlConnection
    Dim Errore As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3ServizioEnterpriseElimina).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
        ConnessioneDB.Open()
    Catch ex As Exception
        Errore = True
        StringaErrore = ex.Message
    End Try

    If Errore = False Then

    ' The existence check guards against calling a procedure absent from this database, reporting
    ' Procedura_non_disponibile_per_questa_versione instead.
    StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
        ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
        ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

        '------------------------------------------
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------

        '------------------------------------------
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
        '------------------------------------------
        NomeParametroSQL = "@SIDFlag3ServizioEnterprise"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag
        '------------------------------------------

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = CodiciErrore30.ErroreSconosciuto
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore = ""
            End Try

            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' Codes other than the two listed get their text from StringaDescrizioneErrore30,
            ' overriding whatever the procedure wrote.
            If NumeroErrore <> CodiciErrore30.OperazioneEffettuataNessunDatoTrovato And NumeroErrore <> CodiciErrore30.OperazioneEffettuataDatoDuplicato Then
                StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If

        End If

    End If

        End If

    ' The connection is closed here whatever happened after Open, since every later step catches
    ' its own exceptions.
    ConnessioneDB.Close()

    Else
        ErroreFunzione = True
    End If

End Sub

#End Region

'-------------------------------------------------------------------------------------------------------

#Region " Gruppo servizi 3.0 [SERVIZI] "

Friend Sub SPServiziEnterpriseGruppoDiServiziCreaOModifica302( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As Guid, _
    ByVal GruppoDiServizi As Guid, _
    ByVal DescrizioneGruppo As String _
     )

    Dim ComandoSQL As SqlCommand
    Dim ConnessioneDB As SqlConnection
    Dim Errore As Boolean

    ' This uses the same object code as the 303 method below, so both methods call the same
    ' procedure with the same three inputs.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiServiziCreaOModifica).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
        ConnessioneDB.Open()
    Catch ex As Exception
        Errore = True
        StringaErrore = ex.Message
    End Try

    If Errore = False Then

    ' The existence check runs before the command is built. If it fails, ErroreFunzione is True,
    ' and NumeroErrore stays 0 because the procedure is never called.
    StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
        ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
        ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

        '------------------------------------------
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------

        '------------------------------------------
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
        '------------------------------------------
        NomeParametroSQL = "@SIDGruppoDiServizi"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiServizi
        '------------------------------------------
        NomeParametroSQL = "@DescrizioneGruppoDiServizi"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The group description is sent as VarChar, with length taken from the value.
        ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneGruppo
        '------------------------------------------

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = CodiciErrore30.ErroreSconosciuto
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore = ""
            End Try

            ' Success still depends only on the sign of the code; the Select Case below changes
            ' only StringaErrore, never ErroreFunzione.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' The code is turned into text locally. The cases are tested in order, so a code
            ' matching an earlier Case never reaches a later one.
            Select Case NumeroErrore
                ' The Case is empty on purpose, so for -1 StringaErrore keeps whatever the
                ' procedure wrote into @StringaErrore, or an empty string if that output was NULL.
                Case -1
                Case CodiciErrore30.OperazioneEffettuata
                    ' On the plain success code the message is cleared, discarding any text the
                    ' procedure may have written.
                    StringaErrore = ""
            Case CodiciErrore30.OggettoInesistente
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case CodiciErrore30.DatabaseInAggiornamento
                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
            Case CodiciErrore30.DatabaseInSolaLettura
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case CodiciErrore30.OrganizzazioneNonPresente
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case CodiciErrore30.LicenzaScaduta
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
        Case Else
        ' Codes without a specific case produce a generic message naming the procedure and the
        ' code. For example, code 7 gives the resource text followed by " (" plus the procedure
        ' name and " [7])".
        StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
    End Select

        End If

    End If

        End If

    ' The connection is closed after the message mapping, on every path where Open succeeded.
    ConnessioneDB.Close()

    Else
        ErroreFunzione = True
    End If

End Sub

''' <summary>
''' Calls the same procedure as the 302 method with identical inputs and result rules. It differs
''' only in taking the message from StringaDescrizioneErrore30, keeping the procedure's own text for
''' NessunDatoTrovato and DatoDuplicato.
''' </summary>
Friend Sub SPServiziEnterpriseGruppoDiServiziCreaOModifica303( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As Guid, _
    ByVal GruppoDiServizi As Guid, _
    ByVal DescrizioneGruppo As String _
     )

    Dim ComandoSQL As SqlCommand
    Dim ConnessioneDB As SqlConnection
    Dim Errore As Boolean

    ' The same object code as the 302 method, so both methods depend on the same procedure name
    ' from the schema table.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiServiziCreaOModifica).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    ConnessioneDB = New SqlConnection(StringaConnessione(Server, DataBase))

    Try
        ConnessioneDB.Open()
    Catch ex As Exception
        Errore = True
        StringaErrore = ex.Message
    End Try

    If Errore = False Then

    StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"

        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
        ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
        ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

        '------------------------------------------
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------
        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output
        '------------------------------------------

        '------------------------------------------
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
        '------------------------------------------
        NomeParametroSQL = "@SIDGruppoDiServizi"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoDiServizi
        '------------------------------------------
        NomeParametroSQL = "@DescrizioneGruppoDiServizi"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = DescrizioneGruppo
        '------------------------------------------

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = CodiciErrore30.ErroreSconosciuto
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then

            NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
            Try
                StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore = ""
            End Try

            ' Positive codes mean success; zero and negative codes set ErroreFunzione while
            ' NumeroErrore keeps the actual value for the caller.
            If NumeroErrore > 0 Then
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' Unlike the 302 method, there is no special case for -1 here: its text also comes
            ' from StringaDescrizioneErrore30.
            If NumeroErrore <> CodiciErrore30.OperazioneEffettuataNessunDatoTrovato And NumeroErrore <> CodiciErrore30.OperazioneEffettuataDatoDuplicato Then
                StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If

        End If

    End If

        End If

    ConnessioneDB.Close()

    Else
        ' Reached only when the connection failed to open, leaving NumeroErrore at 0 and
        ' StringaErrore set to the exception message.
        ErroreFunzione = True
    End If

End Sub

#End Region

'-------------------------------------------------------------------------------------------------------

End Class
