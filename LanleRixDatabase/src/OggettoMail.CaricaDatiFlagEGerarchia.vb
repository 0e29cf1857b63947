' Looks up descriptive text for coded values and returns it through a ByRef SqlString. The codes
' include three flag families, a workstation type and a location hierarchy of area, site,
' building, floor and room. Every routine concatenates its GUID keys into a SELECT and runs it on
' the shared ConnessioneSQL_internal connection, inside the shared TransazioneSQL_internal
' transaction. The first row's column is trimmed and written back; no row gives an empty string,
' and a failed query puts the exception message in the same argument. InviaMailSubito follows the
' same path but yields a Boolean mail setting, so the connection must be open before any of these
' routines is called.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

#Region "Carica dati"
    '''<summary>
    ''' Carica Flag 1
    '''</summary>
    Private Sub CaricaDatiFlag1(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag1 As SqlGuid, ByRef DescrizioneFlag1 As SqlString)

        ' Fetches the description of a flag-1 code for one organization. The ByRef argument
        ' carries three kinds of result: trimmed text when a row matches, an empty string when
        ' none does, and the exception message when the query cannot run.
        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        cmdText = "Select DescrizioneFlag1"
        cmdText += " from TipiFlag1"
        ' The GUIDs go into the query as quoted text, for instance where SIDOrganizzazione = '<org
        ' guid>' and SIDFlag1 = '<flag guid>'. The organization filter restricts the match to that
        ' organization's rows.
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag1 = '" & SIDFlag1.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        ' SqlClient refuses to run a command on a connection with a pending local transaction
        ' unless the command carries that transaction, so every lookup here sets it. If the field
        ' is Nothing, the command runs outside any transaction.
        cmd.Transaction = TransazioneSQL_internal
        ' Only ExecuteReader is guarded. Read, GetString and Close run outside the Try, so a
        ' failure there reaches the caller instead of becoming a message; a NULL description, for
        ' example, makes GetString throw.
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag1 = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    ' Only the first row is read; any further rows matching the same keys are
                    ' ignored.
                    .Read()
                    ' Trim strips padding, so a stored 'Urgente   ' comes back as 'Urgente'.
                    DescrizioneFlag1 = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag1 = ""
                End If
                ' The reader has to be closed before another command runs on this connection,
                ' because a connection without MARS allows only one open reader and every lookup
                ' here shares it.
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 2
    '''</summary>
    Private Sub CaricaDatiFlag2(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag2 As SqlGuid, ByRef DescrizioneFlag2 As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Same pattern as the flag-1 lookup, run against TipiFlag2 with the SIDFlag2 key.
        cmdText = "Select DescrizioneFlag2"
        cmdText += " from TipiFlag2"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag2 = '" & SIDFlag2.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' On failure the exception text takes the place of the description, so a caller that
            ' displays the value shows the error message.
            DescrizioneFlag2 = ex.Message
        End Try
        ' bError is the only sign that dr holds a reader. Without this check, a failed
        ' ExecuteReader would leave dr as Nothing and the With block would dereference it.
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneFlag2 = CType(.GetString(0).Trim, SqlString)
                Else
                    ' A missing row gives an empty string rather than a Null SqlString, so IsNull
                    ' on the result stays False.
                    DescrizioneFlag2 = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 3
    '''</summary>
    Private Sub CaricaDatiFlag3(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag3 As SqlGuid, ByRef DescrizioneFlag3 As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Flag-3 lookup in TipiFlag3. Its results follow the same three cases as the other flag
        ' lookups.
        cmdText = "Select DescrizioneFlag3"
        cmdText += " from TipiFlag3"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag3 = '" & SIDFlag3.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            ' ExecuteReader fails, for instance, when the connection is closed or the transaction
            ' belongs to another connection. Both cases end in the catch below.
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag3 = ex.Message
        End Try
        If bError = False Then
            With dr
                ' HasRows is tested before Read, so an empty result never calls Read and goes
                ' straight to the empty-string branch.
                If .HasRows Then
                    .Read()
                    DescrizioneFlag3 = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag3 = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub


    '''<summary>
    ''' Carica Flag 1 ServizioEnterprise
    '''</summary>
    Private Sub CaricaDatiFlag1ServizioEnterprise(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag1ServizioEnterprise As SqlGuid, ByRef DescrizioneFlag1ServizioEnterprise As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Service-level counterpart of the flag-1 lookup. The column, table and key names all
        ' carry the ServizioEnterprise suffix, and each string must match the schema exactly.
        cmdText = "Select DescrizioneFlag1ServizioEnterprise"
        cmdText += " from TipiFlag1ServizioEnterprise"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag1ServizioEnterprise = '" & SIDFlag1ServizioEnterprise.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        ' Because the command joins the shared transaction, it sees rows written earlier in the
        ' same transaction even before they are committed.
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' A connection or SQL error ends up here as text in the description argument; the
            ' method does not return a separate error flag.
            DescrizioneFlag1ServizioEnterprise = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    ' GetString(0) reads the only selected column, and CType wraps the trimmed
                    ' .NET string in a SqlString for the ByRef argument.
                    DescrizioneFlag1ServizioEnterprise = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag1ServizioEnterprise = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 2 ServizioEnterprise
    '''</summary>
    Private Sub CaricaDatiFlag2ServizioEnterprise(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag2ServizioEnterprise As SqlGuid, ByRef DescrizioneFlag2ServizioEnterprise As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Flag-2 lookup at service level, keyed by organization and SIDFlag2ServizioEnterprise.
        cmdText = "Select DescrizioneFlag2ServizioEnterprise"
        cmdText += " from TipiFlag2ServizioEnterprise"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag2ServizioEnterprise = '" & SIDFlag2ServizioEnterprise.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' The error text goes into the description argument, as in the other lookups.
            DescrizioneFlag2ServizioEnterprise = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneFlag2ServizioEnterprise = CType(.GetString(0).Trim, SqlString)
                Else
                    ' With no matching code the caller receives an empty description.
                    DescrizioneFlag2ServizioEnterprise = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 3 ServizioEnterprise
    '''</summary>
    Private Sub CaricaDatiFlag3ServizioEnterprise(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag3ServizioEnterprise As SqlGuid, ByRef DescrizioneFlag3ServizioEnterprise As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Flag-3 lookup at service level; the table name and key column differ from the
        ' non-service flag-3 lookup.
        cmdText = "Select DescrizioneFlag3ServizioEnterprise"
        cmdText += " from TipiFlag3ServizioEnterprise"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag3ServizioEnterprise = '" & SIDFlag3ServizioEnterprise.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag3ServizioEnterprise = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    ' Only the first matching row's value is trimmed and returned.
                    DescrizioneFlag3ServizioEnterprise = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag3ServizioEnterprise = ""
                End If
                ' The reader is closed here so that the next lookup on the shared connection can
                ' open its own.
                .Close()
            End With
        End If
        dr = Nothing

    End Sub


    '''<summary>
    ''' Carica Flag 1 Postazione
    '''</summary>
    Private Sub CaricaDatiFlag1Postazione(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag1Postazione As SqlGuid, ByRef DescrizioneFlag1Postazione As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Workstation-level flag-1 lookup in TipiFlag1Postazione, filtered by organization and
        ' flag GUID.
        cmdText = "Select DescrizioneFlag1Postazione"
        cmdText += " from TipiFlag1Postazione"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag1Postazione = '" & SIDFlag1Postazione.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        ' The command joins the shared transaction for the same reason as the other lookups.
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' The error message replaces the description when the query cannot be executed.
            DescrizioneFlag1Postazione = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneFlag1Postazione = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag1Postazione = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 2 Postazione
    '''</summary>
    Private Sub CaricaDatiFlag2Postazione(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag2Postazione As SqlGuid, ByRef DescrizioneFlag2Postazione As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Workstation-level flag-2 lookup. The result follows the same rules: trimmed text, an
        ' empty string, or the error message.
        cmdText = "Select DescrizioneFlag2Postazione"
        cmdText += " from TipiFlag2Postazione"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag2Postazione = '" & SIDFlag2Postazione.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag2Postazione = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    ' Trailing and leading spaces are removed before the value is wrapped as
                    ' SqlString.
                    DescrizioneFlag2Postazione = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag2Postazione = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 3 Postazione
    '''</summary>
    Private Sub CaricaDatiFlag3Postazione(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag3Postazione As SqlGuid, ByRef DescrizioneFlag3Postazione As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Workstation-level flag-3 lookup in TipiFlag3Postazione.
        cmdText = "Select DescrizioneFlag3Postazione"
        cmdText += " from TipiFlag3Postazione"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag3Postazione = '" & SIDFlag3Postazione.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag3Postazione = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneFlag3Postazione = CType(.GetString(0).Trim, SqlString)
                Else
                    ' An unknown SIDFlag3Postazione for this organization gives an empty string.
                    DescrizioneFlag3Postazione = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub


    '''<summary>
    ''' Carica Flag 1 Hardware
    '''</summary>
    Private Sub CaricaDatiFlag1Hardware(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag1Hardware As SqlGuid, ByRef DescrizioneFlag1Hardware As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Hardware-level flag-1 lookup in TipiFlag1Hardware, keyed by organization and
        ' SIDFlag1Hardware.
        cmdText = "Select DescrizioneFlag1Hardware"
        cmdText += " from TipiFlag1Hardware"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' The exception text stands in for the description on failure.
            DescrizioneFlag1Hardware = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneFlag1Hardware = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag1Hardware = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 2 Hardware
    '''</summary>
    Private Sub CaricaDatiFlag2Hardware(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag2Hardware As SqlGuid, ByRef DescrizioneFlag2Hardware As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Hardware-level flag-2 lookup; the query shape is the same as the other flag lookups.
        cmdText = "Select DescrizioneFlag2Hardware"
        cmdText += " from TipiFlag2Hardware"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag2Hardware = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneFlag2Hardware = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag2Hardware = ""
                End If
                ' Closing frees the shared connection for the next command.
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
    '''<summary>
    ''' Carica Flag 3 Hardware
    '''</summary>
    Private Sub CaricaDatiFlag3Hardware(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDFlag3Hardware As SqlGuid, ByRef DescrizioneFlag3Hardware As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Hardware-level flag-3 lookup in TipiFlag3Hardware.
        cmdText = "Select DescrizioneFlag3Hardware"
        cmdText += " from TipiFlag3Hardware"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneFlag3Hardware = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    ' The first row's description is trimmed and returned.
                    DescrizioneFlag3Hardware = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneFlag3Hardware = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub


    '''<summary>
    ''' Carica Tipo Postazione
    '''</summary>
    Private Sub CaricaDatiTipoPostazione(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoPostazione As SqlGuid, ByRef DescrizioneTipoPostazione As SqlString)

        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' Looks up a workstation type. Unlike the flag tables, the table is named TipiPostazione
        ' while the key column is SIDTipoPostazione.
        cmdText = "Select DescrizioneTipoPostazione"
        cmdText += " from TipiPostazione"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' As with the flags, a query failure leaves the exception message in the description
            ' argument.
            DescrizioneTipoPostazione = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneTipoPostazione = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneTipoPostazione = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub


    ''' <summary>
    ''' Verifica configurazione per invio immediato delle email
    ''' </summary>
    Private Function InviaMailSubito() As Boolean

        ' Reads the immediate-send mail setting and returns it as a Boolean. Errors and missing
        ' configuration both give False.
        Dim cmd As SqlCommand

        ' Starts as False, and that is what the function returns when the query fails or no row
        ' exists.
        Dim bRis As Boolean = False
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        ' There is no WHERE clause, so the value comes from whatever row the server returns first.
        ' The result is predictable only when ConfigurazioneMail holds a single row.
        cmdText = "Select SMTPInviaMailSubito"
        cmdText += " from ConfigurazioneMail"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            ' Unlike the description lookups, the exception message is discarded here; an error
            ' just leaves bRis at False.
            bError = True
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    ' GetBoolean expects a bit column. A NULL value makes it throw, and since this
                    ' runs outside the Try, the exception reaches the caller.
                    bRis = .GetBoolean(0)
                End If
                .Close()
            End With
        End If
        dr = Nothing

        ' Assigning to the function name sets the return value; a stored 1 in SMTPInviaMailSubito,
        ' for example, returns True.
        InviaMailSubito = bRis

    End Function
#End Region

#Region "Carica dati sulla gerarchia"
    '''<summary>
    ''' Carica dati dell'area
    '''</summary>
    Private Sub CaricaDatiArea(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDArea As SqlGuid, ByRef DescrizioneArea As SqlString)

        ' Looks up an area, the top level of the location hierarchy. Each lower level (Sito,
        ' Building, Piano, Room) adds one more GUID to the WHERE clause of the level above.
        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        cmdText = "Select DescrizioneArea"
        cmdText += " from Aree"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ' An area is identified by organization and SIDArea only; the lower levels repeat these
        ' two keys and add their own.
        cmdText += "   and SIDArea = '" & SIDArea.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' The exception message becomes the area description when the query fails.
            DescrizioneArea = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneArea = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneArea = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub

    '''<summary>
    ''' Carica dati del sito
    '''</summary>
    Private Sub CaricaDatiSito(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDArea As SqlGuid, ByVal SIDSito As SqlGuid, ByRef DescrizioneSito As SqlString)

        ' A site is matched on organization, area and its own GUID. A valid SIDSito paired with
        ' the wrong SIDArea therefore gives an empty description rather than the site's.
        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        cmdText = "Select DescrizioneSito"
        cmdText += " from Siti"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDArea = '" & SIDArea.ToString & "'"
        ' With three keys the query reads: where SIDOrganizzazione = '<org>' and SIDArea =
        ' '<area>' and SIDSito = '<site>'. All three must hold on the same row.
        cmdText += "   and SIDSito = '" & SIDSito.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneSito = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneSito = CType(.GetString(0).Trim, SqlString)
                Else
                    ' An empty string covers both an unknown site and a site stored under a
                    ' different area.
                    DescrizioneSito = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub

    '''<summary>
    ''' Carica dati del building
    '''</summary>
    Private Sub CaricaDatiBuilding(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDArea As SqlGuid, ByVal SIDSito As SqlGuid, ByVal SIDBuilding As SqlGuid, ByRef DescrizioneBuilding As SqlString)

        ' A building needs its whole parent chain, four GUIDs in all, and each must equal the
        ' value stored on the building row.
        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        cmdText = "Select DescrizioneBuilding"
        cmdText += " from Buildings"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDArea = '" & SIDArea.ToString & "'"
        cmdText += "   and SIDSito = '" & SIDSito.ToString & "'"
        ' For example, a building stored under area A and site S is found only when the caller
        ' passes A and S together with its SIDBuilding.
        cmdText += "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneBuilding = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    ' The trimmed building description is returned from the first matching row.
                    DescrizioneBuilding = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneBuilding = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub

    '''<summary>
    ''' Carica dati del piano
    '''</summary>
    Private Sub CaricaDatiPiano(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDArea As SqlGuid, ByVal SIDSito As SqlGuid, ByVal SIDBuilding As SqlGuid, ByVal SIDPiano As SqlGuid, ByRef DescrizionePiano As SqlString)

        ' A floor is matched on five keys: organization, area, site, building and its own
        ' SIDPiano.
        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        cmdText = "Select DescrizionePiano"
        cmdText += " from Piani"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDArea = '" & SIDArea.ToString & "'"
        cmdText += "   and SIDSito = '" & SIDSito.ToString & "'"
        cmdText += "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
        ' Adding SIDPiano as the fifth condition narrows the match to one floor of the given
        ' building.
        cmdText += "   and SIDPiano = '" & SIDPiano.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            ' Query errors end up as text in the floor description, as in every lookup here.
            DescrizionePiano = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizionePiano = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizionePiano = ""
                End If
                .Close()
            End With
        End If
        dr = Nothing

    End Sub

    '''<summary>
    ''' Carica dati della room
    '''</summary>
    Private Sub CaricaDatiRoom(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDArea As SqlGuid, ByVal SIDSito As SqlGuid, ByVal SIDBuilding As SqlGuid, ByVal SIDPiano As SqlGuid, ByVal SIDRoom As SqlGuid, ByRef DescrizioneRoom As SqlString)

        ' A room is matched on the full six-key chain, so the caller must already know the room's
        ' area, site, building and floor.
        Dim cmd As SqlCommand
        Dim cmdText As String
        Dim bError As Boolean
        Dim dr As SqlDataReader = Nothing
        'Errore su apertura tabella
        bError = False
        'Query di controllo
        cmdText = ""
        cmdText = "Select DescrizioneRoom"
        cmdText += " from Rooms"
        cmdText += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        cmdText += "   and SIDArea = '" & SIDArea.ToString & "'"
        cmdText += "   and SIDSito = '" & SIDSito.ToString & "'"
        cmdText += "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
        cmdText += "   and SIDPiano = '" & SIDPiano.ToString & "'"
        ' The room's own GUID is the sixth condition. If any parent GUID differs from the stored
        ' one, no row matches and the description is empty.
        cmdText += "   and SIDRoom = '" & SIDRoom.ToString & "'"
        'Procedura
        cmd = New SqlCommand(cmdText, ConnessioneSQL_internal)
        cmd.Transaction = TransazioneSQL_internal
        Try
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            bError = True
            DescrizioneRoom = ex.Message
        End Try
        If bError = False Then
            With dr
                If .HasRows Then
                    .Read()
                    DescrizioneRoom = CType(.GetString(0).Trim, SqlString)
                Else
                    DescrizioneRoom = ""
                End If
                ' Closing the reader lets later lookups reuse the shared connection.
                .Close()
            End With
        End If
        dr = Nothing

    End Sub
#End Region

End Class
