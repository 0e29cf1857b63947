' Looks up one text column in a lookup table by identifier keys and returns it as a String. Every
' public function follows the same sequence: open a new SqlConnection from StringaConnessione,
' build a SELECT whose WHERE clause compares key columns with the keys' ToString text, run it with
' ExecuteReader, and take the first column of the first row, trimmed. One result string carries
' three meanings: the trimmed value when a row matches, a fallback when none matches (the
' looked-up key as text, or an empty string in LeggiDescrizioneOperatore350), or the exception
' message when opening or querying fails. The functions share no state: each call opens and closes
' its own connection, so they can be called in any order.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures


Partial Public Class ModuliComuni

    ''' <summary>
    ''' Reads DescrizioneCopertura from ContrattiTipiCopertura, where a coverage is identified by
    ''' four keys together: organization, supplier, contract and coverage. The steps below set the
    ''' pattern that every later function in this class repeats.
    ''' </summary>
    Public Function LeggiDescrizioneTipoCopertura350(ByVal NomeServer As String, ByVal NomeDatabase As String _
                                                    , ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid) As String
        'Restituisce la descrizione del Tipo Copertura contratto del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        ' Assigned only when ExecuteReader succeeds. It is read only while Errore is still False,
        ' and that is exactly the case in which the assignment took place.
        Dim Riga_SC As SqlDataReader
        ' Starts as False. The first failing step sets it to True, and every later database step
        ' is then skipped, so Risultato keeps the message of that first failure.
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        ' Every path that returns normally assigns Risultato again below. The one path that skips
        ' the return is an exception thrown by GetString, which leaves the function without a
        ' result.
        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        ' A new connection is built on each call from the string that StringaConnessione returns
        ' for the given server and database. Open runs in its own Try, so an unreachable server or
        ' a bad database name becomes a returned message rather than an exception.
        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            ' The exception text becomes the function result, so the caller always receives a
            ' String. Telling an error message apart from a real description has to be done by the
            ' caller.
            Risultato = ex.Message
        End Try

        ' Without an open connection the query is never built, and the message set above is
        ' returned as it is.
        If Not Errore Then
            SQLString = "Select DescrizioneCopertura"
            SQLString = SQLString & " from ContrattiTipiCopertura"
            ' Guid.ToString gives 32 hex digits in 8-4-4-4-12 groups separated by hyphens, e.g.
            ' a1b2c3d4-e5f6-4711-8899-aabbccddeeff. The value is enclosed in single quotes as a
            ' string literal. The leading spaces before each "and" keep the clauses apart once the
            ' pieces are joined.
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SQLString = SQLString & "   and SIDContratto = '" & SIDContratto.ToString & "'"
            SQLString = SQLString & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                ' The reader is forward-only and holds the connection busy until it is closed. A
                ' failing query is caught here, and its message becomes the result in the same way
                ' as a failed Open.
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            ' The reader exists only on this branch. When ExecuteReader failed, control skips to
            ' the Close that follows the inner If.
            If Not Errore Then
                With Riga_SC
                    Try
                        ' HasRows reports whether any row matched without moving past it, so the
                        ' following Read is sure to land on the first row. If several rows match
                        ' the keys, only that first one is used, and with no ORDER BY the server
                        ' decides which row that is.
                        If .HasRows Then
                            .Read()
                            ' GetString expects a non-NULL value in column 0. A NULL there throws,
                            ' and this Try has no Catch: the Finally still closes the reader and
                            ' the connection, then the exception reaches the caller. Trim strips
                            ' surrounding blanks, so "Full cover   " becomes "Full cover".
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the coverage key as text, e.g.
                            ' "a1b2c3d4-e5f6-4711-8899-aabbccddeeff". A caller that displays the
                            ' result still shows something that identifies the record.
                            Risultato = SIDCopertura.ToString
                        End If
                    Finally
                        ' The Finally runs whether reading succeeds or throws, so the reader and
                        ' the connection are released on both outcomes.
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            ' This line also runs when ExecuteReader failed and the Finally above never executed,
            ' so the connection opened earlier is closed on that path too. Calling Close on an
            ' already-closed SqlConnection has no effect.
            Connessione_SC.Close()
        End If
        ' Assigning to the function name sets the value the function returns.
        LeggiDescrizioneTipoCopertura350 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneTipoHardware from TipiHardware using the organization and hardware-type
    ''' keys, with the same open, query, read and close steps as LeggiDescrizioneTipoCopertura350.
    ''' It returns the trimmed description, the type key as text when no row matches, or the
    ''' exception message on failure.
    ''' </summary>
    Public Function LeggiDescrizioneTipoHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                 ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid) As String
        'Restituisce la descrizione del Tipo Hardware del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneTipoHardware"
            SQLString = SQLString & " from TipiHardware"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Both conditions must hold in the same row. A hardware type recorded under a
            ' different organization is not found, and its own Guid text is returned instead.
            SQLString = SQLString & "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            ' A NULL description throws here, and the exception propagates after
                            ' the Finally has closed the reader and the connection.
                            Risultato = .GetString(0).Trim
                        Else
                            ' The fallback is the hardware-type key, not the organization key.
                            Risultato = SIDTipoHardware.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneTipoHardware = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneProduttore from ProduttoriHardware. A manufacturer is identified inside a
    ''' hardware type, so the same SIDProduttoreHardware under a different SIDTipoHardware does not
    ''' match.
    ''' </summary>
    Public Function LeggiDescrizioneProduttoreHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                       ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, _
                                                       ByVal SIDProduttoreHardware As Guid) As String
        'Restituisce la descrizione del Produttore del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneProduttore"
            SQLString = SQLString & " from ProduttoriHardware"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            ' Three keys must match in the same row. Example: organization O, type T and
            ' manufacturer P find the row stored as (O, T, P); passing type T2 instead returns P's
            ' Guid text, even if a row (O, T, P) exists.
            SQLString = SQLString & "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' The fallback is the manufacturer key, the last of the three keys.
                            Risultato = SIDProduttoreHardware.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneProduttoreHardware = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneModello from ModelliHardware. A model is addressed by the full chain of
    ''' organization, hardware type, manufacturer and model, each of which must match in one row.
    ''' </summary>
    Public Function LeggiDescrizioneModelloHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                    ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, _
                                                    ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid) As String
        'Restituisce la descrizione del Modello del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneModello"
            SQLString = SQLString & " from ModelliHardware"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            SQLString = SQLString & "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
            ' All four conditions are always appended, with no skipping of any key. A model looked
            ' up with the wrong manufacturer key therefore returns the model's Guid text rather
            ' than its description.
            SQLString = SQLString & "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' The fallback is the model key, the deepest key in the chain.
                            Risultato = SIDModelloHardware.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneModelloHardware = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneTipoGruppoSupporto1 from TipiGruppoSupporto1 using the organization and the
    ''' level-one type key, following the same steps as the functions above.
    ''' </summary>
    Public Function LeggiDescrizioneTipoGruppoSupporto1(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                        ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid) As String
        'Restituisce la descrizione del Tipo Gruppo Supporto di 1 livello del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneTipoGruppoSupporto1"
            SQLString = SQLString & " from TipiGruppoSupporto1"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The level-one type is matched only within the given organization.
            SQLString = SQLString & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            ' Only the first matching row is read, and its text is trimmed before
                            ' it is returned.
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the level-one type key as text.
                            Risultato = SIDTipoGruppoSupporto1.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneTipoGruppoSupporto1 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneTipoGruppoSupporto2 from TipiGruppoSupporto2. A level-two type is looked up
    ''' under its level-one parent, so both type keys are required.
    ''' </summary>
    Public Function LeggiDescrizioneTipoGruppoSupporto2(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                        ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                        ByVal SIDTipoGruppoSupporto2 As Guid) As String
        'Restituisce la descrizione del Tipo Gruppo Supporto di 2 livello del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneTipoGruppoSupporto2"
            SQLString = SQLString & " from TipiGruppoSupporto2"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            ' Example: a level-two key that exists only under a different level-one type matches
            ' no row here, and the level-two Guid text is returned.
            SQLString = SQLString & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' The fallback is the level-two key, not the level-one key.
                            Risultato = SIDTipoGruppoSupporto2.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneTipoGruppoSupporto2 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneGruppoSupporto from GruppiSupporto using only the organization and the
    ''' group key. Any level-one or level-two grouping the row may have is not consulted.
    ''' </summary>
    Public Function LeggiDescrizioneGruppoSupporto250(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                      ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoSupporto As Guid) As String
        'Restituisce la descrizione del Gruppo Supporto del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneGruppoSupporto"
            SQLString = SQLString & " from GruppiSupporto"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' With just these two conditions, the group key alone selects the row within the
            ' organization.
            SQLString = SQLString & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the group key as text.
                            Risultato = SIDGruppoSupporto.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneGruppoSupporto250 = Risultato
    End Function

    ''' <summary>
    ''' Reads the same column from the same table as LeggiDescrizioneGruppoSupporto250, but the
    ''' group must also sit under the given level-one and level-two types. All four conditions are
    ''' always appended here, with no skipping of any key.
    ''' </summary>
    Public Function LeggiDescrizioneGruppoSupporto350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                      ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                      ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid) As String
        'Restituisce la descrizione del Gruppo Supporto del fornitore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneGruppoSupporto"
            SQLString = SQLString & " from GruppiSupporto"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            SQLString = SQLString & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            ' A group whose row holds a different level-one or level-two type is not found, even
            ' when SIDGruppoSupporto itself exists, and the group's Guid text is returned.
            SQLString = SQLString & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' The fallback is the same group key as in
                            ' LeggiDescrizioneGruppoSupporto250, so both functions show identical
                            ' text for a missing group.
                            Risultato = SIDGruppoSupporto.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneGruppoSupporto350 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneOperatore from GruppiSupportoOperatori for an operator key. The group
    ''' restriction is optional and is controlled by comparing the group key with GUID_NULLO.
    ''' </summary>
    Public Function LeggiDescrizioneOperatore250(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                 ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoSupporto As Guid, _
                                                 ByVal SIDOperatore As Guid) As String
        'Restituisce la descrizione dell'operatore indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneOperatore"
            SQLString = SQLString & " from GruppiSupportoOperatori"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The group condition is appended only when SIDGruppoSupporto differs from GUID_NULLO.
            ' Passing GUID_NULLO searches the operator across every group of the organization, and
            ' the first matching row then supplies the description.
            If SIDGruppoSupporto <> GUID_NULLO Then
                SQLString = SQLString & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            End If
            ' The operator condition is always present, whether or not the group filter was added
            ' before it.
            SQLString = SQLString & "   and SIDOperatore = '" & SIDOperatore.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the operator key as text.
                            Risultato = SIDOperatore.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneOperatore250 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneOperatore from GruppiSupportoOperatori, identifying the operator by a
    ''' binary column that is compared with a hex string. Level-one, level-two and group filters are
    ''' each optional, and when no row matches the function returns an empty string.
    ''' </summary>
    Public Function LeggiDescrizioneOperatore350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                 ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                 ByVal SIDGruppoSupporto As Guid, ByVal StringaSIDOperatoreNT As String) As String
        'Restituisce la descrizione dell'operatore indicato oppure una stringa vuota se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneOperatore"
            SQLString = SQLString & " from GruppiSupportoOperatori"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Each of the three grouping filters is appended only when its key differs from
            ' GUID_NULLO, so any combination can be left open. With all three set to GUID_NULLO,
            ' only the organization and the operator identity restrict the rows, and the first
            ' match wins.
            If SIDTipoGruppoSupporto1 <> GUID_NULLO Then
                SQLString = SQLString & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            End If
            If SIDTipoGruppoSupporto2 <> GUID_NULLO Then
                SQLString = SQLString & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            End If
            If SIDGruppoSupporto <> GUID_NULLO Then
                SQLString = SQLString & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            End If
            ' CONVERT with style 1 reads a hex string that carries a 0x prefix into bytes, e.g.
            ' "0x0A1B" becomes the two bytes 0A and 1B. The result is compared with the binary
            ' column SIDOperatoreNT. A string the conversion cannot read makes SQL Server raise an
            ' error instead of matching nothing.
            SQLString = SQLString & "   and SIDOperatoreNT = CONVERT(varbinary(max), @SIDOperatoreNT, 1)"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            ' Unlike the Guid keys, this value travels as a command parameter rather than inside
            ' the SQL text. AddWithValue infers the parameter type from the .NET String, and the
            ' server-side CONVERT turns that string into bytes.
            Comando_SC.Parameters.AddWithValue("@SIDOperatoreNT", StringaSIDOperatoreNT)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            ' A NULL description throws, exactly as in the other functions; it
                            ' does not take the empty-string fallback below.
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match yields an empty string rather than a key. A caller cannot
                            ' tell this apart from a stored description that trims to empty, but
                            ' it can tell it apart from a Guid-shaped fallback.
                            Risultato = ""
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneOperatore350 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneGruppoDiServizi from SEGruppiDiServizi using the organization and the
    ''' service-group key, with the same steps and the same three kinds of result as the description
    ''' lookups above.
    ''' </summary>
    Public Function LeggiDescrizioneGruppoDiServizi302(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                       ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoDiServizi As Guid) As String
        'Restituisce la descrizione del Gruppo Di Servizi indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneGruppoDiServizi"
            SQLString = SQLString & " from SEGruppiDiServizi"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The service group is matched only within the given organization.
            SQLString = SQLString & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the service-group key as text.
                            Risultato = SIDGruppoDiServizi.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneGruppoDiServizi302 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneServizioEnterprise, also from SEGruppiDiServizi, with SIDServizioEnterprise
    ''' as the key instead of the group key. Its result follows the same rules: trimmed text, the
    ''' key's Guid text when no row matches, or an error message.
    ''' </summary>
    Public Function LeggiDescrizioneServizioEnterprise302(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                         ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid) As String
        'Restituisce la descrizione del Servizio Enterprise indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneServizioEnterprise"
            SQLString = SQLString & " from SEGruppiDiServizi"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' No group key takes part here, so the first row in the organization that carries this
            ' service key supplies the text.
            SQLString = SQLString & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' The fallback is the service key, never a group key.
                            Risultato = SIDServizioEnterprise.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneServizioEnterprise302 = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneSospensione from TipiSospensione using the organization and SIDSospensione,
    ''' with the same steps as the other two-key lookups.
    ''' </summary>
    Public Function LeggiDescrizioneTipoSospensione(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                    ByVal SIDOrganizzazione As Guid, ByVal SIDSospensione As Guid) As String
        'Restituisce la descrizione del Tipo Sospensione indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneSospensione"
            SQLString = SQLString & " from TipiSospensione"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Both keys must match in one row; a suspension type from another organization falls
            ' back to its Guid text.
            SQLString = SQLString & "   and SIDSospensione = '" & SIDSospensione.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the suspension key as text.
                            Risultato = SIDSospensione.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneTipoSospensione = Risultato
    End Function

    ''' <summary>
    ''' Reads DescrizioneTipoChiamata from TipiChiamata using the organization and the call-type
    ''' key. It uses the same table and WHERE clause as LeggiCodiceTipoChiamata below; only the
    ''' selected column differs.
    ''' </summary>
    Public Function LeggiDescrizioneTipoChiamata(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                 ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As String
        'Restituisce la descrizione del Tipo Chiamata indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select DescrizioneTipoChiamata"
            SQLString = SQLString & " from TipiChiamata"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The two conditions are identical to those in LeggiCodiceTipoChiamata, so for the
            ' same keys both functions see the same row.
            SQLString = SQLString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            Risultato = .GetString(0).Trim
                        Else
                            ' No match returns the call-type key as text.
                            Risultato = SIDTipoChiamata.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        LeggiDescrizioneTipoChiamata = Risultato
    End Function

    ''' <summary>
    ''' Reads CodiceTipoChiamata instead of the description from TipiChiamata. A caller that needs
    ''' both the code and the description makes two separate calls, each with its own connection and
    ''' round trip.
    ''' </summary>
    Public Function LeggiCodiceTipoChiamata(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                            ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As String
        'Restituisce il codice del Tipo Chiamata indicato oppure l'SID se non trova
        Dim Connessione_SC As SqlConnection
        Dim Comando_SC As SqlCommand
        Dim Riga_SC As SqlDataReader
        Dim Errore As Boolean
        Dim SQLString As String
        Dim Risultato As String

        Risultato = ""
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        Connessione_SC = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione_SC.Open()
        Catch ex As Exception
            Errore = True
            Risultato = ex.Message
        End Try

        If Not Errore Then
            SQLString = "Select CodiceTipoChiamata"
            SQLString = SQLString & " from TipiChiamata"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
            Comando_SC = New SqlCommand(SQLString, Connessione_SC)
            Try
                Riga_SC = Comando_SC.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
            End Try

            If Not Errore Then
                With Riga_SC
                    Try
                        If .HasRows Then
                            .Read()
                            ' The code goes through the same GetString and Trim steps as the
                            ' descriptions, so surrounding blanks are removed from it too, and a
                            ' NULL code throws after the Finally has closed the reader and the
                            ' connection.
                            Risultato = .GetString(0).Trim
                        Else
                            ' When no row matches, the call-type Guid text is returned in place of
                            ' a code, the same fallback that LeggiDescrizioneTipoChiamata uses.
                            Risultato = SIDTipoChiamata.ToString
                        End If
                    Finally
                        .Close()
                        Connessione_SC.Close()
                    End Try
                End With
            End If
            Connessione_SC.Close()
        End If
        ' The result is a trimmed code, the key as text, or an exception message, in the same
        ' single String as the other lookups.
        LeggiCodiceTipoChiamata = Risultato
    End Function

End Class
