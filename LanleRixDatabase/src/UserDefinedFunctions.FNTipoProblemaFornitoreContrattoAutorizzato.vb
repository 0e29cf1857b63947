' Decides inside SQL Server whether a supplier, and optionally a contract, is authorized for a
' problem type given as up to three nested levels. Level 1 is checked against
' TipiProblema1FornitoriContrattiAutorizzati. Only while the running verdict stays true does the
' code go on to level 2 and then level 3, each in its own table and each filtered also by the
' levels above it. Every level runs one parameterized query on the caller's context connection,
' reads at most the first row, and turns it into true or false; each reader is closed before the
' next command runs. GUID_NULLO serves both as "not given" for the arguments and as a wildcard in
' the tables' supplier and contract columns.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Declared as reading data so SQL Server lets the function query through the context
    ''' connection; the SqlBoolean result reaches T-SQL callers as a bit.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)>
    Public Shared Function FNTipoProblemaFornitoreContrattoAutorizzato(
                                                          ByVal SIDOrganizzazione As SqlGuid,
                                                          ByVal SIDTipoProblema1 As SqlGuid,
                                                          ByVal SIDTipoProblema2 As SqlGuid,
                                                          ByVal SIDTipoProblema3 As SqlGuid,
                                                          ByVal SIDFornitore As SqlGuid,
                                                          ByVal SIDContratto As SqlGuid) As SqlBoolean
        ' Running verdict, starting false; each level may overwrite it, and the later levels run
        ' only while it is true.
        Dim tipoProblemaFornitoreAutorizzato As System.Data.SqlTypes.SqlBoolean
        Dim connessione As System.Data.SqlClient.SqlConnection
        Dim comando As System.Data.SqlClient.SqlCommand
        Dim lettore As System.Data.SqlClient.SqlDataReader
        Dim istruzione As String
        ' Set when ExecuteReader throws; it stops the current level from reading and, because the
        ' verdict is then false, keeps the later levels from running too.
        Dim problema As Boolean
        ' Receives the GUID from the first column of the current level's first row; it is reset to
        ' GUID_NULLO before levels 2 and 3.
        Dim SIDAppoggio As System.Guid
        Dim posizione As Integer

        tipoProblemaFornitoreAutorizzato = False
        comando = Nothing
        lettore = Nothing
        istruzione = ""
        problema = False
        SIDAppoggio = GUID_NULLO
        posizione = 0

        ' The context connection runs inside the caller's own session and transaction rather than
        ' opening a new connection, and it allows only one open reader at a time.
        connessione = New SqlConnection("context connection=true")
        Try
        connessione.Open()

        '************************************************************************************************************
        '*** Determina se il fornitore ha i privilegi per problema 1 
        '*** Usa nel concetto di contratto
        '************************************************************************************************************
        If SIDTipoProblema1 = GUID_NULLO Then
            ' With no level 1 the supplier counts as authorized outright, and levels 2 and 3 are
            ' never examined, even when they are supplied.
            tipoProblemaFornitoreAutorizzato = True
        Else
            ' Without a contract the query returns the supplier column and ignores contracts
            ' entirely; with one, it returns the contract column, and the contract must also match
            ' or be the wildcard.
            If SIDContratto = GUID_NULLO Then
                istruzione = "select SIDFornitore"
                istruzione = istruzione & " from TipiProblema1FornitoriContrattiAutorizzati"
                istruzione = istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                istruzione = istruzione & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                ' A row whose SIDFornitore is GUID_NULLO grants this level to every supplier of
                ' the organisation; the sentinel is written into the SQL text, while the caller's
                ' values go in as parameters.
                istruzione = istruzione & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
            Else
                istruzione = "select SIDContratto"
                istruzione = istruzione & " from TipiProblema1FornitoriContrattiAutorizzati"
                istruzione = istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                istruzione = istruzione & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                istruzione = istruzione & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
                ' Example: a row (supplier GUID_NULLO, contract C) matches any supplier asking
                ' with contract C, and a row (supplier S, contract GUID_NULLO) matches supplier S
                ' with any contract.
                istruzione = istruzione & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
            End If

            comando = New SqlCommand(istruzione, connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            ' All four parameters are added for both shapes of the query; the supplier-only text
            ' simply never refers to @SIDContratto.
            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)

            Try
                lettore = comando.ExecuteReader()
            Catch ex As Exception
                ' A failed query leaves the verdict at its initial false, so an error denies
                ' authorization instead of reaching the caller.
                problema = True
            End Try

            If problema = False Then
                With lettore
                    ' Only the first row is read, and with no ORDER BY, which matching row comes
                    ' first is up to the server.
                    If .HasRows Then
                        'Ho una riga
                        .Read()

                        'Legge il valore della prima colonna che è nella posizione 0
                        posizione = 0

                        'Catturo il SIDFornitore letto
                        SIDAppoggio = .GetGuid(posizione)

                        ' The WHERE clause limits the read column to GUID_NULLO or the caller's
                        ' own value, so any returned row passes one of the tests below; in
                        ' practice the level is decided by whether a row exists.
                        If SIDAppoggio = GUID_NULLO Then
                            tipoProblemaFornitoreAutorizzato = True
                        Else
                            If SIDContratto = GUID_NULLO Then
                                If SIDAppoggio = SIDFornitore Then
                                    tipoProblemaFornitoreAutorizzato = True
                                Else
                                    tipoProblemaFornitoreAutorizzato = False
                                End If
                            Else
                                If SIDAppoggio = SIDContratto Then
                                    tipoProblemaFornitoreAutorizzato = True
                                Else
                                    tipoProblemaFornitoreAutorizzato = False
                                End If
                            End If
                        End If
                    Else
                        'Non ci sono righe
                        tipoProblemaFornitoreAutorizzato = False
                    End If

                    ' The reader must be closed before the next ExecuteReader on this connection,
                    ' or that call would throw and be caught as a failed query, denying
                    ' authorization.
                    .Close()
                    comando.Dispose()
                End With

                '************************************************************************************************************
                '*** Determina se il fornitore ha i privilegi per problema 2
                '*** Usa nel concetto di contratto
                '************************************************************************************************************
                If tipoProblemaFornitoreAutorizzato = True Then
                    ' Level 2 is consulted only when supplied; when it is GUID_NULLO the level-1
                    ' verdict stands and control falls through to the level-3 block.
                    If SIDTipoProblema2 <> GUID_NULLO Then
                        SIDAppoggio = GUID_NULLO

                        If SIDContratto = GUID_NULLO Then
                            istruzione = "select SIDFornitore"
                            istruzione = istruzione & " from TipiProblema2FornitoriContrattiAutorizzati"
                            istruzione = istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                            ' The level-2 table is matched on both levels, so the same level-2
                            ' value stored under a different level 1 does not count.
                            istruzione = istruzione & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                            istruzione = istruzione & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                            istruzione = istruzione & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
                        Else
                            istruzione = "select SIDContratto"
                            istruzione = istruzione & " from TipiProblema2FornitoriContrattiAutorizzati"
                            istruzione = istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                            istruzione = istruzione & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                            istruzione = istruzione & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                            istruzione = istruzione & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
                            istruzione = istruzione & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
                        End If

                        comando = New SqlCommand(istruzione, connessione)
                        comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                        comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                        comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)

                        Try
                            lettore = comando.ExecuteReader()
                        Catch ex As Exception
                            problema = True
                            ' Unlike level 1, the verdict is already true at this point, so it
                            ' must be reset explicitly for a failure to deny.
                            tipoProblemaFornitoreAutorizzato = False
                        End Try

                        If problema = False Then
                            With lettore
                                If .HasRows Then
                                    'Ho una riga
                                    .Read()

                                    'Legge il valore della prima colonna che è nella posizione 0
                                    posizione = 0

                                    ' Same decision as level 1: the wildcard or the caller's own
                                    ' supplier or contract grants the level, and anything else
                                    ' denies it.
                                    SIDAppoggio = .GetGuid(posizione)

                                    If SIDAppoggio = GUID_NULLO Then
                                        tipoProblemaFornitoreAutorizzato = True
                                    Else
                                        If SIDContratto = GUID_NULLO Then
                                            If SIDAppoggio = SIDFornitore Then
                                                tipoProblemaFornitoreAutorizzato = True
                                            Else
                                                tipoProblemaFornitoreAutorizzato = False
                                            End If
                                        Else
                                            If SIDAppoggio = SIDContratto Then
                                                tipoProblemaFornitoreAutorizzato = True
                                            Else
                                                tipoProblemaFornitoreAutorizzato = False
                                            End If
                                        End If
                                    End If
                                Else
                                    'Non ci sono righe
                                    tipoProblemaFornitoreAutorizzato = False
                                End If

                                ' Closing here frees the connection for the level-3 query that may
                                ' follow.
                                .Close()
                                comando.Dispose()
                            End With
                        End If
                    End If

                    '************************************************************************************************************
                    '*** Determina se il fornitore ha i privilegi per problema 3
                    '*** Usa nel concetto di contratto
                    '************************************************************************************************************
                    If tipoProblemaFornitoreAutorizzato = True Then
                        ' Level 3 is checked whenever levels 1 and 2 did not deny, including when
                        ' level 2 was GUID_NULLO; @SIDTipoProblema2 is then bound to GUID_NULLO,
                        ' so only level-3 rows stored with that level-2 value match.
                        If SIDTipoProblema3 <> GUID_NULLO Then
                            SIDAppoggio = GUID_NULLO

                            If SIDContratto = GUID_NULLO Then
                                istruzione = "select SIDFornitore"
                                istruzione = istruzione & " from TipiProblema3FornitoriContrattiAutorizzati"
                                istruzione = istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                                istruzione = istruzione & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                istruzione = istruzione & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                ' Filtering on all three levels ties the grant to one exact path
                                ' through the hierarchy, for example level 1 A, level 2 B, level 3
                                ' C.
                                istruzione = istruzione & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                istruzione = istruzione & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
                            Else
                                istruzione = "select SIDContratto"
                                istruzione = istruzione & " from TipiProblema3FornitoriContrattiAutorizzati"
                                istruzione = istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                                istruzione = istruzione & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                istruzione = istruzione & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                istruzione = istruzione & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                istruzione = istruzione & "   and (SIDFornitore = '" & GUID_NULLO.ToString & "' or SIDFornitore = @SIDFornitore)"
                                istruzione = istruzione & "   and (SIDContratto = '" & GUID_NULLO.ToString & "' or SIDContratto = @SIDContratto)"
                            End If

                            comando = New SqlCommand(istruzione, connessione)
                            comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                            comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                            comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                            comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                            comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)

                            Try
                                lettore = comando.ExecuteReader()
                            Catch ex As Exception
                                ' The verdict was true on entry to this block, so it is cleared
                                ' here; a failure at the last level still yields false.
                                problema = True
                                tipoProblemaFornitoreAutorizzato = False
                            End Try

                            If problema = False Then
                                With lettore
                                    If .HasRows Then
                                        'Ho una riga
                                        .Read()

                                        'Legge il valore della prima colonna che è nella posizione 0
                                        posizione = 0

                                        ' The verdict computed from this value is final, since no
                                        ' further level follows.
                                        SIDAppoggio = .GetGuid(posizione)

                                        If SIDAppoggio = GUID_NULLO Then
                                            tipoProblemaFornitoreAutorizzato = True
                                        Else
                                            If SIDContratto = GUID_NULLO Then
                                                If SIDAppoggio = SIDFornitore Then
                                                    tipoProblemaFornitoreAutorizzato = True
                                                Else
                                                    tipoProblemaFornitoreAutorizzato = False
                                                End If
                                            Else
                                                If SIDAppoggio = SIDContratto Then
                                                    tipoProblemaFornitoreAutorizzato = True
                                                Else
                                                    tipoProblemaFornitoreAutorizzato = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        'Non ci sono righe
                                        tipoProblemaFornitoreAutorizzato = False
                                    End If

                                    ' This level's command is not disposed here; comando still
                                    ' refers to it, so the Finally block disposes it.
                                    .Close()
                                End With
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' False means at least one supplied level has no matching authorization row, or one of
        ' the queries failed.
        Return tipoProblemaFornitoreAutorizzato
        Finally
            ' Runs after the Return above has captured the verdict, and also when anything in the
            ' body throws. comando refers only to the last command created; the earlier commands
            ' were already disposed after their reads.
            If comando IsNot Nothing Then comando.Dispose()
            ' Disposing releases the context connection on every exit path, including an exception
            ' from Open, ExecuteReader outside its own handler, or GetGuid.
            connessione.Dispose()
        End Try
    End Function

End Class
