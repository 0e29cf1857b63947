' Deletes one row of SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni, identified by five
' SID values, from inside a SQL Server CLR stored procedure that runs on the caller's context
' connection. Before the delete it runs a fixed chain of checks, each nested inside the previous
' one's success: it reads the server identity, compares the LX001 procedure's output with a
' date-derived value, reads the Configurazione update flag, checks the organization's home server,
' and then confirms that each parent row exists, from service group down to the workstation link
' itself. Every statement shares one local transaction, which is committed only after the delete
' succeeds and is rolled back on every other path. The outcome goes back through Ritorno as a
' separate code for each failing check. When a step throws, StringaErrore is filled and the same
' text is sent to the client through SqlContext.Pipe.
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

#Region "SPServiziEnterprisePostazioneRimuovi"

    ''' <summary>
    ''' Ritorno gets 23 when only the execution-rights probe is asked for, 6 after a committed
    ''' delete, and -1 when any database step throws. Each failed check has its own code, in nesting
    ''' order: -3, -4, -5, -6, -131, -132, -193, -195. StringaErrore is assigned only on the probe
    ''' path and when a step throws.
    ''' </summary>
    <SqlProcedure()>
    Public Shared Sub SPServiziEnterprisePostazioneRimuovi(<Out()> ByRef Ritorno As SqlInt32,
                                                           <Out()> ByRef StringaErrore As SqlString,
                                                           ByVal SwTestaDirittiEsecuzione As SqlBoolean,
                                                           ByVal SIDOrganizzazione As SqlGuid,
                                                           ByVal SIDGruppoDiServizi As SqlGuid,
                                                           ByVal SIDServizioEnterprise As SqlGuid,
                                                           ByVal SIDRuoloTecnico As SqlGuid,
                                                           ByVal SIDPostazione As SqlGuid)
        ' The enum value serves two purposes: its name prefixes every error message, and it is
        ' passed to LX001 as the @I_P03 integer.
        Const TRACE_ME As TipoProcedura = TipoProcedura.SPServiziEnterprisePostazioneRimuovi
        Dim iAnnoMese As Integer
        Dim dDataOdierna As Date
        Dim cn As SqlConnection
        Dim cmd1 As SqlCommand
        Dim dr1 As SqlDataReader
        Dim stmp As String
        Dim slastcommand As String
        Dim p As SqlParameter
        Dim pRitorno As SqlParameter
        Dim SutentePerServerName As String
        Dim InAggiornamento As Boolean
        Dim lret As Integer
        Dim GuidAppoggio As Guid
        Dim tr As SqlTransaction

        ' iPasso holds the number of the last step started (1 to 10). It is written into every
        ' error text, so a report shows which statement failed, and the outer catch uses it too.
        Dim iPasso As Short = 0
        ' Starts empty so that a missing Organizzazioni row leaves it blank rather than
        ' unassigned.
        SutentePerServerName = ""
        Dim iAnno As Integer

        ' Trovato is used as the failure flag, not as a "found" flag. Any per-step catch sets it
        ' True, and every following block is then skipped in favour of its Else branch, which
        ' rolls back and returns -1. It starts False as the Boolean default.
        Dim Trovato As Boolean
        ' The default is True, so the procedure can only go past the Configurazione check when
        ' that table actually yields False.
        InAggiornamento = True

        Dim ServerDBMaster As String = ""

        ' Sized to 86 bytes up front. The array is then replaced by the SID read in step 1
        ' whenever that query returns a row.
        Dim UIDEseguito() As Byte
        ReDim UIDEseguito(85)

        ' The pipe sends each error text to the calling client as a message, alongside the
        ' StringaErrore output.
        Dim pipe1 As SqlPipe = SqlContext.Pipe

        cmd1 = Nothing
        dr1 = Nothing

        stmp = ""
        slastcommand = ""

        Try

            ' The probe returns 23 before any connection, transaction or query exists, so nothing
            ' is read or changed on this path. Exit Sub still runs the Finally block, where cn is
            ' Nothing and is skipped.
            If (SwTestaDirittiEsecuzione = True) Then

                StringaErrore = New SqlString("")
                Ritorno = New SqlInt32(23)
                Exit Sub

            End If

            ' The clock is read once, so the day, month and year used below all come from the same
            ' instant. Reading it again near midnight could mix two dates between the LX001 inputs
            ' and the check on its output.
            dDataOdierna = Date.Now

            ' Both inputs for LX001 are derived from the date: the day of month for @I_P01 and the
            ' month for @I_P02. Each is multiplied by MOLTIPLICATORE and reduced modulo its own
            ' divisor.
            iAnnoMese = (DatePart(DateInterval.Day, dDataOdierna) * MOLTIPLICATORE) Mod DIVISORE1
            iAnno = (DatePart(DateInterval.Month, dDataOdierna) * MOLTIPLICATORE) Mod DIVISORE2

            ' The context connection runs in the caller's own session and transaction scope
            ' instead of opening a new network connection.
            cn = New SqlConnection("context connection=true")

            cn.Open()

            ' Every command below sets cmd1.Transaction = tr. ADO.NET refuses to run a command on
            ' a connection with a pending local transaction unless the command is enlisted in it.
            tr = cn.BeginTransaction()

            ' Step 1 reads the server name, compared later with the organization's HomeServer, and
            ' the SID of the original login.
            slastcommand = "select @@servername, suser_sid(original_login())"
            cmd1 = New SqlCommand(slastcommand, cn)
            cmd1.Transaction = tr

            iPasso = 1

            ' Each step sits in its own Try, so a failure becomes a numbered message and sets
            ' Trovato instead of jumping to the outer catch. The rollback and the -1 then happen
            ' in the matching Else branch further down.
            Try

                dr1 = cmd1.ExecuteReader()

            Catch ex As Exception

                Trovato = True

                ' Message format example: with iPasso = 1, "0000" & "1" gives "00001", and
                ' Right(…, 4) keeps "0001". The text becomes
                ' "[SPServiziEnterprisePostazioneRimuovi - 0001] - " followed by the exception
                ' message.
                StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                pipe1.Send(StringaErrore.ToString)

            End Try

            If Trovato = False Then

                ' If the query returns no row, ServerDBMaster stays "" and UIDEseguito keeps its
                ' initial 86-byte array.
                With dr1
                    If .HasRows Then
                        .Read()
                        ' The value is uppercased and trimmed because the HomeServer value it is
                        ' later compared with gets the same treatment, so case and padding don't
                        ' matter.
                        ServerDBMaster = UCase(Trim(.GetString(0)))
                        Try
                            ' GetValue gives the varbinary SID as a Byte array. If it can't be
                            ' assigned, for example a NULL that comes back as DBNull, the catch
                            ' stores a fixed literal instead.
                            UIDEseguito = .GetValue(1)
                        Catch ex As Exception
                            UIDEseguito = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader must be closed before the next command runs, because a connection
                    ' without multiple active result sets allows only one open reader.
                    .Close()
                End With

                ' Step 2 only builds the LX001 command; nothing is executed yet.
                iPasso = 2

                Try

                    cmd1 = New SqlCommand("LX001", cn)

                    ' LX001 is called as a stored procedure by name, with three integer inputs and
                    ' one integer output.
                    cmd1.CommandType = CommandType.StoredProcedure
                    cmd1.Transaction = tr

                Catch ex As Exception

                    Trovato = True

                    StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                    pipe1.Send(StringaErrore.ToString)

                End Try

                If Trovato = False Then

                    stmp = "@I_P01"
                    p = cmd1.Parameters.Add(stmp, SqlDbType.Int)
                    p.Value = iAnnoMese
                    p.Direction = ParameterDirection.Input
                    stmp = "@I_P02"
                    p = cmd1.Parameters.Add(stmp, SqlDbType.Int)
                    p.Value = iAnno
                    p.Direction = ParameterDirection.Input
                    stmp = "@I_P03"
                    p = cmd1.Parameters.Add(stmp, SqlDbType.Int)
                    p.Value = TRACE_ME
                    p.Direction = ParameterDirection.Input
                    ' @O_P04 is the only output. Its value is read after execution and compared
                    ' with a value the procedure computes itself.
                    stmp = "@O_P04"
                    pRitorno = cmd1.Parameters.Add(stmp, SqlDbType.Int)
                    pRitorno.Direction = ParameterDirection.Output

                    ' Step 3 executes LX001 inside the same transaction.
                    iPasso = 3

                    Try

                        cmd1.ExecuteNonQuery()

                    Catch ex As Exception

                        Trovato = True

                        StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                        pipe1.Send(StringaErrore.ToString)

                    End Try

                    If Trovato = False Then

                        ' Value is an Object; VB's implicit conversion turns it into the Integer
                        ' lret.
                        lret = pRitorno.Value

                        ' LX001's output must equal the current year times MOLTIPLICATORE modulo
                        ' DIVISORECORRETTO, computed from the same dDataOdierna. This divisor
                        ' differs from the two used for the inputs. Any other value rolls back
                        ' with -3.
                        If lret = (DatePart(DateInterval.Year, dDataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            ' Step 4 reads the update flag. Only the first returned row is looked
                            ' at.
                            slastcommand = "select InAggiornamento from Configurazione"
                            cmd1 = New SqlCommand(slastcommand, cn)
                            cmd1.Transaction = tr

                            iPasso = 4

                            Try

                                dr1 = cmd1.ExecuteReader()

                            Catch ex As Exception

                                Trovato = True

                                StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                pipe1.Send(StringaErrore.ToString)

                            End Try

                            If Trovato = False Then

                                With dr1
                                    ' With no row the flag is forced to True, so an empty
                                    ' Configurazione table leads to -4.
                                    If .HasRows Then
                                        .Read()
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        InAggiornamento = True
                                    End If
                                    .Close()
                                End With

                                ' Work continues only while the flag reads False; otherwise the
                                ' code rolls back with -4.
                                If InAggiornamento = False Then

                                    ' GuidAppoggio is reset before each lookup, so a query that
                                    ' returns no row leaves it at GUID_NULLO and the comparison
                                    ' that follows fails.
                                    GuidAppoggio = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                    ' Step 5 fetches the organization and its home server by SID.
                                    slastcommand = "select SIDOrganizzazione, HomeServer"
                                    slastcommand = slastcommand & " from Organizzazioni"
                                    slastcommand = slastcommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                                    cmd1 = New SqlCommand(slastcommand, cn)
                                    cmd1.Transaction = tr
                                    cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                                    iPasso = 5

                                    Try

                                        dr1 = cmd1.ExecuteReader()

                                    Catch ex As Exception

                                        Trovato = True

                                        StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                        pipe1.Send(StringaErrore.ToString)

                                    End Try

                                    If Trovato = False Then

                                        With dr1
                                            ' With no row, GuidAppoggio stays GUID_NULLO and
                                            ' SutentePerServerName stays "", which the next check
                                            ' turns into -5.
                                            If .HasRows Then
                                                .Read()
                                                GuidAppoggio = .GetGuid(0)
                                                SutentePerServerName = UCase(Trim(.GetString(1)))
                                            End If
                                            .Close()
                                        End With

                                        ' The second condition matters. If SIDOrganizzazione were
                                        ' GUID_NULLO and no row came back, GuidAppoggio would
                                        ' still be GUID_NULLO and would match. Blocking that case
                                        ' means every later "GuidAppoggio = SIDOrganizzazione"
                                        ' test can only pass on a real row.
                                        If (GuidAppoggio = SIDOrganizzazione And SIDOrganizzazione <> AAA_Funzioni_Visual_Basic.GUID_NULLO) Then

                                            ' Removal goes ahead only when the organization's
                                            ' HomeServer is this server or is blank. Example:
                                            ' HomeServer " srv01 " and @@servername "SRV01" both
                                            ' become "SRV01" and match. Any other name rolls back
                                            ' with -6.
                                            If (SutentePerServerName = ServerDBMaster Or Trim(SutentePerServerName) = "") Then

                                                ' Without this reset, GuidAppoggio would still hold
                                                ' the organization SID from step 5, and a missing
                                                ' service group would pass the next test.
                                                GuidAppoggio = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                ' Step 6 checks that the service group exists under
                                                ' this organization. Only the organization SID
                                                ' column is selected, so a match simply means a row
                                                ' exists.
                                                slastcommand = "select SIDOrganizzazione"
                                                slastcommand = slastcommand & " from SEGruppiDiServizi"
                                                slastcommand = slastcommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                slastcommand = slastcommand & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                                                cmd1 = New SqlCommand(slastcommand, cn)
                                                cmd1.Transaction = tr
                                                cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                cmd1.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)

                                                iPasso = 6

                                                Try

                                                    dr1 = cmd1.ExecuteReader()

                                                Catch ex As Exception

                                                    Trovato = True

                                                    StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                                    pipe1.Send(StringaErrore.ToString)

                                                End Try

                                                If Trovato = False Then

                                                    With dr1
                                                        If .HasRows Then
                                                            .Read()
                                                            GuidAppoggio = .GetGuid(0)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' A missing group row leaves GUID_NULLO, which
                                                    ' cannot equal the non-null organization SID, so the
                                                    ' result is -131.
                                                    If GuidAppoggio = SIDOrganizzazione Then

                                                        ' The same reset again. Otherwise the match from
                                                        ' step 6 would carry over and hide a missing
                                                        ' enterprise-service link.
                                                        GuidAppoggio = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                        ' Step 7 checks that the enterprise service is
                                                        ' linked to the group, using three keys.
                                                        slastcommand = "select SIDOrganizzazione"
                                                        slastcommand = slastcommand & " from SEGruppiDiServiziServiziEnterprise"
                                                        slastcommand = slastcommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                        slastcommand = slastcommand & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                                                        slastcommand = slastcommand & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                                                        cmd1 = New SqlCommand(slastcommand, cn)
                                                        cmd1.Transaction = tr
                                                        cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                        cmd1.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                                                        cmd1.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)

                                                        iPasso = 7

                                                        Try

                                                            dr1 = cmd1.ExecuteReader()

                                                        Catch ex As Exception

                                                            Trovato = True

                                                            StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                                            pipe1.Send(StringaErrore.ToString)

                                                        End Try

                                                        If Trovato = False Then

                                                            With dr1

                                                                If .HasRows Then

                                                                    .Read()
                                                                    GuidAppoggio = .GetGuid(0)

                                                                End If

                                                                .Close()

                                                            End With

                                                            ' A missing service link rolls back with -132.
                                                            If GuidAppoggio = SIDOrganizzazione Then

                                                                ' This reset keeps the step 7 match from leaking
                                                                ' into the technical-role check.
                                                                GuidAppoggio = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                ' Step 8 checks that the technical role is linked to
                                                                ' the service, using four keys.
                                                                slastcommand = "select SIDOrganizzazione"
                                                                slastcommand = slastcommand & " from SEGruppiDiServiziServiziEnterpriseRuoliTecnici"
                                                                slastcommand = slastcommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                slastcommand = slastcommand & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                                                                slastcommand = slastcommand & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                                                                slastcommand = slastcommand & "   and SIDRuoloTecnico = @SIDRuoloTecnico"
                                                                cmd1 = New SqlCommand(slastcommand, cn)
                                                                cmd1.Transaction = tr
                                                                cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                cmd1.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                                                                cmd1.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
                                                                cmd1.Parameters.AddWithValue("@SIDRuoloTecnico", SIDRuoloTecnico)

                                                                iPasso = 8

                                                                Try

                                                                    dr1 = cmd1.ExecuteReader()

                                                                Catch ex As Exception

                                                                    Trovato = True

                                                                    StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                                                    pipe1.Send(StringaErrore.ToString)

                                                                End Try

                                                                If Trovato = False Then

                                                                    With dr1

                                                                        If .HasRows Then

                                                                            .Read()
                                                                            GuidAppoggio = .GetGuid(0)

                                                                        End If

                                                                        .Close()

                                                                    End With

                                                                    ' A missing role link rolls back with -193.
                                                                    If GuidAppoggio = SIDOrganizzazione Then

                                                                        ' This last reset makes the step 9 result depend
                                                                        ' only on the workstation row itself.
                                                                        GuidAppoggio = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                        ' Step 9 confirms that the exact five-key row to be
                                                                        ' deleted exists. Without it, a delete of zero rows
                                                                        ' would still commit and report success.
                                                                        slastcommand = "select SIDOrganizzazione"
                                                                        slastcommand = slastcommand & " from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                                                                        slastcommand = slastcommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                        slastcommand = slastcommand & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                                                                        slastcommand = slastcommand & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                                                                        slastcommand = slastcommand & "   and SIDRuoloTecnico = @SIDRuoloTecnico"
                                                                        slastcommand = slastcommand & "   and SIDPostazione = @SIDPostazione"
                                                                        cmd1 = New SqlCommand(slastcommand, cn)
                                                                        cmd1.Transaction = tr
                                                                        cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                        cmd1.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                                                                        cmd1.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
                                                                        cmd1.Parameters.AddWithValue("@SIDRuoloTecnico", SIDRuoloTecnico)
                                                                        cmd1.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                                                                        iPasso = 9

                                                                        Try

                                                                            dr1 = cmd1.ExecuteReader()

                                                                        Catch ex As Exception

                                                                            Trovato = True

                                                                            StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                                                            pipe1.Send(StringaErrore.ToString)

                                                                        End Try

                                                                        If Trovato = False Then

                                                                            With dr1

                                                                                If .HasRows Then

                                                                                    .Read()
                                                                                    GuidAppoggio = .GetGuid(0)

                                                                                End If

                                                                                .Close()

                                                                            End With

                                                                            ' A missing workstation row rolls back with -195.
                                                                            ' Otherwise the same five keys drive the delete,
                                                                            ' which stays inside tr and becomes permanent only
                                                                            ' at the commit below.
                                                                            If GuidAppoggio = SIDOrganizzazione Then

                                                                                slastcommand = "delete from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                                                                                slastcommand = slastcommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                slastcommand = slastcommand & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                                                                                slastcommand = slastcommand & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                                                                                slastcommand = slastcommand & "   and SIDRuoloTecnico = @SIDRuoloTecnico"
                                                                                slastcommand = slastcommand & "   and SIDPostazione = @SIDPostazione"
                                                                                cmd1 = New SqlCommand(slastcommand, cn)
                                                                                cmd1.Transaction = tr
                                                                                cmd1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                                cmd1.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                                                                                cmd1.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
                                                                                cmd1.Parameters.AddWithValue("@SIDRuoloTecnico", SIDRuoloTecnico)
                                                                                cmd1.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                                                                                ' Step 10 runs the delete.
                                                                                iPasso = 10

                                                                                Try

                                                                                    cmd1.ExecuteNonQuery()

                                                                                Catch ex As Exception

                                                                                    Trovato = True

                                                                                    StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - " & Right("0000" & iPasso.ToString, 4) & "] - " & ex.Message)
                                                                                    pipe1.Send(StringaErrore.ToString)

                                                                                End Try

                                                                                If Trovato = False Then

                                                                                    ' This is the only commit in the procedure, and it
                                                                                    ' is reached only when all ten steps and every check
                                                                                    ' have passed.
                                                                                    tr.Commit()

                                                                                    ' 6 is the success code returned to the caller.
                                                                                    Ritorno = New SqlInt32(6)

                                                                                Else

                                                                                    ' The delete threw at step 10: the removal is undone
                                                                                    ' and -1 is returned.
                                                                                    tr.Rollback()
                                                                                    Ritorno = New SqlInt32(-1)

                                                                                End If

                                                                            Else

                                                                                ' The workstation link row was not found at step 9.
                                                                                tr.Rollback()
                                                                                Ritorno = New SqlInt32(-195)

                                                                            End If

                                                                        Else

                                                                            ' The step 9 query threw.
                                                                            tr.Rollback()
                                                                            Ritorno = New SqlInt32(-1)

                                                                        End If

                                                                    Else

                                                                        ' The technical role is not linked to the service
                                                                        ' for this organization.
                                                                        tr.Rollback()
                                                                        Ritorno = New SqlInt32(-193)

                                                                    End If

                                                                Else

                                                                    ' The step 8 query threw.
                                                                    tr.Rollback()
                                                                    Ritorno = New SqlInt32(-1)

                                                                End If

                                                            Else

                                                                ' The enterprise service is not linked to the group.
                                                                tr.Rollback()
                                                                Ritorno = New SqlInt32(-132)

                                                            End If

                                                        Else

                                                            ' The step 7 query threw.
                                                            tr.Rollback()
                                                            Ritorno = New SqlInt32(-1)

                                                        End If

                                                    Else

                                                        ' The service group does not exist for this
                                                        ' organization.
                                                        tr.Rollback()
                                                        Ritorno = New SqlInt32(-131)

                                                    End If

                                                Else

                                                    ' The step 6 query threw.
                                                    tr.Rollback()
                                                    Ritorno = New SqlInt32(-1)

                                                End If

                                            Else

                                                ' HomeServer names a server other than the current
                                                ' one.
                                                tr.Rollback()
                                                Ritorno = New SqlInt32(-6)

                                            End If

                                        Else

                                            ' There is no Organizzazioni row for this SID, or the
                                            ' SID passed in is GUID_NULLO.
                                            tr.Rollback()
                                            Ritorno = New SqlInt32(-5)

                                        End If

                                    Else

                                        ' The step 5 query threw.
                                        tr.Rollback()
                                        Ritorno = New SqlInt32(-1)

                                    End If

                                Else

                                    ' The Configurazione flag is True, or the table returned no
                                    ' row.
                                    tr.Rollback()
                                    Ritorno = New SqlInt32(-4)

                                End If

                            Else

                                ' The step 4 query threw.
                                tr.Rollback()
                                Ritorno = New SqlInt32(-1)

                            End If

                        Else

                            ' LX001 returned a value other than the one derived from the year.
                            tr.Rollback()
                            Ritorno = New SqlInt32(-3)

                        End If

                    Else

                        ' LX001 threw during execution at step 3.
                        tr.Rollback()
                        Ritorno = New SqlInt32(-1)

                    End If

                Else

                    ' Creating the LX001 command failed at step 2.
                    tr.Rollback()
                    Ritorno = New SqlInt32(-1)

                End If

            Else

                ' The step 1 query for server name and login SID threw.
                tr.Rollback()
                Ritorno = New SqlInt32(-1)

            End If

        Catch Errore As Exception

            ' This catch handles exceptions raised outside the per-step Try blocks, such as
            ' opening the connection, starting the transaction, reading a reader, or converting
            ' the LX001 output. Example: with iPasso = 3, the text is
            ' "[SPServiziEnterprisePostazioneRimuovi - 0000 - LP: 0003] - " followed by the
            ' message.
            StringaErrore = New SqlString("[" & TRACE_ME.ToString & " - 0000 - LP: " &
                                                Right("0000" & iPasso.ToString, 4) & "] - " &
                                                Errore.Message)
            pipe1.Send(StringaErrore.ToString)

            ' Any reader still open is closed first, so the rollback does not run while a reader
            ' still holds the connection.
            If Not dr1 Is Nothing AndAlso Not dr1.IsClosed Then dr1.Close()
            ' tr is Nothing when the failure happened before BeginTransaction, for example while
            ' opening the connection.
            If Not tr Is Nothing Then
                tr.Rollback()
            End If

            ' An unexpected exception gives the same -1 as a failed step; only the "LP:" text in
            ' the message tells the two apart.
            Ritorno = New SqlInt32(-1)

        Finally

            ' cn is Nothing only on the probe path or if the constructor failed. Otherwise the
            ' connection is closed on every outcome, committed or rolled back.
            If Not cn Is Nothing Then
                cn.Close()
            End If

        End Try

    End Sub

#End Region

End Class
