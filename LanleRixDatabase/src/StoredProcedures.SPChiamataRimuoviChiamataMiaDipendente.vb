' Removes the link between a main ticket and one of its dependent tickets inside one transaction
' on the caller's context connection. When a database function then reports that the dependent
' ticket has no other active dependency, it also suspends that ticket, and it can log a work note
' on both tickets. Control runs as a chain of guarded steps: the caller's identity, a check
' through procedure LX001, the Configurazione update flag, the organization's home server, the
' existence of both tickets and of the link, and whether the caller is the dependent ticket's
' assigned operator. A failing step sets Errore and leaves the step counter i in its error text,
' and every branch ends either in a commit with Ritorno 6 or in a rollback with a negative
' Ritorno. Errors also go to the client through SqlContext.Pipe, and StringaErrore carries the
' same text back to the caller.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
    ''' <summary>
    ''' SQLCLR entry point; Ritorno and StringaErrore are passed by reference, so they come back to
    ''' T-SQL as OUTPUT parameters. Ritorno values set here are: 23 for a rights probe, 6 on commit,
    ''' -1 for any failed command or unexpected exception, -3 when the LX001 check fails, -4 while
    ''' Configurazione is updating, -5 for an unknown organization, -6 for the wrong home server,
    ''' -338 when both ticket keys are equal, -326 or -328 for a missing main or dependent ticket,
    ''' -358 for a missing link and -359 for an operator mismatch.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataRimuoviChiamataMiaDipendente(ByRef Ritorno As SqlInt32, ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                       ByVal SIDOrganizzazione As SqlGuid, _
                                                       ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, _
                                                       ByVal ChiamataPrincipaleAnnoRiferimento As SqlInt16, ByVal ChiamataPrincipaleNumeroChiamata As SqlInt32, _
                                                       ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, _
                                                       ByVal ChiamataDipendenteAnnoRiferimento As SqlInt16, ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                                                       <Microsoft.SqlServer.Server.SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlString, _
                                                       ByVal SwPublic As SqlBoolean)
        ' Receives the dependent ticket's SIDOperatoreAssegnato in step 7 and is compared with the
        ' caller's SID before the link is deleted; a NULL column leaves it Nothing.
        Dim SIDOperatoreAssegnatoOrig() As Byte
        ' Its text labels every error message, and its value is sent to LX001 as @I_P03.
        Dim TipoProcedura As TipoProcedura = TipoProcedura.SPChiamataRimuoviChiamataMiaDipendente
        Dim cm As SqlCommand
        ' Starts as Nothing, so the Finally block disposes it only when it was created; the
        ' rights-probe exit never creates it.
        Dim cn As SqlConnection = Nothing
        Dim DataJob As Date
        Dim NomeOrganizzazione As String
        Dim min As Integer
        Dim pc As SqlParameter
        Dim pa As SqlParameter
        Dim pb As SqlParameter
        Dim InAggiornamento As Boolean
        Dim NomeParametro As String
        Dim pm As SqlParameter
        Dim pRitorno As SqlParameter
        Dim pStringaErrore As SqlParameter
        Dim GiornoJob As Integer
        Dim MeseJob As Integer
        Dim pParametro As SqlParameter
        ' Step counter written into each error message with four-digit zero padding, so i = 7
        ' prints "0007" and i = 12 prints "0012"; the outer Catch reports the last step reached.
        Dim i As Short
        Dim Risultato As Integer
        ' Set to True and never changed in this method, so the delete at step 9 always requires
        ' the dependent ticket's assigned operator to equal the caller.
        Dim SwConCorrezione As Boolean = True
        Dim OrganizzazioneHomeServer As String
        ' Pre-sized to 86 bytes and replaced in step 1 by the caller's login SID, or by the fixed
        ' fallback binary; it is used both for the operator check and as SIDOperatoreCreazione in
        ' the work notes.
        Dim SIDOperatoreRichiedente(85) As Byte
        ReDim SIDOperatoreAssegnatoOrig(85)
        i = 0
        InAggiornamento = True
        OrganizzazioneHomeServer = ""
        Dim IDOrganizzazione As Guid
        Dim pipe As SqlPipe = SqlContext.Pipe
        cm = Nothing
        Dim queryInAggiornamento As String
        ' Stays False unless step 10 reads True, so a dependent ticket with no matching row is
        ' treated as having no other links and gets suspended.
        Dim SwDipendenteGianza As Boolean
        ' Shared failure flag: each inner Catch sets it, and every following step checks it, so
        ' once it is set no further command runs and the branch rolls back.
        Dim Errore As Boolean
        Dim tr As SqlTransaction
        ' Starts as Nothing so the outer Catch can tell whether a reader exists before closing it.
        Dim dr As SqlDataReader = Nothing
        SwDipendenteGianza = False

        '<CORPO STORED PROCEDURE>

        Try
            ' A rights probe returns 23 with an empty StringaErrore right away, before any
            ' connection or transaction is opened.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            ' Default result; every branch below overwrites it with 6 or a negative code.
            Ritorno = 0

            ' Captured once so that the LX001 day and month inputs, the expected year value and
            ' the DataCreazione of both work notes all come from the same instant; the two notes
            ' therefore get identical timestamps.
            DataJob = Date.Now
            ' Day and month are each scaled by MOLTIPLICATORE and reduced modulo DIVISORE1 and
            ' DIVISORE2, giving the integers sent as @I_P01 and @I_P02.
            GiornoJob = ((DatePart(DateInterval.Day, DataJob) * MOLTIPLICATORE) Mod DIVISORE1)
            MeseJob = ((DatePart(DateInterval.Month, DataJob) * MOLTIPLICATORE) Mod DIVISORE2)

            ' The context connection reuses the calling session. Because a local transaction is
            ' then opened on it, every later command must set cm.Transaction = tr, or ADO.NET
            ' refuses to run it.
            cn = New SqlConnection("context connection=true")
            cn.Open()

            tr = cn.BeginTransaction

            ' Step 1 reads the server name, later compared with the organization's HomeServer, and
            ' the SID of the login that opened the session, which becomes the requesting operator.
            queryInAggiornamento = "select @@servername, suser_sid(original_login())"
            cm = New SqlCommand(queryInAggiornamento, cn)
            cm.Transaction = tr

            i = 1
            Try
                ' A failure here sets Errore, skips everything else, and ends in the rollback with
                ' -1 at the outer Else.
                dr = cm.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                Right("0000" & i.ToString, 4) & "] - " & _
                                ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try
            If Not Errore Then
                With dr
                    ' With no row, OrganizzazioneHomeServer keeps the empty string set earlier and
                    ' SIDOperatoreRichiedente keeps its pre-sized array.
                    If .HasRows Then
                        .Read()
                        ' Trimmed and upper-cased, like NomeOrganizzazione, so the home-server
                        ' comparison ignores case and surrounding spaces: " srv1 " and "SRV1" both
                        ' become "SRV1".
                        OrganizzazioneHomeServer = UCase(Trim(.GetString(0)))
                        Try
                            ' A NULL SID cannot be cast to Byte(), so the exception switches to
                            ' the fixed fallback binary instead of failing the procedure.
                            SIDOperatoreRichiedente = CType(.GetValue(1), Byte())
                        Catch ex As Exception
                            SIDOperatoreRichiedente = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' Each reader is closed before the next command, because the connection cannot
                    ' run another command while a reader is still open on it.
                    .Close()
                End With

                i = 2
                Try
                    ' Step 2 only builds the call to LX001; a failure here ends in a rollback with
                    ' -1.
                    cm = New SqlCommand("LX001", cn)
                    cm.CommandType = CommandType.StoredProcedure
                    cm.Transaction = tr
                Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                    Right("0000" & i.ToString, 4) & "] - " & _
                                    ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try
                If Not Errore Then
                    ' LX001 gets the derived day value, the month value and the procedure type as
                    ' integers, and returns one integer through @O_P04.
                    NomeParametro = "@I_P01"
                    pa = cm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    pa.Value = GiornoJob
                    pa.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P02"
                    pb = cm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    pb.Value = MeseJob
                    pb.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P03"
                    pc = cm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    pc.Value = TipoProcedura
                    pc.Direction = ParameterDirection.Input

                    NomeParametro = "@O_P04"
                    pm = cm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    pm.Direction = ParameterDirection.Output

                    i = 3
                    Try
                        ' Step 3; an execution error sets Errore and leads to the rollback with
                        ' -1.
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                        Right("0000" & i.ToString, 4) & "] - " & _
                                        ex.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try
                    If Not Errore Then
                        ' CInt throws if LX001 leaves the output as DBNull, and that exception is
                        ' handled by the outer Catch with -1.
                        Risultato = CInt(pm.Value)
                        ' The returned value must equal the year of DataJob times MOLTIPLICATORE,
                        ' modulo DIVISORECORRETTO; any other value rolls back with -3 and nothing
                        ' after this runs.
                        If Risultato = ((DatePart(DateInterval.Year, DataJob) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            ' Step 4 reads the InAggiornamento flag; only the first row returned
                            ' is considered.
                            queryInAggiornamento = "select InAggiornamento from Configurazione"
                            cm = New SqlCommand(queryInAggiornamento, cn)
                            cm.Transaction = tr

                            i = 4
                            Try
                                dr = cm.ExecuteReader()
                            Catch ex As Exception
                                Errore = True
                                StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                Right("0000" & i.ToString, 4) & "] - " & _
                                                ex.Message
                                pipe.Send(StringaErrore.ToString)
                            End Try
                            If Not Errore Then
                                With dr
                                    If .HasRows Then
                                        .Read()
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        ' A missing Configurazione row is treated the same as an
                                        ' update in progress, which ends with -4.
                                        InAggiornamento = True
                                    End If
                                    .Close()
                                End With

                                ' Work goes on only when the flag reads False; True rolls back
                                ' with -4.
                                If Not InAggiornamento Then
                                    ' Sentinel pattern used before each lookup here and at the
                                    ' later resets: IDOrganizzazione is set to GUID_NULLO, so when
                                    ' a query finds no row the sentinel remains and the next
                                    ' equality test with SIDOrganizzazione fails, choosing the
                                    ' matching negative code.
                                    IDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                    ' Step 5 fetches the organization row, embedding the GUID text
                                    ' of SIDOrganizzazione between quotes, to get its ID and
                                    ' HomeServer name.
                                    queryInAggiornamento = "select SIDOrganizzazione, HomeServer"
                                    queryInAggiornamento &= " from Organizzazioni"
                                    queryInAggiornamento &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    cm = New SqlCommand(queryInAggiornamento, cn)
                                    cm.Transaction = tr

                                    i = 5
                                    Try
                                        dr = cm.ExecuteReader()
                                    Catch ex As Exception
                                        Errore = True
                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                        Right("0000" & i.ToString, 4) & "] - " & _
                                                        ex.Message
                                        pipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Not Errore Then
                                        With dr
                                            If .HasRows Then
                                                .Read()
                                                min = 0
                                                ' min serves as a column index, 0 for the ID; the
                                                ' HomeServer name is read with the literal index 1,
                                                ' and a NULL HomeServer makes GetString throw into
                                                ' the outer Catch.
                                                IDOrganizzazione = .GetGuid(min)
                                                min += 1
                                                NomeOrganizzazione = .GetString(1).Trim.ToUpper()
                                            End If
                                            .Close()
                                        End With
                                        '
                                        '   Possibile solo se sono su organizzazione di Homeserver
                                        '
                                        If IDOrganizzazione = SIDOrganizzazione Then
                                            ' Reached only when the organization row was found;
                                            ' otherwise the rollback returns -5. Its HomeServer
                                            ' must equal @@servername after normalization, or be
                                            ' blank, or the rollback returns -6.
                                            If NomeOrganizzazione = OrganizzazioneHomeServer Or _
                                               Trim(NomeOrganizzazione) = "" Then
                                                '
                                                '   LanleRix Phisical server istance
                                                '
                                                '   Verifica se si tratta della stessa chiamata
                                                '
                                                If ChiamataPrincipaleSIDTipoChiamata <> ChiamataDipendenteSIDTipoChiamata Or _
                                                   ChiamataPrincipaleAnnoRiferimento <> ChiamataDipendenteAnnoRiferimento Or _
                                                   ChiamataPrincipaleNumeroChiamata <> ChiamataDipendenteNumeroChiamata Then
                                                    ' Reached only when the main and dependent keys
                                                    ' differ in type, year or number. For example, both
                                                    ' of type T with year 5 and number 15 take the Else
                                                    ' branch with -338, while number 16 for the
                                                    ' dependent continues.
                                                    IDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                    ' Step 6 checks that the main ticket exists in
                                                    ' StoricoChiamate for this organization; if not, the
                                                    ' result is -326, and a query error gives -1.
                                                    queryInAggiornamento = "select SIDOrganizzazione"
                                                    queryInAggiornamento &= " from StoricoChiamate"
                                                    queryInAggiornamento &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    queryInAggiornamento &= "   and SIDTipoChiamata = '" & ChiamataPrincipaleSIDTipoChiamata.ToString & "'"
                                                    queryInAggiornamento &= "   and AnnoRiferimento = " & ChiamataPrincipaleAnnoRiferimento.ToString
                                                    queryInAggiornamento &= "   and NumeroChiamata = " & ChiamataPrincipaleNumeroChiamata.ToString
                                                    cm = New SqlCommand(queryInAggiornamento, cn)
                                                    cm.Transaction = tr

                                                    i = 6
                                                    Try
                                                        dr = cm.ExecuteReader()
                                                    Catch ex As Exception
                                                        Errore = True
                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                        Right("0000" & i.ToString, 4) & "] - " & _
                                                                        ex.Message
                                                        pipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not Errore Then
                                                        With dr
                                                            If .HasRows Then
                                                                .Read()
                                                                IDOrganizzazione = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With
                                                        '
                                                        '   Verifica se ho la chiamata esistente su
                                                        '   questa organizzazione
                                                        '
                                                        If SIDOrganizzazione = IDOrganizzazione Then
                                                            ' Step 7 looks up the dependent ticket and also
                                                            ' reads its assigned operator; a missing ticket
                                                            ' gives -328, and a query error gives -1.
                                                            IDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                            queryInAggiornamento = "select SIDOrganizzazione, SIDOperatoreAssegnato"
                                                            queryInAggiornamento &= " from StoricoChiamate"
                                                            queryInAggiornamento &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                            queryInAggiornamento &= "   and SIDTipoChiamata = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                            queryInAggiornamento &= "   and AnnoRiferimento = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                            queryInAggiornamento &= "   and NumeroChiamata = " & ChiamataDipendenteNumeroChiamata.ToString
                                                            cm = New SqlCommand(queryInAggiornamento, cn)
                                                            cm.Transaction = tr

                                                            i = 7
                                                            Try
                                                                dr = cm.ExecuteReader()
                                                            Catch ex As Exception
                                                                Errore = True
                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                Right("0000" & i.ToString, 4) & "] - " & _
                                                                                ex.Message
                                                                pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not Errore Then
                                                                With dr
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        min = 0
                                                                        IDOrganizzazione = .GetGuid(min)
                                                                        min += 1
                                                                        Try
                                                                            ' A NULL SIDOperatoreAssegnato fails the Byte()
                                                                            ' cast, so the original value is cleared to Nothing.
                                                                            SIDOperatoreAssegnatoOrig = CType(.GetValue(min), Byte())
                                                                        Catch ex As Exception
                                                                            SIDOperatoreAssegnatoOrig = Nothing
                                                                        End Try
                                                                    End If
                                                                    .Close()
                                                                End With
                                                                ' Entered only when the dependent ticket row was
                                                                ' found for this organization.
                                                                If SIDOrganizzazione = IDOrganizzazione Then
                                                                    IDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                    ' Step 8 looks for the link row keyed on all seven
                                                                    ' columns: organization, the main ticket's type,
                                                                    ' year and number, and the dependent ticket's type,
                                                                    ' year and number. If there is none, the result is
                                                                    ' -358.
                                                                    queryInAggiornamento = "select SIDOrganizzazione"
                                                                    queryInAggiornamento &= " from StoricoChiamateChiamateDipendenti"
                                                                    queryInAggiornamento &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    queryInAggiornamento &= "   and SIDTipoChiamata = '" & ChiamataPrincipaleSIDTipoChiamata.ToString & "'"
                                                                    queryInAggiornamento &= "   and AnnoRiferimento = " & ChiamataPrincipaleAnnoRiferimento.ToString
                                                                    queryInAggiornamento &= "   and NumeroChiamata = " & ChiamataPrincipaleNumeroChiamata.ToString
                                                                    queryInAggiornamento &= "   and SIDTipoChiamataChiamataDipendente = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                                    queryInAggiornamento &= "   and AnnoRiferimentoChiamataDipendente = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                                    queryInAggiornamento &= "   and NumeroChiamataChiamataDipendente = " & ChiamataDipendenteNumeroChiamata.ToString
                                                                    cm = New SqlCommand(queryInAggiornamento, cn)
                                                                    cm.Transaction = tr

                                                                    i = 8
                                                                    Try
                                                                        dr = cm.ExecuteReader()
                                                                    Catch ex As Exception
                                                                        Errore = True
                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                        Right("0000" & i.ToString, 4) & "] - " & _
                                                                                        ex.Message
                                                                        pipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not Errore Then
                                                                        With dr
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                IDOrganizzazione = .GetGuid(0)
                                                                            End If
                                                                            .Close()
                                                                        End With
                                                                        '
                                                                        '   Verifica se ho la chiavetta tra le relazioni
                                                                        '   della prima chiamata
                                                                        '
                                                                        If SIDOrganizzazione = IDOrganizzazione Then
                                                                            ' The byte values are compared by their string
                                                                            ' forms; with SwConCorrezione True, only the
                                                                            ' dependent ticket's assigned operator may remove
                                                                            ' the link, and anyone else gets -359.
                                                                            If Not SwConCorrezione Or _
                                                                               (SwConCorrezione And _
                                                                                Funzioni_di_conversione.BinaryToString(SIDOperatoreAssegnatoOrig) = Funzioni_di_conversione.BinaryToString(SIDOperatoreRichiedente)) Then
                                                                                ' Step 9 deletes exactly the link row found in step
                                                                                ' 8, using the same seven-column key; since it runs
                                                                                ' inside the transaction, a failure in steps 10 to
                                                                                ' 13 undoes it through the rollback.
                                                                                queryInAggiornamento = "delete from StoricoChiamateChiamateDipendenti"
                                                                                queryInAggiornamento &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                queryInAggiornamento &= "   and SIDTipoChiamata = '" & ChiamataPrincipaleSIDTipoChiamata.ToString & "'"
                                                                                queryInAggiornamento &= "   and AnnoRiferimento = " & ChiamataPrincipaleAnnoRiferimento.ToString
                                                                                queryInAggiornamento &= "   and NumeroChiamata = " & ChiamataPrincipaleNumeroChiamata.ToString
                                                                                queryInAggiornamento &= "   and SIDTipoChiamataChiamataDipendente = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                                                queryInAggiornamento &= "   and AnnoRiferimentoChiamataDipendente = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                                                queryInAggiornamento &= "   and NumeroChiamataChiamataDipendente = " & ChiamataDipendenteNumeroChiamata.ToString
                                                                                cm = New SqlCommand(queryInAggiornamento, cn)
                                                                                cm.Transaction = tr

                                                                                i = 9
                                                                                Try
                                                                                    cm.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                                    Right("0000" & i.ToString, 4) & "] - " & _
                                                                                                    ex.Message
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Not Errore Then
                                                                                    '
                                                                                    '   Verifico che la chiamata dipendente
                                                                                    '   non ha altri collegamenti
                                                                                    '
                                                                                    queryInAggiornamento = "select dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"

                                                                                    ' Step 10 evaluates FNIsTicketActivelyDepending on
                                                                                    ' the dependent ticket's own row; it runs after the
                                                                                    ' delete in the same transaction, so anything it
                                                                                    ' reads already reflects the removed link.
                                                                                    queryInAggiornamento &= " from StoricoChiamate"
                                                                                    queryInAggiornamento &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    queryInAggiornamento &= "   and SIDTipoChiamata = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                                                    queryInAggiornamento &= "   and AnnoRiferimento = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                                                    queryInAggiornamento &= "   and NumeroChiamata = " & ChiamataDipendenteNumeroChiamata.ToString

                                                                                    cm = New SqlCommand(queryInAggiornamento, cn)
                                                                                    cm.Transaction = tr

                                                                                    i = 10
                                                                                    Try
                                                                                        dr = cm.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        Errore = True
                                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                                        Right("0000" & i.ToString, 4) & "] - " & _
                                                                                                        ex.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not Errore Then
                                                                                        With dr
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                ' True means the dependent ticket is still actively
                                                                                                ' linked and is left as it is; False leads to the
                                                                                                ' suspension below.
                                                                                                SwDipendenteGianza = .GetBoolean(0)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With
                                                                                        '
                                                                                        '   Se la chiamata dipendente non ha
                                                                                        '   ulteriori collegamenti la sospendo
                                                                                        '
                                                                                        If Not SwDipendenteGianza Then
                                                                                            '
                                                                                            '   Devo sospendere la chiamata
                                                                                            '
                                                                                            cm = New SqlCommand("SPChiamataSospendi", cn)
                                                                                            ' Step 11 calls SPChiamataSospendi for the dependent
                                                                                            ' ticket on the same connection and transaction, so
                                                                                            ' its changes commit or roll back together with this
                                                                                            ' procedure's; it gets a null suspension GUID, an
                                                                                            ' empty note and a non-public flag.
                                                                                            cm.CommandType = System.Data.CommandType.StoredProcedure
                                                                                            cm.Transaction = tr

                                                                                            ' @Ritorno and @StringaErrore are InputOutput so the
                                                                                            ' nested procedure's result and message come back
                                                                                            ' here; @StringaErrore is sized to 2000 characters.
                                                                                            pRitorno = cm.Parameters.Add("@Ritorno", System.Data.SqlDbType.Int)
                                                                                            pRitorno.Value = 0
                                                                                            pRitorno.Direction = System.Data.ParameterDirection.InputOutput
                                                                                            pStringaErrore = cm.Parameters.Add("@StringaErrore", System.Data.SqlDbType.VarChar)
                                                                                            pStringaErrore.Size = 2000
                                                                                            pStringaErrore.Direction = System.Data.ParameterDirection.InputOutput
                                                                                            pStringaErrore.Value = ""

                                                                                            pParametro = cm.Parameters.Add("@SwTestaDirittiEsecuzione", System.Data.SqlDbType.Bit)
                                                                                            pParametro.Value = False

                                                                                            pParametro = cm.Parameters.Add("@SIDOrganizzazione", System.Data.SqlDbType.UniqueIdentifier)
                                                                                            pParametro.Value = SIDOrganizzazione
                                                                                            pParametro = cm.Parameters.Add("@SIDTipoChiamata", System.Data.SqlDbType.UniqueIdentifier)
                                                                                            pParametro.Value = ChiamataDipendenteSIDTipoChiamata
                                                                                            pParametro = cm.Parameters.Add("@AnnoRiferimento", System.Data.SqlDbType.SmallInt)
                                                                                            pParametro.Value = ChiamataDipendenteAnnoRiferimento
                                                                                            pParametro = cm.Parameters.Add("@NumeroChiamata", System.Data.SqlDbType.Int)
                                                                                            pParametro.Value = ChiamataDipendenteNumeroChiamata

                                                                                            pParametro = cm.Parameters.Add("@SIDSospensione", System.Data.SqlDbType.UniqueIdentifier)
                                                                                            pParametro.Value = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                            pParametro = cm.Parameters.Add("@TestoWorkinfo", System.Data.SqlDbType.NVarChar)
                                                                                            pParametro.Value = ""
                                                                                            pParametro = cm.Parameters.Add("@SwPublic", System.Data.SqlDbType.Bit)
                                                                                            pParametro.Value = False

                                                                                            i = 11
                                                                                            Try
                                                                                                cm.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                Errore = True
                                                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                                                Right("0000" & i.ToString, 4) & "] - " & _
                                                                                                                ex.Message
                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            ' Only a negative nested return counts as failure;
                                                                                            ' its message is reported under the step 11 label,
                                                                                            ' while zero or positive results are accepted.
                                                                                            If Not Errore AndAlso CInt(pRitorno.Value) < 0 Then
                                                                                                Errore = True
                                                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                                                Right("0000" & i.ToString, 4) & "] - " & _
                                                                                                                pStringaErrore.Value.ToString
                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                            End If
                                                                                        End If

                                                                                        ' A NULL, blank or whitespace-only note skips both
                                                                                        ' inserts. This block runs whether or not the
                                                                                        ' dependent ticket was suspended.
                                                                                        If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                            ' Step 12 inserts the note on the main ticket, with
                                                                                            ' the DataJob timestamp, a fresh GUID as SIDUnico,
                                                                                            ' SwPublic as a number and the caller's SID as
                                                                                            ' creator; only the text goes through a parameter.
                                                                                            queryInAggiornamento = "insert into StoricoChiamateWorkLog"
                                                                                            queryInAggiornamento &= " (SIDOrganizzazione,"
                                                                                            queryInAggiornamento &= " SIDTipoChiamata,"
                                                                                            queryInAggiornamento &= " AnnoRiferimento,"
                                                                                            queryInAggiornamento &= " NumeroChiamata,"
                                                                                            queryInAggiornamento &= " DataCreazione,"
                                                                                            queryInAggiornamento &= " SIDUnico,"
                                                                                            queryInAggiornamento &= " TestoWorkInfo,"
                                                                                            queryInAggiornamento &= " SwPublic,"
                                                                                            queryInAggiornamento &= " SIDOperatoreCreazione)"

                                                                                            queryInAggiornamento &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                            queryInAggiornamento &= "'" & ChiamataPrincipaleSIDTipoChiamata.ToString & "',"
                                                                                            queryInAggiornamento &= ChiamataPrincipaleAnnoRiferimento.ToString & ","
                                                                                            queryInAggiornamento &= ChiamataPrincipaleNumeroChiamata.ToString & ","
                                                                                            queryInAggiornamento &= Funzioni_di_conversione.TimeToSQLString(DataJob) & ","
                                                                                            queryInAggiornamento &= "'" & System.Guid.NewGuid.ToString & "',"
                                                                                            queryInAggiornamento &= "@TestoWorkInfo,"
                                                                                            ' ToSqlByte turns the flag into a byte, so True is
                                                                                            ' written as 1 and False as 0.
                                                                                            queryInAggiornamento &= SwPublic.ToSqlByte.ToString & ","
                                                                                            queryInAggiornamento &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreRichiedente) & ")"
                                                                                            cm = New SqlCommand(queryInAggiornamento, cn)
                                                                                            cm.Transaction = tr
                                                                                            ' Size -1 makes the parameter NVARCHAR(MAX),
                                                                                            ' matching the unlimited SqlFacet on the input, so
                                                                                            ' long notes are passed whole.
                                                                                            cm.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                            i = 12
                                                                                            Try
                                                                                                cm.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                Errore = True
                                                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                                                Right("0000" & i.ToString, 4) & "] - " & _
                                                                                                                ex.Message
                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Not Errore Then
                                                                                                ' Step 13 writes the same note on the dependent
                                                                                                ' ticket only when step 12 succeeded; it gets its
                                                                                                ' own new SIDUnico, but the same DataCreazione as
                                                                                                ' the main ticket's note.
                                                                                                queryInAggiornamento = "insert into StoricoChiamateWorkLog"
                                                                                                queryInAggiornamento &= " (SIDOrganizzazione,"
                                                                                                queryInAggiornamento &= " SIDTipoChiamata,"
                                                                                                queryInAggiornamento &= " AnnoRiferimento,"
                                                                                                queryInAggiornamento &= " NumeroChiamata,"
                                                                                                queryInAggiornamento &= " DataCreazione,"
                                                                                                queryInAggiornamento &= " SIDUnico,"
                                                                                                queryInAggiornamento &= " TestoWorkInfo,"
                                                                                                queryInAggiornamento &= " SwPublic,"
                                                                                                queryInAggiornamento &= " SIDOperatoreCreazione)"

                                                                                                queryInAggiornamento &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                queryInAggiornamento &= "'" & ChiamataDipendenteSIDTipoChiamata.ToString & "',"
                                                                                                queryInAggiornamento &= ChiamataDipendenteAnnoRiferimento.ToString & ","
                                                                                                queryInAggiornamento &= ChiamataDipendenteNumeroChiamata.ToString & ","
                                                                                                queryInAggiornamento &= Funzioni_di_conversione.TimeToSQLString(DataJob) & ","
                                                                                                queryInAggiornamento &= "'" & System.Guid.NewGuid.ToString & "',"
                                                                                                queryInAggiornamento &= "@TestoWorkInfo,"
                                                                                                queryInAggiornamento &= SwPublic.ToSqlByte.ToString & ","
                                                                                                queryInAggiornamento &= Funzioni_di_conversione.BinaryToSQLString(SIDOperatoreRichiedente) & ")"
                                                                                                cm = New SqlCommand(queryInAggiornamento, cn)
                                                                                                cm.Transaction = tr
                                                                                                cm.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString

                                                                                                i = 13
                                                                                                Try
                                                                                                    cm.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    Errore = True
                                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & _
                                                                                                                    Right("0000" & i.ToString, 4) & "] - " & _
                                                                                                                    ex.Message
                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If
                                                                                        End If
                                                                                        '
                                                                                        '   La chiavetta è stata tolta dalle ralazioni
                                                                                        '   e quindi la chiamata dipendente è stata sospesa
                                                                                        '
                                                                                        If Not Errore Then
                                                                                            ' The only commit path: reached when the link was
                                                                                            ' deleted and, where they ran, the suspension and
                                                                                            ' both notes succeeded, which gives Ritorno 6.
                                                                                            tr.Commit()
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            ' An error in step 11, 12 or 13 lands here, so the
                                                                                            ' link delete is undone along with them.
                                                                                            tr.Rollback()
                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else
                                                                                        ' Step 10 could not run, so the deleted link is
                                                                                        ' restored by the rollback and -1 is returned.
                                                                                        tr.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' The delete in step 9 failed; nothing has changed,
                                                                                    ' and -1 is returned.
                                                                                    tr.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' The caller is not the dependent ticket's assigned
                                                                                ' operator, or that operator is NULL, so the link is
                                                                                ' kept and -359 is returned.
                                                                                tr.Rollback()
                                                                                Ritorno = -359
                                                                            End If
                                                                        Else
                                                                            ' No link row joins these two tickets, so the result
                                                                            ' is -358.
                                                                            tr.Rollback()
                                                                            Ritorno = -358
                                                                        End If
                                                                    Else
                                                                        tr.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    ' The dependent ticket does not exist in this
                                                                    ' organization, so the result is -328.
                                                                    tr.Rollback()
                                                                    Ritorno = -328
                                                                End If
                                                            Else
                                                                tr.Rollback()
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            ' The main ticket does not exist in this
                                                            ' organization, so the result is -326.
                                                            tr.Rollback()
                                                            Ritorno = -326
                                                        End If
                                                    Else
                                                        tr.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' Main and dependent keys are identical, so there is
                                                    ' nothing to unlink, and the result is -338.
                                                    tr.Rollback()
                                                    Ritorno = -338
                                                End If
                                            Else
                                                ' The organization belongs to another home server,
                                                ' so the result is -6.
                                                tr.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            ' No Organizzazioni row matches SIDOrganizzazione, so
                                            ' the sentinel stays in place and the result is -5.
                                            tr.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        tr.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    ' Configurazione reports an update in progress, or has no row,
                                    ' so the result is -4.
                                    tr.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                tr.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' The LX001 output did not match the expected year value, so the
                            ' result is -3.
                            tr.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        tr.Rollback()
                        Ritorno = -1
                    End If
                Else
                    tr.Rollback()
                    Ritorno = -1
                End If
            Else
                tr.Rollback()
                Ritorno = -1
            End If
        Catch ex As Exception
            ' Catches exceptions thrown outside the inner Try blocks, such as CInt or GetString on
            ' NULL values. The label shows "0000" followed by the last step, so for i = 5 it reads
            ' "[<type> - 0000 - LP: 0005] - message".
            StringaErrore = "[" & TipoProcedura.ToString & _
                            " - " & "0000" & _
                            " - LP: " & Right("0000" & i.ToString, 4) & "] - " & _
                            ex.Message
            pipe.Send(StringaErrore.ToString)
            ' The reader is closed first so the connection is free for the rollback that follows.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            ' tr is still Nothing when the failure happened before BeginTransaction, for example
            ' while opening the connection, so no rollback is tried then.
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Runs on every exit, including the early rights-probe return, where cn is still
            ' Nothing and nothing is disposed.
            If Not cn Is Nothing Then cn.Dispose()
        End Try

        '</CORPO STORED PROCEDURE>

    End Sub

End Class
