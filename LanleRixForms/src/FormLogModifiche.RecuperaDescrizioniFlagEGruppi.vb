' Turns stored identifier text into readable descriptions for the change log. Most functions here
' take a GUID string and look up one description column in one organization-scoped table;
' RecuperaDescrizioneTipoOggettoChiamata instead maps a numeric code to a resource string without
' touching the database. Each database-backed function runs the same sequence: parse the GUID,
' answer reserved identifiers from resources where it checks for them, open a new SqlConnection
' from the form's server and database names, run a parameterized single-column SELECT, trim the
' first row's text, then close the reader and the connection. Calls share no state beyond those
' connection settings. A failure to open or to query does not propagate; its message is returned
' in place of the description.
Imports LanleRix.ModuliComuni
Imports DormeNix.Metadata
Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche
    Inherits Form

    ''' <summary>
    ''' Returns the trimmed DescrizioneFlag1 for one organization and flag. Other possible results
    ''' are the "flag not defined" resource text for the reserved system identifier, an empty string
    ''' when no row matches, or an exception message when the database cannot be opened or queried.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag1(ByVal Organizzazione As Guid, ByVal StringaSIDFlag1 As String) As String
        Dim Descrizione As String = ""
        ' The Guid constructor throws FormatException on text that is not a GUID and
        ' ArgumentNullException on Nothing. Neither is caught, so callers must pass a well-formed
        ' identifier, for example 32 hex digits grouped 8-4-4-4-12.
        Dim SIDFlag1 As New Guid(StringaSIDFlag1)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' The reserved system identifier is answered from resources before any connection is
        ' opened, so TipiFlag1 needs no row for it and no database round trip is made.
        If SIDFlag1 = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' Open failures such as an unreachable server, refused login or timeout are caught. They
        ' are recorded in Errore and MessaggioErrore, and the query is skipped entirely.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag1"
            sql = sql & " from TipiFlag1"
            ' The organization filter matters because the same flag identifier could otherwise
            ' return another organization's description. Both values go in as parameters, not
            ' concatenated text.
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag1 = @SIDFlag1"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            ' AddWithValue infers the SQL type from the Guid value, so both parameters are sent as
            ' uniqueidentifier.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag1", SIDFlag1)

            'Apre il record per la navigazione
            Try
                ' Execution errors such as a missing table or column are caught separately from
                ' open errors. Because of this, the connection is still closed further down.
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    ' HasRows guards the single Read. With no match, Descrizione keeps its empty
                    ' initial value. With several matches, only the first row the server returns
                    ' is used, because there is no ORDER BY.
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' Trim strips padding, so a stored "Urgent    " becomes "Urgent".
                        ' GetString(0) requires a non-NULL text value; a NULL raises an exception
                        ' that this method does not catch.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                ' The caller cannot tell this apart from a real description. The exception text
                ' simply takes its place in the returned string.
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            ' Open failed, so no command or reader exists. The open error text is what gets
            ' returned.
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Same lookup as the first-level flag, against TipiFlag2 and its DescrizioneFlag2 column, with
    ''' the same four possible outcomes: resource text, trimmed description, empty string or error
    ''' message.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag2(ByVal Organizzazione As Guid, ByVal StringaSIDFlag2 As String) As String
        Dim Descrizione As String = ""
        ' An invalid or Nothing string throws here, before any database work; this is the one
        ' failure this method lets escape.
        Dim SIDFlag2 As New Guid(StringaSIDFlag2)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' The reserved system identifier short-circuits to the "flag not defined" resource text;
        ' no connection is created on this path.
        If SIDFlag2 = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' From here on, errors are captured rather than thrown. Errore decides whether each later
        ' step runs.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag2"
            sql = sql & " from TipiFlag2"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Filtering on both organization and flag keeps the lookup scoped to the caller's
            ' organization.
            sql = sql & "   and SIDFlag2 = @SIDFlag2"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag2", SIDFlag2)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    ' An unmatched identifier, for example a flag row deleted after the log entry
                    ' was written, yields an empty description rather than an error.
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                ' The query error message is returned as if it were the description.
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            ' Only reached when Open itself failed.
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    Public Function RecuperaDescrizioneFlag3(ByVal Organizzazione As Guid, ByVal StringaSIDFlag3 As String) As String
        Dim Descrizione As String = ""
        Dim SIDFlag3 As New Guid(StringaSIDFlag3)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        If SIDFlag3 = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag3"
            sql = sql & " from TipiFlag3"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag3 = @SIDFlag3"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag3", SIDFlag3)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Looks up the first workstation flag in TipiFlag1Postazione, following the same sequence and
    ''' result rules as the plain flag lookups.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag1Postazione(ByVal Organizzazione As Guid, ByVal StringaSIDFlag1Postazione As String) As String
        Dim Descrizione As String = ""
        ' Parsing happens before the reserved-identifier check, so even a reserved value must be
        ' valid GUID text to get past this line.
        Dim SIDFlag1Postazione As New Guid(StringaSIDFlag1Postazione)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' The system identifier gets the shared "flag not defined" resource text, the same text
        ' the plain and hardware flag lookups use.
        If SIDFlag1Postazione = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' A failed Open leaves Errore set, and the else branch at the end returns its message.
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag1Postazione"
            sql = sql & " from TipiFlag1Postazione"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The column and table names differ from the plain flag lookup only by the Postazione
            ' suffix; the parameter names follow the same pattern.
            sql = sql & "   and SIDFlag1Postazione = @SIDFlag1Postazione"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag1Postazione", SIDFlag1Postazione)

            'Apre il record per la navigazione
            Try
                ' If ExecuteReader throws, Rec stays Nothing. The With block below is skipped in
                ' that case, so Rec is never dereferenced.
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' Surrounding spaces are removed before the text is returned, for example
                        ' "  Front desk " becomes "Front desk".
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Second workstation flag lookup against TipiFlag2Postazione; apart from table and column
    ''' names it behaves exactly like the other flag lookups.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag2Postazione(ByVal Organizzazione As Guid, ByVal StringaSIDFlag2Postazione As String) As String
        Dim Descrizione As String = ""
        Dim SIDFlag2Postazione As New Guid(StringaSIDFlag2Postazione)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' Reserved system identifier: the resource text is returned with no connection opened.
        If SIDFlag2Postazione = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        ' The query is built and run only when Open succeeded.
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag2Postazione"
            sql = sql & " from TipiFlag2Postazione"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag2Postazione = @SIDFlag2Postazione"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag2Postazione", SIDFlag2Postazione)

            'Apre il record per la navigazione
            Try
                ' A query failure is captured here; the connection opened above is still closed
                ' before returning.
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    ' Zero matching rows leave the empty string; more than one row means the first
                    ' row returned wins.
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                ' The error text is returned as the description.
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Third workstation flag lookup against TipiFlag3Postazione, with the same parse,
    ''' short-circuit, query and error-as-result behaviour.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag3Postazione(ByVal Organizzazione As Guid, ByVal StringaSIDFlag3Postazione As String) As String
        Dim Descrizione As String = ""
        Dim SIDFlag3Postazione As New Guid(StringaSIDFlag3Postazione)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' For the system identifier, the "flag not defined" resource text is returned directly.
        If SIDFlag3Postazione = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag3Postazione"
            sql = sql & " from TipiFlag3Postazione"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Both the organization and the flag identifier must match for a row to be returned.
            sql = sql & "   and SIDFlag3Postazione = @SIDFlag3Postazione"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag3Postazione", SIDFlag3Postazione)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' This is the only place Descrizione takes database text. Every other path
                        ' leaves it empty, a resource string or an error message.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' First hardware flag lookup against TipiFlag1Hardware, with the same sequence and outcomes as
    ''' the other flag functions.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag1Hardware(ByVal Organizzazione As Guid, ByVal StringaSIDFlag1Hardware As String) As String
        Dim Descrizione As String = ""
        Dim SIDFlag1Hardware As New Guid(StringaSIDFlag1Hardware)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        ' sql is declared at method scope with an empty start value. It is only filled once the
        ' connection has opened.
        Dim sql As String = ""

        ' The system identifier returns the "flag not defined" resource text without querying.
        If SIDFlag1Hardware = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' Open errors are stored rather than thrown; the final else branch returns them.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            sql = "Select DescrizioneFlag1Hardware"
            sql = sql & " from TipiFlag1Hardware"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag1Hardware = @SIDFlag1Hardware"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ' The identifier is passed as the parsed Guid, not the original string. Differences in
            ' letter case or braces in the input text therefore do not affect matching.
            Cmd.Parameters.AddWithValue("@SIDFlag1Hardware", SIDFlag1Hardware)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' The trimmed first-column value of the first row becomes the result.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Second hardware flag lookup against TipiFlag2Hardware; it behaves exactly like the first.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag2Hardware(ByVal Organizzazione As Guid, ByVal StringaSIDFlag2Hardware As String) As String
        Dim Descrizione As String = ""
        ' Malformed or Nothing input throws from the Guid constructor and is not caught.
        Dim SIDFlag2Hardware As New Guid(StringaSIDFlag2Hardware)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' Short-circuit for the system identifier with the shared "flag not defined" resource
        ' text.
        If SIDFlag2Hardware = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneFlag2Hardware"
            sql = sql & " from TipiFlag2Hardware"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag2Hardware = @SIDFlag2Hardware"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDFlag2Hardware", SIDFlag2Hardware)

            'Apre il record per la navigazione
            Try
                ' An execution failure sets Errore, so the read block is skipped and the message
                ' is returned instead.
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' Padding is trimmed, for example "Rack A   " becomes "Rack A".
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Third hardware flag lookup against TipiFlag3Hardware, with the same pattern as the other
    ''' hardware lookups.
    ''' </summary>
    Public Function RecuperaDescrizioneFlag3Hardware(ByVal Organizzazione As Guid, ByVal StringaSIDFlag3Hardware As String) As String
        Dim Descrizione As String = ""
        Dim SIDFlag3Hardware As New Guid(StringaSIDFlag3Hardware)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim sql As String = ""

        ' The system identifier yields the resource text without any database access.
        If SIDFlag3Hardware = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Flag_non_definito
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            sql = "Select DescrizioneFlag3Hardware"
            sql = sql & " from TipiFlag3Hardware"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag3Hardware = @SIDFlag3Hardware"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ' The two parameters match the two placeholders in the WHERE clause by name.
            Cmd.Parameters.AddWithValue("@SIDFlag3Hardware", SIDFlag3Hardware)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' Only one Read is issued, so any further matching rows are ignored.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Maps a numeric object-type code stored as text to a localized label. No database is
    ''' involved, and the organization argument plays no part in the result.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoOggettoChiamata(ByVal Organizzazione As Guid, ByVal StringaTipoOggetto As String) As String
        Dim Descrizione As String = ""
        Dim TipoOggetto As TipoOggettoChiamata
        Try
            ' Val reads only leading numeric characters: "2" gives 2, "2abc" gives 2, and "abc" or
            ' an empty string give 0. The conversion to the enum does not check that the number is
            ' a defined member.
            TipoOggetto = CType(Val(StringaTipoOggetto), TipoOggettoChiamata)
        Catch ex As Exception
            ' A conversion that fails, for example a value too large for the enum's underlying
            ' type, falls back to the "no object type" member instead of throwing.
            TipoOggetto = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        End Try

        ' A number that matches no listed member hits no Case, so Descrizione stays an empty
        ' string.
        Select Case TipoOggetto
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                Descrizione = My.Resources.Tipo_di_oggetto_non_definito
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                Descrizione = My.Resources.Oggetto_hardware
            Case TipoOggettoChiamata.Postazione
                Descrizione = My.Resources.Postazione
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                Descrizione = My.Resources.Servizio_enterprise
        End Select

        ' The result is always a resource string or empty; this method has no error-message path.
        Return Descrizione
    End Function

    ''' <summary>
    ''' Looks up a first-level support group type in TipiGruppoSupporto1. Unlike the flag lookups,
    ''' there is no reserved-identifier check, so the system identifier is also sent to the
    ''' database.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoGruppoSupporto1(ByVal Organizzazione As Guid, ByVal StringaSIDTipoGruppoSupporto1 As String) As String
        Dim Descrizione As String = ""
        ' A malformed or Nothing string throws here and is not caught.
        Dim SIDTipoGruppoSupporto1 As New Guid(StringaSIDTipoGruppoSupporto1)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' A failed Open is captured; the else branch at the end returns its message.
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneTipoGruppoSupporto1"
            sql = sql & " from TipiGruppoSupporto1"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The match requires the caller's organization as well as the group type identifier.
            sql = sql & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' The first matching row's trimmed description is the result; no match
                        ' leaves an empty string.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                ' A query error message takes the place of the description.
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Second-level support group type lookup against TipiGruppoSupporto2. It also has no
    ''' reserved-identifier shortcut, so every identifier is queried.
    ''' </summary>
    Public Function RecuperaDescrizioneTipoGruppoSupporto2(ByVal Organizzazione As Guid, ByVal StringaSIDTipoGruppoSupporto2 As String) As String
        Dim Descrizione As String = ""
        Dim SIDTipoGruppoSupporto2 As New Guid(StringaSIDTipoGruppoSupporto2)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' Open errors are recorded rather than thrown.
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneTipoGruppoSupporto2"
            sql = sql & " from TipiGruppoSupporto2"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)

            'Apre il record per la navigazione
            Try
                ' An execution error is captured, and the connection is still closed below.
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' Surrounding spaces are stripped from the stored text before it is
                        ' returned.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            ' Only reached when the connection could not be opened.
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Looks up a support group itself, not a group type, in GruppiSupporto. No reserved identifier
    ''' is handled, so every value is queried.
    ''' </summary>
    Public Function RecuperaDescrizioneGruppoSupporto(ByVal Organizzazione As Guid, ByVal StringaSIDGruppoSupporto As String) As String
        Dim Descrizione As String = ""
        Dim SIDGruppoSupporto As New Guid(StringaSIDGruppoSupporto)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' From here on, a connection problem becomes the returned text instead of an
            ' exception.
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneGruppoSupporto"
            sql = sql & " from GruppiSupporto"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Scoping by organization keeps groups belonging to other organizations out of the
            ' result.
            sql = sql & "   and SIDGruppoSupporto = @SIDGruppoSupporto"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' With no matching row, the empty initial value is returned. With several
                        ' rows, the first row read wins.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            ' The open error message is returned as the description.
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Looks up a suspension type in TipiSospensione after checking two reserved identifiers. Each
    ''' reserved value is answered from resources with no database access.
    ''' </summary>
    Public Function RecuperaDescrizioneSospensione(ByVal Organizzazione As Guid, ByVal StringaSIDSospensione As String) As String
        Dim Descrizione As String = ""
        ' The identifier must be valid GUID text, or this line throws before either reserved check
        ' runs.
        Dim SIDSospensione As New Guid(StringaSIDSospensione)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' Here the system identifier means administrative suspension, not "undefined" as in the
        ' flag lookups. Its resource text is returned immediately.
        If SIDSospensione = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Sospensione_amministrativa
            Return Descrizione
        End If

        ' The second reserved identifier is checked only after the first. The check needs no row
        ' in TipiSospensione, because the resource text is returned directly.
        If SIDSospensione = ModuloFunzioni.GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET Then
            Descrizione = My.Resources.Sospensione_per_riapertura_ticket
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' Open failures are caught and returned as text further down.
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneSospensione"
            sql = sql & " from TipiSospensione"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Only non-reserved identifiers reach this query, filtered by organization and
            ' suspension identifier.
            sql = sql & "   and SIDSospensione = @SIDSospensione"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDSospensione", SIDSospensione)

            'Apre il record per la navigazione
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' The trimmed first-row description is returned; no match leaves an empty
                        ' string.
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            ' The connection never opened, so its error message is the result.
            Descrizione = MessaggioErrore
        End If
        Return Descrizione
    End Function

    ''' <summary>
    ''' Looks up a repair type in TipiRiparazione. The system identifier maps to the "repair not
    ''' defined" resource text, and any other identifier is queried.
    ''' </summary>
    Public Function RecuperaDescrizioneRiparazione(ByVal Organizzazione As Guid, ByVal StringaSIDRiparazione As String) As String
        Dim Descrizione As String = ""
        Dim SIDRiparazione As New Guid(StringaSIDRiparazione)
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Rec As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        ' This shortcut avoids querying for the system identifier and returns the repair-specific
        ' resource text.
        If SIDRiparazione = ModuloFunzioni.GUID_SISTEMA Then
            Descrizione = My.Resources.Riparazione_non_definita
            Return Descrizione
        End If

        'Apre la connessione verso il database
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' Open errors are captured in Errore and MessaggioErrore.
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message()
        End Try
        If Not Errore Then
            Dim sql As String
            sql = "Select DescrizioneRiparazione"
            sql = sql & " from TipiRiparazione"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDRiparazione = @SIDRiparazione"

            'Apre il comando per accedere alla base dati
            Cmd = New SqlClient.SqlCommand(sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Cmd.Parameters.AddWithValue("@SIDRiparazione", SIDRiparazione)

            'Apre il record per la navigazione
            Try
                ' A query failure sets Errore, so the read is skipped and the message returned;
                ' the connection is still closed.
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message()
            End Try
            'Verifica la validità dei dati
            If Not Errore Then
                With Rec
                    If .HasRows Then
                        'Legge i dati
                        .Read()
                        ' Trim removes padding from the stored description, for example "Replaced
                        ' part  " becomes "Replaced part".
                        Descrizione = Trim(.GetString(0))
                    End If
                    'Chiude il recordset
                    .Close()
                End With
            Else
                Descrizione = MessaggioErrore
            End If
            'Chiude la connessione con il database
            Cn.Close()
        Else
            Descrizione = MessaggioErrore
        End If
        ' The result is one of four things: resource text, trimmed description, empty string or
        ' error message. Callers display it as-is.
        Return Descrizione
    End Function

End Class
