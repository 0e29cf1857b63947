' Implements a SQL CLR stored procedure that deletes one page of a print module, together with the
' page's elements, inside a single transaction on the context connection. Control passes through a
' fixed chain of checks: a handshake with the LX001 procedure, the InAggiornamento flag in
' Configurazione, then the existence of the organisation, of the module within it and of the page
' within the module. Each step runs only if the one before it succeeded. A failed check rolls back
' and sets a specific negative Ritorno, while a database error rolls back, sets -1 and fills
' StringaErrore. The transaction is committed, with Ritorno 3, only when both deletes succeed.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Partial Public Class StoredProcedures

#Region "STAMPA PAGINA ELIMINA"

    ''' <summary>
    ''' Cancella una Pagina del Modulo di Stampa
    ''' </summary>
    ''' <param name="Ritorno">Valorizzato da 0 a 99 in caso di corretta esecuzione,
    '''                              da -99 a - 1 in caso di errore</param>
    ''' <param name="StringaErrore">Messaggio di Errore di esecuzione</param>
    ''' <param name="SwTestaDirittiEsecuzione">Se TRUE esegue solo il TEST di Abilitazione all'Esecuzione</param>
    <SqlProcedure()> _
    Public Shared Sub SPModuloStampaPaginaElimina(<Runtime.InteropServices.Out()> ByRef Ritorno As SqlInt32, _
                                                  <Runtime.InteropServices.Out()> ByRef StringaErrore As SqlString, _
                                                  ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                  ByVal SIDOrganizzazione As SqlGuid, _
                                                  ByVal SIDModuloStampa As SqlGuid, _
                                                  ByVal SIDPagina As SqlGuid)

        ' SwErrore is the one failure flag shared by every step. Once a Catch sets it, each later
        ' "If Not SwErrore" block is skipped, and the matching Else rolls back with Ritorno -1.
        Dim SwErrore As Boolean = False
        ' Declared outside the Try so the outer Catch can roll back whatever transaction was
        ' started. It stays Nothing if the failure comes before BeginTransaction.
        Dim TransazioneGenerale As SqlTransaction = Nothing

        ' Its enum name starts every error message, and its numeric value is sent to LX001 as
        ' @I_P03.
        Const TipoProceduraChiamante As TipoProcedura = _
                TipoProcedura.SPModuloStampaPaginaElimina

        Dim CWComando As SqlCommand
        Dim CWConnessione As SqlConnection = Nothing
        Dim DataOdierna As Date
        Dim ParCW As SqlParameter
        Dim ParIO1 As SqlParameter
        Dim ParIO2 As SqlParameter
        Dim SwProtetta As Boolean
        Dim NomeParametro As String
        Dim Giorno As Integer
        Dim Mese As Integer
        ' Set just before each database command, from 1 to 9, so an error message names the step
        ' that failed. The outer Catch reports it as "LP".
        Dim ProgressivoCorsoComando As Short = 0
        ' Starts True so that the delete is refused unless Configurazione explicitly returns
        ' False.
        SwProtetta = True
        Dim IntSwProtetta As Integer
        Dim NomeUtente As String
        Dim SIDModuloStampaLetto As System.Guid                             '15/07/2009
        ' Receives the login SID read in step 1, or the fixed fallback value if that read cannot
        ' be cast.
        Dim SidUtente As Byte() = New Byte(85) {}                           '22/02/2007
        NomeUtente = ""                                                     '22/02/2007
        Dim SIDOrganizzazioneLetta As System.Guid                           '26/06/2007
        Dim SIDPaginaLetto As System.Guid                                   '15/07/2009

        ' SqlContext.Pipe sends each error text back to the calling client as a message, in
        ' addition to returning it in StringaErrore.
        Dim Pipe As SqlPipe = SqlContext.Pipe

        CWComando = Nothing
        Dim StringaComando As String
        ' A single reader variable is reused for every SELECT. Each reader is closed before the
        ' next command runs, because the context connection allows only one open reader at a time.
        Dim CWLettore As SqlDataReader = Nothing

        Try

            '*** Durante il TEST di Abilitazione non esegue operazioni
            '*** ma ritorna esito positivo
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                ' 23 is the success code for a rights test. No connection is opened and no data is
                ' touched.
                Ritorno = 23                                            '*   23
                Exit Sub

            End If

            '*****************************************************************
            '***   D A T I   O B B L I G A T O R I   D E L L O   S C R I P T
            '*****************************************************************
            DataOdierna = Date.Now
            ' Day and month are scaled and reduced by constants declared elsewhere. On the 15th,
            ' for example, Giorno = (15 * MOLTIPLICATORE) Mod DIVISORE1. Both values are passed to
            ' LX001 as @I_P01 and @I_P02.
            Giorno = (DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1
            Mese = (DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2
            '*****************************************************************
            '***   D A T I   O B B L I G A T O R I   D E L L O   S C R I P T
            '*****************************************************************

            CWConnessione = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session, so the transaction begun next
            ' is the one that every command below enlists in.
            CWConnessione.Open()

            ' Every command created below is given this transaction explicitly. A SqlCommand on a
            ' connection with a pending local transaction must carry that transaction, or
            ' execution fails.
            TransazioneGenerale = CWConnessione.BeginTransaction()

            ' Returns one row holding the server name and the SID of the original login, that is,
            ' the login before any impersonation.
            StringaComando = "select @@servername, suser_sid(original_login())"
            CWComando = New SqlCommand(StringaComando, CWConnessione)
            CWComando.Transaction = TransazioneGenerale

            ProgressivoCorsoComando = 1                             'SELECT @@servername, suser_sid(original_login())
            Try
                ' If ExecuteReader throws, CWLettore stays Nothing. SwErrore is then set, so the
                ' With block that uses the reader is skipped.
                CWLettore = CWComando.ExecuteReader()
            Catch ErrFunzioneRispostaDB As Exception
                SwErrore = True
                ' If step 1 fails, the message reads "[SPModuloStampaPaginaElimina - 0001] -
                ' <text>". Right("0000" & n, 4) pads the step number to four digits.
                StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                Pipe.Send(StringaErrore.ToString)
            End Try
            If Not SwErrore Then
                With CWLettore
                    If .HasRows Then
                        .Read()
                        ' Column 0 is @@servername, stored in NomeUtente after trimming and
                        ' upper-casing.
                        NomeUtente = UCase(Trim(.GetString(0)))
                        Try
                            ' suser_sid can return NULL. Casting DBNull to Byte() throws, and the
                            ' Catch then substitutes a fixed binary value instead of failing the
                            ' procedure.
                            SidUtente = CType(.GetValue(1), Byte())         '22/02/2007
                        Catch ErrConversione As Exception
                            SidUtente = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection.
                    .Close()
                End With

                ProgressivoCorsoComando = 2                                 'DICHIARAZIONE COMANDO
                Try
                    ' LX001 is called as a stored procedure with three integer inputs and one
                    ' integer output. If it cannot be declared, the flow falls to the Else at 344.
                    CWComando = New SqlCommand("LX001", CWConnessione)
                    CWComando.CommandType = CommandType.StoredProcedure
                    CWComando.Transaction = TransazioneGenerale
                Catch ErrFunzioneRispostaDB As Exception
                    SwErrore = True
                    StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try
                If Not SwErrore Then
                    NomeParametro = "@I_P01"
                    ParIO1 = CWComando.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParIO1.Value = Giorno
                    ParIO1.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P02"
                    ParIO2 = CWComando.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParIO2.Value = Mese
                    ParIO2.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P03"
                    ParCW = CWComando.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The enum is stored as its underlying integer, matching the Int type of the
                    ' parameter.
                    ParCW.Value = TipoProceduraChiamante
                    ParCW.Direction = ParameterDirection.Input

                    ' ParCW is reassigned here, so after execution it refers to @O_P04, the only
                    ' value read back at 150.
                    NomeParametro = "@O_P04"
                    ParCW = CWComando.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParCW.Direction = ParameterDirection.Output

                    ProgressivoCorsoComando = 3                                 'LX001
                    Try
                        CWComando.ExecuteNonQuery()
                    Catch ErrFunzioneRispostaDB As Exception
                        SwErrore = True
                        StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                        Pipe.Send(StringaErrore.ToString)
                    End Try
                    If Not SwErrore Then
                        ' A NULL output makes CInt throw. Control then reaches the outer Catch,
                        ' which rolls back and sets Ritorno -1.
                        IntSwProtetta = CInt(ParCW.Value)

                        ' The call is accepted only when LX001's output equals the current year
                        ' scaled by MOLTIPLICATORE and reduced Mod DIVISORECORRETTO. Any other
                        ' value rolls back with Ritorno -3.
                        If IntSwProtetta = (DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                            ' Reads the InAggiornamento flag. Only the first row returned is
                            ' considered.
                            StringaComando = "select InAggiornamento from Configurazione"

                            CWComando = New SqlCommand(StringaComando, CWConnessione)
                            CWComando.Transaction = TransazioneGenerale

                            ProgressivoCorsoComando = 4                             'SELECT InAggiornamento from Configurazione
                            Try
                                CWLettore = CWComando.ExecuteReader()
                            Catch ErrFunzioneRispostaDB As Exception
                                SwErrore = True
                                StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try
                            If Not SwErrore Then
                                With CWLettore
                                    If .HasRows Then
                                        .Read()
                                        ' GetBoolean needs a non-NULL bit value. A NULL throws and
                                        ' ends in the outer Catch.
                                        SwProtetta = .GetBoolean(0)
                                    Else
                                        ' When Configurazione has no row, the procedure treats the
                                        ' data as protected and ends with Ritorno -4.
                                        SwProtetta = True
                                    End If
                                    .Close()
                                End With

                                ' Deletion goes ahead only while InAggiornamento reads False.
                                If Not SwProtetta Then
                                    ' Reset to GUID_NULLO so that, if no row comes back, the value
                                    ' read keeps that default and the comparison at 203 fails for
                                    ' a real organisation key.
                                    SIDOrganizzazioneLetta = GUID_NULLO
                                    StringaComando = "select SIDOrganizzazione"
                                    StringaComando = StringaComando & " from Organizzazioni"
                                    ' The SqlGuid is embedded as a quoted string literal, which
                                    ' SQL Server converts to uniqueidentifier for the comparison.
                                    StringaComando = StringaComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    CWComando = New SqlCommand(StringaComando, CWConnessione)
                                    CWComando.Transaction = TransazioneGenerale

                                    ProgressivoCorsoComando = 5                             'SELECT SIDOrganizzazione FROM Organizzazioni WHERE SIDOrganizzazione = SIDOrganizzazione
                                    Try
                                        CWLettore = CWComando.ExecuteReader()
                                    Catch ErrFunzioneRispostaDB As Exception
                                        SwErrore = True
                                        StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Not SwErrore Then
                                        With CWLettore
                                            If .HasRows Then
                                                .Read()
                                                SIDOrganizzazioneLetta = .GetGuid(0)
                                            End If
                                            .Close()
                                        End With

                                        ' A missing organisation leaves the value read at
                                        ' GUID_NULLO, so the comparison fails and Ritorno is -5.
                                        If SIDOrganizzazioneLetta = SIDOrganizzazione Then
                                            SIDModuloStampaLetto = GUID_NULLO
                                            StringaComando = "select SIDModuloStampa"
                                            StringaComando = StringaComando & " from ModuliStampa"
                                            StringaComando = StringaComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                            ' Filtering on both keys means a module that exists
                                            ' but belongs to another organisation is treated as
                                            ' not found.
                                            StringaComando = StringaComando & "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"

                                            CWComando = New SqlCommand(StringaComando, CWConnessione)
                                            CWComando.Transaction = TransazioneGenerale

                                            ProgressivoCorsoComando = 6                             'SELECT SIDModuloStampa From ModuliStampa WHERE SIDOrganizzazione = SIDOrganizzazione AND SIDModuloStampa = SIDModuloStampa
                                            Try
                                                CWLettore = CWComando.ExecuteReader()
                                            Catch ErrFunzioneRispostaDB As Exception
                                                SwErrore = True
                                                StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                                                Pipe.Send(StringaErrore.ToString)
                                            End Try
                                            If Not SwErrore Then
                                                With CWLettore
                                                    If .HasRows Then
                                                        .Read()
                                                        SIDModuloStampaLetto = .GetGuid(0)
                                                    End If
                                                    .Close()
                                                End With

                                                ' A module not found under this organisation rolls
                                                ' back with Ritorno -285.
                                                If SIDModuloStampaLetto = SIDModuloStampa Then
                                                    SIDPaginaLetto = GUID_NULLO
                                                    StringaComando = "select SIDPagina"
                                                    StringaComando = StringaComando & " from ModuliStampaPagine"
                                                    ' This check filters only by module. The module's
                                                    ' ownership by the organisation was already
                                                    ' confirmed at 230.
                                                    StringaComando = StringaComando & " where SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                                                    StringaComando = StringaComando & "   and SIDPagina = '" & SIDPagina.ToString & "'"

                                                    CWComando = New SqlCommand(StringaComando, CWConnessione)
                                                    CWComando.Transaction = TransazioneGenerale

                                                    ProgressivoCorsoComando = 7                             'SELECT SIDPagina From ModuliStampaPagine WHERE SIDModuloStampa = SIDModuloStampa AND SIDPagina = SIDPagina
                                                    Try
                                                        CWLettore = CWComando.ExecuteReader()
                                                    Catch ErrFunzioneRispostaDB As Exception
                                                        SwErrore = True
                                                        StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                                                        Pipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not SwErrore Then
                                                        With CWLettore
                                                            If .HasRows Then
                                                                .Read()
                                                                SIDPaginaLetto = .GetGuid(0)
                                                            End If
                                                            .Close()
                                                        End With

                                                        ' A page not found in this module rolls back with
                                                        ' Ritorno -8, and nothing is deleted.
                                                        If SIDPaginaLetto = SIDPagina Then
                                                            ' Elements are deleted before the page row, with all
                                                            ' three keys narrowing the delete to this one page.
                                                            ' A page with no elements deletes zero rows, which
                                                            ' is not treated as an error.
                                                            StringaComando = "delete from ModuliStampaPagineElementi"
                                                            StringaComando = StringaComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                            StringaComando = StringaComando & "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                                                            StringaComando = StringaComando & "   and SIDPagina = '" & SIDPagina.ToString & "'"

                                                            CWComando = New SqlCommand(StringaComando, CWConnessione)
                                                            CWComando.Transaction = TransazioneGenerale

                                                            ProgressivoCorsoComando = 8                             'DELETE FROM ModuliStampaPagineElementi WHERE SIDOrganizzazione = SIDOrganizzazione AND SIDModuloStampa = SIDModuloStampa AND SIDPagina = SIDPagina
                                                            Try
                                                                CWComando.ExecuteNonQuery()
                                                            Catch ErrFunzioneRispostaDB As Exception
                                                                SwErrore = True
                                                                StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                                                                Pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not SwErrore Then
                                                                ' Removes the page row itself. Both deletes share
                                                                ' the transaction, so a failure here also rolls back
                                                                ' the element delete done at 268.
                                                                StringaComando = "delete from ModuliStampaPagine"
                                                                StringaComando = StringaComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                StringaComando = StringaComando & "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                                                                StringaComando = StringaComando & "   and SIDPagina = '" & SIDPagina.ToString & "'"

                                                                CWComando = New SqlCommand(StringaComando, CWConnessione)
                                                                CWComando.Transaction = TransazioneGenerale

                                                                ProgressivoCorsoComando = 9                             'DELETE FROM ModuliStampaPagine WHERE SIDOrganizzazione = SIDOrganizzazione AND SIDModuloStampa = SIDModuloStampa AND SIDPagina = SIDPagina
                                                                Try
                                                                    CWComando.ExecuteNonQuery()
                                                                Catch ErrFunzioneRispostaDB As Exception
                                                                    SwErrore = True
                                                                    StringaErrore = "[" & TipoProceduraChiamante.ToString & " - " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & ErrFunzioneRispostaDB.Message
                                                                    Pipe.Send(StringaErrore.ToString)
                                                                End Try
                                                                If Not SwErrore Then
                                                                    ' Commits only after both deletes have succeeded.
                                                                    ' Ritorno 3 is the success code for this procedure.
                                                                    TransazioneGenerale.Commit()
                                                                    Ritorno = 3
                                                                Else
                                                                    TransazioneGenerale.Rollback()
                                                                    ' The page delete failed. The rollback also restores
                                                                    ' the elements removed in step 8.
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                TransazioneGenerale.Rollback()
                                                                ' The element delete failed, so the page row is
                                                                ' never touched.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            TransazioneGenerale.Rollback()
                                                            ' -8: the page does not belong to the given module.
                                                            Ritorno = -8
                                                        End If
                                                    Else
                                                        TransazioneGenerale.Rollback()
                                                        ' Reading ModuliStampaPagine failed at step 7.
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    TransazioneGenerale.Rollback()
                                                    ' -285: the module is not found under the
                                                    ' organisation.
                                                    Ritorno = -285
                                                End If
                                            Else
                                                TransazioneGenerale.Rollback()
                                                ' Reading ModuliStampa failed at step 6.
                                                Ritorno = -1
                                            End If
                                        Else
                                            TransazioneGenerale.Rollback()
                                            ' -5: the organisation key has no row in
                                            ' Organizzazioni.
                                            Ritorno = -5
                                        End If
                                    Else
                                        TransazioneGenerale.Rollback()
                                        ' Reading Organizzazioni failed at step 5.
                                        Ritorno = -1
                                    End If
                                Else
                                    TransazioneGenerale.Rollback()
                                    ' -4: InAggiornamento is True, or Configurazione is empty.
                                    Ritorno = -4
                                End If
                            Else
                                TransazioneGenerale.Rollback()
                                ' Reading Configurazione failed at step 4.
                                Ritorno = -1
                            End If
                        Else
                            TransazioneGenerale.Rollback()
                            ' -3: the LX001 output does not match the value expected for the
                            ' current year.
                            Ritorno = -3

                        End If
                    Else
                        TransazioneGenerale.Rollback()
                        ' Executing LX001 failed at step 3.
                        Ritorno = -1
                    End If
                Else
                    TransazioneGenerale.Rollback()
                    ' Declaring the LX001 command failed at step 2.
                    Ritorno = -1
                End If
            Else
                TransazioneGenerale.Rollback()
                ' The server name and SID query failed at step 1.
                Ritorno = -1
            End If

        Catch Errore As Exception
            ' Exceptions not caught around a single command end here, for example from a cast,
            ' Read, GetBoolean or Commit. "0000 - LP:" sets these apart from the per-step
            ' messages, and LP shows the last step started.
            StringaErrore = "[" & TipoProceduraChiamante.ToString & " - 0000 - LP: " & Right("0000" & ProgressivoCorsoComando.ToString, 4) & "] - " & Errore.Message
            Pipe.Send(StringaErrore.ToString)

            ' An exception thrown while a reader is open would leave it open. Closing it first
            ' lets the rollback run on the connection.
            If Not CWLettore Is Nothing AndAlso Not CWLettore.IsClosed Then CWLettore.Close()
            ' The transaction is Nothing when the exception came before BeginTransaction, for
            ' example when Open fails.
            If TransazioneGenerale IsNot Nothing Then
                TransazioneGenerale.Rollback()
            End If
            ' Unexpected failures are reported with the same -1 as command errors. The message
            ' text is what tells them apart.
            Ritorno = -1
        Finally
            ' Runs on every exit path, including the rights-test return at 66. On that path the
            ' connection is still Nothing and disposal is skipped.
            If CWConnessione IsNot Nothing Then
                CWConnessione.Dispose()
            End If
        End Try
    End Sub
#End Region

End Class
