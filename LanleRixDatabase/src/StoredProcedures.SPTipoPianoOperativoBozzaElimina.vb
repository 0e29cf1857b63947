' Deletes one draft operating-plan type, identified by an organization, three type SIDs and a
' description, along with its rows in two detail tables, as a SQL CLR stored procedure. All work
' runs on the context connection inside a single transaction, and each step runs only if every
' earlier step succeeded. The steps are: read the server name and login SID, call LX001 with
' date-derived inputs and check its output, check the Configurazione flag, check that the
' organization exists and belongs to this server, check that the draft exists, then delete the
' detail rows before the draft row. Every exit path sets Ritorno, committing with 3 only after all
' three deletes succeed and rolling back with a negative code otherwise. AggiungiParametriBozza
' supplies the five shared parameters to the draft lookup and to the three deletes.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server


Partial Public Class StoredProcedures



    ''' <summary>
    ''' Ritorno codes: 3 means deleted and committed; -1 means a SQL step threw; -3 means the LX001
    ''' output did not match; -4 means Configurazione flags an update or has no row; -5 means the
    ''' organization was not found or GUID_NULLO was passed; -6 means the organization is homed on
    ''' another server; -7 means the first type SID is GUID_SISTEMA; -210 means no matching draft.
    ''' StringaErrore is assigned only when a step throws.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoPianoOperativoBozzaElimina(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoPianoOperativo1 As SqlGuid, ByVal SIDTipoPianoOperativo2 As SqlGuid, ByVal SIDTipoPianoOperativo3 As SqlGuid, ByVal DescrizioneBozzaPianoOperativo As SqlString)
        ' TP is passed to LX001 as @I_P03 and its name is appended to every error message, so it
        ' identifies this procedure in both places.
        dim TP As TipoProcedura = TipoProcedura.POSTICIPATO_SPTipoPianoOperativoBozzaElimina
        dim Connessione as SqlClient.SqlConnection
        dim DataOdierna as DateTime
        dim Istruzione as string
        dim Comando as SqlClient.SqlCommand
        dim Lettore as SqlClient.SqlDataReader
        dim Parametro as SqlClient.SqlParameter
        dim Pipe As SqlPipe = SqlContext.Pipe()
        dim Errore as exception
        dim Errato as boolean
        dim CodiceTabella as string
        dim Server as string
        dim NomeParametro as string
        dim MeseOdierno as Integer
        dim GiornoOdierno as Integer
        dim InAggiornamento as boolean
        dim SidWindowsUtenteLoggato As Byte() = New Byte(85) {}
        dim ParametroOut As SqlClient.SqlParameter
        dim SIDTransazione as Guid
        dim Transazione2 as SqlTransaction
        dim RitornoCursore as Integer

        CodiceTabella = ""
        InAggiornamento = true
        Server = ""
        Istruzione = ""
        Errato = False

        NomeParametro = ""

        DataOdierna = DateTime.Now

        ' Day of the month (1 to 31), multiplied by MOLTIPLICATORE and reduced modulo DIVISORE1.
        ' The week arguments have no effect on DateInterval.Day. The result goes to LX001 as
        ' @I_P01.
        GiornoOdierno = (DatePart(DateInterval.Day, DataOdierna, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE1


        ' Same transform applied to the month (1 to 12) with DIVISORE2, passed to LX001 as @I_P02.
        MeseOdierno = (DatePart(DateInterval.Month, DataOdierna, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) Mod DIVISORE2


        ' The context connection runs in the calling session; it is opened once and shared by
        ' every command below.
        Connessione = New SqlClient.SqlConnection("context connection=true")

        Try

        Connessione.Open()

        ' One transaction spans every query, the LX001 call and the deletes. Each command is bound
        ' to it through Comando.Transaction, and every branch below ends in Commit or Rollback.
        Transazione2 = Connessione.BeginTransaction

        ' Column 0 is later compared with the organization's HomeServer; column 1 is the SID of
        ' the original login.
        Istruzione = "select @@servername, suser_sid(original_login())"

        Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

        Comando.Transaction = Transazione2

        ' Each Try only records the failure. Errato then blocks all later steps, and the matching
        ' Else rolls back with -1. The suffix 0001 to 0009 in StringaErrore tells which step
        ' failed, and the same text is sent to the client through the pipe.
        Try
            Lettore = Comando.ExecuteReader()

        Catch Errore

            Errato = True

            StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0001)"

            Pipe.Send(StringaErrore.ToString)

        End Try

        If Not Errato Then

            With Lettore
                ' With no row, Server stays empty, so only organizations whose HomeServer is blank
                ' pass the home-server check further down.
                If .HasRows
                    .Read()
                    ' Trimmed and upper-cased so the comparison with HomeServer ignores case and
                    ' padding; for example " srv1 " and "SRV1" both become "SRV1".
                    Server = UCase(Trim(.GetString(0)))
                    Try
                        SidWindowsUtenteLoggato = .GetValue(1)
                    Catch Errore
                        ' If the SID column cannot be read into the byte array, a fixed SID built
                        ' by StringToBinary is used instead.
                        SidWindowsUtenteLoggato = StringToBinary("0x010100000000000512000000")
                    End Try
                End If
                ' The reader is closed before the next command runs, because the connection
                ' carries only one open reader at a time.
                .Close()
            End With

            Try
                ' LX001 runs on the same connection and transaction, takes day, month and
                ' procedure type, and returns one integer in @O_P04.
                Comando = New SqlClient.SqlCommand("LX001", Connessione)

                Comando.CommandType = CommandType.StoredProcedure

                Comando.Transaction = Transazione2

            Catch Errore

                Errato = True

                StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0002)"

                Pipe.Send(StringaErrore.ToString)

            End Try


            If Not Errato Then
                NomeParametro = "@I_P01"
                Parametro = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                Parametro.Value = GiornoOdierno
                Parametro.Direction = ParameterDirection.Input

                NomeParametro = "@I_P02"
                Parametro = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                Parametro.Value = MeseOdierno
                Parametro.Direction = ParameterDirection.Input

                NomeParametro = "@I_P03"
                Parametro = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                Parametro.Value = Tp
                Parametro.Direction = ParameterDirection.Input

                NomeParametro = "@O_P04"
                ParametroOut = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                ParametroOut.Direction = ParameterDirection.Output


                Try
                    Comando.ExecuteNonQuery()

                Catch Errore

                    Errato = True

                    StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0003)"

                    Pipe.Send(StringaErrore.ToString)

                End Try

                If Not Errato
                    ' The output value is read only after ExecuteNonQuery has succeeded.
                    RitornoCursore = ParametroOut.Value

                    ' The output must equal the current year passed through the same scaling,
                    ' modulo DIVISORECORRETTO. Any other value rolls back with -3 before any
                    ' application table is read.
                    If RitornoCursore = (DatePart(DateInterval.Year, DataOdierna, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) * MOLTIPLICATORE) mod DIVISORECORRETTO Then

                        ' Only the first row's flag is used. A true flag or an empty table both
                        ' stop the procedure with -4.
                        Istruzione = "select InAggiornamento from Configurazione"

                        Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

                        Comando.Transaction = Transazione2

                        Try
                            Lettore = Comando.ExecuteReader()

                        Catch Errore

                            Errato = True

                            StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0004)"

                            Pipe.Send(StringaErrore.ToString)

                        End Try

                        If Not Errato
                            With Lettore
                                If .HasRows
                                    .Read()
                                    InAggiornamento = .GetBoolean(0)
                                Else
                                    InAggiornamento = true
                                End If
                                .Close()
                            End With


                            If Not InAggiornamento Then

                                ' Reset so that a missing organization row leaves GUID_NULLO,
                                ' which then fails the match below.
                                SIDTransazione = GUID_NULLO

                                Istruzione = "select SIDOrganizzazione, HomeServer"
                                Istruzione = Istruzione & " from Organizzazioni"
                                Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"


                                Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

                                Comando.Transaction = Transazione2

                                Comando.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione

                                Try
                                    Lettore = Comando.ExecuteReader()

                                Catch Errore

                                    Errato = True

                                    StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0005)"

                                    Pipe.Send(StringaErrore.ToString)

                                End Try

                                If Not Errato
                                    With Lettore
                                        ' At most the first row is read. HomeServer is trimmed and
                                        ' upper-cased the same way as the server name.
                                        If .HasRows
                                            .Read()
                                            SIDTransazione = .GetGuid(0)
                                            CodiceTabella = UCase(Trim(.GetString(1)))
                                        End If
                                        .Close()
                                    End With

                                    ' Fails with -5 when the organization row is missing or the
                                    ' caller passed GUID_NULLO as the organization.
                                    If SIDTransazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                        ' Accepts organizations homed on this server or with no
                                        ' home server recorded; any other HomeServer gives -6.
                                        If CodiceTabella = Server Or Trim(CodiceTabella) = "" Then

                                            ' Drafts whose first type SID is GUID_SISTEMA are
                                            ' refused with -7 before any table is touched.
                                            If SIDTipoPianoOperativo1 <> GUID_SISTEMA Then

                                                ' Cleared again so the organization match from the
                                                ' previous lookup cannot be mistaken for a found
                                                ' draft.
                                                SIDTransazione = GUID_NULLO


                                                Istruzione = "select SIDOrganizzazione"
                                                Istruzione = Istruzione & "  from TipiPianoOperativoBozze"
                                                Istruzione = Istruzione & "  where SIDOrganizzazione = @SIDOrganizzazione"
                                                Istruzione = Istruzione & "    and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                Istruzione = Istruzione & "    and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                Istruzione = Istruzione & "    and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                ' The description matches regardless of case and
                                                ' surrounding blanks: a stored "  Bozza A " matches
                                                ' the parameter "bozza a" because both become "BOZZA
                                                ' A". The three deletes repeat this WHERE clause, so
                                                ' they hit the same key checked here.
                                                Istruzione = Istruzione & "    and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"


                                                Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

                                                Comando.Transaction = Transazione2

                                                ' Each command object is new, so the five parameters
                                                ' are added again every time.
                                                AggiungiParametriBozza(Comando, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3, DescrizioneBozzaPianoOperativo)

                                                Try
                                                    Lettore = Comando.ExecuteReader()

                                                Catch Errore

                                                    Errato = True

                                                    StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0006)"

                                                    Pipe.Send(StringaErrore.ToString)

                                                End Try

                                                If Not Errato
                                                    With Lettore
                                                        If .HasRows
                                                            .Read()
                                                            SIDTransazione = .GetGuid(0)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' The deletes run only when a matching draft row was
                                                    ' found; otherwise the procedure rolls back with
                                                    ' -210.
                                                    If SIDTransazione = SIDOrganizzazione Then

                                                        ' Rows are deleted from the most detailed table
                                                        ' first and from the draft table last. All three
                                                        ' deletes share the transaction, so a failure at
                                                        ' 0007, 0008 or 0009 undoes the deletes already
                                                        ' done.
                                                        Istruzione = "delete from TipiPianoOperativoBozzeOperazioniAzioniSuccessive"
                                                        Istruzione = Istruzione & "  where SIDOrganizzazione = @SIDOrganizzazione"
                                                        Istruzione = Istruzione & "    and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                        Istruzione = Istruzione & "    and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                        Istruzione = Istruzione & "    and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                        Istruzione = Istruzione & "    and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"


                                                        Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

                                                        Comando.Transaction = Transazione2

                                                        AggiungiParametriBozza(Comando, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3, DescrizioneBozzaPianoOperativo)

                                                        Try
                                                            Comando.ExecuteNonQuery()

                                                        Catch Errore

                                                            Errato = True

                                                            StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0007)"

                                                            Pipe.Send(StringaErrore.ToString)

                                                        End Try

                                                        If Not Errato

                                                            ' Second of the three deletes, reached only if the
                                                            ' first one did not throw.
                                                            Istruzione = "delete from TipiPianoOperativoBozzeOperazioni"
                                                            Istruzione = Istruzione & "  where SIDOrganizzazione = @SIDOrganizzazione"
                                                            Istruzione = Istruzione & "    and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                            Istruzione = Istruzione & "    and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                            Istruzione = Istruzione & "    and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                            Istruzione = Istruzione & "    and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"


                                                            Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

                                                            Comando.Transaction = Transazione2

                                                            AggiungiParametriBozza(Comando, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3, DescrizioneBozzaPianoOperativo)

                                                            Try
                                                                Comando.ExecuteNonQuery()

                                                            Catch Errore

                                                                Errato = True

                                                                StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0008)"

                                                                Pipe.Send(StringaErrore.ToString)

                                                            End Try

                                                            If Not Errato

                                                                ' The draft row itself goes last, once both detail
                                                                ' tables have been cleared for the same key.
                                                                Istruzione = "delete from TipiPianoOperativoBozze"
                                                                Istruzione = Istruzione & "  where SIDOrganizzazione = @SIDOrganizzazione"
                                                                Istruzione = Istruzione & "    and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                                                                Istruzione = Istruzione & "    and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                                                                Istruzione = Istruzione & "    and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                                                                Istruzione = Istruzione & "    and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"


                                                                Comando = New SqlClient.SqlCommand(Istruzione, Connessione)

                                                                Comando.Transaction = Transazione2

                                                                AggiungiParametriBozza(Comando, SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3, DescrizioneBozzaPianoOperativo)

                                                                Try
                                                                    Comando.ExecuteNonQuery()

                                                                Catch Errore

                                                                    Errato = True

                                                                    StringaErrore =  Errore.Message & " (" & Tp.ToString & " - 0009)"

                                                                    Pipe.Send(StringaErrore.ToString)

                                                                End Try

                                                                If Not Errato

                                                                    ' Commit happens only after all three deletes
                                                                    ' succeed. Deleting zero rows from a detail table is
                                                                    ' not treated as an error.
                                                                    Transazione2.Commit
                                                                    Ritorno =  3

                                                                Else

                                                                    Transazione2.Rollback
                                                                    ' This branch and the other -1 branches roll back
                                                                    ' after a thrown SQL error, whose text is already in
                                                                    ' StringaErrore and on the pipe.
                                                                    Ritorno =  - 1

                                                                End If

                                                            Else

                                                                Transazione2.Rollback
                                                                Ritorno =  - 1

                                                            End If

                                                        Else

                                                            Transazione2.Rollback
                                                            Ritorno =  - 1

                                                        End If

                                                    Else

                                                        Transazione2.Rollback
                                                        Ritorno =  - 210

                                                    End If

                                                Else

                                                    Transazione2.Rollback
                                                    Ritorno =  - 1

                                                End If

                                            Else

                                                Transazione2.Rollback
                                                Ritorno =  - 7

                                            End If

                                        Else

                                            Transazione2.Rollback
                                            Ritorno =  - 6

                                        End If

                                    Else

                                        Transazione2.Rollback
                                        Ritorno =  - 5

                                    End If

                                Else

                                    Transazione2.Rollback
                                    Ritorno =  - 1

                                End If

                            Else

                                Transazione2.Rollback
                                Ritorno =  - 4

                            End If

                        Else

                            Transazione2.Rollback
                            Ritorno =  - 1

                        End If

                    Else

                        Transazione2.Rollback
                        ' The LX001 check failed, so nothing beyond that call has run.
                        Ritorno =  - 3

                    End If

                Else

                    Transazione2.Rollback
                    Ritorno =  - 1

                End If

            Else

                Transazione2.Rollback
                Ritorno =  - 1

            End If

        Else

            Transazione2.Rollback
            Ritorno =  - 1

        End If

        Finally
            ' Runs on every path, including exceptions the inner Try blocks do not catch. It
            ' closes any reader still open and disposes the context connection.
            If Lettore IsNot Nothing AndAlso Not Lettore.IsClosed Then
                Lettore.Close()
            End If
            Connessione.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Adds the five parameters used by the draft lookup and by the three deletes. The names must
    ''' match the @ placeholders in those statements.
    ''' </summary>
    Private Shared Sub AggiungiParametriBozza(ByVal Comando As SqlClient.SqlCommand, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoPianoOperativo1 As SqlGuid, ByVal SIDTipoPianoOperativo2 As SqlGuid, ByVal SIDTipoPianoOperativo3 As SqlGuid, ByVal DescrizioneBozzaPianoOperativo As SqlString)
        Comando.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
        Comando.Parameters.Add("@SIDTipoPianoOperativo1", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo1
        Comando.Parameters.Add("@SIDTipoPianoOperativo2", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo2
        Comando.Parameters.Add("@SIDTipoPianoOperativo3", SqlDbType.UniqueIdentifier).Value = SIDTipoPianoOperativo3
        ' The description is sent exactly as received; trimming and upper-casing happen in the SQL
        ' on both sides of the comparison.
        Comando.Parameters.Add("@DescrizioneBozzaPianoOperativo", SqlDbType.NVarChar).Value = DescrizioneBozzaPianoOperativo
    End Sub

End Class
