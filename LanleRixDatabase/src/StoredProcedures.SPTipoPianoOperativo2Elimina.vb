' Deletes one TipiPianoOperativo2 row, identified by organization, first-level type and
' second-level type, from inside SQL Server as a CLR stored procedure. Before the delete it runs a
' chain of checks, all on one context connection and inside one transaction. The checks run in a
' fixed order: server name and login SID, the LX001 stored procedure checked against date-derived
' numbers, the Configurazione update flag, the organization row and its HomeServer, the system
' first-level type, rows in TipiPianoOperativo3, and finally whether the target row exists. The
' first failing check rolls the transaction back and sets Ritorno to its own negative code, so
' later checks never run. Only when every check passes is the delete run and committed, with
' Ritorno set to 3; exception text goes to the caller through SqlContext.Pipe and into
' StringaErrore.
Imports System.Math

Imports Microsoft.SqlServer.Server

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.Funzioni_di_conversione

Partial Public Class StoredProcedures

#Region "TIPO PIANO OPERATIVO 2"

    ''' <summary>
    ''' Ritorno and StringaErrore are output parameters. StringaErrore is only assigned inside the
    ''' exception handlers, as the exception message followed by the procedure name and a four-digit
    ''' step code from 0001 to 0008 that shows which command failed. The three SqlGuid inputs pick
    ''' the row to delete and are always passed as typed parameters, never joined into SQL text.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoPianoOperativo2Elimina(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, <Out()> ByRef StringaErrore As SqlTypes.SqlString, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoPianoOperativo1 As SqlTypes.SqlGuid, ByVal SIDTipoPianoOperativo2 As SqlTypes.SqlGuid)

        'Valori di ritorno
        ' 3 tutto OK 
        '-1 errore generico
        '-2 scadenza licenza
        '-3 errore di autorizzazioni
        '-4 sistema in configurazione (ko momentaneo utenti)
        '-5 organizzazione inesistente
        '-6 home server errato
        '-7 sistema
        '-8 dipendente dagli altri archivi
        '-9 l'elemento non è creato in questa organizzazione

        Dim ProcName As TipoProcedura = TipoProcedura.POSTICIPATO_SPTipoPianoOperativo2Elimina

        ' One connection and one transaction are shared by every command below. Each SqlCommand
        ' has its Transaction set because ADO.NET rejects a command on a connection with a pending
        ' local transaction unless the command is enlisted in it.
        Dim cmdConnection As SqlConnection
        Dim cmdTrans As SqlTransaction

        '-------------------------
        '--- Dichiarazione Query
        Dim Stringa As String
        ' Reassigned for each step, so only one command is in use at a time.
        Dim Comando As SqlCommand

        '-----------------------------------------------------

        'Dichiarazione Parametri
        Dim cmdParam6 As SqlParameter
        Dim cmdParam7 As SqlParameter
        Dim cmdParam8 As SqlParameter

        Dim NomeParametro As String

        ' Set to True by any caught exception. Every following block tests it, so after the first
        ' failure no more SQL runs and control falls to the matching rollback branch.
        Dim ErroreSuTransazione As Boolean

        ' Reused for each query and closed before the next command is created, because the context
        ' connection cannot hold more than one open reader at a time.
        Dim Lettore As SqlDataReader

        ' Starts True so that a missing Configurazione row is handled as a system under update.
        Dim ConfigurazioneInAggiornamento As Boolean = True
        ' Holds the upper-cased, trimmed @@servername, which is later compared with the
        ' organization's HomeServer.
        Dim OrganizzazioneSistema As String = ""
        Dim NomeOrganizzazione As String = ""

        ' Receives the SID of the original login, read as varbinary by the first query.
        Dim HomeServer(85) As Byte

        '-----------------------------------------------------

        Dim x As Integer
        Dim y As Integer
        ' Holds the integer that LX001 returns in @O_P04.
        Dim OA As Integer

        ' The pipe sends each exception message straight to the calling client, in addition to
        ' StringaErrore.
        Dim MessaggioRitorno As SqlPipe
        MessaggioRitorno = SqlContext.Pipe

        Comando = Nothing

        ErroreSuTransazione = False

#Region " StoredProcedure"

        ' The clock is read once so that the day, month and year used in the LX001 check all come
        ' from the same instant; reading it again could cross midnight or a year boundary between
        ' steps.
        Dim OggiECCOCI As Date
        OggiECCOCI = Date.Now

        ' The day of the month is scaled and reduced modulo DIVISORE1. For example, on the 15th x
        ' is (15 * MOLTIPLICATORE) Mod DIVISORE1, and it is sent to LX001 as @I_P01.
        x = (DatePart(DateInterval.Day, _
                      OggiECCOCI) * MOLTIPLICATORE) Mod DIVISORE1

        ' The month is reduced the same way with DIVISORE2. In March y is (3 * MOLTIPLICATORE) Mod
        ' DIVISORE2, and it is sent as @I_P02.
        y = (DatePart(DateInterval.Month, _
                      OggiECCOCI) * MOLTIPLICATORE) Mod DIVISORE2

        '-----------------------------------------------------

        cmdConnection = New SqlConnection("context connection=true")
        ' The context connection runs in the caller's own session, so the transaction opened next
        ' lives inside that session and no connection string is needed.
        cmdConnection.Open()

        'BeginTransaction
        cmdTrans = cmdConnection.BeginTransaction()

#Region " Inizio Codice "

        ' The first step reads the server name and the SID of the login that started the session;
        ' original_login() keeps reporting that first login even after impersonation.
        Stringa = "select @@servername, suser_sid(original_login())"
        Comando = New SqlCommand(Stringa, cmdConnection)
        Comando.Transaction = cmdTrans
        Try
            Lettore = Comando.ExecuteReader
        Catch excErrore As System.Exception
            ErroreSuTransazione = True
            ' Step 0001: if this query fails, every later step is skipped and the outermost
            ' rollback sets -1.
            StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0001)"
            MessaggioRitorno.Send(StringaErrore.ToString)
        End Try

        If Not (ErroreSuTransazione) Then

            With Lettore
                If (.HasRows) Then
                    .Read()
                    ' If HasRows is false, OrganizzazioneSistema stays empty and HomeServer keeps
                    ' its initial zeroed array.
                    OrganizzazioneSistema = UCase(Trim(.GetString(0)))
                    Try
                        ' suser_sid can return NULL, which makes this cast throw; a fixed SID
                        ' literal converted by StringToBinary is then used instead.
                        HomeServer = CType(.GetValue(1), Byte())
                    Catch excErrore As System.Exception
                        HomeServer = StringToBinary("0x010100000000000512000000")
                    End Try
                End If

                ' Closing the reader here frees the connection for the LX001 call.
                .Close()
            End With

            Try
                ' LX001 is called as a stored procedure inside the same transaction; a failure
                ' while setting up the command is step 0002.
                Comando = New SqlCommand("LX001", cmdConnection)
                Comando.CommandType = CommandType.StoredProcedure

                Comando.Transaction = cmdTrans
            Catch excErrore As System.Exception
                ErroreSuTransazione = True
                StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0002)"
                MessaggioRitorno.Send(StringaErrore.ToString)
            End Try

            If Not (ErroreSuTransazione) Then


                Dim IDChiave As SqlParameter

                ' Parameters bind by name, so the crossed variable names cmdParam8 and cmdParam7
                ' do not change which value reaches @I_P02 and @I_P03.
                NomeParametro = "@I_P01"
                cmdParam6 = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                cmdParam6.Value = x
                cmdParam6.Direction = ParameterDirection.Input

                NomeParametro = "@I_P02"
                cmdParam8 = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                cmdParam8.Value = y
                cmdParam8.Direction = ParameterDirection.Input

                NomeParametro = "@I_P03"
                cmdParam7 = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                ' The TipoProcedura enum member is sent as its integer value.
                cmdParam7.Value = ProcName
                cmdParam7.Direction = ParameterDirection.Input

                ' This output parameter is read into OA after the call.
                NomeParametro = "@O_P04"
                IDChiave = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                IDChiave.Direction = ParameterDirection.Output

                Try
                    ' Step 0003: a failure here ends with -1.
                    Comando.ExecuteNonQuery()
                Catch excErrore As System.Exception
                    ErroreSuTransazione = True
                    StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0003)"
                    MessaggioRitorno.Send(StringaErrore.ToString)
                End Try

                If Not (ErroreSuTransazione) Then

                    OA = CInt(IDChiave.Value)

                    ' The procedure goes on only when LX001's answer equals the year scaled by
                    ' MOLTIPLICATORE and reduced modulo DIVISORECORRETTO, that is (Y *
                    ' MOLTIPLICATORE) Mod DIVISORECORRETTO for year Y. Any other answer rolls back
                    ' with -3.
                    If OA = ((DatePart(DateInterval.Year, OggiECCOCI) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                        ' Step 0004 reads the global update flag; if the table holds several rows,
                        ' only the first is read.
                        Stringa = "select InAggiornamento from Configurazione"
                        Comando = New SqlCommand(Stringa, cmdConnection)
                        Comando.Transaction = cmdTrans
                        Try
                            Lettore = Comando.ExecuteReader
                        Catch excErrore As System.Exception
                            ErroreSuTransazione = True
                            StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0004)"
                            MessaggioRitorno.Send(StringaErrore.ToString)
                        End Try

                        If Not (ErroreSuTransazione) Then

                            With Lettore
                                If (.HasRows) Then
                                    .Read()
                                    ' GetBoolean needs a non-null bit value in the first column.
                                    ConfigurazioneInAggiornamento = .GetBoolean(0)
                                Else
                                    ConfigurazioneInAggiornamento = True
                                End If
                                .Close()
                            End With

                            ' While the flag is set, the procedure does no work and returns -4.
                            If Not (ConfigurazioneInAggiornamento) Then

                                Dim SO As Guid

                                ' GUID_NULLO marks "not found", so the comparison below fails when
                                ' the organization row is missing.
                                SO = GUID_NULLO
                                Stringa = "select SIDOrganizzazione, HomeServer"
                                Stringa += " from Organizzazioni"
                                Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
                                Comando = New SqlCommand(Stringa, cmdConnection)
                                Comando.Transaction = cmdTrans
                                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                Try
                                    Lettore = Comando.ExecuteReader
                                Catch excErrore As System.Exception
                                    ErroreSuTransazione = True
                                    StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0005)"
                                    MessaggioRitorno.Send(StringaErrore.ToString)
                                End Try

                                If Not (ErroreSuTransazione) Then

                                    With Lettore
                                        If (.HasRows) Then
                                            .Read()
                                            ' The HomeServer column is read with GetString, so it
                                            ' must hold a non-null string.
                                            SO = .GetGuid(0)
                                            NomeOrganizzazione = UCase(Trim(.GetString(1)))
                                        End If
                                        .Close()
                                    End With

                                    ' The organization must exist and must not be the null GUID. A
                                    ' null SqlGuid input makes the comparison SqlBoolean.Null,
                                    ' which If treats as not true, so that case also ends with -5.
                                    If ((CType(SO, SqlGuid) = SIDOrganizzazione) And (SIDOrganizzazione <> GUID_NULLO)) Then

                                        ' The organization must belong to this server: its
                                        ' HomeServer must match @@servername, ignoring case and
                                        ' surrounding spaces, or be blank. Otherwise the result is
                                        ' -6.
                                        If ((NomeOrganizzazione = OrganizzazioneSistema) Or (Trim(NomeOrganizzazione) = "")) Then

                                            ' Rows under the system first-level type are not
                                            ' deleted here; passing GUID_SISTEMA gives -7.
                                            If (SIDTipoPianoOperativo1 <> GUID_SISTEMA) Then

                                                ' Step 0006 looks for rows in TipiPianoOperativo3
                                                ' with the same organization and the same two type
                                                ' keys.
                                                SO = GUID_NULLO
                                                Stringa = "select SIDOrganizzazione"
                                                Stringa = Stringa & " from TipiPianoOperativo3"
                                                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                Stringa = Stringa & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                Stringa = Stringa & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                Comando = New SqlCommand(Stringa, cmdConnection)
                                                Comando.Transaction = cmdTrans
                                                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
                                                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
                                                Try
                                                    Lettore = Comando.ExecuteReader
                                                Catch excErrore As System.Exception
                                                    ErroreSuTransazione = True
                                                    StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0006)"
                                                    MessaggioRitorno.Send(StringaErrore.ToString)
                                                End Try

                                                If Not (ErroreSuTransazione) Then
                                                    With Lettore
                                                        If (.HasRows) Then
                                                            .Read()
                                                            SO = .GetGuid(0)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' A matching TipiPianoOperativo3 row sets SO to the
                                                    ' organization, so the delete goes on only when no
                                                    ' such row exists; otherwise the transaction rolls
                                                    ' back with -9.
                                                    If (CType(SO, SqlGuid) <> SIDOrganizzazione) Then

                                                        ' Step 0007 checks that the target
                                                        ' TipiPianoOperativo2 row exists for this
                                                        ' organization before deleting it.
                                                        SO = GUID_NULLO
                                                        Stringa = "select SIDOrganizzazione"
                                                        Stringa = Stringa & " from TipiPianoOperativo2"
                                                        Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                        Stringa = Stringa & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                        Stringa = Stringa & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                        Comando = New SqlCommand(Stringa, cmdConnection)
                                                        Comando.Transaction = cmdTrans
                                                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                        Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
                                                        Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
                                                        Try
                                                            Lettore = Comando.ExecuteReader
                                                        Catch excErrore As System.Exception
                                                            ErroreSuTransazione = True
                                                            StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0007)"
                                                            MessaggioRitorno.Send(StringaErrore.ToString)
                                                        End Try

                                                        If Not (ErroreSuTransazione) Then

                                                            With Lettore
                                                                If (.HasRows) Then
                                                                    .Read()
                                                                    SO = .GetGuid(0)
                                                                End If
                                                                .Close()
                                                            End With

                                                            ' If no such row exists, SO stays GUID_NULLO and
                                                            ' this branch ends with -8.
                                                            If (CType(SO, SqlGuid) = SIDOrganizzazione) Then

                                                                If Not (ErroreSuTransazione) Then
                                                                    ' Step 0008 deletes using the same three keys as the
                                                                    ' existence check.
                                                                    Stringa = "delete from TipiPianoOperativo2"
                                                                    Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                    Stringa = Stringa & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                                    Stringa = Stringa & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                                    Comando = New SqlCommand(Stringa, cmdConnection)
                                                                    Comando.Transaction = cmdTrans
                                                                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                                    Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
                                                                    Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
                                                                    Try
                                                                        Comando.ExecuteNonQuery()
                                                                    Catch excErrore As System.Exception
                                                                        ErroreSuTransazione = True
                                                                        StringaErrore = excErrore.Message & " (" & ProcName.ToString & " - 0008)"
                                                                        MessaggioRitorno.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Not (ErroreSuTransazione) Then
                                                                        'Eseguo CommitTransaction
                                                                        cmdTrans.Commit()
                                                                        ' 3 is the only success code, and it is set only
                                                                        ' after Commit returns.
                                                                        Ritorno = 3

                                                                    Else
                                                                        'Eseguo RollBackTransaction
                                                                        cmdTrans.Rollback()
                                                                        ' A failed delete is rolled back, so the table is
                                                                        ' left as it was.
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    'Eseguo RollBackTransaction
                                                                    cmdTrans.Rollback()
                                                                    Ritorno = -1
                                                                End If

                                                            Else
                                                                'Eseguo RollBackTransaction
                                                                cmdTrans.Rollback()
                                                                Ritorno = -8
                                                            End If

                                                        Else
                                                            'Eseguo RollBackTransaction
                                                            cmdTrans.Rollback()
                                                            Ritorno = -1
                                                        End If

                                                    Else
                                                        'Eseguo RollBackTransaction
                                                        cmdTrans.Rollback()
                                                        Ritorno = -9
                                                    End If
                                                Else
                                                    'Eseguo RollBackTransaction
                                                    cmdTrans.Rollback()
                                                    Ritorno = -1
                                                End If

                                            Else
                                                'Eseguo RollBackTransaction
                                                cmdTrans.Rollback()
                                                Ritorno = -7
                                            End If

                                        Else
                                            'Eseguo RollBackTransaction
                                            cmdTrans.Rollback()
                                            Ritorno = -6
                                        End If

                                    Else
                                        'Eseguo RollBackTransaction
                                        cmdTrans.Rollback()
                                        Ritorno = -5
                                    End If

                                Else
                                    'Eseguo RollBackTransaction
                                    cmdTrans.Rollback()
                                    Ritorno = -1
                                End If

                            Else
                                'Eseguo RollBackTransaction
                                cmdTrans.Rollback()
                                Ritorno = -4
                            End If

                        Else
                            'Eseguo RollBackTransaction
                            cmdTrans.Rollback()
                            Ritorno = -1
                        End If

                    Else
                        'Eseguo RollBackTransaction
                        cmdTrans.Rollback()
                        ' Reached when LX001's answer differs from the year-based value.
                        Ritorno = -3
                    End If

                Else
                    'Eseguo RollBackTransaction
                    cmdTrans.Rollback()
                    Ritorno = -1
                End If

            Else
                'Eseguo RollBackTransaction
                cmdTrans.Rollback()
                Ritorno = -1
            End If

        Else
            'Eseguo RollBackTransaction
            cmdTrans.Rollback()
            Ritorno = -1
        End If
        ' Disposing closes the context connection after the branch taken above has committed or
        ' rolled back the transaction.
        cmdConnection.Dispose()
#End Region

#End Region 'StoredProcedure

    End Sub

#End Region 'TIPO PIANO OPERATIVO 2

End Class
