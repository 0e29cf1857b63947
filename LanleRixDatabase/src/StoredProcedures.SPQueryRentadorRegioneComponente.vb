' Two SQL CLR stored procedures in the StoredProcedures class add or remove a row in
' QueryRentadorRegioniComponenti that links a region to an organization and area pair. Both run on
' the caller's context connection inside one local transaction, and both pass the same gates in
' order: LX001 is called with values derived from the current date and the procedure's
' TipoProcedura, its output must equal a year-derived value, and Configurazione.InAggiornamento
' must be false. Only then are the referenced rows checked and the write made. Every failure rolls
' back and sets a Ritorno code, with the error text sent to the client pipe and returned in
' StringaErrore. Setting SwTestaDirittiEsecuzione skips all database work.
Imports Microsoft.SqlServer.Server
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Imports System.Math

Partial Public Class StoredProcedures

    ' *******************************************************
    ' * Numeri costanti Random usati per generazione chiavi *
    ' *******************************************************

    ''' <summary>
    '''  Run/InAggiornamento: otteniamo Anno e Mese
    '''  chiave 123yyyy
    ''' </summary>
    ''' <param name="Ritorno"></param>
    ''' <param name="StringaErrore"></param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <remarks></remarks>
    <SqlProcedure()> _
    Public Shared Sub SPQueryRentadorRegioneComponenteCreaOModifica(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                                                                    <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                                    ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                                    ByVal SIDRegione As SqlTypes.SqlGuid, _
                                                                    ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                                    ByVal SIDArea As SqlTypes.SqlGuid)
        ' TipoProcedura identifies this procedure in two places: as text in every error message
        ' and as the integer @I_P03 handed to LX001. Ritorno codes set below: 23 for the rights
        ' test, 1 when a row is inserted, -1 for any execution error, -3 when LX001's output
        ' doesn't match, -4 when InAggiornamento is true or Configurazione has no row, -8 when the
        ' region is not in QueryRentadorRegioni, -68 when the organization/area pair is not in
        ' Aree, -69 when the link already exists.
        Dim TipoProcedura As TipoProcedura = LanleRix.Database.TipoProcedura.SPQueryRentadorRegioneComponenteCreaOModifica

        ' Command is replaced at each step; every new SqlCommand is bound to the same connection
        ' and transaction before it runs.
        Dim Command As SqlCommand = Nothing
        ' Connessione and Transazione stay Nothing on the rights-test path and when Open or
        ' BeginTransaction fails, which is why the Catch and Finally blocks test them before use.
        Dim Connessione As SqlConnection
        Dim Transazione As SqlTransaction

        Dim dataStampa As Date

        Dim paramTipoOperazione As SqlParameter
        Dim paramAnno As SqlParameter
        Dim paramMese As SqlParameter

        ' sValue holds the number of the step now running, and every error message carries it. For
        ' example, a failure at the Aree lookup (step 6) gives "[<TipoProcedura> - 0006] -
        ' <exception message>", because Right("0000" & "6", 4) keeps the last four characters of
        ' "00006".
        Dim sValue As Short
        ' swErrore starts False and is only ever set True. Once set, each later If swErrore =
        ' False block is skipped, and the matching Else rolls back with Ritorno -1.
        Dim swErrore As Boolean
        Dim sNomeParam As String

        Dim paramRetValue As SqlParameter

        ' iAnno and iMese are the first two inputs to LX001; how they are computed is described
        ' where they are assigned.
        Dim iAnno As Integer
        Dim iMese As Integer

        '****************
        '**  18/05/2007
        '** Chiave numerica con formato:
        '**    123 - AnnoMeseGiorno
        '** Moltiplichiamo valore Anno-Meso-Giorno per 
        '**   MOLTIPLICATORE   ad es. 123
        '**    MOD  DIVISORE1   ad es. 102013
        '** l'accortezza nell'uso dello stesso valore per calcolare MOLTIPLICARE
        '** e DIVISIRE1 è che combinazione unica al giorno fa si che non 
        '** si pesti sull'ultima chiave valida
        '****************
        Dim nRecCount As Integer

        Dim statementSQL As String

        ' Starting at True means that when Configurazione returns no row, the procedure refuses to
        ' write and stops with -4.
        Dim E_InAggiornamento As Boolean    '   da ripescare col reader
        E_InAggiornamento = True            '   se ottengo vero
        ' New Byte(85) gives an 86-byte array (indices 0 to 85). If the SID query returns no row,
        ' this buffer is never replaced and is what goes into SIDOperatoreModifica.
        Dim SidOperatore() As Byte = New Byte(85) {}   '   da ripescare col reader

        ' These receive the keys read back from the lookups. Each is reset to GUID_NULLO before
        ' its query, so an empty result can't leave behind a value from an earlier step.
        Dim E_Src_SIDRegione As Guid
        Dim E_Src_SIDOrganizzazione As Guid

        ' SqlContext.Pipe sends messages to the calling client; every caught error is written
        ' there as well as into StringaErrore.
        Dim tPipe As SqlPipe = SqlContext.Pipe

        ' Starting as Nothing lets the outer Catch tell whether any reader was opened before the
        ' failure.
        Dim reader As SqlDataReader = Nothing

        Try
            ' With the rights-test flag set, the procedure only shows that it can be invoked. It
            ' returns 23 and an empty StringaErrore without opening a connection or touching any
            ' table.
            If SwTestaDirittiEsecuzione = True Then

                StringaErrore = ""
                Ritorno = 23

            Else
                ' The clock is read once. The day and month sent to LX001, the year checked
                ' against its output, and the DataModifica written by the insert therefore all
                ' come from the same moment. Reading it again could straddle midnight or a year
                ' change and make the comparison fail.
                dataStampa = Date.Now
                ' iAnno is taken from the day of the month and iMese from the month, each
                ' multiplied by MOLTIPLICATORE and reduced modulo its own divisor. With a day of 1
                ' to 31, the product is at most 31 times MOLTIPLICATORE, so the Mod changes it
                ' only when the product reaches DIVISORE1. The same holds for months 1 to 12
                ' against DIVISORE2.
                iAnno = (DatePart(DateInterval.Day, dataStampa) * MOLTIPLICATORE) Mod DIVISORE1
                iMese = (DatePart(DateInterval.Month, dataStampa) * MOLTIPLICATORE) Mod DIVISORE2

                ' "context connection=true" reuses the session that called the procedure, so the
                ' queries run under the caller's login and no new network connection is opened.
                Connessione = New SqlClient.SqlConnection("context connection=true")

                Connessione.Open()

                ' Every command below must have its Transaction set to this object, because
                ' ADO.NET refuses to run a command on a connection with a pending local
                ' transaction unless the command is enlisted in it.
                Transazione = Connessione.BeginTransaction()

                '   inizio - leggiamo suser_sid
                statementSQL = "select suser_sid(original_login())"

                ' original_login() names the login that opened the session, even after the
                ' execution context has been switched. suser_sid turns that name into the binary
                ' SID that is stored later as SIDOperatoreModifica.
                Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                Command.Transaction = Transazione

                sValue = 1

                Try

                    reader = Command.ExecuteReader()

                Catch ex As Exception
                    ' A failure here leaves reader as Nothing. Setting swErrore keeps the code
                    ' from touching it and routes control to the rollback with -1.
                    swErrore = True
                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                    ' Write the string to the pipe.
                    tPipe.Send(StringaErrore.ToString)
                End Try

                '   verifico errore
                If swErrore = False Then

                    ' Only the first row is read. Each reader is closed before the next command
                    ' runs, because the context connection allows only one open reader at a time.
                    With reader
                        '   cerco chiave
                        If .HasRows Then
                            Call .Read()

                            Try
                                ' GetValue returns an Object that is converted to Byte() on
                                ' assignment. If that fails, for example when the value is NULL
                                ' and DBNull can't be converted, the fixed SID built by
                                ' StringToBinary is used instead, so the insert still has an
                                ' operator value.
                                SidOperatore = .GetValue(0)
                            Catch ex As Exception
                                SidOperatore = StringToBinary("0x010100000000000512000000")
                            End Try

                        End If
                        '   close reader
                        Call .Close()
                    End With

                    '   ricerchiamo L'L.P. non in ConfigFtpSync
                    sValue = 2

                    Try

                        ' LX001 runs as a stored procedure with three Int inputs and one Int
                        ' output. Its result is a gate that decides whether the procedure may go
                        ' on.
                        Command = New SqlCommand("LX001", Connessione)
                        Command.CommandType = CommandType.StoredProcedure
                        Command.Transaction = Transazione

                    Catch ex As Exception
                        swErrore = True
                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                        ' Write the string to the pipe.
                        tPipe.Send(StringaErrore.ToString)
                    End Try

                    If swErrore = False Then

                        ' A stored-procedure call binds parameters by name, so these names must
                        ' match the ones LX001 declares.
                        sNomeParam = "@I_P01"
                        paramAnno = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                        paramAnno.Value = iAnno
                        paramAnno.Direction = ParameterDirection.Input

                        sNomeParam = "@I_P02"
                        paramMese = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                        paramMese.Value = iMese
                        paramMese.Direction = ParameterDirection.Input

                        sNomeParam = "@I_P03"
                        paramTipoOperazione = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                        ' The TipoProcedura value is passed as an integer, so LX001 receives which
                        ' procedure is calling.
                        paramTipoOperazione.Value = TipoProcedura
                        paramTipoOperazione.Direction = ParameterDirection.Input

                        sNomeParam = "@O_P04"
                        paramRetValue = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                        ' @O_P04 is output-only; ExecuteNonQuery fills its Value, which is read
                        ' after the call.
                        paramRetValue.Direction = ParameterDirection.Output

                        sValue = 3

                        Try
                            Call Command.ExecuteNonQuery()

                        Catch ex As Exception
                            swErrore = True
                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                            ' Write the string to the pipe.
                            tPipe.Send(StringaErrore.ToString)
                        End Try

                        ' verifico
                        If swErrore = False Then

                            ' paramRetValue.Value is an Object converted to Integer here. A NULL
                            ' output would fail that conversion and end in the outer Catch with
                            ' -1.
                            nRecCount = paramRetValue.Value

                            ' The gate passes only when the output equals (year × MOLTIPLICATORE)
                            ' Mod DIVISORECORRETTO for the year of dataStampa. Any other value
                            ' rolls back with -3 before Configurazione or any business table is
                            ' read.
                            If nRecCount = ((DatePart(DateInterval.Year, dataStampa) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                                ' Only the first Configurazione row is used; a true
                                ' InAggiornamento there means writes are refused.
                                statementSQL = "select InAggiornamento from Configurazione"

                                Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                Command.Transaction = Transazione

                                sValue = 4

                                Try

                                    ' reader is reassigned here; the previous reader was already
                                    ' closed above.
                                    reader = Command.ExecuteReader()

                                Catch ex As Exception
                                    swErrore = True
                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                    ' Write the string to the pipe.
                                    tPipe.Send(StringaErrore.ToString)
                                End Try

                                '   verifico errore
                                If swErrore = False Then

                                    With reader
                                        '   cerco chiave
                                        If .HasRows Then
                                            Call .Read()
                                            ' GetBoolean fails on a NULL column. That exception
                                            ' isn't caught at this level and ends in the outer
                                            ' Catch with Ritorno -1.
                                            E_InAggiornamento = .GetBoolean(0)
                                        Else
                                            E_InAggiornamento = True
                                        End If

                                        '   close reader
                                        Call .Close()
                                    End With

                                    ' Only an explicit false lets the procedure go on; true, or no
                                    ' row at all, rolls back with -4.
                                    If E_InAggiornamento = False Then

                                        ' Reset before the lookup. If no row comes back it keeps
                                        ' this value, and the comparison below decides whether the
                                        ' region counts as present.
                                        E_Src_SIDRegione = GUID_NULLO

                                        statementSQL = "select SIDRegione"
                                        statementSQL = statementSQL & " from QueryRentadorRegioni"
                                        statementSQL = statementSQL & " where SIDRegione = @SIDRegione"

                                        Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                        Command.Transaction = Transazione
                                        ' AddWithValue passes the SqlGuid argument as a typed
                                        ' parameter instead of text in the statement.
                                        Command.Parameters.AddWithValue("@SIDRegione", SIDRegione)

                                        sValue = 5
                                        Try
                                            reader = Command.ExecuteReader()

                                        Catch ex As Exception
                                            swErrore = True
                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                            ' Write the string to the pipe.
                                            tPipe.Send(StringaErrore.ToString)
                                        End Try

                                        '   verifico errore
                                        If swErrore = False Then

                                            With reader
                                                '   cerco regione
                                                If .HasRows Then
                                                    Call .Read()
                                                    ' The key is read back so it can be compared with
                                                    ' the argument below.
                                                    E_Src_SIDRegione = .GetGuid(0)
                                                End If

                                                '   close reader
                                                Call .Close()
                                            End With

                                            ' The region must already exist in
                                            ' QueryRentadorRegioni before a component can point to
                                            ' it.
                                            If E_Src_SIDRegione = SIDRegione Then

                                                ' Reset for the same reason as the region key: an
                                                ' empty result must not leave a value from an
                                                ' earlier step.
                                                E_Src_SIDOrganizzazione = GUID_NULLO

                                                ' Organization and area are matched together in one
                                                ' row of Aree, so a known organization paired with a
                                                ' different area still fails.
                                                statementSQL = "select SIDOrganizzazione"
                                                statementSQL = statementSQL & " from Aree"
                                                statementSQL = statementSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                statementSQL = statementSQL & "   and SIDArea = @SIDArea"

                                                Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                                Command.Transaction = Transazione
                                                Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                Command.Parameters.AddWithValue("@SIDArea", SIDArea)

                                                sValue = 6

                                                Try
                                                    reader = Command.ExecuteReader()

                                                Catch ex As Exception
                                                    swErrore = True
                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                                    ' Write the string to the pipe.
                                                    tPipe.Send(StringaErrore.ToString)
                                                End Try

                                                '   verifico errore
                                                If swErrore = False Then

                                                    With reader
                                                        '   cerco organizzazione
                                                        If .HasRows Then
                                                            Call .Read()
                                                            E_Src_SIDOrganizzazione = .GetGuid(0)
                                                        End If

                                                        '   close reader
                                                        Call .Close()
                                                    End With

                                                    ' Comparing a Guid with the SqlGuid argument yields
                                                    ' a SqlBoolean. A NULL argument gives a Null result,
                                                    ' which If treats as not true, so a NULL
                                                    ' SIDOrganizzazione falls into the -68 branch.
                                                    If E_Src_SIDOrganizzazione = SIDOrganizzazione Then

                                                        ' E_Src_SIDRegione still holds the region found by
                                                        ' the earlier lookup. Without this reset, a missing
                                                        ' component row would leave SIDRegione in it, the
                                                        ' check below would see a match, and a new link
                                                        ' would be refused with -69.
                                                        E_Src_SIDRegione = GUID_NULLO

                                                        ' The duplicate check matches all three keys. Only
                                                        ' that exact combination is refused here, so a row
                                                        ' that shares two of the three keys doesn't stop the
                                                        ' insert.
                                                        statementSQL = "select SIDRegione"
                                                        statementSQL = statementSQL & " from QueryRentadorRegioniComponenti"
                                                        statementSQL = statementSQL & " where SIDRegione = @SIDRegione"
                                                        statementSQL = statementSQL & "   and SIDOrganizzazione = @SIDOrganizzazione"
                                                        statementSQL = statementSQL & "   and SIDArea = @SIDArea"


                                                        Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                                        Command.Transaction = Transazione
                                                        Command.Parameters.AddWithValue("@SIDRegione", SIDRegione)
                                                        Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                        Command.Parameters.AddWithValue("@SIDArea", SIDArea)

                                                        sValue = 7

                                                        Try
                                                            reader = Command.ExecuteReader()

                                                        Catch ex As Exception
                                                            swErrore = True
                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                                            ' Write the string to the pipe.
                                                            tPipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        '   verifico errore
                                                        If swErrore = False Then

                                                            With reader
                                                                '   cerco componente
                                                                If .HasRows Then
                                                                    Call .Read()
                                                                    E_Src_SIDRegione = .GetGuid(0)
                                                                End If

                                                                '   close reader
                                                                Call .Close()
                                                            End With

                                                            ' Not finding the combination is the only path to
                                                            ' the insert. Finding it rolls back with -69, so
                                                            ' this procedure never changes an existing row.
                                                            If E_Src_SIDRegione <> SIDRegione Then

                                                                ' The three keys are bound as parameters. The
                                                                ' operator SID and the timestamp are written into
                                                                ' the statement text by BinaryToSQLString and
                                                                ' TimeToSQLString, so DataModifica holds the same
                                                                ' moment captured in dataStampa.
                                                                statementSQL = "insert into QueryRentadorRegioniComponenti"
                                                                statementSQL = statementSQL & " (SIDRegione, SIDOrganizzazione, SIDArea,"
                                                                statementSQL = statementSQL & "   SIDOperatoreModifica, DataModifica)"
                                                                statementSQL = statementSQL & " values (@SIDRegione,"
                                                                statementSQL = statementSQL & " @SIDOrganizzazione,"
                                                                statementSQL = statementSQL & " @SIDArea,"
                                                                statementSQL = statementSQL & BinaryToSQLString(SidOperatore) & ","
                                                                statementSQL = statementSQL & TimeToSQLString(dataStampa) & ")"

                                                                Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                                                Command.Transaction = Transazione
                                                                Command.Parameters.AddWithValue("@SIDRegione", SIDRegione)
                                                                Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                Command.Parameters.AddWithValue("@SIDArea", SIDArea)

                                                                sValue = 8

                                                                Try
                                                                    Command.ExecuteNonQuery()

                                                                Catch ex As Exception
                                                                    swErrore = True
                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                                                    ' Write the string to the pipe.
                                                                    tPipe.Send(StringaErrore.ToString)
                                                                End Try

                                                                ' Commit happens only here, after the insert
                                                                ' succeeds. Every other exit rolls back, so a row is
                                                                ' written only when all the gates and checks have
                                                                ' passed.
                                                                If swErrore = False Then
                                                                    '   tudo ok
                                                                    Transazione.Commit()

                                                                    Ritorno = 1
                                                                Else
                                                                    '   è andata in errore...
                                                                    Transazione.Rollback()

                                                                    ' -1 at this point means the insert itself raised an
                                                                    ' error, such as one reported by the server for the
                                                                    ' row's values.
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                '   è andata in errore...
                                                                Transazione.Rollback()

                                                                '   è già associata la regione alla organizzazione e all'area
                                                                Ritorno = -69
                                                            End If
                                                        Else
                                                            '   è andata in errore...
                                                            Transazione.Rollback()

                                                            Ritorno = -1
                                                        End If
                                                    Else
                                                        '   è andata in errore...
                                                        Transazione.Rollback()

                                                        ' -68 covers both an unknown organization and a
                                                        ' known organization paired with another area.
                                                        Ritorno = -68
                                                    End If
                                                Else
                                                    '   è andata in errore...
                                                    Transazione.Rollback()

                                                    Ritorno = -1
                                                End If
                                            Else
                                                '   è andata in errore...
                                                Transazione.Rollback()

                                                '   regione inesistente
                                                Ritorno = -8
                                            End If
                                        Else
                                            '   è andata in errore...
                                            Transazione.Rollback()

                                            Ritorno = -1
                                        End If
                                    Else
                                        '   è andata in errore...
                                        Transazione.Rollback()

                                        Ritorno = -4
                                    End If
                                Else
                                    '   è andata in errore...
                                    Transazione.Rollback()

                                    Ritorno = -1
                                End If
                            Else
                                '   è andata in errore...
                                Transazione.Rollback()

                                Ritorno = -3
                            End If
                        Else
                            '   è andata in errore...
                            Transazione.Rollback()

                            Ritorno = -1
                        End If
                    Else
                        '   è andata in errore...
                        Transazione.Rollback()

                        Ritorno = -1
                    End If
                Else
                    '   è andata in errore...
                    Transazione.Rollback()

                    Ritorno = -1
                End If

            End If

        Catch ex As Exception
            ' The outer handler catches what the step-level Try blocks don't cover: Open,
            ' BeginTransaction, the GetBoolean and GetGuid reads, the Integer conversion of
            ' LX001's output, and a failing Commit or Rollback. Its message has a different shape
            ' from the step messages; a failure during step 6 reads "[<TipoProcedura> - 0000 - LP:
            ' 0006] - <message>".
            StringaErrore = "[" & TipoProcedura.ToString & " - " & "0000" & " - LP: " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

            ' Write the string to the pipe.
            tPipe.Send(StringaErrore.ToString)

            ' An exception from a GetBoolean or GetGuid read leaves its reader open, so it is
            ' closed before the rollback runs on the same connection.
            If Not reader Is Nothing AndAlso Not reader.IsClosed Then reader.Close()
            ' Transazione is still Nothing when the failure came from Open or BeginTransaction,
            ' and the rollback is then skipped.
            If Not Transazione Is Nothing Then
                Transazione.Rollback()
            End If

            Ritorno = -1

        Finally
            ' Finally runs on every path. On the rights-test path Connessione was never assigned
            ' and is still Nothing, hence the check.
            If Not Connessione Is Nothing Then
                Connessione.Dispose()
            End If
        End Try

ExitHandler:

    End Sub

    ''' <summary>
    '''  Run/InAggiornamento: otteniamo Anno e Mese
    ''' </summary>
    ''' <param name="Ritorno"></param>
    ''' <param name="StringaErrore"></param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <remarks></remarks>
    <SqlProcedure()> _
    Public Shared Sub SPQueryRentadorRegioneComponenteElimina(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                                                              <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                              ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                              ByVal SIDRegione As SqlTypes.SqlGuid, _
                                                              ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                              ByVal SIDArea As SqlTypes.SqlGuid)
        ' Runs the same gates as the create procedure, without reading the caller's SID, then
        ' deletes one exact region/organization/area row from QueryRentadorRegioniComponenti.
        ' Ritorno codes: 23 for the rights test, 3 when the row is deleted, -1 for an execution
        ' error, -3 when LX001's output doesn't match, -4 when InAggiornamento is true or
        ' Configurazione has no row, -8 when the combination isn't found.
        Dim TipoProcedura As TipoProcedura = LanleRix.Database.TipoProcedura.SPQueryRentadorRegioneComponenteElimina

        Dim Command As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Transazione As SqlTransaction

        Dim dataStampa As Date

        Dim paramTipoOperazione As SqlParameter
        Dim paramAnno As SqlParameter
        Dim paramMese As SqlParameter

        ' Steps are numbered differently than in the create procedure: LX001 is steps 1 and 2,
        ' Configurazione is 3, the lookup is 4 and the delete is 5. The same number in an error
        ' message therefore points to a different step in each procedure.
        Dim sValue As Short
        Dim swErrore As Boolean
        Dim sNomeParam As String

        Dim paramRetValue As SqlParameter

        Dim iAnno As Integer
        Dim iMese As Integer

        '****************
        '**  18/05/2007
        '** Chiave numerica con formato:
        '**    123 - AnnoMeseGiorno
        '** Moltiplichiamo valore Anno-Meso-Giorno per 
        '**   MOLTIPLICATORE   ad es. 123
        '**    MOD  DIVISORE1   ad es. 102013
        '** l'accortezza nell'uso dello stesso valore per calcolare MOLTIPLICARE
        '** e DIVISIRE1 è che combinazione unica al giorno fa si che non 
        '** si pesti sull'ultima chiave valida
        '****************
        Dim nRecCount As Integer

        Dim statementSQL As String

        Dim E_InAggiornamento As Boolean    '   da ripescare col reader
        E_InAggiornamento = True            '   se ottengo vero
        Dim SidOperatore() As Byte = New Byte(85) {}

        Dim E_Src_SIDRegione As Guid

        Dim tPipe As SqlPipe = SqlContext.Pipe
        Dim reader As SqlDataReader = Nothing

        Try
            ' As in the create procedure, the rights test returns 23 without opening a connection.
            If SwTestaDirittiEsecuzione = True Then

                StringaErrore = ""
                Ritorno = 23

            Else
                ' The day and month go to LX001 and the year later checks its output, all from
                ' this single reading of the clock so the two can't disagree across midnight or a
                ' year change.
                dataStampa = Date.Now
                iAnno = (DatePart(DateInterval.Day, dataStampa) * MOLTIPLICATORE) Mod DIVISORE1
                iMese = (DatePart(DateInterval.Month, dataStampa) * MOLTIPLICATORE) Mod DIVISORE2

                ' The context connection runs in the caller's session; each command below is
                ' enlisted in the transaction opened next.
                Connessione = New SqlClient.SqlConnection("context connection=true")

                Connessione.Open()

                Transazione = Connessione.BeginTransaction()

                '   ricerchiamo L'L.P. non in ConfigFtpSync
                sValue = 1

                Try

                    ' The gate call comes first here, since no SID is needed before it.
                    Command = New SqlCommand("LX001", Connessione)
                    Command.CommandType = CommandType.StoredProcedure
                    Command.Transaction = Transazione

                Catch ex As Exception
                    swErrore = True
                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                    ' Write the string to the pipe.
                    tPipe.Send(StringaErrore.ToString)
                End Try

                If swErrore = False Then

                    sNomeParam = "@I_P01"
                    paramAnno = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                    paramAnno.Value = iAnno
                    paramAnno.Direction = ParameterDirection.Input

                    sNomeParam = "@I_P02"
                    paramMese = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                    paramMese.Value = iMese
                    paramMese.Direction = ParameterDirection.Input

                    sNomeParam = "@I_P03"
                    paramTipoOperazione = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                    ' LX001 receives this procedure's own TipoProcedura value as an integer.
                    paramTipoOperazione.Value = TipoProcedura
                    paramTipoOperazione.Direction = ParameterDirection.Input

                    sNomeParam = "@O_P04"
                    paramRetValue = Command.Parameters.Add(sNomeParam, SqlDbType.Int)
                    paramRetValue.Direction = ParameterDirection.Output

                    sValue = 2

                    Try
                        Call Command.ExecuteNonQuery()

                    Catch ex As Exception
                        swErrore = True
                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                        ' Write the string to the pipe.
                        tPipe.Send(StringaErrore.ToString)
                    End Try

                    ' verifico
                    If swErrore = False Then

                        ' A NULL output fails this Integer conversion and ends in the outer Catch
                        ' with -1.
                        nRecCount = paramRetValue.Value

                        ' Same year-derived check as in the create procedure; a mismatch rolls
                        ' back with -3 before anything else is read.
                        If nRecCount = ((DatePart(DateInterval.Year, dataStampa) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                            statementSQL = "select InAggiornamento from Configurazione"

                            Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                            Command.Transaction = Transazione

                            sValue = 3
                            Try

                                reader = Command.ExecuteReader()

                            Catch ex As Exception
                                swErrore = True
                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                ' Write the string to the pipe.
                                tPipe.Send(StringaErrore.ToString)
                            End Try

                            If swErrore = False Then

                                With reader
                                    '   cerco chiave
                                    If .HasRows Then
                                        Call .Read()
                                        ' A NULL InAggiornamento makes GetBoolean throw, which the
                                        ' outer Catch turns into -1.
                                        E_InAggiornamento = .GetBoolean(0)
                                    Else
                                        E_InAggiornamento = True
                                    End If

                                    '   close reader
                                    Call .Close()
                                End With

                                ' Only an explicit false allows the delete; true or a missing
                                ' Configurazione row gives -4.
                                If E_InAggiornamento = False Then

                                    ' Reset so that an empty lookup can't leave an earlier value
                                    ' behind; the delete runs only when the key read back equals
                                    ' the argument.
                                    E_Src_SIDRegione = GUID_NULLO

                                    statementSQL = "select SIDRegione"
                                    statementSQL = statementSQL & " from QueryRentadorRegioniComponenti"
                                    statementSQL = statementSQL & " where SIDRegione = @SIDRegione"
                                    statementSQL = statementSQL & "   and SIDOrganizzazione = @SIDOrganizzazione"
                                    statementSQL = statementSQL & "   and SIDArea = @SIDArea"


                                    Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                    Command.Transaction = Transazione
                                    Command.Parameters.AddWithValue("@SIDRegione", SIDRegione)
                                    Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    Command.Parameters.AddWithValue("@SIDArea", SIDArea)

                                    sValue = 4

                                    Try
                                        reader = Command.ExecuteReader()

                                    Catch ex As Exception
                                        swErrore = True
                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                        ' Write the string to the pipe.
                                        tPipe.Send(StringaErrore.ToString)
                                    End Try

                                    If swErrore = False Then

                                        With reader
                                            '   cerco componente
                                            If .HasRows Then
                                                Call .Read()
                                                E_Src_SIDRegione = .GetGuid(0)
                                            End If

                                            '   close reader
                                            Call .Close()
                                        End With

                                        ' The check before deleting is what gives a separate -8
                                        ' for a missing combination. A DELETE that matches no rows
                                        ' would otherwise finish without an error.
                                        If E_Src_SIDRegione = SIDRegione Then

                                            ' The DELETE uses the same three-key filter as the
                                            ' lookup, so it removes only the combination just
                                            ' found; rows that share two of the keys stay.
                                            statementSQL = "delete from QueryRentadorRegioniComponenti"
                                            statementSQL = statementSQL & " where SIDRegione = @SIDRegione"
                                            statementSQL = statementSQL & "   and SIDOrganizzazione = @SIDOrganizzazione"
                                            statementSQL = statementSQL & "   and SIDArea = @SIDArea"

                                            Command = New SqlClient.SqlCommand(statementSQL, Connessione)
                                            Command.Transaction = Transazione
                                            Command.Parameters.AddWithValue("@SIDRegione", SIDRegione)
                                            Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                            Command.Parameters.AddWithValue("@SIDArea", SIDArea)

                                            sValue = 5
                                            Try
                                                Command.ExecuteNonQuery()

                                            Catch ex As Exception
                                                swErrore = True
                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

                                                ' Write the string to the pipe.
                                                tPipe.Send(StringaErrore.ToString)
                                            End Try

                                            ' Commit happens only after the delete succeeds.
                                            ' Ritorno 3 marks a successful delete, as against the
                                            ' create procedure's 1.
                                            If swErrore = False Then
                                                '   tudo ok
                                                Transazione.Commit()

                                                Ritorno = 3
                                            Else
                                                '   è andata in errore...
                                                Transazione.Rollback()

                                                Ritorno = -1
                                            End If
                                        Else
                                            '   è andata in errore...
                                            Transazione.Rollback()

                                            '   componente inesistente
                                            Ritorno = -8
                                        End If
                                    Else
                                        '   è andata in errore...
                                        Transazione.Rollback()

                                        Ritorno = -1
                                    End If
                                Else
                                    '   è andata in errore...
                                    Transazione.Rollback()

                                    Ritorno = -4
                                End If
                            Else
                                '   è andata in errore...
                                Transazione.Rollback()

                                Ritorno = -1
                            End If
                        Else
                            '   è andata in errore...
                            Transazione.Rollback()

                            Ritorno = -3
                        End If
                    Else
                        '   è andata in errore...
                        Transazione.Rollback()

                        Ritorno = -1
                    End If
                Else
                    '   è andata in errore...
                    Transazione.Rollback()

                    Ritorno = -1
                End If

            End If

        Catch ex As Exception
            ' Catches failures outside the step-level Try blocks, such as Open, BeginTransaction,
            ' the typed reads and the Integer conversion, and reports the last step reached in the
            ' "0000 - LP:" format.
            StringaErrore = "[" & TipoProcedura.ToString & " - " & "0000" & " - LP: " & Right("0000" & sValue.ToString, 4) & "] - " & ex.Message

            ' Write the string to the pipe.
            tPipe.Send(StringaErrore.ToString)

            ' A reader left open by a failed typed read is closed before the rollback runs on the
            ' same connection.
            If Not reader Is Nothing AndAlso Not reader.IsClosed Then reader.Close()
            If Not Transazione Is Nothing Then
                Transazione.Rollback()
            End If

            Ritorno = -1

        Finally
            ' Connessione is Nothing on the rights-test path, so Dispose is called only when a
            ' connection was created.
            If Not Connessione Is Nothing Then
                Connessione.Dispose()
            End If
        End Try

ExitHandler:

    End Sub

End Class
