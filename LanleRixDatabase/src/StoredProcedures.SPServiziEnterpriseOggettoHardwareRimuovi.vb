' Removes one hardware link row from a five-level chain (organization, service group, enterprise
' service, object group, hardware) as a SQL CLR stored procedure. All work runs on the context
' connection inside one transaction. The steps are a strict sequence of gates: read the server
' name and login SID, call LX001 and compare its output with a date-derived value, require
' Configurazione not to be updating, then confirm that each level of the chain exists, and only
' then delete. A failed gate rolls back and sets Ritorno to its own negative code. An exception in
' any step sets Stroked, sends StringaErrore through the pipe and ends with -1; a commit ends with
' 6.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports System.Math

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Ritorno and StringaErrore are outputs. The five SqlGuid keys name the row to remove, each
    ''' one a level deeper in the chain, and every lookup repeats all the keys above its own level.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPServiziEnterpriseOggettoHardwareRimuovi( _
        <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
        <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
        ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
        ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
        ByVal SIDGruppoDiServizi As SqlTypes.SqlGuid, _
        ByVal SIDServizioEnterprise As SqlTypes.SqlGuid, _
        ByVal SIDGruppoDiOggetti As SqlTypes.SqlGuid, _
        ByVal SIDHardware As SqlTypes.SqlGuid)

        ' Tipo has two uses: its ToString labels every error message, and its integer value goes
        ' to LX001 as @I_P03.
        Dim Tipo As TipoProcedura = TipoProcedura.SPServiziEnterpriseOggettoHardwareRimuovi

        Dim Transazione As SqlTransaction
        ' Stroked starts False, like any Visual Basic Boolean local. A failed step sets it to
        ' True, every later If Stroked <> True skips the remaining work, and the matching Else
        ' rolls back with Ritorno -1.
        Dim Stroked As Boolean

        Dim DBCommand As SqlClient.SqlCommand
        Dim DBConn As SqlConnection

        Dim DataInizio As Date
        Dim KPChiave As Integer
        Dim DivisoreKPChiave As Integer

        Dim ParamID As SqlParameter
        Dim ParamKPChiave As SqlParameter
        Dim ParamMese As SqlParameter
        Dim ParamRitorno As SqlParameter
        Dim InAggiornamento As Boolean
        Dim ServerAttuale As String

        Dim iErroreSql As Integer

        ' lPuntoDiErrore records which step is running, from 1 to 10. Both the per-step messages
        ' and the outer Catch print it padded to four digits, so a message shows where it failed.
        Dim lPuntoDiErrore As Short = 0

        Dim HomeServer As String
        Dim Sid As Byte()

        Dim myPipe As SqlPipe = SqlContext.Pipe
        Dim DBReader As SqlClient.SqlDataReader = Nothing

        Dim Ritorno2 As Guid

        Dim StrSQL As String
        Dim NomeParametro As String

        HomeServer = ""
        ' An 86-byte buffer (indexes 0 to 85), replaced when the first query returns its second
        ' column.
        Sid = New Byte(85) {}
        ' Starting at True means the procedure refuses to work unless Configurazione explicitly
        ' reports False.
        InAggiornamento = True
        ServerAttuale = ""

        StrSQL = ""
        NomeParametro = ""
        Try
            ' When the caller only tests execution rights, it gets 23 and an empty error string
            ' before any connection is opened. DBConn is still Nothing here, so the Finally block
            ' skips Close.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            '*** Inizio. Calcolo Chiave Primaria procedura in esecuzione.
            DataInizio = Date.Now
            ' Mod binds looser than *, so the value is (day * MOLTIPLICATORE) Mod DIVISORE1; on
            ' the 15th it is (15 * MOLTIPLICATORE) Mod DIVISORE1. The month value below is built
            ' the same way. Both go to LX001 as @I_P01 and @I_P02. DataInizio is kept so that the
            ' year used in the later check comes from the same instant.
            DivisoreKPChiave = DatePart(DateInterval.Day, DataInizio) * MOLTIPLICATORE Mod DIVISORE1
            KPChiave = DatePart(DateInterval.Month, DataInizio) * MOLTIPLICATORE Mod DIVISORE2
            '*** Fine. Calcolo Chiave Primaria procedura in esecuzione.

            DBConn = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session. The transaction begun next
            ' wraps every read and the delete, so each command created afterwards must have its
            ' Transaction set to it or it will not run on this connection.
            DBConn.Open()

            '*** IMPOSTA CONNESSIONE TRANSAZIONALE
            Transazione = DBConn.BeginTransaction

            '*** DETERMINAZIONE NOME SERVER ATTUALE E SUO SID. INIZIO
            StrSQL = "select @@servername, suser_sid(original_login())"

            ' Step 1 reads the server name and the SID of the original login in one row; the
            ' remaining steps build on the server name.
            DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
            DBCommand.Transaction = Transazione

            lPuntoDiErrore = 1
            Try
                DBReader = DBCommand.ExecuteReader
            Catch ex As Exception
                Stroked = True
                ' The message format is "[" + Tipo + " - " + four-digit point + "] - " + exception
                ' text. For point 1, Right("0000" & "1", 4) gives "0001". Ritorno is not set here;
                ' it is set by the Else branch that pairs with the Stroked test.
                StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                myPipe.Send(StringaErrore.ToString)
            End Try
            If Stroked <> True Then
                With DBReader
                    ' If no row comes back, ServerAttuale stays empty. Only an organization with a
                    ' blank HomeServer can then pass the home server check.
                    If .HasRows = True Then
                        .Read()
                        ' The name is uppercased and trimmed so that the comparison with
                        ' HomeServer, which gets the same treatment, ignores case and surrounding
                        ' spaces.
                        ServerAttuale = UCase(Trim(.GetString(0)))
                        Try
                            ' If the second column cannot be assigned to a Byte array (for example
                            ' a DBNull), Sid falls back to a fixed value that StringToBinary
                            ' builds from a constant literal.
                            Sid = .GetValue(1)
                        Catch ex As Exception
                            Sid = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader has to be closed before the next command runs on the same
                    ' connection, which permits only one open reader at a time.
                    .Close()
                End With
                '*** DETERMINAZIONE NOME SERVER ATTUALE E SUO SID. FINE

                '*** VERIFICO SE IL SERVER E' UN LOGICLUSTER
                lPuntoDiErrore = 2
                Try
                    ' Step 2 only builds the LX001 call. Its own Try lets a failure here be
                    ' reported as point 2, separate from the execution failure at point 3.
                    DBCommand = New SqlClient.SqlCommand("LX001", DBConn)
                    DBCommand.CommandType = CommandType.StoredProcedure
                    DBCommand.Transaction = Transazione
                Catch ex As Exception
                    Stroked = True
                    StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                    myPipe.Send(StringaErrore.ToString)
                End Try

                If Stroked <> True Then
                    '*** Specifica i parametri.
                    NomeParametro = "@I_P01"
                    ' LX001 takes three integer inputs (the day-derived value, the month-derived
                    ' value and Tipo) and returns one integer through @O_P04.
                    ParamID = DBCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamID.Value = DivisoreKPChiave
                    ParamID.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P02"
                    ParamKPChiave = DBCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamKPChiave.Value = KPChiave
                    ParamKPChiave.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P03"
                    ParamMese = DBCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' ParamMese carries Tipo's enum value, not a month.
                    ParamMese.Value = Tipo
                    ParamMese.Direction = ParameterDirection.Input

                    NomeParametro = "@O_P04"
                    ParamRitorno = DBCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The output parameter has no value until ExecuteNonQuery returns, and it is
                    ' read only after a successful call.
                    ParamRitorno.Direction = ParameterDirection.Output

                    lPuntoDiErrore = 3
                    Try
                        DBCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        Stroked = True
                        StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                        myPipe.Send(StringaErrore.ToString)
                    End Try

                    ' The LX001 result must equal (year of DataInizio * MOLTIPLICATORE) Mod
                    ' DIVISORECORRETTO; any other value rolls back with -3. A DBNull output makes
                    ' CInt throw, which the outer Catch turns into -1.
                    If Stroked <> True Then
                        '*** Prende il valore risultato.
                        iErroreSql = CInt(ParamRitorno.Value)
                        '*** Verifica il codice di errore tornato dalla SQL
                        If iErroreSql = DatePart(DateInterval.Year, DataInizio) * MOLTIPLICATORE Mod DIVISORECORRETTO Then
                            ' Step 4 reads the InAggiornamento flag. Its result decides whether
                            ' any data checks run at all.
                            StrSQL = "select InAggiornamento from Configurazione"

                            DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                            DBCommand.Transaction = Transazione

                            lPuntoDiErrore = 4
                            Try
                                DBReader = DBCommand.ExecuteReader
                            Catch ex As Exception
                                Stroked = True
                                StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                myPipe.Send(StringaErrore.ToString)
                            End Try

                            If Stroked <> True Then
                                With DBReader
                                    ' Only the first row is read. An empty Configurazione table
                                    ' counts as updating, which leads to -4.
                                    If .HasRows = True Then
                                        .Read()
                                        ' A NULL flag makes GetBoolean throw, which ends in the
                                        ' outer Catch with -1.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        InAggiornamento = True
                                    End If
                                    .Close()
                                End With

                                ' While InAggiornamento is True, nothing is checked or deleted and
                                ' the result is -4.
                                If Not InAggiornamento Then

                                    '*** Verifica che la riga cercata sia in effetti là e non sia inconsistente.
                                    Ritorno2 = GUID_NULLO
                                    ' Step 5 confirms the organization exists. Ritorno2 is reset
                                    ' to GUID_NULLO before each lookup, so a missing row leaves it
                                    ' at GUID_NULLO and the equality test that follows fails.
                                    StrSQL = "select SIDOrganizzazione, HomeServer"
                                    StrSQL = StrSQL & " from Organizzazioni"
                                    StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"

                                    DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                                    DBCommand.Transaction = Transazione

                                    lPuntoDiErrore = 5
                                    Try
                                        DBReader = DBCommand.ExecuteReader
                                    Catch ex As Exception
                                        Stroked = True
                                        StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                        myPipe.Send(StringaErrore.ToString)
                                    End Try

                                    If Stroked <> True Then

                                        With DBReader
                                            If .HasRows = True Then
                                                .Read()
                                                Ritorno2 = .GetGuid(0)
                                                ' HomeServer is normalized the same way as
                                                ' ServerAttuale. A NULL HomeServer makes GetString
                                                ' throw, which ends in the outer Catch.
                                                HomeServer = UCase(Trim(.GetString(1)))
                                            Else
                                                '*** Non fa nulla.
                                            End If
                                            .Close()
                                        End With

                                        ' The GUID_NULLO test is needed because Ritorno2 starts at
                                        ' GUID_NULLO: without it, passing GUID_NULLO as
                                        ' SIDOrganizzazione would match even when no row exists. A
                                        ' failure here gives -5.
                                        If Ritorno2 = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                            ' The organization can be changed only on its home
                                            ' server, or on any server when HomeServer is blank. A
                                            ' mismatch gives -6; for example, HomeServer "SRVA"
                                            ' with ServerAttuale "SRVB" is rejected.
                                            If HomeServer = ServerAttuale Or Trim(HomeServer) = "" Then

                                                '*** Verifica che la riga cercata sia in effetti là e non sia inconsistente.
                                                Ritorno2 = GUID_NULLO
                                                ' Step 6 checks the service group under the
                                                ' organization. A missing row gives -131.
                                                StrSQL = "select SIDOrganizzazione"
                                                StrSQL = StrSQL & " from SEGruppiDiServizi"
                                                StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                StrSQL = StrSQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"

                                                DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                                                DBCommand.Transaction = Transazione

                                                lPuntoDiErrore = 6
                                                Try
                                                    DBReader = DBCommand.ExecuteReader
                                                Catch ex As Exception
                                                    Stroked = True
                                                    StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                                    myPipe.Send(StringaErrore.ToString)
                                                End Try

                                                If Stroked <> True Then

                                                    With DBReader
                                                        If .HasRows = True Then
                                                            .Read()
                                                            Ritorno2 = .GetGuid(0)
                                                        Else
                                                            '*** Non fa nulla.
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' Later checks compare with SIDOrganizzazione alone,
                                                    ' because column 0 is SIDOrganizzazione and the
                                                    ' WHERE clause already fixes the other keys. The
                                                    ' GUID_NULLO case was excluded at the organization
                                                    ' check.
                                                    If Ritorno2 = SIDOrganizzazione Then

                                                        '*** Verifica che la riga cercata sia in effetti là e non sia inconsistente.
                                                        Ritorno2 = GUID_NULLO
                                                        ' Step 7 checks the enterprise service inside the
                                                        ' service group. A missing row gives -132.
                                                        StrSQL = "select SIDOrganizzazione"
                                                        StrSQL = StrSQL & " from SEGruppiDiServiziServiziEnterprise"
                                                        StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                        StrSQL = StrSQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
                                                        StrSQL = StrSQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"

                                                        DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                                                        DBCommand.Transaction = Transazione

                                                        lPuntoDiErrore = 7
                                                        Try
                                                            DBReader = DBCommand.ExecuteReader
                                                        Catch ex As Exception
                                                            Stroked = True
                                                            StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                                            myPipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        If Stroked <> True Then

                                                            With DBReader
                                                                If .HasRows = True Then
                                                                    .Read()
                                                                    Ritorno2 = .GetGuid(0)
                                                                Else
                                                                    '*** Non fa nulla.
                                                                End If
                                                                .Close()
                                                            End With

                                                            If Ritorno2 = SIDOrganizzazione Then

                                                                '*** Verifica che la riga cercata sia in effetti là e non sia inconsistente.
                                                                Ritorno2 = GUID_NULLO
                                                                ' Step 8 checks the object group under the
                                                                ' enterprise service. A missing row gives -133.
                                                                StrSQL = "select SIDOrganizzazione"
                                                                StrSQL = StrSQL & " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti"
                                                                StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                StrSQL = StrSQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
                                                                StrSQL = StrSQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
                                                                StrSQL = StrSQL & "   and SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString() & "'"

                                                                DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                                                                DBCommand.Transaction = Transazione

                                                                lPuntoDiErrore = 8
                                                                Try
                                                                    DBReader = DBCommand.ExecuteReader
                                                                Catch ex As Exception
                                                                    Stroked = True
                                                                    StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                                                    myPipe.Send(StringaErrore.ToString)
                                                                End Try

                                                                If Stroked <> True Then

                                                                    With DBReader
                                                                        If .HasRows = True Then
                                                                            .Read()
                                                                            Ritorno2 = .GetGuid(0)
                                                                        Else
                                                                            '*** Non fa nulla.
                                                                        End If
                                                                        .Close()
                                                                    End With

                                                                    If Ritorno2 = SIDOrganizzazione Then

                                                                        '*** Verifica che la riga cercata sia in effetti là e non sia inconsistente.
                                                                        Ritorno2 = GUID_NULLO
                                                                        ' Step 9 checks that the hardware link itself
                                                                        ' exists. A missing row gives -135 rather than a
                                                                        ' silent delete of nothing.
                                                                        StrSQL = "select SIDOrganizzazione"
                                                                        StrSQL = StrSQL & " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                                                                        StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                        StrSQL = StrSQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
                                                                        StrSQL = StrSQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
                                                                        StrSQL = StrSQL & "   and SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString() & "'"
                                                                        StrSQL = StrSQL & "   and SIDHardware = '" & SIDHardware.ToString() & "'"

                                                                        DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                                                                        DBCommand.Transaction = Transazione

                                                                        lPuntoDiErrore = 9
                                                                        Try
                                                                            DBReader = DBCommand.ExecuteReader
                                                                        Catch ex As Exception
                                                                            Stroked = True
                                                                            StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                                                            myPipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If Stroked <> True Then

                                                                            '*** Verifica che la riga cercata sia in effetti là e non sia inconsistente.
                                                                            With DBReader
                                                                                If .HasRows = True Then
                                                                                    .Read()
                                                                                    Ritorno2 = .GetGuid(0)
                                                                                Else
                                                                                    '*** Non fa nulla.
                                                                                End If
                                                                                .Close()
                                                                            End With

                                                                            If Ritorno2 = SIDOrganizzazione Then

                                                                                ' The delete uses exactly the five keys just
                                                                                ' verified in the same transaction. Its affected-row
                                                                                ' count is not read.
                                                                                StrSQL = "delete from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                                                                                StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                                                                                StrSQL = StrSQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
                                                                                StrSQL = StrSQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
                                                                                StrSQL = StrSQL & "   and SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString() & "'"
                                                                                StrSQL = StrSQL & "   and SIDHardware = '" & SIDHardware.ToString() & "'"

                                                                                DBCommand = New SqlClient.SqlCommand(StrSQL, DBConn)
                                                                                DBCommand.Transaction = Transazione

                                                                                lPuntoDiErrore = 10
                                                                                Try
                                                                                    DBCommand.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    Stroked = True
                                                                                    StringaErrore = "[" + Tipo.ToString + " - " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + ex.Message
                                                                                    myPipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                ' The commit happens only after the delete
                                                                                ' succeeded, so either the link is removed and
                                                                                ' Ritorno is 6, or nothing changes.
                                                                                If Stroked <> True Then

                                                                                    Transazione.Commit()
                                                                                    Ritorno = 6
                                                                                Else
                                                                                    Transazione.Rollback()
                                                                                    ' A failure of the delete itself (point 10) rolls
                                                                                    ' back and gives -1.
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                Transazione.Rollback()
                                                                                ' This is the hardware link lookup failing, as
                                                                                ' opposed to the -1 below, which is a query error at
                                                                                ' point 9.
                                                                                Ritorno = -135
                                                                            End If
                                                                        Else
                                                                            Transazione.Rollback()
                                                                            Ritorno = -1
                                                                        End If
                                                                    Else
                                                                        Transazione.Rollback()
                                                                        ' The object group was not found under the given
                                                                        ' enterprise service.
                                                                        Ritorno = -133
                                                                    End If
                                                                Else
                                                                    Transazione.Rollback()
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                Transazione.Rollback()
                                                                ' The enterprise service was not found under the
                                                                ' given service group.
                                                                Ritorno = -132
                                                            End If
                                                        Else
                                                            Transazione.Rollback()
                                                            Ritorno = -1
                                                        End If
                                                    Else
                                                        Transazione.Rollback()
                                                        ' The service group was not found under the
                                                        ' organization.
                                                        Ritorno = -131
                                                    End If
                                                Else
                                                    Transazione.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                Transazione.Rollback()
                                                ' The organization exists but belongs to a different
                                                ' home server.
                                                Ritorno = -6
                                            End If
                                        Else
                                            Transazione.Rollback()
                                            ' The organization row is missing, or
                                            ' SIDOrganizzazione equals GUID_NULLO.
                                            Ritorno = -5
                                        End If
                                    Else
                                        Transazione.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    Transazione.Rollback()
                                    ' Configurazione reports an update in progress, or it has no
                                    ' row.
                                    Ritorno = -4
                                End If
                            Else
                                Transazione.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            Transazione.Rollback()
                            ' The LX001 output did not match the year-derived value.
                            Ritorno = -3
                        End If
                    Else
                        Transazione.Rollback()
                        Ritorno = -1
                    End If
                Else
                    Transazione.Rollback()
                    Ritorno = -1
                End If
            Else
                Transazione.Rollback()
                ' The outermost Else pairs with step 1; the earlier -1 branches pair with steps 2
                ' and 3, and each followed a message already sent through the pipe.
                Ritorno = -1
            End If
            '*******************************************************************************
            '*** FINE. GESTIONE TRANSAZIONE TRA LE VARIE TABELLE DI QUESTA PROCEDURA SQL ***
            '*******************************************************************************

            Exit Sub
        Catch Errore As Exception
            ' Catches any failure outside the per-step Try blocks, such as a null read or a failed
            ' Open or BeginTransaction. The message adds "0000 - LP:" before the step, so a
            ' failure during step 5 reads "[" + Tipo + " - 0000 - LP: 0005] - " + text.
            StringaErrore = "[" + Tipo.ToString + " - 0000 - LP: " + Right("0000" & lPuntoDiErrore.ToString, 4) + "] - " + Errore.Message
            myPipe.Send(StringaErrore.ToString)

            ' An open reader is closed first, so that none is still active on the connection when
            ' the rollback command is issued.
            If Not DBReader Is Nothing AndAlso Not DBReader.IsClosed Then DBReader.Close()
            '*** ABORT TRANSAZIONE
            If Not Transazione Is Nothing Then Transazione.Rollback()
            ' Every unexpected exception is reported to the caller as -1, the same code used for
            ' the handled step failures.
            Ritorno = -1

        Finally
            ' The Finally block closes the connection on every path. DBConn is Nothing only on the
            ' rights-test exit or when the constructor failed, and the check skips those cases.
            If Not DBConn Is Nothing Then DBConn.Close()
        End Try

    End Sub

End Class
