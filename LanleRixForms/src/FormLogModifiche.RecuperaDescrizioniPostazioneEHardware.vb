' Turns the GUID keys found in the workstation and hardware change log into readable text for this
' form. Each lookup parses its key and answers some reserved GUIDs from My.Resources without
' touching the database. Any other key gets its own SqlConnection, built from NomeServer_internal
' and NomeDatabase_internal through LogiXSP_internal.StringaConnessione, then one SELECT filtered
' by organization and key, and the connection is closed again. Connection and query exceptions are
' caught, and their message is returned in place of the description. RecuperaDescrizioneFornitore
' picks a supplier lookup from VersioneDatabase_internal. RecuperaStringaHTMLModificaPostazione350
' assembles the HTML for one change from all of its value rows.
Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche

    Inherits System.Windows.Forms.Form

''' <summary>
''' Returns the description of a workstation type. GUID_POSTAZIONE_CARICO gives the resource
''' TIPO_PREDEFINITO. Any other key gives the trimmed DescrizioneTipoPostazione of the first row
''' matching organization and type, an empty string when no row matches, or the exception message
''' when opening the connection or running the query fails.
''' </summary>
Public Function RecuperaDescrizioneTipoPostazione(ByVal Organizzazione As Guid, ByVal StringaSIDTipoPostazione As String) As String

    Dim Risultato As String

    Dim TipoPostazione As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    ' Set to Nothing because it is only assigned inside the Try; the ErroreComando flag, not this
    ' variable, decides whether the reader is used.
    Dim LettoreTipoPostazione As SqlClient.SqlDataReader = Nothing

    ' The two flags carry the outcome of each Try out of its block, so each step runs only when
    ' the previous one succeeded.
    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    ' Holds the text of the last caught exception. On failure it becomes the return value, so a
    ' caller receives an error message through the same string as a real description.
    Dim Errore As String = ""

    ' Stays empty when the query finds no row, so an unknown key returns "" rather than an error.
    ' The Guid constructor just below throws FormatException on a malformed string, or
    ' ArgumentNullException on Nothing, before any connection is opened, and that exception is not
    ' caught here.
    Risultato = ""

    ' converte la stringa SIDTipoPostazione in un GUID
    TipoPostazione = New Guid(StringaSIDTipoPostazione)

    ' testa che non sia la postazione DBNull
    If TipoPostazione = GUID_POSTAZIONE_CARICO Then
        ' Reserved key answered from resources without a query; every other GUID, including ones
        ' absent from the table, goes to the database.
        Risultato = My.Resources.TIPO_PREDEFINITO
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Reset before the Try, so the flag reflects only this Open attempt.
        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ' Only the message text is kept; the exception type and stack are dropped.
            Errore = ex.Message
        End Try

        ' The query runs only on an opened connection. When Open failed, the connection is not
        ' closed and the error text is returned instead.
        If ErroreConnessione = False Then
            Dim Condizione As String

            Condizione = "Select DescrizioneTipoPostazione"
            Condizione = Condizione & " from TipiPostazione"
            ' The GUIDs go into the statement as quoted literals in their default ToString form.
            ' For example, a key passed with braces or as 32 digits without hyphens parses to the
            ' same Guid and is written back in the hyphenated 36-character form, which SQL Server
            ' converts to uniqueidentifier for the comparison.
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            Condizione = Condizione & "   and SIDTipoPostazione = '" & TipoPostazione.ToString & "'"

            ' The command runs on the connection opened above; ExecuteReader requires it to be
            ' open, which the ErroreConnessione check ensures.
            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                ' Exceptions here, for instance an unknown table or column, become ErroreComando
                ' plus the message instead of propagating.
                LettoreTipoPostazione = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreTipoPostazione
                    ' Only the first row is read; if several rows share the organization and key,
                    ' the others are ignored.
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' GetString requires a non-NULL character column, so a NULL description
                        ' throws here and that exception is not caught in this method. Trim
                        ' removes padding such as that of fixed-length char columns.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                ' The query error message is returned as though it were the description.
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    ' Single exit; every branch above has set Risultato or thrown.
    Return Risultato

End Function

''' <summary>
''' Resolves a binary security identifier to a login name with SQL Server's SUSER_SNAME, embedding
''' the text produced by BinaryToSQLString as its argument. Returns the trimmed name, the fixed text
''' "---\---" when the result cannot be read as a string, or the exception message when opening or
''' querying fails.
''' </summary>
Public Function RecuperaUtenteNT(ByVal Organizzazione As Guid, ByVal Varbinary As Byte()) As String

    Dim Risultato As String

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreTipoPostazione As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' apre la connessione
    Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    ' Reset before the Try, so the flag reflects only this Open attempt.
    ErroreConnessione = False

    Try
        Connessione.Open()
    Catch ex As Exception
        ErroreConnessione = True
        Errore = ex.Message
    End Try

    If ErroreConnessione = False Then

        Dim Condizione As String

        ' A SELECT without FROM yields exactly one row, so HasRows is true whenever the statement
        ' runs. The case that matters is the value itself being NULL.
        Condizione = "Select suser_sname(" & BinaryToSQLString(Varbinary) & ")"

        Comando = New SqlClient.SqlCommand(Condizione, Connessione)

        ' esegue il comando
        ErroreComando = False

        Try
            ' A malformed literal or a server error lands in the catch and turns into the returned
            ' message.
            LettoreTipoPostazione = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreComando = True
            Errore = ex.Message
        End Try

        ' verifica se il lettore contiene dati
        If ErroreComando = False Then
            With LettoreTipoPostazione
                If .HasRows = True Then

                    ' legge i dati
                    .Read()

                    ' A NULL result makes GetString throw. The catch replaces it with a fixed
                    ' placeholder, whereas the description lookups in this class let that
                    ' exception through.
                    Try
                        Risultato = .GetString(0).Trim
                    Catch ex As Exception
                        Risultato = "---\---"
                    End Try

                End If

                ' chiude il lettore
                .Close()
            End With
        Else
            ' Query failure: the error text is returned in place of the name.
            Risultato = Errore
        End If

        ' chiude la connessione
        Connessione.Close()

    Else
        ' Connection failure: nothing was opened, so only the message is returned.
        Risultato = Errore
    End If

    Return Risultato

End Function

''' <summary>
''' Returns the description of a workstation. GUID_POSTAZIONE_CARICO gives the resource Carico and
''' GUID_POSTAZIONE_SCARICO_250 gives Scarico. Any other key gives the trimmed DescrizionePostazione
''' of the first matching row, Nessun_valore when no row matches, or the exception message on
''' failure. Unlike the type lookups, a missing row returns a visible placeholder instead of an
''' empty string.
''' </summary>
Public Function RecuperaDescrizionePostazione(ByVal Organizzazione As Guid, ByVal StringaSIDPostazione As String) As String

    Dim Risultato As String

    Dim Postazione As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettorePostazione As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDPostazione in un GUID
    Postazione = New Guid(StringaSIDPostazione)

    ' testa che non sia la postazione DBNull o Scarico
    Select Case Postazione
        ' Select Case compares Guid values, not strings, so an uppercase and a lowercase spelling
        ' of the same GUID both match this case.
        Case GUID_POSTAZIONE_CARICO
            Risultato = My.Resources.Carico

        ' Second reserved key; any GUID other than these two falls to Case Else and is looked up.
        Case GUID_POSTAZIONE_SCARICO_250
            Risultato = My.Resources.Scarico

        Case Else
            ' apre la connessione
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            ' Reset before the Try, so the flag reflects only this Open attempt.
            ErroreConnessione = False

            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreConnessione = True
                Errore = ex.Message
            End Try

            If ErroreConnessione = False Then
                Dim Condizione As String
                Condizione = "Select DescrizionePostazione"
                Condizione = Condizione & " from Postazioni"
                Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
                ' Same literal form as the other lookups: the parsed Guid is written back in
                ' hyphenated form between quotes.
                Condizione = Condizione & "   and SIDPostazione = '" & Postazione.ToString & "'"

                Comando = New SqlClient.SqlCommand(Condizione, Connessione)

                ' esegue il comando
                ErroreComando = False

                Try
                    LettorePostazione = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreComando = True
                    Errore = ex.Message
                End Try

                ' verifica se il lettore contiene dati
                If ErroreComando = False Then
                    With LettorePostazione
                        ' If several rows match, only the first is used.
                        If .HasRows = True Then

                            ' legge i dati
                            .Read()

                            Risultato = Trim(.GetString(0))
                        Else
                            ' No matching row gives the Nessun_valore resource rather than "".
                            Risultato = My.Resources.Nessun_valore
                        End If

                        ' chiude il lettore
                        .Close()
                    End With
                Else
                    ' Query failure: the error text replaces the description.
                    Risultato = Errore
                End If

                ' chiude la connessione
                Connessione.Close()

            Else
                Risultato = Errore
            End If
    End Select

    Return Risultato

End Function

''' <summary>
''' Runs the same query as RecuperaDescrizionePostazione and differs only for the reserved GUIDs.
''' Both GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250 yield Nessun_valore here instead of
''' their own labels.
''' </summary>
Public Function RecuperaDescrizionePostazioneProprietario(ByVal Organizzazione As Guid, ByVal StringaSIDPostazione As String) As String

    Dim Risultato As String

    Dim Postazione As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettorePostazione As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDPostazione in un GUID
    Postazione = New Guid(StringaSIDPostazione)

    ' testa che non sia la postazione DBNull o Scarico
    Select Case Postazione
        ' Both reserved keys return the same placeholder as a missing row, so the caller cannot
        ' tell these three cases apart by the result.
        Case GUID_POSTAZIONE_CARICO
            Risultato = My.Resources.Nessun_valore

        Case GUID_POSTAZIONE_SCARICO_250
            Risultato = My.Resources.Nessun_valore

        Case Else
            ' apre la connessione
            Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            ' Reset before the Try, so the flag reflects only this Open attempt.
            ErroreConnessione = False

            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreConnessione = True
                Errore = ex.Message
            End Try

            If ErroreConnessione = False Then
                Dim Condizione As String
                Condizione = "Select DescrizionePostazione"
                Condizione = Condizione & " from Postazioni"
                Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
                Condizione = Condizione & "   and SIDPostazione = '" & Postazione.ToString & "'"

                Comando = New SqlClient.SqlCommand(Condizione, Connessione)

                ' esegue il comando
                ErroreComando = False

                Try
                    LettorePostazione = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreComando = True
                    Errore = ex.Message
                End Try

                ' verifica se il lettore contiene dati
                If ErroreComando = False Then
                    With LettorePostazione
                        If .HasRows = True Then

                            ' legge i dati
                            .Read()

                            Risultato = Trim(.GetString(0))
                        Else
                            ' No matching row also yields Nessun_valore.
                            Risultato = My.Resources.Nessun_valore
                        End If

                        ' chiude il lettore
                        .Close()
                    End With
                Else
                    Risultato = Errore
                End If

                ' chiude la connessione
                Connessione.Close()

            Else
                ' Connection failure: the message is returned and no close is needed.
                Risultato = Errore
            End If
    End Select

    Return Risultato

End Function

''' <summary>
''' Returns the trimmed DescrizioneTipoHardware of the first row matching organization and hardware
''' type. GUID_SISTEMA gives Tipo_non_definito, no matching row gives an empty string, and a
''' connection or query failure gives the exception message.
''' </summary>
Public Function RecuperaDescrizioneTipoHardware(ByVal Organizzazione As Guid,
                ByVal StringaSIDTipoHardware As String) As String

    Dim Risultato As String

    Dim TipoHardware As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreTipoHardware As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDTipoHardware in un GUID
    TipoHardware = New Guid(StringaSIDTipoHardware)

    ' testa che non sia il sistema generico
    If TipoHardware = GUID_SISTEMA Then
        ' GUID_SISTEMA is tested before connecting, so this answer does not need the database to
        ' be reachable.
        Risultato = My.Resources.Tipo_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String
            Condizione = "Select DescrizioneTipoHardware"
            Condizione = Condizione & " from TipiHardware"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            ' The Guid is written back in hyphenated form between quotes and compared as a
            ' uniqueidentifier by the server.
            Condizione = Condizione & "   and SIDTipoHardware = '" & TipoHardware.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreTipoHardware = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreTipoHardware
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' A NULL description throws from GetString and is not caught here;
                        ' otherwise the value is trimmed.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                ' Query failure: the error text replaces the description.
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function

''' <summary>
''' Same pattern as the hardware-type lookup, applied to ProduttoriHardware. GUID_SISTEMA gives
''' Produttore_non_definito, no row gives "", and a failure gives the exception message.
''' </summary>
Public Function RecuperaDescrizioneProduttore(ByVal Organizzazione As Guid,
                ByVal StringaSIDProduttoreHardware As String) As String

    Dim Risultato As String

    Dim Produttore As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreProduttore As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDProduttoreHardware in un GUID
    Produttore = New Guid(StringaSIDProduttoreHardware)

    ' testa che non sia il sistema generico
    If Produttore = GUID_SISTEMA Then
        ' Answered without opening a connection.
        Risultato = My.Resources.Produttore_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String
            Condizione = "Select DescrizioneProduttore"
            Condizione = Condizione & " from ProduttoriHardware"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            ' The producer key is normalized by the Guid round trip before being quoted into the
            ' statement.
            Condizione = Condizione & "   and SIDProduttoreHardware = '" & Produttore.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreProduttore = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreProduttore
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' First matching row only, trimmed; a NULL value throws from GetString.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            ' Connection failure: the message is returned as the description.
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function

''' <summary>
''' Same pattern applied to ModelliHardware. GUID_SISTEMA gives Modello_non_definito, no row gives
''' "", and a failure gives the exception message.
''' </summary>
Public Function RecuperaDescrizioneModello(ByVal Organizzazione As Guid,
                ByVal StringaSIDModelloHardware As String) As String

    Dim Risultato As String

    Dim Modello As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreModello As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDModelloHardware in un GUID
    Modello = New Guid(StringaSIDModelloHardware)

    ' testa che non sia il sistema generico
    If Modello = GUID_SISTEMA Then
        ' Answered without opening a connection.
        Risultato = My.Resources.Modello_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String
            Condizione = "Select DescrizioneModello"
            Condizione = Condizione & " from ModelliHardware"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            Condizione = Condizione & "   and SIDModelloHardware = '" & Modello.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreModello = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreModello
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' First matching row only, trimmed; a NULL value throws from GetString.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function

''' <summary>
''' First of three parallel cost-centre lookups on CentriCosto, CentriSubCosto and
''' CentriSubSubCosto. They differ only in table, column and the resource returned for GUID_SISTEMA,
''' so a change to the query pattern has to be repeated in each. No row gives "", and a failure
''' gives the exception message.
''' </summary>
Public Function RecuperaDescrizioneCentroCosto(ByVal Organizzazione As Guid,
                ByVal StringaSIDCentroCosto As String) As String

    Dim Risultato As String

    Dim CentroCosto As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreCentroCosto As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDCentroCosto in un GUID
    CentroCosto = New Guid(StringaSIDCentroCosto)

    ' testa che non sia il sistema generico
    If CentroCosto = GUID_SISTEMA Then
        ' Answered without opening a connection.
        Risultato = My.Resources.Centro_di_costo_primo_livello_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String

            Condizione = "Select DescrizioneCentroCosto"
            Condizione = Condizione & " from CentriCosto"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            Condizione = Condizione & "   and SIDCentroCosto = '" & CentroCosto.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreCentroCosto = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreCentroCosto
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' First matching row only, trimmed; a NULL value throws from GetString.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function

''' <summary>
''' Second cost-centre level: same steps on CentriSubCosto, with
''' Centro_di_costo_secondo_livello_non_definito for GUID_SISTEMA.
''' </summary>
Public Function RecuperaDescrizioneCentroSubCosto(ByVal Organizzazione As Guid,
                ByVal StringaSIDCentroSubCosto As String) As String

    Dim Risultato As String

    Dim CentroSubCosto As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreCentroSubCosto As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDCentroSubCosto in un GUID
    CentroSubCosto = New Guid(StringaSIDCentroSubCosto)

    ' testa che non sia il sistema generico
    If CentroSubCosto = GUID_SISTEMA Then
        ' Answered without opening a connection.
        Risultato = My.Resources.Centro_di_costo_secondo_livello_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String

            Condizione = "Select DescrizioneCentroSubCosto"
            Condizione = Condizione & " from CentriSubCosto"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            Condizione = Condizione & "   and SIDCentroSubCosto = '" & CentroSubCosto.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreCentroSubCosto = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreCentroSubCosto
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' First matching row only, trimmed; a NULL value throws from GetString.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function

''' <summary>
''' Third cost-centre level: same steps on CentriSubSubCosto, with
''' Centro_di_costo_terzo_livello_non_definito for GUID_SISTEMA.
''' </summary>
Public Function RecuperaDescrizioneCentroSubSubCosto(ByVal Organizzazione As Guid,
                ByVal StringaSIDCentroSubSubCosto As String) As String

    Dim Risultato As String

    Dim CentroSubSubCosto As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreCentroSubSubCosto As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDCentroSubSubCosto in un GUID
    CentroSubSubCosto = New Guid(StringaSIDCentroSubSubCosto)

    ' testa che non sia il sistema generico
    If CentroSubSubCosto = GUID_SISTEMA Then
        ' Answered without opening a connection.
        Risultato = My.Resources.Centro_di_costo_terzo_livello_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String

            Condizione = "Select DescrizioneCentroSubSubCosto"
            Condizione = Condizione & " from CentriSubSubCosto"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            Condizione = Condizione & "   and SIDCentroSubSubCosto = '" & CentroSubSubCosto.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreCentroSubSubCosto = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreCentroSubSubCosto
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' First matching row only, trimmed; a NULL value throws from GetString.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function

''' <summary>
''' Chooses the supplier lookup from VersioneDatabase_internal, using Version comparison. For
''' example, 3.4.9 is lower than 3.5.0 and goes to RecuperaDescrizioneFornitore250, while 3.5.0 and
''' 3.6.1 go to RecuperaDescrizioneFornitore350. A Version built with only major and minor, such as
''' 3.5, has Build -1, compares below 3.5.0, and therefore takes the 250 path.
''' </summary>
Public Function RecuperaDescrizioneFornitore(ByVal Organizzazione As Guid, ByVal StringaSIDFornitore As String) As String
    If VersioneDatabase_internal < New Version(3, 5, 0) Then Return RecuperaDescrizioneFornitore250(Organizzazione, StringaSIDFornitore)
    Return RecuperaDescrizioneFornitore350(Organizzazione, StringaSIDFornitore)
End Function

''' <summary>
''' Supplier lookup that treats GUID_SISTEMA as reserved and returns Fornitore_non_definito for it
''' without a query. Any other key returns the trimmed DescrizioneFornitore of the first matching
''' row, "" when none matches, or the exception message on failure.
''' </summary>
Public Function RecuperaDescrizioneFornitore250(ByVal Organizzazione As Guid,
                ByVal StringaSIDFornitore As String) As String

    Dim Risultato As String

    Dim Fornitore As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreFornitore As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDFornitore in un GUID
    Fornitore = New Guid(StringaSIDFornitore)

    ' testa che non sia il sistema generico
    If Fornitore = GUID_SISTEMA Then
        ' Answered without opening a connection; this case is what sets the 250 variant apart from
        ' the 350 one.
        Risultato = My.Resources.Fornitore_non_definito
    Else
        ' apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ErroreConnessione = False

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Errore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Condizione As String
            Condizione = "Select DescrizioneFornitore"
            Condizione = Condizione & " from Fornitori"
            Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            Condizione = Condizione & "   and SIDFornitore = '" & Fornitore.ToString & "'"

            Comando = New SqlClient.SqlCommand(Condizione, Connessione)

            ' esegue il comando
            ErroreComando = False

            Try
                LettoreFornitore = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComando = True
                Errore = ex.Message
            End Try

            ' verifica se il lettore contiene dati
            If ErroreComando = False Then
                With LettoreFornitore
                    If .HasRows = True Then

                        ' legge i dati
                        .Read()

                        ' First matching row only, trimmed; a NULL value throws from GetString.
                        Risultato = Trim(.GetString(0))

                    End If

                    ' chiude il lettore
                    .Close()
                End With
            Else
                Risultato = Errore
            End If

            ' chiude la connessione
            Connessione.Close()

        Else
            Risultato = Errore
        End If
    End If

    Return Risultato

End Function


''' <summary>
''' Supplier lookup with no reserved key. GUID_SISTEMA is queried like any other GUID, so it returns
''' its row's description, or "" when the table has no such row.
''' </summary>
Public Function RecuperaDescrizioneFornitore350(ByVal Organizzazione As Guid,
                ByVal StringaSIDFornitore As String) As String

    Dim Risultato As String

    Dim Fornitore As Guid

    Dim Connessione As SqlClient.SqlConnection

    Dim Comando As SqlClient.SqlCommand
    Dim LettoreFornitore As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean

    Dim Errore As String = ""

    Risultato = ""

    ' converte la stringa SIDFornitore in un GUID
    Fornitore = New Guid(StringaSIDFornitore)

    ' apre la connessione
    Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    ErroreConnessione = False

    Try
        Connessione.Open()
    Catch ex As Exception
        ErroreConnessione = True
        Errore = ex.Message
    End Try

    If ErroreConnessione = False Then
        Dim Condizione As String
        Condizione = "Select DescrizioneFornitore"
        Condizione = Condizione & " from Fornitori"
        Condizione = Condizione & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
        Condizione = Condizione & "   and SIDFornitore = '" & Fornitore.ToString & "'"

        Comando = New SqlClient.SqlCommand(Condizione, Connessione)

        ' esegue il comando
        ErroreComando = False

        Try
            LettoreFornitore = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreComando = True
            Errore = ex.Message
        End Try

        ' verifica se il lettore contiene dati
        If ErroreComando = False Then
            With LettoreFornitore
                If .HasRows = True Then

                    ' legge i dati
                    .Read()

                    ' First matching row only, trimmed; a NULL value throws from GetString.
                    Risultato = Trim(.GetString(0))

                End If

                ' chiude il lettore
                .Close()
            End With
        Else
            Risultato = Errore
        End If

        ' chiude la connessione
        Connessione.Close()

    Else
        ' Connection failure: the message is returned as the description.
        Risultato = Errore
    End If

    Return Risultato

End Function

''' <summary>
''' Builds the HTML for one workstation change. It writes a header with DataModifica formatted by
''' FormatoDataOraLunga_internal and the operator's name, then one list item for each
''' PostazioniLogModificheValori row sharing organization, workstation and ProgressivoModifica. Each
''' item's text comes from NomeCampoPostazioneModificato350, which receives the field code and the
''' old and new binary and string values.
''' </summary>
Public Function RecuperaStringaHTMLModificaPostazione350(ByVal SIDOrganizzazione As Guid,
                                                  ByVal SIDPostazione As Guid,
                                                  ByVal Progressivo As Integer,
                                                  ByVal DataModifica As DateTime,
                                                  ByVal OperatoreModifica As String) _
                                                  As String

    Dim Risultato As String

    Dim DataNulla As DateTime

    Dim Connessione As SqlClient.SqlConnection
    Dim Comando As SqlClient.SqlCommand

    Dim LettoreModifiche As SqlClient.SqlDataReader = Nothing

    Dim ErroreConnessione As Boolean
    Dim ErroreComando As Boolean
    Dim Condizione As String

    ' The header is built before connecting, so it is returned even when the database cannot be
    ' reached.
    Risultato = ""

    ' imposta la data nulla
    DataNulla = New DateTime(1800, 1, 1, 0, 0, 0)

    ' carica la data e l'ora della modifica
    Risultato = Risultato & "<br />" &
                "<font size=""2"" face=""verdana"" color=""black"">"

    ' Format applies the pattern held in FormatoDataOraLunga_internal to DataModifica.
    Risultato = Risultato &
                "<b>" & Format(DataModifica, FormatoDataOraLunga_internal) & "</b>"

    ' The non-breaking space keeps the date and the parenthesized operator from being split at
    ' that point.
    Risultato = Risultato &
                "&nbsp;(" & My.Resources.Modifica_fatta_da &
                " <b>" & OperatoreModifica & "</b>)<br /><br />"

    ' apre la connessione
    Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    ErroreConnessione = False

    Try
        Connessione.Open()
    Catch ex As Exception
        ' Unlike the lookups above, no message is kept: a failure only means the list is left out.
        ErroreConnessione = True
    End Try

    If ErroreConnessione = False Then
        ' carica tutti gli ID di modifica con lo stesso progressivo
        Condizione = "Select CodiceCampoModificato, ValoreVarbinaryVecchio, ValoreVarbinaryNuovo,"
        Condizione = Condizione & "   ValoreStringaVecchio, ValoreStringaNuovo"
        Condizione = Condizione & " from PostazioniLogModificheValori"
        Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        Condizione = Condizione & "   and SIDPostazione = '" & SIDPostazione.ToString() & "'"
        ' Progressivo is concatenated as an unquoted number, so 7 gives "ProgressivoModifica = 7"
        ' and the column is compared numerically. With no ORDER BY, the rows come back in whatever
        ' order the server chooses.
        Condizione = Condizione & "   and ProgressivoModifica = " & Progressivo

        Comando = New SqlClient.SqlCommand(Condizione, Connessione)

        ' esegue la query
        ErroreComando = False

        Try
            LettoreModifiche = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreComando = True
        End Try

        If ErroreComando = False Then
            With LettoreModifiche

                ' The list is opened only when rows exist, so a change with no value rows yields
                ' the header alone.
                If .HasRows = True Then

                    Risultato = Risultato & "<font size=""2"" face=""verdana""><ul>"

                    ' These variables are declared outside the loop but reassigned on every row,
                    ' because each Try below sets its variable on both paths, so no value carries
                    ' over from the previous row.
                    Dim CodiceCampo As CodiceCampoModificatoInPostazione350
                    Dim ValoreVarbinaryVecchio As Byte()
                    Dim ValoreVarbinaryNuovo As Byte()
                    Dim ValoreStringaVecchio As String
                    Dim ValoreStringaNuovo As String

                    ' Read advances one row per pass and returns False after the last. GetInt16
                    ' needs the code column to be a 16-bit integer, and its value is converted
                    ' implicitly to the enum; a NULL code throws and is not caught.
                    Do While .Read()
                        ' carica i campi dal lettore
                        CodiceCampo = .GetInt16(0)

                        Try
                            ' GetValue returns DBNull for a NULL column, and converting that to
                            ' Byte() throws, so the catch maps NULL to Nothing.
                            ValoreVarbinaryVecchio = .GetValue(1)
                        Catch
                            ValoreVarbinaryVecchio = Nothing
                        End Try

                        Try
                            ' Same NULL handling for the new binary value.
                            ValoreVarbinaryNuovo = .GetValue(2)
                        Catch
                            ValoreVarbinaryNuovo = Nothing
                        End Try

                        Try
                            ' The value is trimmed, and a blank one such as "   " becomes "" and
                            ' then StringaNulla_internal, the same marker a NULL column gets
                            ' through the catch.
                            ValoreStringaVecchio = .GetString(3).Trim()
                            If ValoreStringaVecchio = "" Then ValoreStringaVecchio = StringaNulla_internal
                        Catch
                            ValoreStringaVecchio = StringaNulla_internal
                        End Try

                        Try
                            ' Same trimming and NULL handling for the new string value.
                            ValoreStringaNuovo = .GetString(4).Trim()
                            If ValoreStringaNuovo = "" Then ValoreStringaNuovo = StringaNulla_internal
                        Catch
                            ValoreStringaNuovo = StringaNulla_internal
                        End Try

                        ' compone la stringa per avere il testo da scrivere nel log
                        Risultato = Risultato & "<li>" & NomeCampoPostazioneModificato350(CodiceCampo,
                            ValoreVarbinaryVecchio, ValoreVarbinaryNuovo,
                            ValoreStringaVecchio, ValoreStringaNuovo) & "</li>"

                    Loop

                    ' Closes the list only in the branch that opened it.
                    Risultato = Risultato & "</ul>"

                End If

                ' The reader is closed whether or not any rows were found, before the connection
                ' is closed.
                .Close()
            End With
        End If

        ' chiude la connessione
        Connessione.Close()
    End If

    ' Returns at least the header, whatever happened with the database.
    Return Risultato

End Function

End Class
