' Reads, from SQL Server, the per-problem-type settings used when a call is opened and turns them
' into default GUIDs, yes/no answers, a call status or an organization description for the caller.
' Every method that touches the database builds its own connection from
' StringaConnessione(NomeServer, NomeDatabase), runs one or two SELECT statements filtered by the
' organization and the three-level problem-type GUIDs, reads at most the first row by column
' position, then closes the reader and the connection. The two
' LeggiValori...PerAperturaChiamata350 methods return success as a Boolean and hand their results
' back ByRef. When the problem-type row asks for defaults stored on the object, they delegate to
' the matching PerOggetto350 lookups. The AlmenoUna... methods decide whether a call can be
' opened, and OperatoreEsistente350 checks a login's membership in a support group.
' StatusChiamata350 reads a status code that StatusChiamataDescrizione350 turns into localized
' text.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class ModuliComuni


#Region "CHIAMATE-stored procedure così come nata nel LanleRix originale"
    ''' <summary>
    ''' Legge i valori dei codici del fornitore e del contratto da selezionare in fase di creazione della chiamata
    ''' </summary>
    Public Function LeggiValoriFornitoreEContrattoPredefinitiPerAperturaChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                                                                    ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid,
                                                                                    ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByRef SIDFornitoreSupportoDaSelezionare As Guid, ByRef SIDContrattoDaSelezionare As Guid, ByRef SIDPrioritàDaSelezionare As Guid, ByRef SIDCoperturaDaSelezionare As Guid) As Boolean
        ' Flags and default GUIDs from the TipiProblema3 row are held in locals first, and the
        ' ByRef outputs are written only once the decision further down is taken. If the
        ' connection or the query fails before that point, the caller's variables keep whatever
        ' they held and the function returns False.
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Tabella As String = ""
        Dim ColonnaBit As Integer
        ' Filled from the first column, the function on use without supplier and contract.
        ' Together with the next flag it selects which of the three branches below sets the
        ' outputs.
        Dim SwAccettazioneForzata As Boolean = False
        Dim SwUtilizzoConFornitoreEContrattoAutorizzato As Boolean = False
        Dim SIDFornitorePredefinitoSuOggetto As Guid
        Dim SIDContrattoPredefinitoSuOggetto As Guid
        Dim SIDPrioritàPredefinitoSuOggetto As Guid
        Dim SIDCoperturaPredefinitoSuOggetto As Guid
        ' Filled from the fourth column. When use with supplier and contract is authorized, True
        ' makes the method take the object's defaults instead of those stored on the problem type.
        Dim SwSelezionaFornitoreEContrattoPredefinitiSuOggetto As Boolean = False
        Dim SIDFornitorePredefinitoSuTipoProblema As Guid
        Dim SIDContrattoPredefinitoSuTipoProblema As Guid
        Dim SIDPrioritàPredefinitoSuTipoProblema As Guid
        Dim SIDCoperturaPredefinitoSuTipoProblema As Guid

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then
            ' The three scalar functions receive the row's own key columns, so they are evaluated
            ' only when a TipiProblema3 row matches the four GUIDs. The five columns after them
            ' are the defaults configured on that problem type. The reader below works purely by
            ' position, so this column order is what the reads depend on.
            Tabella = "select dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Tabella = Tabella + "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Tabella = Tabella + "   dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Tabella = Tabella + "   SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata, SIDFornitoreSupportoPredefinitoAperturaChiamata,"
            Tabella = Tabella + "   SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata, SIDCoperturaPredefinitoAperturaChiamata"
            Tabella = Tabella + "   from TipiProblema3"
            ' Guid.ToString produces the hyphenated 32-digit form, which SQL Server converts when
            ' comparing against uniqueidentifier columns.
            Tabella = Tabella + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Tabella = Tabella + "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Tabella = Tabella + "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Tabella = Tabella + "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

            Cmd = New SqlCommand(Tabella, Conn)

            Try
                Dtr = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With Dtr
                    ' Only the first row is read, even if several were to match.
                    If .HasRows Then
                        .Read()
                        ' ColonnaBit is advanced after every read, so adding or removing a column
                        ' in the SELECT means shifting every read that follows it.
                        ColonnaBit = 0
                        SwAccettazioneForzata = .GetBoolean(ColonnaBit)
                        ColonnaBit += 1

                        SwUtilizzoConFornitoreEContrattoAutorizzato = .GetBoolean(ColonnaBit)
                        ColonnaBit += 1

                        .GetBoolean(ColonnaBit)
                        ColonnaBit += 1

                        SwSelezionaFornitoreEContrattoPredefinitiSuOggetto = .GetBoolean(ColonnaBit)
                        ColonnaBit += 1

                        ' SqlDataReader.GetGuid does not accept a NULL column, so these four
                        ' default columns must hold values in the row being read.
                        SIDFornitorePredefinitoSuTipoProblema = .GetGuid(ColonnaBit)
                        ColonnaBit += 1

                        SIDContrattoPredefinitoSuTipoProblema = .GetGuid(ColonnaBit)
                        ColonnaBit += 1

                        SIDPrioritàPredefinitoSuTipoProblema = .GetGuid(ColonnaBit)
                        ColonnaBit += 1

                        SIDCoperturaPredefinitoSuTipoProblema = .GetGuid(ColonnaBit)
                    Else
                        ' With no matching row all four outputs are cleared. Both flags stay
                        ' False, so the first branch below clears them again and the call still
                        ' returns True.
                        SIDFornitoreSupportoDaSelezionare = GUID_NULLO
                        SIDContrattoDaSelezionare = GUID_NULLO
                        SIDPrioritàDaSelezionare = GUID_NULLO
                        SIDCoperturaDaSelezionare = GUID_NULLO
                    End If

                    .Close()
                End With

                ' The flags are traced as (forced acceptance, use with supplier and contract).
                ' (False, False) and (True, False) clear every output. A True second flag copies
                ' the problem-type defaults when the object flag is False, and takes the object's
                ' defaults when it is True. Example: (True, True) with the object flag False
                ' yields the problem-type GUIDs, because the third branch tests only the second
                ' flag.
                If Not SwAccettazioneForzata And Not SwUtilizzoConFornitoreEContrattoAutorizzato Then 'richiesta su utilizzo sia con sia senza
                    SIDFornitoreSupportoDaSelezionare = GUID_NULLO
                    SIDContrattoDaSelezionare = GUID_NULLO
                    SIDPrioritàDaSelezionare = GUID_NULLO
                    SIDCoperturaDaSelezionare = GUID_NULLO
                ElseIf SwAccettazioneForzata And Not SwUtilizzoConFornitoreEContrattoAutorizzato Then 'accettazione forzata sull'utilizzo senza fornitore e contratto
                    SIDFornitoreSupportoDaSelezionare = GUID_NULLO
                    SIDContrattoDaSelezionare = GUID_NULLO
                    SIDPrioritàDaSelezionare = GUID_NULLO
                    SIDCoperturaDaSelezionare = GUID_NULLO
                ElseIf SwUtilizzoConFornitoreEContrattoAutorizzato Then
                    If Not SwSelezionaFornitoreEContrattoPredefinitiSuOggetto Then
                        SIDFornitoreSupportoDaSelezionare = SIDFornitorePredefinitoSuTipoProblema
                        SIDContrattoDaSelezionare = SIDContrattoPredefinitoSuTipoProblema
                        SIDPrioritàDaSelezionare = SIDPrioritàPredefinitoSuTipoProblema
                        SIDCoperturaDaSelezionare = SIDCoperturaPredefinitoSuTipoProblema
                    Else
                        ' Forwards the caller's TipoOggetto, SIDOggetto and ConnectionTimeOut to
                        ' the object-level lookup, which fills the four local SuOggetto GUIDs. The
                        ' lookup runs while this method's connection is still open.
                        If LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, TipoOggetto, SIDOggetto,
                                                                                  SIDFornitorePredefinitoSuOggetto, SIDContrattoPredefinitoSuOggetto, SIDPrioritàPredefinitoSuOggetto, SIDCoperturaPredefinitoSuOggetto) Then
                            SIDFornitoreSupportoDaSelezionare = SIDFornitorePredefinitoSuOggetto
                            SIDContrattoDaSelezionare = SIDContrattoPredefinitoSuOggetto
                            SIDPrioritàDaSelezionare = SIDPrioritàPredefinitoSuOggetto
                            SIDCoperturaDaSelezionare = SIDCoperturaPredefinitoSuOggetto
                        Else
                            ' A failed object lookup makes the whole method return False and
                            ' clears the outputs, rather than falling back to the problem-type
                            ' defaults.
                            Errore = True
                            SIDFornitoreSupportoDaSelezionare = GUID_NULLO
                            SIDContrattoDaSelezionare = GUID_NULLO
                            SIDPrioritàDaSelezionare = GUID_NULLO
                            SIDCoperturaDaSelezionare = GUID_NULLO
                        End If
                    End If
                End If
            End If

            ' Reached only after a successful Open, whether or not the query worked; when Open
            ' failed there is no open connection to close.
            Conn.Close()
        End If

        ' True means the row was queried and the outputs were decided; False means the connection,
        ' the query or the object-level lookup failed.
        Return Not Errore
    End Function

    ''' <summary>
    ''' Legge i valori dei gruppi di supporto predefiniti per l'apertura chiamata attraverso la selezione del tipo problema
    ''' </summary>
    Public Function LeggiValoriGruppiSupportoPredefinitiPerAperturaChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                                                               ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid,
                                                                               ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByRef SIDTipoGruppoSupporto1DaSelezionare As Guid, ByRef SIDTipoGruppoSupporto2DaSelezionare As Guid, ByRef SIDGruppoSupportoDaSelezionare As Guid) As Boolean
        ' Follows the same pattern as the supplier and contract lookup, but for the support group:
        ' one flag chooses between the problem-type defaults and the object's defaults. The three
        ' outputs are left untouched when the connection or the query fails.
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Tabella As String = ""
        Dim ColonnaBit As Integer
        Dim SIDTipoGruppoSupporto1PredefinitoSuOggetto As Guid
        Dim SIDTipoGruppoSupporto2PredefinitoSuOggetto As Guid
        Dim SIDGruppoSupportoPredefinitoSuOggetto As Guid
        Dim SwSelezionaGruppoPredefinitoPerAperturaChiamata As Boolean = False
        Dim SIDTipoGruppoSupporto1Predefinito As Guid
        Dim SIDTipoGruppoSupporto2Predefinito As Guid
        Dim SIDGruppoSupportoPredefinito As Guid

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then
            ' Column 0 is the authorization function, column 1 the flag for taking the group from
            ' the object, and columns 2 to 4 the type-1, type-2 and group defaults. The positional
            ' reads below rely on this order.
            Tabella = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
            Tabella = Tabella + "   SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
            Tabella = Tabella + "   SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, SIDGruppoSupportoPredefinitoAperturaChiamata"
            Tabella = Tabella + "   from TipiProblema3"
            Tabella = Tabella + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Tabella = Tabella + "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Tabella = Tabella + "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Tabella = Tabella + "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

            Cmd = New SqlCommand(Tabella, Conn)

            Try
                Dtr = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With Dtr
                    ' Only the first matching row is read.
                    If .HasRows Then
                        .Read()
                        ColonnaBit = 0
                        .GetBoolean(ColonnaBit)
                        ColonnaBit += 1

                        SwSelezionaGruppoPredefinitoPerAperturaChiamata = .GetBoolean(ColonnaBit)
                        ColonnaBit += 1

                        SIDTipoGruppoSupporto1Predefinito = .GetGuid(ColonnaBit)
                        ColonnaBit += 1

                        SIDTipoGruppoSupporto2Predefinito = .GetGuid(ColonnaBit)
                        ColonnaBit += 1

                        SIDGruppoSupportoPredefinito = .GetGuid(ColonnaBit)
                    Else
                        ' When there is no matching row the outputs are cleared here, but the
                        ' selection flag stays False. The next step then assigns the three
                        ' Predefinito locals, which still hold their default Guid value.
                        SIDTipoGruppoSupporto1DaSelezionare = GUID_NULLO
                        SIDTipoGruppoSupporto2DaSelezionare = GUID_NULLO
                        SIDGruppoSupportoDaSelezionare = GUID_NULLO
                    End If

                    .Close()
                End With

                ' With the flag False the defaults stored on the problem type are returned. With
                ' the flag True the group configured for TipoOggetto and SIDOggetto is fetched by
                ' the object-level lookup.
                If Not SwSelezionaGruppoPredefinitoPerAperturaChiamata Then
                    SIDTipoGruppoSupporto1DaSelezionare = SIDTipoGruppoSupporto1Predefinito
                    SIDTipoGruppoSupporto2DaSelezionare = SIDTipoGruppoSupporto2Predefinito
                    SIDGruppoSupportoDaSelezionare = SIDGruppoSupportoPredefinito
                Else
                    If LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, TipoOggetto, SIDOggetto,
                                                                         SIDTipoGruppoSupporto1PredefinitoSuOggetto, SIDTipoGruppoSupporto2PredefinitoSuOggetto, SIDGruppoSupportoPredefinitoSuOggetto) Then
                        SIDTipoGruppoSupporto1DaSelezionare = SIDTipoGruppoSupporto1PredefinitoSuOggetto
                        SIDTipoGruppoSupporto2DaSelezionare = SIDTipoGruppoSupporto2PredefinitoSuOggetto
                        SIDGruppoSupportoDaSelezionare = SIDGruppoSupportoPredefinitoSuOggetto
                    Else
                        ' A failed object lookup makes the method return False and clears all
                        ' three outputs.
                        Errore = True
                        SIDTipoGruppoSupporto1DaSelezionare = GUID_NULLO
                        SIDTipoGruppoSupporto2DaSelezionare = GUID_NULLO
                        SIDGruppoSupportoDaSelezionare = GUID_NULLO
                    End If
                End If
            End If

            Conn.Close()
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Legge, in fase di creazione della chiamata, se esistono o meno fornitori e contratti utilizzabili
    ''' </summary>
    Public Function AlmenoUnaConfigurazioneFornitoreEContrattoEsistente(ByVal NomeServer As String, ByVal NomeDatabase As String,
     ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid) As Boolean
        ' Unlike the lookups above, errors here are shown to the user through MsgBox and the
        ' function still returns an answer. A failure keeps any flag not yet read at False, so the
        ' answer can only be True from flags already read before the failure.
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Stringa As String = ""
        Dim ColonnaBIT As Integer
        Dim SwSelezionaFornitoreEContrattoPredefinitiSuOggetto = False
        Dim SwAccettazioneForzata = False
        Dim SwUtilizzoConFornitoreEContrattoAutorizzato = False
        Dim NumeroContrattoUtilizzabileFornitore = 0

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            ' The scalar functions are called with literal GUIDs and no FROM clause, so a single
            ' row comes back even when no TipiProblema3 row exists. The column order differs from
            ' the first method: object flag first, then use with supplier and contract, then use
            ' without.
            Stringa = "select dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto('" + SIDOrganizzazione.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema1.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema2.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema3.ToString + "'),"
            Stringa = Stringa + " dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto('" + SIDOrganizzazione.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema1.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema2.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema3.ToString + "'),"
            Stringa = Stringa + " dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto('" + SIDOrganizzazione.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema1.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema2.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema3.ToString + "')"

            Cmd = New SqlCommand(Stringa, Conn)

            Try
                Dtr = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With Dtr
                    If .HasRows Then
                        .Read()
                        ColonnaBIT = 0
                        SwSelezionaFornitoreEContrattoPredefinitiSuOggetto = Dtr.GetBoolean(ColonnaBIT)
                        ColonnaBIT += 1

                        SwUtilizzoConFornitoreEContrattoAutorizzato = Dtr.GetBoolean(ColonnaBIT)
                        ColonnaBIT += 1

                        SwAccettazioneForzata = .GetBoolean(ColonnaBIT)
                    Else
                        SwSelezionaFornitoreEContrattoPredefinitiSuOggetto = False
                        SwUtilizzoConFornitoreEContrattoAutorizzato = False
                        SwAccettazioneForzata = False
                    End If

                    Dtr.Close()
                End With

                ' The contract count is needed only when use with supplier and contract is
                ' authorized; otherwise NumeroContrattoUtilizzabileFornitore stays 0.
                If SwUtilizzoConFornitoreEContrattoAutorizzato Then
                    ' Attenzione con la nuova organizzazione dei moduli bisogna tener conto anche del fatto se esiste o meno
                    ' almeno un gruppo supporto definito per la prima assegnazione.

                    ' Qui dovrebbe essere sufficiente cercare di identificare quindi se ci sia almeno un
                    ' contratto su cui e' possibile procedere all'apertura di una chiamata.

                    Stringa = "select count(*)"
                    ' Counts the Contratti rows for which the authorization function, evaluated
                    ' with that row's SIDFornitore and SIDContratto, returns 1.
                    Stringa = Stringa + " from Contratti"
                    Stringa = Stringa + " where dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" + SIDOrganizzazione.ToString + "',"
                    Stringa = Stringa + "   '" + SIDTipoProblema1.ToString + "',"
                    Stringa = Stringa + "   '" + SIDTipoProblema2.ToString + "',"
                    Stringa = Stringa + "   '" + SIDTipoProblema3.ToString + "',"
                    Stringa = Stringa + "   SIDFornitore,"
                    Stringa = Stringa + "   SIDContratto) = 1"

                    Cmd = New SqlCommand(Stringa, Conn)

                    Try
                        Dtr = Cmd.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not Errore Then
                        With Dtr
                            If .HasRows Then
                                .Read()
                                ColonnaBIT = 0
                                ' count(*) is returned as a SQL int, hence GetInt32 at position 0.
                                NumeroContrattoUtilizzabileFornitore = .GetInt32(ColonnaBIT)
                            Else
                                NumeroContrattoUtilizzabileFornitore = 0
                            End If

                            Dtr.Close()
                        End With
                    End If
                End If
            End If

            Conn.Close()
        End If

        ' Forced acceptance gives True regardless of everything else. Otherwise use with supplier
        ' and contract must be authorized, and either the object flag is set or at least one
        ' contract is counted. Example: object False, with True, forced False and a count of 2
        ' give True; the same flags with a count of 0 give False.
        If SwAccettazioneForzata Then
            AlmenoUnaConfigurazioneFornitoreEContrattoEsistente = True
        ElseIf SwUtilizzoConFornitoreEContrattoAutorizzato And SwSelezionaFornitoreEContrattoPredefinitiSuOggetto Then
            AlmenoUnaConfigurazioneFornitoreEContrattoEsistente = True
        ElseIf SwUtilizzoConFornitoreEContrattoAutorizzato And NumeroContrattoUtilizzabileFornitore > 0 Then
            AlmenoUnaConfigurazioneFornitoreEContrattoEsistente = True
        Else
            AlmenoUnaConfigurazioneFornitoreEContrattoEsistente = False
        End If

        Return AlmenoUnaConfigurazioneFornitoreEContrattoEsistente
    End Function

    ''' <summary>
    ''' Decides whether a support group can be found for the first assignment of a call of this
    ''' problem type. It returns True when the problem type says to take the group from the object,
    ''' or when at least one GruppiSupporto row passes the authorization function. Errors are
    ''' reported through MsgBox; if the first query fails the count query is skipped and the answer
    ''' is False.
    ''' </summary>
    Public Function AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente(ByVal NomeServer As String, ByVal NomeDatabase As String,
     ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid) As Boolean
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Stringa As String = ""
        Dim ColonnaBIT As Integer
        Dim SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata As Boolean = False
        Dim NumeroGruppoUtilizzabileAssegnazione = 0

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            ' Literal arguments and no FROM clause, so exactly one row carrying the single flag is
            ' returned.
            Stringa = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione('" + SIDOrganizzazione.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema1.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema2.ToString + "',"
            Stringa = Stringa + "   '" + SIDTipoProblema3.ToString + "')"

            Cmd = New SqlCommand(Stringa, Conn)

            Try
                Dtr = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With Dtr
                    If .HasRows Then
                        .Read()
                        ColonnaBIT = 0
                        SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = .GetBoolean(ColonnaBIT)
                    Else
                        SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = False
                    End If

                    Dtr.Close()
                End With

                ' Runs whether or not the flag is set. Each GruppiSupporto row is passed to the
                ' authorization function with its three keys, and only rows for which it returns 1
                ' are counted.
                Stringa = "select count(*)"
                Stringa = Stringa + " from GruppiSupporto"
                Stringa = Stringa + " where dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" + SIDOrganizzazione.ToString + "',"
                Stringa = Stringa + "   '" + SIDTipoProblema1.ToString + "',"
                Stringa = Stringa + "   '" + SIDTipoProblema2.ToString + "',"
                Stringa = Stringa + "   '" + SIDTipoProblema3.ToString + "',"
                Stringa = Stringa + "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto) = 1"

                Cmd = New SqlCommand(Stringa, Conn)

                Try
                    Dtr = Cmd.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not Errore Then
                    With Dtr
                        If .HasRows Then
                            .Read()
                            ColonnaBIT = 0
                            NumeroGruppoUtilizzabileAssegnazione = .GetInt32(ColonnaBIT)
                        Else
                            NumeroGruppoUtilizzabileAssegnazione = 0
                        End If

                        Dtr.Close()
                    End With
                End If
            End If

            Conn.Close()
        End If

        ' Example: flag False with a count of 0 gives False, flag False with a count of 1 gives
        ' True, and flag True gives True whatever the count.
        If SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata Then
            AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente = True
        ElseIf NumeroGruppoUtilizzabileAssegnazione > 0 Then
            AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente = True
        Else
            AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente = False
        End If

        Return AlmenoUnaConfigurazioneGruppoSupportoAssegnazioneEsistente
    End Function

    ''' <summary>
    ''' Returns True when at least one GruppiSupportoOperatori row links the given support group to
    ''' the login. A connection or query failure leaves the count at 0, so the result is False and
    ''' no message is shown.
    ''' </summary>
    Public Function OperatoreEsistente350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                          ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal LoginOperatore As String) As Boolean
        Dim Conteggio = 0
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Stringa As String = ""

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then
            Stringa = "Select count(*)"
            Stringa += " from GruppiSupportoOperatori"
            Stringa += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Stringa += "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Stringa += "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            Stringa += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            ' suser_sid converts the login name into the security identifier that is compared with
            ' SIDOperatoreNT. The login itself travels as a SQL parameter.
            Stringa += "   and suser_sid(@LoginOperatore) = SIDOperatoreNT"

            Cmd = New SqlCommand(Stringa, Conn)
            Cmd.Parameters.AddWithValue("@LoginOperatore", LoginOperatore.ToString)

            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With Dtr
                    If .HasRows Then
                        .Read()
                        ' count(*) comes back as an int in position 0. Without a row the count
                        ' keeps its initial 0.
                        Conteggio = .GetInt32(0)
                    End If

                    .Close()
                End With
            End If
            Conn.Close()
        End If

        If Conteggio > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Asks the database function FNTicketStatus for the status of the call identified by
    ''' organization, call type, reference year and number. On a connection or query failure, or
    ''' when no row comes back, the result stays StatusChiamata.Indefinito, and caught errors are
    ''' not shown.
    ''' </summary>
    Public Function StatusChiamata350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid,
                                      ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As StatusChiamata
        Dim B As StatusChiamata = StatusChiamata.Indefinito
        Dim Conn As SqlConnection
        Dim Errore As Boolean = False
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Dim StatusChiamataString As String = ""

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
            Dim VarErrore = ex.Message
        End Try

        If Not Errore Then
            ' The two GUIDs are quoted, while the year and the number are appended as plain
            ' numbers, giving a call of the form FNTicketStatus('guid','guid',year,number).
            StatusChiamataString = "Select dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
            StatusChiamataString += "'" & SIDTipoChiamata.ToString & "',"
            StatusChiamataString += AnnoRiferimento.ToString & ","
            StatusChiamataString += NumeroChiamata.ToString & ")"

            Cmd = New SqlCommand(StatusChiamataString, Conn)

            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                Dim VarErrore = ex.Message
            End Try

            If Not Errore Then
                With Dtr
                    If .HasRows Then
                        .Read()
                        ' The function's result is read as a byte and converted to the enum. A
                        ' value with no matching member still passes through, and
                        ' StatusChiamataDescrizione350 later describes it as Sconosciuto.
                        B = .GetByte(0)
                    End If

                    .Close()
                End With
            Else
                B = StatusChiamata.Indefinito
            End If

            Conn.Close()
        End If

        Return B
    End Function

    ''' <summary>
    ''' Builds a readable status by joining localized resource texts with Separatore in a fixed
    ''' order: open or closed first, then approval, assignment, work or suspension. Example:
    ''' APERTA_APPROVATA_ASSEGNATA with Separatore " / " gives the Aperto text, " / ", the Approvato
    ''' text, " / ", then the Assegnato text.
    ''' </summary>
    Public Function StatusChiamataDescrizione350(ByVal StatusChiamata As StatusChiamata, ByVal Separatore As String, ByVal SwLettereMaiuscole As Boolean) As String
        Dim StatusChiamataDescrizione As String = My.Resources.Indefinito

        Select Case StatusChiamata
            Case LanleRix.StoredProcedures.StatusChiamata.Indefinito
                StatusChiamataDescrizione = My.Resources.Indefinito
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA
                StatusChiamataDescrizione = My.Resources.Aperto
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.In_attesa_di_approvazione
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_APPROVATA
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Approvato
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_ASSEGNATA
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Assegnato
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.In_attesa_di_approvazione + Separatore + My.Resources.Assegnato
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_APPROVATA_ASSEGNATA
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Approvato + Separatore + My.Resources.Assegnato
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Assegnato + Separatore + My.Resources.In_lavorazione
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.In_attesa_di_approvazione + Separatore + My.Resources.Assegnato + Separatore + My.Resources.In_lavorazione
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Approvato + Separatore + My.Resources.Assegnato + Separatore + My.Resources.In_lavorazione
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Sospeso
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Assegnato + Separatore + My.Resources.Sospeso
            Case LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA_AMMINISTRATIVAMENTE
                StatusChiamataDescrizione = My.Resources.Aperto + Separatore + My.Resources.Sospensione_amministrativa
            Case LanleRix.StoredProcedures.StatusChiamata.CHIUSA
                StatusChiamataDescrizione = My.Resources.Chiuso
            Case LanleRix.StoredProcedures.StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE
                StatusChiamataDescrizione = My.Resources.Chiuso + Separatore + My.Resources.In_attesa_di_valutazione
            Case LanleRix.StoredProcedures.StatusChiamata.CHIUSA_APPROVATA
                StatusChiamataDescrizione = My.Resources.Chiuso + Separatore + My.Resources.Approvato
            Case LanleRix.StoredProcedures.StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE
                StatusChiamataDescrizione = My.Resources.Chiuso + Separatore + My.Resources.Approvato + Separatore + My.Resources.In_attesa_di_valutazione
            Case LanleRix.StoredProcedures.StatusChiamata.CHIUSA_NON_APPROVATA
                StatusChiamataDescrizione = My.Resources.Chiuso + Separatore + My.Resources.Non_approvato
            Case LanleRix.StoredProcedures.StatusChiamata.ANNULLATA
                StatusChiamataDescrizione = My.Resources.Annullato
            ' Any value outside the listed members, such as an unexpected byte read from the
            ' database, maps to the Sconosciuto text rather than Indefinito.
            Case Else
                StatusChiamataDescrizione = My.Resources.Sconosciuto
        End Select

        ' ToUpper follows the current culture, so the upper-cased text depends on the thread's
        ' culture as well as on the resource language.
        If SwLettereMaiuscole Then
            StatusChiamataDescrizione = StatusChiamataDescrizione.ToUpper
        End If

        Return StatusChiamataDescrizione
    End Function

    ''' <summary>
    ''' Returns the trimmed DescrizioneOrganizzazione of one organization. The same string also
    ''' carries the fallbacks: the exception message when the connection or the query fails, or the
    ''' organization GUID as text when no row matches. The caller therefore receives all three cases
    ''' as a plain String.
    ''' </summary>
    Public Function LeggiDescrizioneOrganizzazione(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid) As String
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Stringa As String
        Dim Tabella As String = ""
        Dim SP As New SP(ConnectionTimeOut_internal)

        Conn = New SqlConnection(StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As Exception
            Errore = True
            ' On a connection failure the exception message becomes the return value.
            Tabella = ex.Message
        End Try

        If Not Errore Then
            Stringa = "Select DescrizioneOrganizzazione"
            Stringa += " from Organizzazioni"
            Stringa += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"

            Cmd = New SqlCommand(Stringa, Conn)

            Try
                Dtr = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                Tabella = ex.Message
            End Try

            If Not Errore Then
                With Dtr
                    If .HasRows Then
                        .Read()
                        ' A NULL DescrizioneOrganizzazione reads as empty.
                        Tabella = If(.IsDBNull(0), "", .GetString(0).Trim)
                    Else
                        ' When no row matches, the organization's GUID in text form is returned in
                        ' place of a description.
                        Tabella = SIDOrganizzazione.ToString
                    End If

                    .Close()
                End With
            End If

            Conn.Close()
        End If

        Return Tabella
    End Function
#End Region


End Class
