' Reads and writes call-tracking data inside an SQL Server connection and transaction that the
' caller supplies. Problems are reported through the SQL CLR pipe (SqlContext.Pipe). Most
' functions build one SQL string, run it on a command bound to the caller's transaction, and read
' the first row column by column with a counter. They return values through ByRef parameters plus
' a Boolean that is True when the query ran.
' Tran_TutteLeMieChiamateInLavorazioneArrestaLavorazione stops work on an operator's other calls,
' rereads their status through Tran_LeggiStatoChiamata and writes change logs; Tran_InviaMailTest
' sends one message with the ConfigurazioneMail settings and logs any failure. Nothing here
' commits or rolls back; the caller owns the transaction.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

''' <summary>
''' Every function sets the caller's transaction on each command it creates. With SqlClient, a
''' command on a connection that has an open local transaction fails unless its Transaction property
''' is set. Sharing the transaction also lets later reads see rows written earlier by the same
''' caller.
''' </summary>
Module AAA_Funzioni_Visual_Basic_con_transazione

    ''' <summary>
    ''' Returns the status computed by the database function dbo.FNTicketStatus for one call, read
    ''' as a byte and cast to StatusChiamata. Because the command joins the caller's transaction,
    ''' the value reflects updates made earlier in that transaction.
    ''' Tran_TutteLeMieChiamateInLavorazioneArrestaLavorazione relies on this when it compares a
    ''' call's status before and after stopping work. If no row comes back, the result stays at the
    ''' enum's default value.
    ''' </summary>
    Public Function Tran_LeggiStatoChiamata(ByRef ConnessioneSQLCorrente As SqlConnection, _
                                            ByVal TransazioneCorrente As SqlTransaction, _
                                            ByVal SIDOrganizzazione As System.Guid, _
                                            ByVal SIDTipoChiamata As System.Guid, _
                                            ByVal AnnoRiferimento As Short, _
                                            ByVal NumeroChiamata As Integer) As StatusChiamata

        ' The pipe sends the error text back to the client that invoked the SQL CLR code before
        ' the exception is re-raised.
        Dim pipe As SqlPipe = SqlContext.Pipe()
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim rdr As SqlDataReader = Nothing
        Dim StatoChiamata As StatusChiamata

        ' The GUIDs go in as quoted text and the year and number as bare integers. For example,
        ' year 5 and number 42 give select dbo.FNTicketStatus('<org>','<type>',5,42).
        StringaSQL = "select dbo.FNTicketStatus("
        StringaSQL &= "'" & SIDOrganizzazione.ToString & "',"
        StringaSQL &= "'" & SIDTipoChiamata.ToString & "',"
        StringaSQL &= AnnoRiferimento.ToString & ","
        StringaSQL &= NumeroChiamata.ToString & ")"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQLCorrente)
        COMMAND.Transaction = TransazioneCorrente

        ' A failing query is reported through the pipe and then raised to the caller as an
        ' exception, so no status value is returned for it.
        Try
            rdr = COMMAND.ExecuteReader()
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiStatoChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
            Throw
        End Try

        If ErroreRiscontrato = False Then
            ' A scalar select returns one row. The loop keeps the value of the last row it reads,
            ' so with one row the result is that row's byte.
            With rdr
                If .HasRows Then
                    Do While .Read
                        StatoChiamata = CType(.GetByte(0), StatusChiamata)
                    Loop
                End If
                .Close()
            End With
        End If

        Return StatoChiamata

    End Function

    ''' <summary>
    ''' Tells whether the dependent call can be reached from the principal call by following
    ''' StoricoChiamateChiamateDipendenti links depth first. Example: with links A to B and B to C,
    ''' asking about A and C reads A's list [B]. B differs from C, so the function recurses with B
    ''' as principal, finds C in B's list and passes True back up the chain. At each level a query
    ''' failure is wrapped in a new exception that carries that level's context text.
    ''' </summary>
    Public Function Tran_ControllaDipendenzaRicorsivaFraChiamate(ByRef ConnessioneSQL As SqlConnection, _
                                                                 ByRef TransazioneSQL As SqlTransaction, _
                                                                 ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                                 ByVal SIDTipoChiamataPrincipale As SqlTypes.SqlGuid, _
                                                                 ByVal AnnoRiferimentoPrincipale As SqlTypes.SqlInt16, _
                                                                 ByVal NumeroChiamataPrincipale As SqlTypes.SqlInt32, _
                                                                 ByVal SIDTipoChiamataDipendente As SqlTypes.SqlGuid, _
                                                                 ByVal AnnoRiferimentoDipendente As SqlTypes.SqlInt16, _
                                                                 ByVal NumeroChiamataDipendente As SqlTypes.SqlInt32) As Boolean

        Dim Risultato As Boolean = False
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        Dim SIDOrganizzazioneLetta As SqlTypes.SqlGuid
        Dim TipoChiamata As SqlTypes.SqlGuid
        Dim AnnoRiferimento As SqlTypes.SqlInt16
        Dim NumeroChiamata As SqlTypes.SqlInt32

        ' Child rows are buffered in this list, and the reader is closed before any recursive
        ' call. The recursion opens its own reader on the same connection and transaction, and a
        ' connection normally allows only one open reader at a time.
        Dim ListaChiamateMieRiferimenti As List(Of ChiamataDipendente) = New List(Of ChiamataDipendente)
        Dim RiferimentoMiaChiamata As ChiamataDipendente

        ' A call counts as depending on itself: equal type, year and number return True at once
        ' without a query. The organization is not part of this test.
        If SIDTipoChiamataPrincipale = SIDTipoChiamataDipendente And _
           AnnoRiferimentoPrincipale = AnnoRiferimentoDipendente And _
           NumeroChiamataPrincipale = NumeroChiamataDipendente Then
            Risultato = True
        Else
            ' Reads the direct children of the principal call. Each row names one dependent call,
            ' filtered to the given organization.
            StringaSQL = "select SIDOrganizzazione, SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente"
            StringaSQL &= " from StoricoChiamateChiamateDipendenti"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamataPrincipale.ToString & "'"
            StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimentoPrincipale.ToString
            StringaSQL &= "   and NumeroChiamata = " & NumeroChiamataPrincipale.ToString

            COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
            COMMAND.Transaction = TransazioneSQL

            Try
                LeggitoreDati = COMMAND.ExecuteReader()
            Catch ex As Exception
                ErroreRiscontrato = True
                StringaErrore = ex.Message & " (ControllaDipendenzaRicorsivaFraChiamate - 0001)"
                Throw New Exception(StringaErrore, ex)
            End Try

            ' When the query fails, the error is raised to the caller with the text built above,
            ' so a failure is never read as "not dependent".
            If ErroreRiscontrato = False Then
                With LeggitoreDati
                    If .HasRows Then
                        Do While .Read
                            ' Eseguire operazioni.
                            SIDOrganizzazioneLetta = .GetGuid(0)

                            TipoChiamata = .GetGuid(1)

                            AnnoRiferimento = .GetInt16(2)

                            NumeroChiamata = .GetInt32(3)

                            ' The list entry takes its organization from the SIDOrganizzazione
                            ' parameter. The type, year and number read from columns 1 to 3 are
                            ' unwrapped with .Value for the ChiamataDipendente constructor.
                            ListaChiamateMieRiferimenti.Add(New ChiamataDipendente(SIDOrganizzazione.Value, _
                                                                                   TipoChiamata.Value, _
                                                                                   AnnoRiferimento.Value, _
                                                                                   NumeroChiamata.Value))
                        Loop
                    End If
                    .Close()
                End With

                ' The first match, whether direct or found deeper through recursion, ends the loop
                ' with True. When no child matches, Risultato keeps the False returned by the last
                ' recursive call, or its initial False if the list is empty.
                For Each RiferimentoMiaChiamata In ListaChiamateMieRiferimenti
                    If SIDOrganizzazione = RiferimentoMiaChiamata.SIDOrganizzazione And _
                       SIDTipoChiamataDipendente = RiferimentoMiaChiamata.SIDTipoChiamata And _
                       AnnoRiferimentoDipendente = RiferimentoMiaChiamata.AnnoRiferimento And _
                       NumeroChiamataDipendente = RiferimentoMiaChiamata.NumeroChiamata Then
                        Risultato = True
                        Exit For
                    Else
                        Risultato = Tran_ControllaDipendenzaRicorsivaFraChiamate(ConnessioneSQL, TransazioneSQL, _
                                                                                 SIDOrganizzazione, _
                                                                                 RiferimentoMiaChiamata.SIDTipoChiamata, _
                                                                                 RiferimentoMiaChiamata.AnnoRiferimento, _
                                                                                 RiferimentoMiaChiamata.NumeroChiamata, _
                                                                                 SIDTipoChiamataDipendente, AnnoRiferimentoDipendente, NumeroChiamataDipendente)
                        If Risultato = True Then
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        Return Risultato

    End Function

    ''' <summary>
    ''' Tells whether a single StoricoChiamateChiamateDipendenti row links the principal call
    ''' directly to the dependent call; chains are not followed. Example: with links A to B and B to
    ''' C, asking about A and C returns False here, while
    ''' Tran_ControllaDipendenzaRicorsivaFraChiamate returns True. A query failure is raised to the
    ''' caller wrapped with its context text.
    ''' </summary>
    Public Function Tran_ControllaDipendenzaDirettaFraChiamate(ByRef ConnessioneSQL As SqlConnection, _
                                                               ByRef TransazioneSQL As SqlTransaction, _
                                                               ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                               ByVal SIDTipoChiamataPrincipale As SqlTypes.SqlGuid, _
                                                               ByVal AnnoRiferimentoPrincipale As SqlTypes.SqlInt16, _
                                                               ByVal NumeroChiamataPrincipale As SqlTypes.SqlInt32, _
                                                               ByVal SIDTipoChiamataDipendente As SqlTypes.SqlGuid, _
                                                               ByVal AnnoRiferimentoDipendente As SqlTypes.SqlInt16, _
                                                               ByVal NumeroChiamataDipendente As SqlTypes.SqlInt32) As Boolean

        Dim Risultato As Boolean = False
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        ' Starts at GUID_NULLO so that, when no link is found, the comparison below tests this
        ' starting value instead of a value read from a row.
        Dim SIDOrganizzazioneLetto As Guid = GUID_NULLO

        ' The filter covers all seven key columns: the principal call's organization, type, year
        ' and number, and the dependent call's type, year and number.
        StringaSQL = "select SIDOrganizzazione"
        StringaSQL &= " from StoricoChiamateChiamateDipendenti"
        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamataPrincipale.ToString & "'"
        StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimentoPrincipale.ToString
        StringaSQL &= "   and NumeroChiamata = " & NumeroChiamataPrincipale.ToString
        StringaSQL &= "   and SIDTipoChiamataChiamataDipendente = '" & SIDTipoChiamataDipendente.ToString & "'"
        StringaSQL &= "   and AnnoRiferimentoChiamataDipendente = " & AnnoRiferimentoDipendente.ToString
        StringaSQL &= "   and NumeroChiamataChiamataDipendente = " & NumeroChiamataDipendente.ToString

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader()
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (ControllaDipendenzaDirettaFraChiamate - 0001)"
            Throw New Exception(StringaErrore, ex)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                ' Only the first row is read. One matching link is enough to decide.
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    SIDOrganizzazioneLetto = .GetGuid(0)

                End If
                .Close()
            End With

            ' The where clause already filters on SIDOrganizzazione, so any row found carries the
            ' same organization and makes this comparison true.
            If SIDOrganizzazione = SIDOrganizzazioneLetto Then
                Risultato = True
            End If
        End If

        Return Risultato

    End Function

    ''' <summary>
    ''' Builds a list of workstation e-mail addresses linked to a call through
    ''' StoricoChiamateAutorizzazioni, for use as CC recipients. Blank addresses and the address to
    ''' avoid are left out. Example: addresses " a@x " and "b@y" with "B@Y" to avoid give "a@x;".
    ''' The call is matched on organization, year and number only. A query failure is sent to the
    ''' pipe and returns an empty string, the same result as a call with no authorizations.
    ''' </summary>
    Public Function Tran_LeggiValoriIndirizzoCCChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                        ByRef TransazioneSQL As SqlTransaction, _
                                                        ByVal SIDOrganizzazione As System.Guid, _
                                                        ByVal AnnoRiferimento As Short, _
                                                        ByVal NumeroChiamata As Integer, _
                                                        ByVal IndirizzoADaEvitareInCC As String) As String

        Dim ValoriIndirizziCC As String = ""
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""
        Dim ErroreRiscontrato As Boolean = False

        StringaSQL = "select Postazioni.EMail"
        StringaSQL &= " from StoricoChiamateAutorizzazioni"
        StringaSQL &= " inner join Postazioni"
        ' The join keys on both organization and workstation, so only workstations of the same
        ' organization contribute addresses.
        StringaSQL &= "   on StoricoChiamateAutorizzazioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        StringaSQL &= "   and StoricoChiamateAutorizzazioni.SIDPostazione = Postazioni.SIDPostazione"
        StringaSQL &= " where StoricoChiamateAutorizzazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and StoricoChiamateAutorizzazioni.AnnoRiferimento = " & AnnoRiferimento.ToString
        StringaSQL &= "   and StoricoChiamateAutorizzazioni.NumeroChiamata = " & NumeroChiamata.ToString
        StringaSQL &= "   and ltrim(rtrim(Postazioni.EMail)) <> ''"
        StringaSQL &= "   and upper(ltrim(rtrim(Postazioni.EMail))) <> @IndirizzoDaEvitare"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL
        ' The address to avoid is trimmed and upper-cased in VB to match the
        ' upper(ltrim(rtrim(...))) applied to the column. The comparison therefore ignores case
        ' and surrounding spaces.
        COMMAND.Parameters.AddWithValue("@IndirizzoDaEvitare", UCase(Trim(IndirizzoADaEvitareInCC)))

        Try
            rdr = COMMAND.ExecuteReader()
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriIndirizzoCCChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With rdr
                ' Each address gets its own trailing ";", so a non-empty result always ends with
                ' the separator.
                If .HasRows Then
                    Do While .Read
                        ' Eseguire operazioni.
                        ValoriIndirizziCC &= Trim(.GetString(0)) & ";"
                    Loop
                End If
                .Close()
            End With
        End If

        Return ValoriIndirizziCC

    End Function

    ''' <summary>
    ''' Fills OggettoConnessioneSMTP from the first row of ConfigurazioneMail, trimming the text
    ''' columns. It returns True when the query ran, whether or not a row existed. With no row, most
    ''' fields are set to empty, zero or False, and the log-retention days to 10. On a query failure
    ''' the object is left untouched, StringaErrore receives the message with its context code, and
    ''' False is returned.
    ''' </summary>
    Public Function Tran_LeggiValoriConfigurazioneSMTP(ByRef ConnessioneSQL As SqlConnection, _
                                                       ByRef TransazioneSQL As SqlTransaction, _
                                                       ByRef OggettoConnessioneSMTP As OggettoConnessioneSMTP, _
                                                       ByRef StringaErrore As SqlTypes.SqlString) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        StringaSQL = "select SMTPServer, SMTPPort, SMTPUser, SMTPPassword, SMTPAuthenticate, SMTPEnableSSL,"
        StringaSQL &= "   SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs, SMTPGiorniDurataLog"
        StringaSQL &= " from ConfigurazioneMail"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            ' The concatenated String converts implicitly to the ByRef SqlString output.
            StringaErrore = ex.Message & " (LeggiValoriConfigurazioneSMTP - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                ' Only the first row is used. Any further rows in ConfigurazioneMail are ignored.
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    ' Each value is read by index and Posizione advances by one after each read. A
                    ' column added to the select needs a matching read at the same position.
                    Posizione = 0

                    OggettoConnessioneSMTP.SMTPServer = Trim(.GetString(Posizione))
                    Posizione += 1
                    ' SMTPPort and SMTPGiorniDurataLog are read with GetInt16, so both columns
                    ' must be smallint. A column of another type makes the read throw.
                    OggettoConnessioneSMTP.SMTPPort = .GetInt16(Posizione)
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPUser = Trim(.GetString(Posizione))
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPPassword = Trim(.GetString(Posizione))
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPAuthenticate = .GetBoolean(Posizione)
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPEnableSSL = .GetBoolean(Posizione)
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPInviaDaIndirizzo = Trim(.GetString(Posizione))
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPInviaDaDisplayAs = Trim(.GetString(Posizione))
                    Posizione += 1
                    OggettoConnessioneSMTP.SMTPGiorniDurataLog = .GetInt16(Posizione)

                Else
                    With OggettoConnessioneSMTP
                        .SMTPServer = ""
                        .SMTPPort = 0
                        .SMTPUser = ""
                        .SMTPAuthenticate = False
                        .SMTPEnableSSL = False
                        .SMTPInviaDaIndirizzo = ""
                        .SMTPInviaDaDisplayAs = ""
                        .SMTPGiorniDurataLog = 10
                    End With
                End If
                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Looks up the descriptions of a three-level problem classification. TipiProblema3 is joined
    ''' to its parent levels in TipiProblema2 and TipiProblema1 on the organization and parent keys.
    ''' The three outputs are assigned only when a row matches; otherwise they keep whatever the
    ''' caller passed in. Returns True when the query ran, and False after reporting a query error
    ''' through StringaErrore and the pipe.
    ''' </summary>
    Public Function Tran_LeggiValoriTipoProblemaChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                         ByRef TransazioneSQL As SqlTransaction, _
                                                         ByVal SIDOrganizzazione As Guid, _
                                                         ByVal SIDTipoProblema1 As Guid, _
                                                         ByVal SIDTipoProblema2 As Guid, _
                                                         ByVal SIDTipoProblema3 As Guid, _
                                                         ByRef DescrizioneTipoProblema1 As String, _
                                                         ByRef DescrizioneTipoProblema2 As String, _
                                                         ByRef DescrizioneTipoProblema3 As String, _
                                                         ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        StringaSQL = "select TipiProblema1.DescrizioneTipoProblema1, TipiProblema2.DescrizioneTipoProblema2, TipiProblema3.DescrizioneTipoProblema3"
        StringaSQL &= " from TipiProblema3"
        ' The inner joins require the level-3 row and both of its ancestors to exist. A missing
        ' ancestor yields no row at all, not partial descriptions.
        StringaSQL &= " inner join TipiProblema2"
        StringaSQL &= "   on TipiProblema3.SIDOrganizzazione = TipiProblema2.SIDOrganizzazione"
        StringaSQL &= "   and TipiProblema3.SIDTipoProblema1 = TipiProblema2.SIDTipoProblema1"
        StringaSQL &= "   and TipiProblema3.SIDTipoProblema2 = TipiProblema2.SIDTipoProblema2"
        StringaSQL &= " inner join TipiProblema1"
        StringaSQL &= "   on TipiProblema3.SIDOrganizzazione = TipiProblema1.SIDOrganizzazione"
        StringaSQL &= "   and TipiProblema3.SIDTipoProblema1 = TipiProblema1.SIDTipoProblema1"
        StringaSQL &= " where TipiProblema3.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and TipiProblema3.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL &= "   and TipiProblema3.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        StringaSQL &= "   and TipiProblema3.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriTipoProblemaChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    DescrizioneTipoProblema1 = Trim(.GetString(Posizione))
                    Posizione += 1
                    DescrizioneTipoProblema2 = Trim(.GetString(Posizione))
                    Posizione += 1
                    DescrizioneTipoProblema3 = Trim(.GetString(Posizione))

                End If
                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Dispatches on TipoOggetto to the reader for hardware, workstation or enterprise-service
    ''' objects, passing the outputs and StringaErrore straight through. The value returned is the
    ''' Boolean the chosen reader returns, which is True when its query ran. For
    ''' OGGETTO_PREDEFINITO_O_NESSUNO, the extended description becomes "N/A", the error text is
    ''' cleared, DescrizioneOggetto is left unchanged and False is returned. Any other enum value
    ''' also returns False with no outputs changed.
    ''' </summary>
    Public Function Tran_LeggiValoriOggettoChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                    ByRef TransazioneSQL As SqlTransaction, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal TipoOggetto As TipoOggettoChiamata, _
                                                    ByVal SIDOggetto As Guid, _
                                                    ByRef DescrizioneOggetto As String, _
                                                    ByRef DescrizioneEstesaOggetto As String, _
                                                    ByRef StringaErrore As String) As Boolean

        Dim ErroreRiscontrato As Boolean = False

        Select Case TipoOggetto
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                StringaErrore = ""
                DescrizioneEstesaOggetto = "N/A"

            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                ErroreRiscontrato = Tran_LeggiValoriOggettoHardwareChiamata(ConnessioneSQL, TransazioneSQL, SIDOrganizzazione, _
                                                                            SIDOggetto, DescrizioneOggetto, _
                                                                            DescrizioneEstesaOggetto, StringaErrore)

            Case TipoOggettoChiamata.POSTAZIONE
                ErroreRiscontrato = Tran_LeggiValoriOggettoPostazioneChiamata(ConnessioneSQL, TransazioneSQL, SIDOrganizzazione, _
                                                                              SIDOggetto, _
                                                                              DescrizioneOggetto, _
                                                                              DescrizioneEstesaOggetto, StringaErrore)

            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                ErroreRiscontrato = Tran_LeggiValoriOggettoServizioEnterpriseChiamata(ConnessioneSQL, TransazioneSQL, SIDOrganizzazione, _
                                                                                      SIDOggetto, _
                                                                                      DescrizioneOggetto, _
                                                                                      DescrizioneEstesaOggetto, StringaErrore)

        End Select

        Return ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Builds a readable label for one hardware item by joining Hardware with its type,
    ''' manufacturer and model tables. Example: type "Laptop", manufacturer "M", model "T1",
    ''' description "Office PC" and NetBIOS name "PC01" give Laptop M T1 "Office PC" (PC01). Items
    ''' whose type is GUID_SISTEMA get a fixed "Undefined type ..." text in place of the three
    ''' names. Returns True when the query ran.
    ''' </summary>
    Public Function Tran_LeggiValoriOggettoHardwareChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                            ByRef TransazioneSQL As SqlTransaction, _
                                                            ByVal SIDOrganizzazione As Guid, _
                                                            ByVal SIDHardware As Guid, _
                                                            ByRef DescrizioneHardware As String, _
                                                            ByRef DescrizioneEstesaOggetto As String, _
                                                            ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        Dim NomeNetBIOSHardware As String = ""
        Dim SIDTipoHardware As Guid = GUID_NULLO
        Dim SIDProduttoreHardware As Guid = GUID_NULLO
        Dim SIDModelloHardware As Guid = GUID_NULLO
        Dim DescrizioneTipoHardware As String = ""
        Dim DescrizioneProduttoreHardware As String = ""
        Dim DescrizioneModelloHardware As String = ""
        ' Chr(34) is the double-quote character that wraps the hardware description in the label.
        Dim CarattereVirgolette As String = Chr(34)

        StringaSQL = "select Hardware.DescrizioneHardware, Hardware.NomeNetBIOS, Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        StringaSQL &= "   TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
        StringaSQL &= " from Hardware"
        ' The three inner joins follow a key chain: type, then type plus manufacturer, then all
        ' three plus model. An item with a missing model row returns no row at all.
        StringaSQL &= " inner join TipiHardware"
        StringaSQL &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
        StringaSQL &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
        StringaSQL &= " inner join ProduttoriHardware"
        StringaSQL &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
        StringaSQL &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
        StringaSQL &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
        StringaSQL &= " inner join ModelliHardware"
        StringaSQL &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
        StringaSQL &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
        StringaSQL &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
        StringaSQL &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
        StringaSQL &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriOggettoHardwareChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    ' The eight columns are read by position in the order of the select list. The
                    ' descriptions are trimmed; the GUIDs are taken as stored.
                    DescrizioneHardware = Trim(.GetString(Posizione))
                    Posizione += 1
                    NomeNetBIOSHardware = Trim(.GetString(Posizione))
                    Posizione += 1
                    SIDTipoHardware = .GetGuid(Posizione)
                    Posizione += 1
                    SIDProduttoreHardware = .GetGuid(Posizione)
                    Posizione += 1
                    SIDModelloHardware = .GetGuid(Posizione)

                    Posizione += 1
                    DescrizioneTipoHardware = Trim(.GetString(Posizione))
                    Posizione += 1
                    DescrizioneProduttoreHardware = Trim(.GetString(Posizione))
                    Posizione += 1
                    DescrizioneModelloHardware = Trim(.GetString(Posizione))

                    ' Only the type GUID is checked. An item of type GUID_SISTEMA gets the fixed
                    ' text whatever its manufacturer and model names are.
                    If SIDTipoHardware = GUID_SISTEMA Then
                        DescrizioneEstesaOggetto = "Undefined type undefined manufacturer undefined model"
                    Else
                        DescrizioneEstesaOggetto = DescrizioneTipoHardware & " " & DescrizioneProduttoreHardware & " " & DescrizioneModelloHardware
                    End If
                Else
                    ' With no matching row, the three GUID locals still hold their GUID_NULLO
                    ' starting values, so the label is those three GUIDs joined by " - ".
                    DescrizioneEstesaOggetto = SIDTipoHardware.ToString & " - " & SIDProduttoreHardware.ToString & " - " & SIDModelloHardware.ToString
                End If

                'Aggiungo descrizione campo
                If Trim(DescrizioneHardware) <> "" Then
                    ' DescrizioneHardware is ByRef. When no row matched, the value the caller
                    ' passed in is the one quoted here.
                    DescrizioneEstesaOggetto = DescrizioneEstesaOggetto & " " & CarattereVirgolette & DescrizioneHardware & CarattereVirgolette
                End If

                'Aggiungo nome NetBIOS
                If Trim(NomeNetBIOSHardware) <> "" Then
                    ' The NetBIOS name is filled only from a found row. When no row matched it
                    ' stays empty and nothing is appended.
                    DescrizioneEstesaOggetto = DescrizioneEstesaOggetto & " (" & NomeNetBIOSHardware & ")"
                End If

                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    Public Function Tran_LeggiValoriOggettoPostazioneChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                              ByRef TransazioneSQL As SqlTransaction, _
                                                              ByVal SIDOrganizzazione As Guid, _
                                                              ByVal SIDPostazione As Guid, _
                                                              ByRef DescrizionePostazione As String, _
                                                              ByRef DescrizioneEstesaPostazione As String, _
                                                              ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        Dim NomeNetBIOSPostazione As String = ""
        Dim SIDTipoPostazione As Guid = GUID_NULLO
        Dim DescrizioneTipoPostazione As String = ""

        ' suser_sname turns the stored security identifier into a login name, and returns NULL
        ' when it cannot resolve it. That is why the read of this column is guarded.
        StringaSQL = "select Postazioni.DescrizionePostazione, suser_sname(Postazioni.SIDUtenteDominioAssociato),"
        StringaSQL &= "   Postazioni.SIDTipoPostazione, TipiPostazione.DescrizioneTipoPostazione"
        StringaSQL &= " from Postazioni"
        StringaSQL &= " inner join TipiPostazione"
        StringaSQL &= "   on Postazioni.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
        StringaSQL &= "   and Postazioni.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
        StringaSQL &= " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriOggettoPostazioneChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    DescrizionePostazione = Trim(.GetString(Posizione))
                    Posizione += 1
                    Try
                        ' GetString throws on a NULL column. An unresolved user becomes an empty
                        ' name, and the rest of the row is still read.
                        NomeNetBIOSPostazione = Trim(.GetString(Posizione))
                    Catch ex As Exception
                        NomeNetBIOSPostazione = ""
                    End Try

                    Posizione += 1
                    SIDTipoPostazione = .GetGuid(Posizione)
                    Posizione += 1
                    DescrizioneTipoPostazione = Trim(.GetString(Posizione))

                    ' The default workstation type contributes nothing to the label, so such
                    ' workstations show only their description and login.
                    If SIDTipoPostazione = GUID_POSTAZIONE_PREDEFINITA Then
                        DescrizioneEstesaPostazione = ""
                    Else
                        DescrizioneEstesaPostazione = "(" & DescrizioneTipoPostazione & ")"
                    End If
                Else
                    ' With no matching row, the type GUID still holds GUID_NULLO and is shown in
                    ' parentheses. DescrizionePostazione keeps the caller's incoming value, which
                    ' is then appended below.
                    DescrizioneEstesaPostazione = "(" & SIDTipoPostazione.ToString & ")"
                End If

                If Trim(DescrizionePostazione) <> "" Then
                    DescrizioneEstesaPostazione = DescrizioneEstesaPostazione & " " & DescrizionePostazione
                End If

                If Trim(NomeNetBIOSPostazione) <> "" Then
                    DescrizioneEstesaPostazione = DescrizioneEstesaPostazione & " (" & NomeNetBIOSPostazione & ")"
                End If

                ' The final Trim removes the leading space left when the type part is empty; for
                ' example, "" & " Reception" becomes "Reception".
                DescrizioneEstesaPostazione = Trim(DescrizioneEstesaPostazione)

                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Builds a "group/service" label for an enterprise service by joining
    ''' SEGruppiDiServiziServiziEnterprise to its group in SEGruppiDiServizi. Example: group "Mail"
    ''' and service "Relay" give "Mail/Relay". With no matching row, the label is the service GUID
    ''' as text and DescrizioneServizioEnterprise keeps the caller's value. Returns True when the
    ''' query ran.
    ''' </summary>
    Public Function Tran_LeggiValoriOggettoServizioEnterpriseChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                                      ByRef TransazioneSQL As SqlTransaction, _
                                                                      ByVal SIDOrganizzazione As Guid, _
                                                                      ByVal SIDServizioEnterprise As Guid, _
                                                                      ByRef DescrizioneServizioEnterprise As String, _
                                                                      ByRef DescrizioneEstesaServizioEnterprise As String, _
                                                                      ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        Dim DescrizioneGruppoDiServizi As String = ""
        Dim CarattereBarra As String = "/"

        StringaSQL = "select SEGruppiDiServizi.DescrizioneGruppoDiServizi, SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"
        StringaSQL &= " from SEGruppiDiServiziServiziEnterprise"
        StringaSQL &= " inner join SEGruppiDiServizi"
        StringaSQL &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
        StringaSQL &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi"
        StringaSQL &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriOggettoServizioEnterpriseChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    DescrizioneGruppoDiServizi = Trim(.GetString(Posizione))
                    Posizione += 1
                    DescrizioneServizioEnterprise = Trim(.GetString(Posizione))

                    ' The two names are joined with no spaces around the slash. A blank group name
                    ' therefore gives a label starting with "/".
                    DescrizioneEstesaServizioEnterprise = DescrizioneGruppoDiServizi & CarattereBarra & DescrizioneServizioEnterprise

                Else
                    DescrizioneEstesaServizioEnterprise = SIDServizioEnterprise.ToString
                End If

                DescrizioneEstesaServizioEnterprise = Trim(DescrizioneEstesaServizioEnterprise)

                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Reads the trimmed description of one contract from Contratti. DescrizioneContratto is left
    ''' unchanged when no contract matches. Returns True when the query ran.
    ''' </summary>
    Public Function Tran_LeggiValoriContrattoChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                      ByRef TransazioneSQL As SqlTransaction, _
                                                      ByVal SIDOrganizzazione As Guid, _
                                                      ByVal SIDContratto As Guid, _
                                                      ByRef DescrizioneContratto As String, _
                                                      ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        StringaSQL = "select DescrizioneContratto"
        StringaSQL &= " from Contratti"
        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriContrattoChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    DescrizioneContratto = Trim(.GetString(Posizione))

                End If
                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Reads a contract priority's description and its three minute targets (response, start of
    ''' processing, fix) from ContrattiTipiPriorità. The outputs are assigned only when a row
    ''' matches. Returns True when the query ran.
    ''' </summary>
    Public Function Tran_LeggiValoriPrioritàChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                     ByRef TransazioneSQL As SqlTransaction, _
                                                     ByVal SIDOrganizzazione As Guid, _
                                                     ByVal SIDContratto As Guid, _
                                                     ByVal SIDPriorità As Guid, _
                                                     ByRef DescrizionePriorità As String, _
                                                     ByRef MinutiResponse As Short, _
                                                     ByRef MinutiStartProcessing As Short, _
                                                     ByRef MinutiFix As Short, _
                                                     ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        StringaSQL = "select DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix"
        StringaSQL &= " from ContrattiTipiPriorità"
        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
        StringaSQL &= "   and SIDPriorità = '" & SIDPriorità.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriPrioritàChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    DescrizionePriorità = Trim(.GetString(Posizione))
                    Posizione += 1
                    ' The minute columns are read with GetInt16, so they must be smallint, and a
                    ' NULL in any of them makes the read throw.
                    MinutiResponse = .GetInt16(Posizione)
                    Posizione += 1
                    MinutiStartProcessing = .GetInt16(Posizione)
                    Posizione += 1
                    MinutiFix = .GetInt16(Posizione)

                End If
                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Reads the trimmed description of one coverage type of a contract from
    ''' ContrattiTipiCopertura. The output is left unchanged when no row matches. Returns True when
    ''' the query ran.
    ''' </summary>
    Public Function Tran_LeggiValoriCoperturaChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                      ByRef TransazioneSQL As SqlTransaction, _
                                                      ByVal SIDOrganizzazione As Guid, _
                                                      ByVal SIDContratto As Guid, _
                                                      ByVal SIDCopertura As Guid, _
                                                      ByRef DescrizioneCopertura As String, _
                                                      ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        StringaSQL = "select DescrizioneCopertura"
        StringaSQL &= " from ContrattiTipiCopertura"
        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
        StringaSQL &= "   and SIDCopertura = '" & SIDCopertura.ToString & "'"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriCoperturaChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    DescrizioneCopertura = Trim(.GetString(Posizione))

                End If
                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Gets the three deadline dates of one call from the database functions FNDateResponseLimit,
    ''' FNDateStartProcessingLimit and FNDateFixLimit, in one select against that call's
    ''' StoricoChiamate row. The call's key columns and DataApertura come from the row; the
    ''' contract, coverage and priority GUIDs come from the parameters. The outputs are set only
    ''' when the row exists. Returns True when the query ran.
    ''' </summary>
    Public Function Tran_LeggiValoriScadenzeChiamata(ByRef ConnessioneSQL As SqlConnection, _
                                                     ByRef TransazioneSQL As SqlTransaction, _
                                                     ByVal SIDOrganizzazione As System.Guid, _
                                                     ByVal SIDTipoChiamata As System.Guid, _
                                                     ByVal AnnoRiferimento As Short, _
                                                     ByVal NumeroChiamata As Integer, _
                                                     ByVal SIDContratto As Guid, _
                                                     ByVal SIDPriorità As Guid, _
                                                     ByVal SIDCopertura As Guid, _
                                                     ByRef DataMaxResponse As SqlTypes.SqlDateTime, _
                                                     ByRef DataMaxStartProcessing As SqlTypes.SqlDateTime, _
                                                     ByRef DataMaxFix As SqlTypes.SqlDateTime, _
                                                     ByRef StringaErrore As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing

        ' Each function takes its arguments in the order organization, type, year, number,
        ' contract, coverage, priority, opening date. Coverage comes before priority here, the
        ' reverse of this function's parameter order.
        StringaSQL = "select dbo.FNDateResponseLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, '" & _
                     SIDContratto.ToString & "'," & _
                     "   '" & SIDCopertura.ToString & "', '" & _
                     SIDPriorità.ToString & "', DataApertura),"
        StringaSQL &= "   dbo.FNDateStartProcessingLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, '" & _
                     SIDContratto.ToString & "'," & _
                     "   '" & SIDCopertura.ToString & "', '" & _
                     SIDPriorità.ToString & "', DataApertura),"
        StringaSQL &= "   dbo.FNDateFixLimit(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, '" & _
                     SIDContratto.ToString & "'," & _
                     "   '" & SIDCopertura.ToString & "', '" & _
                     SIDPriorità.ToString & "', DataApertura)"

        StringaSQL &= " from StoricoChiamate"
        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
        StringaSQL &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
        StringaSQL &= "   and NumeroChiamata = " & NumeroChiamata.ToString

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        Try
            LeggitoreDati = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = ex.Message & " (LeggiValoriScadenzeChiamata - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With LeggitoreDati
                If .HasRows Then
                    ' Eseguire operazioni.
                    .Read()
                    Posizione = 0

                    ' GetDateTime returns a DateTime, which converts implicitly to SqlDateTime for
                    ' the ByRef outputs. The column order is response, start of processing, fix.
                    DataMaxResponse = .GetDateTime(Posizione)
                    Posizione += 1
                    DataMaxStartProcessing = .GetDateTime(Posizione)
                    Posizione += 1
                    DataMaxFix = .GetDateTime(Posizione)
                End If
                .Close()
            End With
        End If

        Return Not ErroreRiscontrato

    End Function

    ''' <summary>
    ''' Stops work on every other call the given operator is working on. These are the
    ''' organization's StoricoChiamate rows assigned to that operator with DataLavorazioneCorrente
    ''' set, excluding the current call. For each one it clears DataLavorazioneCorrente, closes the
    ''' open working period, logs a status change if the status moved, and writes modification
    ''' history when AttivaLogChiamate is on. Returns NumeroMassimoCinquina (2) on success,
    ''' including when there is nothing to stop, and -1 on any failure, with the failing step's text
    ''' in StringaErrore.
    ''' </summary>
    Public Function Tran_TutteLeMieChiamateInLavorazioneArrestaLavorazione(ByRef ConnessioneSQL As SqlConnection, _
                                                                           ByRef TransazioneSQL As SqlTransaction, _
                                                                           ByVal SIDOrganizzazione As Guid, _
                                                                           ByVal AttivaLogChiamate As Boolean, _
                                                                           ByVal DataModifica As DateTime, _
                                                                           ByVal SIDOperatoreAssegnatoStringa As String, _
                                                                           ByVal ChiamataCorrenteSIDTipoChiamata As Guid, _
                                                                           ByVal ChiamataCorrenteAnnoRiferimento As Short, _
                                                                           ByVal ChiamataCorrenteNumeroChiamata As Integer, _
                                                                           ByRef StringaErrore As SqlTypes.SqlString) As Integer

        Const NumeroMassimoCinquina As Integer = 2

        Dim CONT As Integer
        Dim ContatoreControlloCambiamento As Integer
        Dim ChiamateDaNonLavorare As SortedList
        Dim ChiaveChiamataAttuale As String

        Dim SIDTipoChiamata As Guid
        Dim AnnoRiferimento As Short
        Dim NumeroChiamata As Integer
        Dim UltimoProgressivoModifica As Integer
        Dim UltimoProgressivoLavorazione As Integer
        Dim UltimoProgressivoLogStatoEAssegnazioni As Integer
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim SIDGruppoSupporto As Guid
        ' This preallocated array is replaced, for each row, by the byte array read from
        ' SIDOperatoreAssegnato.
        Dim SIDVecchioOperatoreAssegnato() As Byte = New Byte(85) {}
        Dim StatoChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        Dim StatoChiamataAggiornato As StatusChiamata = StatusChiamata.INDEFINITO
        Dim ChiamataDaNonLavorare As ChiamataDaNonLavorare
        Dim ImpostazioneFallita As Boolean = False
        Dim ImpostazioneFallitaHist As Boolean = False

        Dim RetValue As Integer = 2
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim ErroreRiscontrato As Boolean = False


        ChiamateDaNonLavorare = New SortedList

        ' Besides the keys and counters, the select fetches each call's support groups, assigned
        ' operator and current FNTicketStatus value, so everything needed for the updates and logs
        ' is in memory before any write.
        StringaSQL = "select SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
        StringaSQL &= "   UltimoProgressivoModifica, UltimoProgressivoLavorazione, UltimoProgressivoLogStatoEAssegnazioni,"
        StringaSQL &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
        StringaSQL &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
        StringaSQL &= " from StoricoChiamate"
        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ' SIDOperatoreAssegnatoStringa is concatenated unquoted, so the caller must pass it
        ' already written as a SQL literal for the binary operator column. The same text is reused
        ' as SIDOperatoreModifica in every write below.
        StringaSQL &= "   and SIDOperatoreAssegnato = " & SIDOperatoreAssegnatoStringa
        StringaSQL &= "   and DataLavorazioneCorrente is not null"
        ' The current call is excluded by its type, year and number, so it keeps its working
        ' state.
        StringaSQL &= "   and not (SIDTipoChiamata = '" & ChiamataCorrenteSIDTipoChiamata.ToString & "'"
        StringaSQL &= "            and AnnoRiferimento = " & ChiamataCorrenteAnnoRiferimento
        StringaSQL &= "            and NumeroChiamata = " & ChiamataCorrenteNumeroChiamata & ")"

        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
        COMMAND.Transaction = TransazioneSQL

        ' ContatoreControlloCambiamento records the step that ran last and goes into the error
        ' text as four digits. For example, step 3 gives
        ' "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - 0003] - " followed by the
        ' exception message.
        ContatoreControlloCambiamento = 1

        Try
            rdr = COMMAND.ExecuteReader
        Catch ex As Exception
            ErroreRiscontrato = True
            StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
            pipe.Send(StringaErrore.ToString)
        End Try

        If ErroreRiscontrato = False Then
            With rdr
                If .HasRows Then
                    ' Every matching row is read and buffered before any update, because the
                    ' reader has to be closed before further commands run on the same connection
                    ' and transaction.
                    Do While .Read
                        ' Eseguire operazioni.
                        CONT = 0
                        SIDTipoChiamata = .GetGuid(CONT)
                        CONT += 1
                        AnnoRiferimento = .GetInt16(CONT)
                        CONT += 1
                        NumeroChiamata = .GetInt32(CONT)
                        CONT += 1
                        UltimoProgressivoModifica = .GetInt32(CONT)
                        CONT += 1
                        UltimoProgressivoLavorazione = .GetInt32(CONT)
                        CONT += 1
                        UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(CONT)
                        CONT += 1
                        SIDTipoGruppoSupporto1 = .GetGuid(CONT)
                        CONT += 1
                        SIDTipoGruppoSupporto2 = .GetGuid(CONT)
                        CONT += 1
                        SIDGruppoSupporto = .GetGuid(CONT)
                        CONT += 1
                        ' GetValue returns the binary column as an Object, and the CType turns it
                        ' back into the byte array that BinaryToSQLString later renders for the
                        ' log row.
                        SIDVecchioOperatoreAssegnato = CType(.GetValue(CONT), Byte())
                        CONT += 1
                        ' The status read here, before any change, is kept as the old status. It
                        ' is compared with the value reread after the updates.
                        StatoChiamataAggiornato = CType(.GetByte(CONT), StatusChiamata)

                        ' With logging on, the modification counter is raised by one now; for
                        ' example, 7 becomes 8. That 8 is written both to StoricoChiamate and as
                        ' the ProgressivoModifica of the history rows.
                        If AttivaLogChiamate Then
                            UltimoProgressivoModifica += 1
                        End If

                        ChiamataDaNonLavorare = New ChiamataDaNonLavorare(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDVecchioOperatoreAssegnato, UltimoProgressivoModifica, UltimoProgressivoLavorazione, UltimoProgressivoLogStatoEAssegnazioni, StatoChiamataAggiornato)

                        ' The key is the type GUID text, year and number joined by "-". SortedList
                        ' orders the calls by this string, which sets the processing order, and
                        ' Add throws on a repeated key.
                        ChiaveChiamataAttuale = SIDTipoChiamata.ToString & "-" & AnnoRiferimento & "-" & NumeroChiamata
                        ChiamateDaNonLavorare.Add(ChiaveChiamataAttuale, ChiamataDaNonLavorare)

                    Loop
                End If
                .Close()
            End With

            If ChiamateDaNonLavorare IsNot Nothing Then
                For CONT = 0 To ChiamateDaNonLavorare.Count - 1

                    ' GetByIndex walks the buffered calls in key order, one call per pass, and
                    ' each later step runs only after the earlier one succeeded.
                    ChiamataDaNonLavorare = CType(ChiamateDaNonLavorare.GetByIndex(CONT), ChiamataDaNonLavorare)

                    ' Step 2: clears the working marker on the call row and stamps the
                    ' modification date, the operator and the counter.
                    StringaSQL = "update StoricoChiamate"
                    StringaSQL &= " set UltimoProgressivoModifica = " & ChiamataDaNonLavorare.UltimoProgressivoModifica & ","
                    StringaSQL &= "   DataLavorazioneCorrente = null,"
                    StringaSQL &= "   DataModifica = " & TimeToSQLString(DataModifica) & ","
                    StringaSQL &= "   SIDOperatoreModifica = " & SIDOperatoreAssegnatoStringa
                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL &= "   and SIDTipoChiamata = '" & ChiamataDaNonLavorare.SIDTipoChiamata.ToString & "'"
                    StringaSQL &= "   and AnnoRiferimento = " & ChiamataDaNonLavorare.AnnoRiferimento
                    StringaSQL &= "   and NumeroChiamata = " & ChiamataDaNonLavorare.NumeroChiamata

                    COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                    COMMAND.Transaction = TransazioneSQL

                    ContatoreControlloCambiamento = 2
                    Try
                        COMMAND.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreRiscontrato = True
                        StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try

                    If ErroreRiscontrato = False Then
                        ' Step 3: closes the working period whose ProgressivoLavorazione equals
                        ' the call's UltimoProgressivoLavorazione, setting its end date to
                        ' DataModifica.
                        StringaSQL = "update StoricoChiamatePeriodiLavorazione"
                        StringaSQL &= " set DataFineLavorazione = " & TimeToSQLString(DataModifica)
                        StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL &= "   and SIDTipoChiamata = '" & ChiamataDaNonLavorare.SIDTipoChiamata.ToString & "'"
                        StringaSQL &= "   and AnnoRiferimento = " & ChiamataDaNonLavorare.AnnoRiferimento
                        StringaSQL &= "   and NumeroChiamata = " & ChiamataDaNonLavorare.NumeroChiamata
                        StringaSQL &= "   and ProgressivoLavorazione = " & ChiamataDaNonLavorare.UltimoProgressivoLavorazione

                        COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                        COMMAND.Transaction = TransazioneSQL

                        ContatoreControlloCambiamento = 3
                        Try
                            COMMAND.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreRiscontrato = True
                            StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try

                        If ErroreRiscontrato = False Then
                            ' The status is reread after the two updates in the same transaction,
                            ' so it is computed on the updated rows. A difference from the
                            ' buffered status means that stopping work changed the status.
                            StatoChiamata = Tran_LeggiStatoChiamata(ConnessioneSQL, TransazioneSQL, SIDOrganizzazione, ChiamataDaNonLavorare.SIDTipoChiamata, ChiamataDaNonLavorare.AnnoRiferimento, ChiamataDaNonLavorare.NumeroChiamata)

                            If ChiamataDaNonLavorare.StatoChiamata <> StatoChiamata Then
                                'Aggiorno ultimo progressivo LOG
                                StringaSQL = "update StoricoChiamate"
                                ' Step 4: raises the status and assignment log counter by one, for
                                ' example from 4 to 5. The insert below uses the same 5 as its
                                ' Progressivo.
                                StringaSQL &= " set UltimoProgressivoLogStatoEAssegnazioni = " & (ChiamataDaNonLavorare.UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
                                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                StringaSQL &= "   and SIDTipoChiamata = '" & ChiamataDaNonLavorare.SIDTipoChiamata.ToString & "'"
                                StringaSQL &= "   and AnnoRiferimento = " & ChiamataDaNonLavorare.AnnoRiferimento.ToString
                                StringaSQL &= "   and NumeroChiamata = " & ChiamataDaNonLavorare.NumeroChiamata.ToString

                                COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                                COMMAND.Transaction = TransazioneSQL

                                ContatoreControlloCambiamento = 4
                                Try
                                    COMMAND.ExecuteNonQuery()
                                Catch ex As Exception
                                    ErroreRiscontrato = True
                                    StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try

                                If ErroreRiscontrato = False Then

                                    'Inserisco log
                                    StringaSQL = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                    ' Step 5: the log row stores the new status, computed again by
                                    ' FNTicketStatus inside the insert, with the call's support
                                    ' groups and assigned operator as they were when read.
                                    ' BinaryToSQLString renders the operator bytes as SQL text.
                                    StringaSQL &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                    StringaSQL &= "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                    StringaSQL &= "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                    StringaSQL &= "   DataModifica, SIDOperatoreModifica)"
                                    StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                    StringaSQL &= "'" & ChiamataDaNonLavorare.SIDTipoChiamata.ToString & "',"
                                    StringaSQL &= ChiamataDaNonLavorare.AnnoRiferimento.ToString & ","
                                    StringaSQL &= ChiamataDaNonLavorare.NumeroChiamata.ToString & ","
                                    StringaSQL &= (ChiamataDaNonLavorare.UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                    StringaSQL &= "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                    StringaSQL &= "'" & ChiamataDaNonLavorare.SIDTipoChiamata.ToString & "',"
                                    StringaSQL &= ChiamataDaNonLavorare.AnnoRiferimento.ToString & ","
                                    StringaSQL &= ChiamataDaNonLavorare.NumeroChiamata.ToString & "),"
                                    StringaSQL &= "'" & ChiamataDaNonLavorare.SIDTipoGruppoSupporto1.ToString & "',"
                                    StringaSQL &= "'" & ChiamataDaNonLavorare.SIDTipoGruppoSupporto2.ToString & "',"
                                    StringaSQL &= "'" & ChiamataDaNonLavorare.SIDGruppoSupporto.ToString & "',"
                                    StringaSQL &= BinaryToSQLString(ChiamataDaNonLavorare.SIDOperatoreAssegnato) & ","
                                    StringaSQL &= TimeToSQLString(DataModifica) & ","
                                    StringaSQL &= SIDOperatoreAssegnatoStringa & ")"

                                    COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                                    COMMAND.Transaction = TransazioneSQL

                                    ContatoreControlloCambiamento = 5
                                    Try
                                        COMMAND.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ErroreRiscontrato = True
                                        ImpostazioneFallita = True
                                        StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                                        pipe.Send(StringaErrore.ToString)
                                    End Try
                                Else
                                    ' Step 4 failed, so no log row is written and the loop ends.
                                    ImpostazioneFallita = True
                                    Exit For
                                End If
                            End If

                            ' A failed log insert at step 5 skips the history writes for this call
                            ' through Continue For.
                            If ImpostazioneFallita Then
                                Continue For
                            End If

                            ' Step 6: writes a StoricoChiamateLogModifiche header row with the
                            ' counter raised earlier. Steps 7 and 8 add field-change rows under
                            ' it, each only while every earlier history write succeeded, as
                            ' tracked by ImpostazioneFallitaHist.
                            If AttivaLogChiamate Then
                                ImpostazioneFallitaHist = False

                                StringaSQL = "insert into StoricoChiamateLogModifiche"
                                StringaSQL &= "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                StringaSQL &= "   DataModifica, SIDOperatoreModifica)"
                                StringaSQL &= " values('" & SIDOrganizzazione.ToString & "',"
                                StringaSQL &= "'" & ChiamataDaNonLavorare.SIDTipoChiamata.ToString & "',"
                                StringaSQL &= ChiamataDaNonLavorare.AnnoRiferimento.ToString & ","
                                StringaSQL &= ChiamataDaNonLavorare.NumeroChiamata.ToString & ","
                                StringaSQL &= ChiamataDaNonLavorare.UltimoProgressivoModifica & ","
                                StringaSQL &= TimeToSQLString(DataModifica) & ","
                                StringaSQL &= SIDOperatoreAssegnatoStringa & ")"

                                COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                                COMMAND.Transaction = TransazioneSQL

                                ContatoreControlloCambiamento = 6
                                Try
                                    COMMAND.ExecuteNonQuery()
                                Catch ex As Exception
                                    ImpostazioneFallitaHist = True
                                    StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try

                                If Not ImpostazioneFallitaHist Then
                                    ' Step 7: writes the field-change row for
                                    ' CampoDataLavorazioneCorrente, built by
                                    ' StringaModificaChiamataData with DataModifica and DATA_DUMMY
                                    ' as the two date values.
                                    StringaSQL = StringaModificaChiamataData(SIDOrganizzazione, ChiamataDaNonLavorare.SIDTipoChiamata, ChiamataDaNonLavorare.AnnoRiferimento, ChiamataDaNonLavorare.NumeroChiamata,
                                                                       ChiamataDaNonLavorare.UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataLavorazioneCorrente,
                                                                        DataModifica, CType(DATA_DUMMY, DateTime))
                                    COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                                    COMMAND.Transaction = TransazioneSQL

                                    ContatoreControlloCambiamento = 7
                                    Try
                                        COMMAND.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ImpostazioneFallitaHist = True
                                        StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                                        pipe.Send(StringaErrore.ToString)
                                    End Try
                                End If

                                If Not ImpostazioneFallitaHist Then
                                    'Campo: StatoChiamata - Vecchio valore - Nuovo valore
                                    StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, ChiamataDaNonLavorare.SIDTipoChiamata, _
                                                            ChiamataDaNonLavorare.AnnoRiferimento, _
                                                            ChiamataDaNonLavorare.NumeroChiamata, _
                                                            ChiamataDaNonLavorare.UltimoProgressivoModifica, _
                                                            CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                            CType(ChiamataDaNonLavorare.StatoChiamata, Byte).ToString, _
                                                            CType(StatoChiamata, Byte).ToString)

                                    COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
                                    COMMAND.Transaction = TransazioneSQL

                                    ContatoreControlloCambiamento = 8
                                    Try
                                        COMMAND.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ImpostazioneFallitaHist = True
                                        StringaErrore = "[TutteLeMieChiamateInLavorazioneArrestaLavorazione - " & Right("0000" & ContatoreControlloCambiamento.ToString, 4) & "] - " & ex.Message
                                        pipe.Send(StringaErrore.ToString)
                                    End Try

                                End If

                                ' Any failed history write marks the whole operation as failed and
                                ' ends the loop.
                                If ImpostazioneFallitaHist Then
                                    ImpostazioneFallita = True
                                    Exit For
                                End If
                            End If

                        Else
                            ImpostazioneFallita = True
                            Exit For
                        End If
                    Else
                        ImpostazioneFallita = True
                        Exit For
                    End If
                Next

                ' RetValue is 2 only if no call failed. An empty result set also gives 2, through
                ' the Else below.
                If Not ImpostazioneFallita Then
                    RetValue = NumeroMassimoCinquina
                Else
                    RetValue = -1
                End If
            Else
                RetValue = NumeroMassimoCinquina
            End If
        Else
            ' The initial select failed, so no row was changed.
            RetValue = -1
        End If

        Return RetValue

    End Function

    ''' <summary>
    ''' Sends one plain-text message using the SMTP settings in the first ConfigurazioneMail row,
    ''' with ";"-separated TO, CC and BCC lists. Any problem, from a missing server to a bad address
    ''' or a failed send, sets the error flag. The message is then inserted, with its four-digit
    ''' context code, into ConfigurazioneMailLogErrori within the caller's transaction. Returns True
    ''' only when the message was sent with no error along the way.
    ''' </summary>
    Public Function Tran_InviaMailTest(ByRef ConnessioneSQL As SqlConnection, _
                                       ByRef TransazioneSQL As SqlTransaction, _
                                       ByVal IndirizzoTO As String, _
                                       ByVal IndirizzoCC As String, _
                                       ByVal IndirizzoCCN As String, _
                                       ByVal OggettoMail As String, _
                                       ByVal TestoMail As String) As Boolean

        Dim Posizione As Integer
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim COMMAND As SqlCommand = Nothing
        Dim IndirizziTO() As String
        Dim IndirizziCC() As String
        Dim IndirizziCCN() As String
        Dim SMTPClient As System.Net.Mail.SmtpClient = Nothing
        Dim MailMessage As System.Net.Mail.MailMessage
        Dim ConnessioneAbilitataSSL As Boolean
        Dim AutenticazioneAbilitata As Boolean
        Dim PasswordCriptata As String
        Dim PasswordDecriptata As String
        Dim NumeroPorta As Integer
        Dim ServerSMTP As String
        Dim UtenteConnessione As String
        Dim IndirizzoMailDaUsare As String
        Dim DisplayAsDaUsare As String
        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""
        Dim ErroreRiscontrato As Boolean = False
        Dim LeggitoreDati As SqlDataReader = Nothing
        Dim AlmenoUnIndirizzoValido As Boolean = False

        ServerSMTP = ""
        NumeroPorta = 0
        UtenteConnessione = ""
        PasswordCriptata = ""
        PasswordDecriptata = ""
        AutenticazioneAbilitata = False
        ConnessioneAbilitataSSL = False
        IndirizzoMailDaUsare = ""
        DisplayAsDaUsare = ""


        ' The message object is created before any check so that the single Dispose at the end
        ' covers every path.
        MailMessage = New System.Net.Mail.MailMessage


        ' A send requires a non-blank TO list. Otherwise only the error is logged.
        If Trim(IndirizzoTO) <> "" Then

            StringaSQL = "select SMTPServer, SMTPPort, SMTPUser, SMTPPassword, SMTPAuthenticate, SMTPEnableSSL,"
            StringaSQL &= "  SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs"
            StringaSQL &= " from ConfigurazioneMail"

            COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
            COMMAND.Transaction = TransazioneSQL

            Try
                LeggitoreDati = COMMAND.ExecuteReader
            Catch ex As Exception
                ErroreRiscontrato = True
                StringaErrore = ex.Message & " (InviaMailTest - 0001)"
                pipe.Send(StringaErrore.ToString)
            End Try

            If ErroreRiscontrato = False Then
                With LeggitoreDati
                    If .HasRows Then
                        ' Eseguire operazioni.
                        .Read()
                        Posizione = 0

                        ServerSMTP = Trim(.GetString(Posizione))
                        Posizione += 1
                        NumeroPorta = .GetInt16(Posizione)
                        Posizione += 1
                        UtenteConnessione = Trim(.GetString(Posizione))
                        Posizione += 1
                        ' The password is kept as stored, not trimmed. It is used only when
                        ' authentication is enabled.
                        PasswordCriptata = .GetString(Posizione)
                        Posizione += 1
                        AutenticazioneAbilitata = .GetBoolean(Posizione)
                        Posizione += 1
                        ConnessioneAbilitataSSL = .GetBoolean(Posizione)
                        Posizione += 1
                        IndirizzoMailDaUsare = Trim(.GetString(Posizione))
                        Posizione += 1
                        DisplayAsDaUsare = Trim(.GetString(Posizione))

                    Else
                        ServerSMTP = ""
                        NumeroPorta = 0
                        UtenteConnessione = ""
                        PasswordCriptata = ""
                        AutenticazioneAbilitata = False
                        ConnessioneAbilitataSSL = False
                        IndirizzoMailDaUsare = ""
                        DisplayAsDaUsare = ""
                    End If

                    .Close()

                    ' A blank server name is treated as missing configuration, which is also what
                    ' happens when ConfigurazioneMail has no row.
                    If Trim(ServerSMTP) <> "" Then

                        Try
                            ' The SmtpClient is created only here. The cleanup at the end tests it
                            ' for Nothing because creation may have failed or never run.
                            SMTPClient = New System.Net.Mail.SmtpClient(ServerSMTP, NumeroPorta)
                        Catch ex As Exception
                            ErroreRiscontrato = True
                            StringaErrore = ex.Message & " (InviaMailTest - 0002)"
                            pipe.Send(StringaErrore.ToString)
                        End Try

                        If ErroreRiscontrato = False Then
                            Try
                                ' MailAddress throws for an empty or malformed sender address,
                                ' which is reported as code 0003.
                                MailMessage.From = New System.Net.Mail.MailAddress(IndirizzoMailDaUsare, DisplayAsDaUsare)
                            Catch ex As Exception
                                ErroreRiscontrato = True
                                StringaErrore = ex.Message & " (InviaMailTest - 0003)"
                                pipe.Send(StringaErrore.ToString)
                            End Try

                            If ErroreRiscontrato = False Then


                                MailMessage.Subject = OggettoMail
                                MailMessage.Body = TestoMail
                                MailMessage.IsBodyHtml = False

                                Try
                                    ' Each list is split on ";". A trailing separator, as in
                                    ' "a@x;b@y;", leaves an empty last element, and that element
                                    ' is skipped.
                                    IndirizziTO = Split(IndirizzoTO, ";")
                                Catch ex As Exception
                                    ErroreRiscontrato = True
                                    StringaErrore = ex.Message & " (InviaMailTest - 0004)"
                                    pipe.Send(StringaErrore.ToString)
                                End Try

                                If ErroreRiscontrato = False Then

                                    ' A list is skipped only when its first element is blank.
                                    ' Blank elements later in the list are skipped.
                                    If Trim(IndirizziTO(0)) <> "" Then

                                        AlmenoUnIndirizzoValido = True

                                        ' Each address is added on its own, so one malformed entry
                                        ' records error 0005 while the loop still adds the
                                        ' remaining valid ones. The error flag then stops the
                                        ' send.
                                        For Posizione = 0 To IndirizziTO.Length - 1
                                            Try
                                                If Trim(IndirizziTO(Posizione)) <> "" Then
                                                    MailMessage.To.Add(New System.Net.Mail.MailAddress(IndirizziTO(Posizione)))
                                                End If
                                            Catch ex As Exception
                                                ErroreRiscontrato = True
                                                StringaErrore = ex.Message & " (InviaMailTest - 0005)"
                                                pipe.Send(StringaErrore.ToString)
                                            End Try
                                        Next

                                    End If

                                    Try
                                        ' Strings.Split on Nothing or "" returns a one-element
                                        ' array holding "". Element 0 therefore exists even when
                                        ' no CC list is given, and the blank check below skips it.
                                        IndirizziCC = Split(IndirizzoCC, ";")
                                    Catch ex As Exception
                                        ErroreRiscontrato = True
                                        StringaErrore = ex.Message & " (InviaMailTest - 0006)"
                                        pipe.Send(StringaErrore.ToString)
                                    End Try

                                    If ErroreRiscontrato = False Then

                                        If Trim(IndirizziCC(0)) <> "" Then

                                            AlmenoUnIndirizzoValido = True

                                            For Posizione = 0 To IndirizziCC.Length - 1
                                                Try
                                                    If Trim(IndirizziCC(Posizione)) <> "" Then
                                                        MailMessage.CC.Add(New System.Net.Mail.MailAddress(IndirizziCC(Posizione)))
                                                    End If
                                                Catch ex As Exception
                                                    ErroreRiscontrato = True
                                                    StringaErrore = ex.Message & " (InviaMailTest - 0007)"
                                                    pipe.Send(StringaErrore.ToString)
                                                End Try
                                            Next

                                        End If

                                        Try
                                            IndirizziCCN = Split(IndirizzoCCN, ";")
                                        Catch ex As Exception
                                            ErroreRiscontrato = True
                                            StringaErrore = ex.Message & " (InviaMailTest - 0008)"
                                            pipe.Send(StringaErrore.ToString)
                                        End Try

                                        If ErroreRiscontrato = False Then

                                            If Trim(IndirizziCCN(0)) <> "" Then
                                                AlmenoUnIndirizzoValido = True

                                                For Posizione = 0 To IndirizziCCN.Length - 1
                                                    Try
                                                        If Trim(IndirizziCCN(Posizione)) <> "" Then
                                                            MailMessage.Bcc.Add(New System.Net.Mail.MailAddress(IndirizziCCN(Posizione)))
                                                        End If
                                                    Catch ex As Exception
                                                        ErroreRiscontrato = True
                                                        StringaErrore = ex.Message & " (InviaMailTest - 0009)"
                                                        pipe.Send(StringaErrore.ToString)
                                                    End Try
                                                Next

                                            End If

                                            If ErroreRiscontrato = False Then

                                                ' AlmenoUnIndirizzoValido is set as soon as any
                                                ' list's first element is non-blank. It stays False
                                                ' only when every list starts with a blank element.
                                                If AlmenoUnIndirizzoValido Then

                                                    If AutenticazioneAbilitata Then
                                                        ' The stored password passes through Decritta before
                                                        ' it is used for NetworkCredential. When
                                                        ' authentication is off, no credentials are set on
                                                        ' the client.
                                                        PasswordDecriptata = Decritta(PasswordCriptata)

                                                        Try
                                                            SMTPClient.Credentials = New System.Net.NetworkCredential(UtenteConnessione, PasswordDecriptata)
                                                        Catch ex As Exception
                                                            ErroreRiscontrato = True
                                                            StringaErrore = ex.Message & " (InviaMailTest - 0010)"
                                                            pipe.Send(StringaErrore.ToString)
                                                        End Try
                                                    End If

                                                    ' SSL is set from the configuration whether or not
                                                    ' credentials were set.
                                                    SMTPClient.EnableSsl = ConnessioneAbilitataSSL

                                                    If ErroreRiscontrato = False Then

                                                        ' A failed send is retried once after a five-second
                                                        ' pause. Only a second failure sets the error, and
                                                        ' its text replaces the first failure's.
                                                        Try
                                                            SMTPClient.Send(MailMessage)
                                                        Catch ex As Exception

                                                            Try
                                                                StringaErrore = ex.Message & " (InviaMailTest - 0011)"
                                                                System.Threading.Thread.Sleep(5000)
                                                                SMTPClient.Send(MailMessage)
                                                            Catch ex1 As Exception
                                                                ErroreRiscontrato = True
                                                                StringaErrore = ex1.Message & " (InviaMailTest - 0011)"
                                                                pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                        End Try
                                                    End If

                                                Else
                                                    ErroreRiscontrato = True
                                                    ' Reached when TO's first element is blank and CC
                                                    ' and BCC are blank too, for example TO ";a@x" with
                                                    ' no CC or BCC.
                                                    StringaErrore = "Message must have at least one address (InviaMailTest - 0012)"
                                                End If
                                            End If
                                        End If

                                    End If
                                End If

                            End If

                        End If
                    Else
                        ErroreRiscontrato = True
                        ' Also covers a missing ConfigurazioneMail row, since the Else branch
                        ' above leaves the server name empty.
                        StringaErrore = "SMTP server cannot be an empty string (InviaMailTest - 0013)"
                    End If
                End With

            End If

        Else
            ErroreRiscontrato = True
            StringaErrore = "Sender address cannot be an empty string (InviaMailTest - 0014)"
        End If

        If ErroreRiscontrato Then

            'Non riesco ad inviare la mail, devo tracciare l'errore

            StringaSQL = "insert into ConfigurazioneMailLogErrori (DataErrore, SIDUnico, DescrizioneEvento)"
            ' The log row gets the current time, a fresh GUID, and the error text escaped by
            ' FormattaStringaPerQuerySQL for use inside the quoted literal. Because it runs in the
            ' caller's transaction, it is kept only if the caller commits.
            StringaSQL &= " values(" & TimeToSQLString(System.DateTime.Now) & ","
            StringaSQL &= "'" & System.Guid.NewGuid.ToString & "',"
            StringaSQL &= "'" & FormattaStringaPerQuerySQL(StringaErrore) & "')"

            COMMAND = New SqlCommand(StringaSQL, ConnessioneSQL)
            COMMAND.Transaction = TransazioneSQL

            Try
                COMMAND.ExecuteNonQuery()
            Catch ex As Exception
                ErroreRiscontrato = True
                StringaErrore = ex.Message & " (InviaMailTest - 0015)"
                pipe.Send(StringaErrore.ToString)
            End Try

        End If

        ' Cleanup runs on every path. TryCast yields Nothing when SMTPClient was never created,
        ' and Dispose is skipped then.
        MailMessage.Dispose()
        If TryCast(SMTPClient, IDisposable) IsNot Nothing Then
            TryCast(SMTPClient, IDisposable).Dispose()
        End If

        Return Not ErroreRiscontrato

    End Function

End Module
