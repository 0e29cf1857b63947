' Creates or updates one row of ContrattiTipiCopertura as a SQL CLR stored procedure, doing all
' its work in a single transaction on the caller's context connection. It first reads the current
' server name and login SID. It then checks a value returned by the stored procedure LX001 against
' one derived from the current year, and confirms that Configurazione is not flagged as updating.
' Next it confirms, in turn, that the organization exists and is homed on this server (or has no
' home server), and that the supplier and the contract exist under it. When SIDCopertura is the
' null GUID it inserts a row under a fresh GUID; otherwise it updates the row only if that row
' already exists. Each step runs only if the one before it succeeded, so the branches nest: every
' failure rolls back and sets its own Ritorno, while success commits and returns 1 for insert or 2
' for update.
Imports Microsoft.SqlServer.Server
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.Funzioni_Visual_Basic.AAA_Funzioni_Visual_Basic

Partial Public Class StoredProcedures

    ' tabella ContrattiTipiCopertura

    <SqlProcedure()> _
    Public Shared Sub SPCoperturaCreaOModifica( _
                <Out()> ByRef Ritorno As SqlInt32, _
                <Out()> ByRef StringaErrore As SqlString, _
                ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                ByVal SIDOrganizzazione As SqlGuid, _
                ByVal SIDFornitore As SqlGuid, _
                ByVal SIDContratto As SqlGuid, _
                ByVal SIDCopertura As SqlGuid, _
                ByVal DescrizioneCopertura As SqlString, _
                ByVal SwDisabled As SqlBoolean _
        )

        ' *************************************************************************************************
        ' gestione: LanleRix
        ' ambiente: 2005 SQLDMO VB.NET
        ' oggetto: Stored Procedure
        ' nome: CoperturaCreaOModifica
        ' *************************************************************************************************

        Dim WKTipoProcedura As TipoProcedura = TipoProcedura.SPCoperturaCreaOModifica

        ' Begun right after the connection opens. Every command below is enlisted in it, and each
        ' inner branch ends with one Commit or one Rollback.
        Dim TransazioneInCorso As SqlClient.SqlTransaction

        ' Step counter, set before each database call so that error messages name the step that
        ' failed. Right("0000" & i, 4) pads it, so 7 becomes 0007 and 10 becomes 0010.
        Dim i As Short = 0

        ' These are the parameters of the LX001 call: three integer inputs (day value, month
        ' value, procedure type) and one integer output, which is read back as Anno.
        Dim Parametro1 As SqlParameter
        Dim Parametro2 As SqlParameter
        Dim Parametro3 As SqlParameter
        Dim Parametro4 As SqlParameter

        Dim WKNomeCampo As String

        ' Day and month of WKDataModifica, each multiplied by MOLTIPLICATORE and reduced modulo
        ' its own divisor before being passed to LX001.
        Dim WKGiorno As Integer
        Dim WKMese As Integer

        ' Taken once, so that the LX001 inputs, the year check and the DataModifica written to the
        ' row all come from the same instant.
        Dim WKDataModifica As DateTime

        ' HomeServer of the organization, uppercased and trimmed. It stays empty when the
        ' organization row is missing.
        Dim WKServerCopertura As String = ""

        ' Reused by every lookup as a found flag. It is reset to GUID_NULLO before a query and
        ' overwritten with the first column of the first row, so it equals SIDOrganizzazione only
        ' when a matching row exists.
        Dim SIDOrganizzazioneCopertura As Guid

        ' Set by any step whose call throws. Each following step checks it and is skipped, and the
        ' enclosing Else branch rolls back with -1.
        Dim Errore As Boolean

        Dim MySqlPipe As SqlPipe = SqlContext.Pipe

        ' A new command is created for each statement. Only the connection is disposed in Finally.
        Dim MyCommand As SqlCommand = Nothing
        Dim MyConnection As SqlConnection = Nothing

        Dim Anno As Integer

        Dim MyReader As SqlDataReader = Nothing

        ' Starts as True, so the write stays blocked unless Configurazione is actually read and
        ' its flag is False.
        Dim SwAggiornamentoInCorso As Boolean = True

        Dim WKStringaProvvisoria As String

        ' Server name from @@servername, uppercased and trimmed so that it compares with
        ' HomeServer on the same terms.
        Dim WKServerName As String = ""

        ' An 86-byte buffer whose whole contents are replaced by the SID read in step 1, or by the
        ' fallback constant. It is what gets written as SIDOperatoreModifica.
        Dim WKSIDSqlServer(85) As Byte

        Try

            ' When the caller only tests execution rights, this returns 23 with an empty error
            ' string before any connection is opened or any data touched.
            If SwTestaDirittiEsecuzione = True Then

                StringaErrore = ""
                Ritorno = 23

                Exit Sub

            End If

            WKDataModifica = DateTime.Now

            ' calcolo del Giorno e del Mese

            WKGiorno = (DatePart(DateInterval.Day, WKDataModifica) * MOLTIPLICATORE) Mod DIVISORE1
            ' The month uses DIVISORE2, not DIVISORE1. Both results are passed on unchanged as
            ' @I_P01 and @I_P02.
            WKMese = (DatePart(DateInterval.Month, WKDataModifica) * MOLTIPLICATORE) Mod DIVISORE2

            ' startup

            ' troncamento variabili

            DescrizioneCopertura = Left(DescrizioneCopertura, 255)

            ' apertura della connessione a...

            MyConnection = New SqlClient.SqlConnection("context connection=true")

            ' Apre la connessione al database.
            MyConnection.Open()

            ' begin transaction 1

            TransazioneInCorso = MyConnection.BeginTransaction()

            ' SELECT

            ' lettura del nome del server sql corrente

            WKStringaProvvisoria = "select @@servername, suser_sid(original_login())"

            ' Step 1 reads the server name and the SID of the original login. Both feed the
            ' home-server check and the audit column.
            MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
            ' Every command must carry the transaction explicitly, because a command on a
            ' connection with a pending local transaction fails without it.
            MyCommand.Transaction = TransazioneInCorso

            i = 1

            Try

                ' A failure here only sets Errore and reports it. The Else branch at the end of
                ' this block then rolls back with -1.
                MyReader = MyCommand.ExecuteReader()

            Catch ex As Exception

                Errore = True

                ' Message format: [procedure name - step padded to four digits] - exception text.
                ' The same format is used at every step below.
                StringaErrore = "[" & _
                                WKTipoProcedura.ToString & " - " & _
                                Right("0000" & i.ToString, 4) & "] - " & ex.Message

                ' Sent to the client through the pipe at once, and also kept in StringaErrore for
                ' the caller.
                MySqlPipe.Send(StringaErrore.ToString)

            End Try

            If Errore = False Then

                With MyReader

                    ' With no row, WKServerName stays empty and the SID buffer is left as it was.
                    If .HasRows = True Then

                        .Read()

                        WKServerName = UCase(Trim(.GetString(0)))

                        Try

                            ' GetValue returns an Object that is converted to a byte array. If
                            ' that conversion fails, for example because suser_sid returned NULL,
                            ' the fixed binary constant below is used instead.
                            WKSIDSqlServer = .GetValue(1)

                        Catch ex As Exception

                            WKSIDSqlServer = StringToBinary("0x010100000000000512000000")

                        End Try

                    End If

                    ' The reader must be closed before the next command can run on the same
                    ' connection.
                    .Close()

                End With

                i = 2

                Try

                    ' Step 2 only builds the call to LX001 as a stored procedure. Its parameters
                    ' are added next, and their names must match those declared by LX001.
                    MyCommand = New SqlCommand("LX001", MyConnection)

                    MyCommand.CommandType = CommandType.StoredProcedure

                    MyCommand.Transaction = TransazioneInCorso

                Catch ex As Exception

                    Errore = True

                    StringaErrore = "[" & _
                                    WKTipoProcedura.ToString & " - " & _
                                    Right("0000" & i.ToString, 4) & "] - " & ex.Message

                    MySqlPipe.Send(StringaErrore.ToString)

                End Try

                If Errore = False Then

                    ' parametro 01

                    WKNomeCampo = "@I_P01"

                    Parametro1 = MyCommand.Parameters.Add(WKNomeCampo, SqlDbType.Int)
                    Parametro1.Value = WKGiorno
                    Parametro1.Direction = ParameterDirection.Input

                    ' parametro 02

                    WKNomeCampo = "@I_P02"

                    Parametro2 = MyCommand.Parameters.Add(WKNomeCampo, SqlDbType.Int)
                    Parametro2.Value = WKMese
                    Parametro2.Direction = ParameterDirection.Input

                    ' parametro 03

                    WKNomeCampo = "@I_P03"

                    Parametro3 = MyCommand.Parameters.Add(WKNomeCampo, SqlDbType.Int)
                    ' The TipoProcedura value of this procedure is sent as an Int, alongside the
                    ' day and month values.
                    Parametro3.Value = WKTipoProcedura
                    Parametro3.Direction = ParameterDirection.Input

                    ' parametro 04

                    WKNomeCampo = "@O_P04"

                    Parametro4 = MyCommand.Parameters.Add(WKNomeCampo, SqlDbType.Int)
                    ' Output only, so no value is assigned. After execution, its Value holds what
                    ' LX001 returned.
                    Parametro4.Direction = ParameterDirection.Output

                    i = 3

                    Try

                        ' esecuzione della SP

                        MyCommand.ExecuteNonQuery()

                    Catch ex As Exception

                        Errore = True

                        StringaErrore = "[" & _
                                        WKTipoProcedura.ToString & " - " & _
                                        Right("0000" & i.ToString, 4) & "] - " & ex.Message

                        MySqlPipe.Send(StringaErrore.ToString)

                    End Try

                    If Errore = False Then

                        ' If LX001 leaves the output as DBNull, this conversion throws and the
                        ' outer handler rolls back with -1.
                        Anno = Parametro4.Value

                        ' Continues only when LX001 returns (current year * MOLTIPLICATORE) Mod
                        ' DIVISORECORRETTO. Any other value rolls back with Ritorno -3.
                        If Anno = (DatePart(DateInterval.Year, WKDataModifica) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            ' select

                            WKStringaProvvisoria = "select InAggiornamento" & _
                                                   " from Configurazione"

                            ' Step 4 reads the InAggiornamento flag. Only the first row returned
                            ' is used.
                            MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                            MyCommand.Transaction = TransazioneInCorso

                            ' SELECT

                            i = 4

                            Try

                                MyReader = MyCommand.ExecuteReader()

                            Catch ex As Exception

                                Errore = True

                                StringaErrore = "[" & _
                                                WKTipoProcedura.ToString & " - " & _
                                                Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                MySqlPipe.Send(StringaErrore.ToString)

                            End Try

                            If Errore = False Then

                                With MyReader

                                    If .HasRows = True Then

                                        .Read()

                                        ' A NULL flag makes GetBoolean throw, which ends in the
                                        ' outer handler with -1.
                                        SwAggiornamentoInCorso = .GetBoolean(0)

                                    Else

                                        ' No row means the flag is treated as set, so the request
                                        ' is refused with -4.
                                        SwAggiornamentoInCorso = True

                                    End If

                                    .Close()

                                End With

                                ' select

                                If SwAggiornamentoInCorso = False Then

                                    ' Reset so that a missing organization leaves the value at
                                    ' GUID_NULLO and fails the check below.
                                    SIDOrganizzazioneCopertura = GUID_NULLO

                                    WKStringaProvvisoria = "select SIDOrganizzazione, HomeServer"
                                    WKStringaProvvisoria = WKStringaProvvisoria & " from Organizzazioni"
                                    ' The GUID is embedded as quoted text in its standard
                                    ' hyphenated form.
                                    WKStringaProvvisoria = WKStringaProvvisoria & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                                    MyCommand.Transaction = TransazioneInCorso

                                    ' SELECT

                                    i = 5

                                    Try

                                        MyReader = MyCommand.ExecuteReader()

                                    Catch ex As Exception

                                        Errore = True

                                        StringaErrore = "[" & _
                                                        WKTipoProcedura.ToString & " - " & _
                                                        Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                        MySqlPipe.Send(StringaErrore.ToString)

                                    End Try

                                    If Errore = False Then

                                        With MyReader

                                            If .HasRows = True Then

                                                .Read()

                                                ' Only the first row is read. HomeServer is
                                                ' normalized the same way as WKServerName.
                                                SIDOrganizzazioneCopertura = .GetGuid(0)

                                                WKServerCopertura = UCase(Trim(.GetString(1)))

                                            End If

                                            .Close()

                                        End With

                                        ' The test against GUID_NULLO matters because, when the
                                        ' caller passes the null GUID and no row is found, both
                                        ' sides are GUID_NULLO and would otherwise match. Either
                                        ' failure gives -5.
                                        If SIDOrganizzazioneCopertura = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                            ' Writes are allowed only for an organization homed on
                                            ' this server or with no home server. For example, a
                                            ' HomeServer of ' srv01 ' matches @@servername 'SRV01'
                                            ' after trimming and uppercasing; any other name gives
                                            ' -6.
                                            If WKServerCopertura = WKServerName Or Trim(WKServerCopertura) = "" Then

                                                ' Reset before step 6 so the supplier lookup starts
                                                ' from not found.
                                                SIDOrganizzazioneCopertura = GUID_NULLO

                                                WKStringaProvvisoria = "select SIDOrganizzazione"
                                                WKStringaProvvisoria = WKStringaProvvisoria & " from Fornitori"
                                                WKStringaProvvisoria = WKStringaProvvisoria & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                ' Step 6 requires the supplier to belong to this
                                                ' organization. No row gives -47.
                                                WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"


                                                MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                                                MyCommand.Transaction = TransazioneInCorso

                                                ' SELECT

                                                i = 6

                                                Try

                                                    MyReader = MyCommand.ExecuteReader()

                                                Catch ex As Exception

                                                    Errore = True

                                                    StringaErrore = "[" & _
                                                                    WKTipoProcedura.ToString & " - " & _
                                                                    Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                                    MySqlPipe.Send(StringaErrore.ToString)

                                                End Try

                                                If Errore = False Then

                                                    With MyReader

                                                        If .HasRows = True Then

                                                            .Read()

                                                            SIDOrganizzazioneCopertura = .GetGuid(0)

                                                        End If

                                                        .Close()

                                                    End With

                                                    ' The organization is already known to be non-null
                                                    ' here, so equality means only that the supplier row
                                                    ' was found.
                                                    If SIDOrganizzazioneCopertura = SIDOrganizzazione Then

                                                        SIDOrganizzazioneCopertura = GUID_NULLO

                                                        WKStringaProvvisoria = "select SIDOrganizzazione"
                                                        WKStringaProvvisoria = WKStringaProvvisoria & " from  Contratti"
                                                        WKStringaProvvisoria = WKStringaProvvisoria & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                        WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                                        ' Step 7 checks the contract under the same
                                                        ' organization and supplier. No row gives -10.
                                                        WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDContratto = '" & SIDContratto.ToString & "'"

                                                        MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                                                        MyCommand.Transaction = TransazioneInCorso

                                                        ' SELECT

                                                        i = 7

                                                        Try

                                                            MyReader = MyCommand.ExecuteReader()

                                                        Catch ex As Exception

                                                            Errore = True

                                                            StringaErrore = "[" & _
                                                                            WKTipoProcedura.ToString & " - " & _
                                                                            Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                                            MySqlPipe.Send(StringaErrore.ToString)

                                                        End Try

                                                        If Errore = False Then

                                                            With MyReader

                                                                If .HasRows = True Then

                                                                    .Read()

                                                                    SIDOrganizzazioneCopertura = .GetGuid(0)

                                                                End If

                                                                .Close()

                                                            End With

                                                            ' All three parent rows exist. From here the path
                                                            ' depends only on whether a coverage GUID was
                                                            ' supplied.
                                                            If SIDOrganizzazioneCopertura = SIDOrganizzazione Then
                                                                ' verificare se inserZione o aggiornamento

                                                                If SIDCopertura = GUID_NULLO Then

                                                                    ' inserimento nuova Copertura

                                                                    ' creazione del nuovo SID

                                                                    SIDCopertura = Guid.NewGuid

                                                                    ' insert

                                                                    WKStringaProvvisoria = "insert into ContrattiTipiCopertura"
                                                                    ' Insert path: the new row gets the freshly
                                                                    ' generated GUID. SIDCopertura is ByVal, so that
                                                                    ' GUID is not passed back to the caller.
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " (SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura, DescrizioneCopertura, SwDisabled,"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & "   SIDOperatoreModifica, DataModifica)"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " '" & SIDFornitore.ToString & "',"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " '" & SIDContratto.ToString & "',"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " '" & SIDCopertura.ToString & "',"
                                                                    ' The description goes in as a parameter, already
                                                                    ' cut to its first 255 characters; a 300-character
                                                                    ' text is stored as its first 255.
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " @DescrizioneCopertura,"
                                                                    ' SwDisabled is written as its SqlByte text, so True
                                                                    ' becomes 1 and False becomes 0.
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & SwDisabled.ToSqlByte.ToString & ","
                                                                    ' The operator column receives the login SID from
                                                                    ' step 1 (or the fallback), and DataModifica
                                                                    ' receives the timestamp taken at the start.
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & BinaryToSQLString(WKSIDSqlServer) & ","
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & TimeToSQLString(WKDataModifica) & ")"

                                                                    MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                                                                    MyCommand.Transaction = TransazioneInCorso
                                                                    ' Bound here to fill the @DescrizioneCopertura
                                                                    ' placeholder in the statement text above.
                                                                    MyCommand.Parameters.AddWithValue("@DescrizioneCopertura", DescrizioneCopertura.ToString)

                                                                    i = 8

                                                                    Try

                                                                        MyCommand.ExecuteNonQuery()

                                                                    Catch ex As Exception

                                                                        Errore = True

                                                                        StringaErrore = "[" & _
                                                                                        WKTipoProcedura.ToString & " - " & _
                                                                                        Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                                                        MySqlPipe.Send(StringaErrore.ToString)

                                                                    End Try

                                                                    If Errore = False Then

                                                                        ' Commit happens only after the insert has
                                                                        ' succeeded. Ritorno 1 marks a creation.
                                                                        TransazioneInCorso.Commit()

                                                                        Ritorno = 1

                                                                    Else

                                                                        ' A failed insert, such as one hitting a duplicate
                                                                        ' key, is rolled back with -1, and its message is
                                                                        ' left in StringaErrore.
                                                                        TransazioneInCorso.Rollback()

                                                                        Ritorno = -1

                                                                    End If

                                                                Else

                                                                    ' modifica Copertura

                                                                    ' verificare se Copertura disponibile

                                                                    SIDOrganizzazioneCopertura = GUID_NULLO

                                                                    ' Update path: step 9 confirms the coverage row
                                                                    ' exists under the full four-part key before
                                                                    ' changing it.
                                                                    WKStringaProvvisoria = "select SIDOrganizzazione"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " from ContrattiTipiCopertura"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                    WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"

                                                                    MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                                                                    MyCommand.Transaction = TransazioneInCorso

                                                                    ' SELECT

                                                                    i = 9

                                                                    Try

                                                                        MyReader = MyCommand.ExecuteReader()

                                                                    Catch ex As Exception

                                                                        Errore = True

                                                                        StringaErrore = "[" & _
                                                                                        WKTipoProcedura.ToString & " - " & _
                                                                                        Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                                                        MySqlPipe.Send(StringaErrore.ToString)

                                                                    End Try

                                                                    If Errore = False Then

                                                                        With MyReader

                                                                            If .HasRows = True Then

                                                                                .Read()

                                                                                SIDOrganizzazioneCopertura = .GetGuid(0)

                                                                            End If

                                                                            .Close()

                                                                        End With

                                                                        ' No matching row means the coverage GUID does not
                                                                        ' exist for this contract, so the request is rolled
                                                                        ' back with -8.
                                                                        If SIDOrganizzazioneCopertura = SIDOrganizzazione Then

                                                                            ' update

                                                                            WKStringaProvvisoria = "update ContrattiTipiCopertura"
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & " set DescrizioneCopertura = @DescrizioneCopertura,"
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & "   SwDisabled = " & SwDisabled.ToSqlByte.ToString & ","
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & "   SIDOperatoreModifica = " & BinaryToSQLString(WKSIDSqlServer) & ","
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & "   DataModifica = " & TimeToSQLString(WKDataModifica)
                                                                            ' The update is keyed on the same four identifiers
                                                                            ' that step 9 just confirmed.
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                                                            WKStringaProvvisoria = WKStringaProvvisoria & "   and SIDCopertura = '" & SIDCopertura.ToString & "'"

                                                                            MyCommand = New SqlCommand(WKStringaProvvisoria, MyConnection)
                                                                            MyCommand.Transaction = TransazioneInCorso
                                                                            MyCommand.Parameters.AddWithValue("@DescrizioneCopertura", DescrizioneCopertura.ToString)

                                                                            i = 10

                                                                            Try

                                                                                MyCommand.ExecuteNonQuery()

                                                                            Catch ex As Exception

                                                                                Errore = True

                                                                                StringaErrore = "[" & _
                                                                                                WKTipoProcedura.ToString & " - " & _
                                                                                                Right("0000" & i.ToString, 4) & "] - " & ex.Message

                                                                                MySqlPipe.Send(StringaErrore.ToString)

                                                                            End Try

                                                                            If Errore = False Then

                                                                                ' Ritorno 2 marks a modification.
                                                                                TransazioneInCorso.Commit()

                                                                                Ritorno = 2

                                                                            Else

                                                                                TransazioneInCorso.Rollback()

                                                                                Ritorno = -1

                                                                            End If

                                                                        Else

                                                                            TransazioneInCorso.Rollback()

                                                                            Ritorno = -8

                                                                        End If

                                                                    Else

                                                                        ' Each -1 branch from here outward pairs with a step
                                                                        ' whose call threw. That step's message has already
                                                                        ' been sent and stored.
                                                                        TransazioneInCorso.Rollback()

                                                                        Ritorno = -1

                                                                    End If

                                                                End If

                                                            Else

                                                                TransazioneInCorso.Rollback()

                                                                Ritorno = -10

                                                            End If

                                                        Else

                                                            TransazioneInCorso.Rollback()

                                                            Ritorno = -1

                                                        End If

                                                    Else

                                                        TransazioneInCorso.Rollback()

                                                        Ritorno = -47

                                                    End If

                                                Else

                                                    TransazioneInCorso.Rollback()

                                                    Ritorno = -1

                                                End If

                                            Else

                                                TransazioneInCorso.Rollback()

                                                Ritorno = -6

                                            End If

                                        Else

                                            TransazioneInCorso.Rollback()

                                            Ritorno = -5

                                        End If

                                    Else

                                        TransazioneInCorso.Rollback()

                                        Ritorno = -1

                                    End If

                                Else

                                    TransazioneInCorso.Rollback()

                                    Ritorno = -4

                                End If

                            Else

                                TransazioneInCorso.Rollback()

                                Ritorno = -1

                            End If

                        Else

                            TransazioneInCorso.Rollback()

                            Ritorno = -3

                        End If

                    Else

                        ' Step 3: the LX001 execution itself threw.
                        TransazioneInCorso.Rollback()

                        Ritorno = -1

                    End If

                Else

                    ' Step 2: building the LX001 command threw.
                    TransazioneInCorso.Rollback()

                    Ritorno = -1

                End If

            Else

                ' Step 1: the server-name query threw.
                TransazioneInCorso.Rollback()

                Ritorno = -1

            End If

        Catch ex As Exception

            ' Unexpected exceptions, such as a failed Open or a cast error, are tagged with LP and
            ' the last step reached, e.g. [SPCoperturaCreaOModifica - 0000 - LP: 0005] - message.
            StringaErrore = "[" & _
                            WKTipoProcedura.ToString & " - " & _
                            "0000" & " - LP: " & _
                            Right("0000" & i.ToString, 4) & "] - " & ex.Message

            MySqlPipe.Send(StringaErrore.ToString)

            ' The transaction is Nothing when the failure came before BeginTransaction, so there
            ' is nothing to roll back.
            If TransazioneInCorso Is Nothing Then

            Else

                ' rollback

                If Not MyReader Is Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
                ' Any open reader is closed first so that it does not block the rollback on the
                ' same connection.
                TransazioneInCorso.Rollback()

            End If

            ' An unexpected failure reports -1, the same code as a failed step; only the LP tag in
            ' StringaErrore tells the two apart.
            Ritorno = -1

        Finally

            ' Disposing closes the context connection whether the procedure returned normally or
            ' through the handler.
            If MyConnection IsNot Nothing Then

                MyConnection.Dispose()

            End If

        End Try

        ' end

    End Sub

End Class
