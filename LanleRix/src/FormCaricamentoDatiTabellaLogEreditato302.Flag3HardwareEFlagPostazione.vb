' Turns free-text names of hardware and workstation flag types into their database identifiers for
' the row being imported by this log-loading form, and creates a type when its name is not found.
' Each of the four functions takes the current row, the organization's identifier and display
' name, a ByRef Guid to fill, and the name to look up. A blank name gives the system identifier
' without touching the database. Otherwise the function selects the type by organization and
' description, calls the matching stored-procedure wrapper on LogiXSP_internal when no row comes
' back, and then repeats the same select to read the new key. Every failure is shown in a message
' box and written as an error row of the log for RigaCorrente, and the Boolean result tells the
' caller whether the ByRef Guid now holds a usable value.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Environment
Imports LanleRix.Struttura.CLogo
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports System.ServiceProcess
Imports System.Data.OleDb
Imports LanleRix.Forms

Partial Public Class FormCaricamentoDatiTabellaLogEreditato302

    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True only when Flag3Hardware has been set, either to the system identifier for a
    ''' blank name or to the key read from TipiFlag3Hardware. On every failure path it returns False
    ''' and leaves the caller's Flag3Hardware as it was. The blank test trims the name, but the
    ''' query parameter gets the untrimmed value: with " Rack " the lookup compares against " Rack "
    ''' including its spaces.
    ''' </summary>
    Public Function CreaAggiornaFlag3Hardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag3Hardware As Guid, ByVal NomeFlag3Hardware As String) As Boolean

        ' Holds the result, and also marks whether the first select found a row; that decides
        ' whether the insert branch runs.
        Dim Flag3Hardware_internal As Boolean = False
        Dim QL As SqlConnection
        Dim CMD As SqlCommand
        Dim DBR As SqlDataReader = Nothing
        ' errore and messaggioerrore carry the first ADO.NET exception forward, so later database
        ' steps are skipped and its text is reported once.
        Dim errore As Boolean = False
        Dim messaggioerrore As String = ""
        Dim strSQL As String = ""
        Dim messaggio As String = ""

        ' The VB Trim function turns Nothing into an empty string, so a missing name is handled
        ' like a blank one, and no connection is opened.
        If Trim(NomeFlag3Hardware) = "" Then
            'Se non è stato specificato un nome viene assegnato il Flag3Hardware SISTEMA
            Flag3Hardware = LanleRix.ModuloInizio.GUID_SISTEMA
            Flag3Hardware_internal = True
        Else

            ' The connection string is built from the same server and database names that are
            ' later passed to the stored-procedure wrapper.
            QL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' An Open failure is not rethrown. The command is still built below, but
                ' ExecuteReader is skipped, and the error is reported in the outer Else.
                QL.Open()
            Catch ex As Exception
                errore = True
                messaggioerrore = ex.Message
            End Try

            ' The description is matched only within the given organization, so one name under two
            ' organizations yields two different keys. The text is kept in strSQL so the identical
            ' lookup can run again after the insert.
            strSQL = "Select SIDFlag3Hardware"
            strSQL &= " from TipiFlag3Hardware"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and DescrizioneFlag3Hardware = @DescrizioneFlag3Hardware"

            ' The organization and name are sent as parameters rather than joined into the text,
            ' so a name containing quotes is compared literally.
            CMD = New SqlCommand(strSQL, QL)
            CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CMD.Parameters.AddWithValue("@DescrizioneFlag3Hardware", NomeFlag3Hardware)
            If errore = False Then
                Try
                    DBR = CMD.ExecuteReader()
                Catch ex As Exception
                    errore = True
                    messaggioerrore = ex.Message
                End Try
            End If

            If Not errore Then
                With DBR
                    ' Only the first returned row is read. Column 0 must hold a Guid, because
                    ' GetGuid reads it as one.
                    If .HasRows Then
                        .Read()
                        'Leggo il Flag3Hardware trovato
                        Flag3Hardware = .GetGuid(0)
                        Flag3Hardware_internal = True
                    End If
                    ' The reader has to be closed before another command runs on this connection.
                    ' SqlClient allows one open reader per connection unless multiple active
                    ' result sets are enabled in the connection string.
                    .Close()
                End With

                ' Reached only when the select succeeded but returned no rows.
                If Not Flag3Hardware_internal Then
                    'Non è stato trovato un Flag3Hardware avente la medesima descrizione.
                    messaggio = My.Resources.Creazione_Flag3_hardware & " " & NomeOrganizzazione & "\" & NomeFlag3Hardware & "."
                    ' The info row is written before the insert is attempted, so a failed insert
                    ' leaves both this info row and an error row for the same RigaCorrente.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, messaggio)
                    'Inserisco un nuovo Flag3Hardware
                    LogiXSP_internal.SPFlag3HardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, LanleRix.ModuloInizio.GUID_NULLO, NomeFlag3Hardware, False)
                    ' The wrapper reports its outcome through ErroreProcedura and
                    ' DescrizioneErrore, not through a return value. It hands back no key, which
                    ' is why the select is run again in the Else branch.
                    If LogiXSP_internal.ErroreProcedura Then
                        ' Every error path here follows the same order: resize the grid columns,
                        ' show the modal box, call DoEvents, then write the error row.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' DoEvents lets the form process pending window messages, such as
                        ' repainting after the box closes, before the log row is added.
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'Rieseguo la query precedente
                        CMD = New SqlCommand(strSQL, QL)
                        ' A fresh command with the same text and values is run on the connection,
                        ' which is still open; the first reader was closed above, so this second
                        ' reader is allowed.
                        CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        CMD.Parameters.AddWithValue("@DescrizioneFlag3Hardware", NomeFlag3Hardware)
                        Try
                            DBR = CMD.ExecuteReader()
                        Catch ex As Exception
                            errore = True
                            messaggioerrore = ex.Message
                        End Try

                        If Not errore Then
                            With DBR
                                ' An empty result right after the wrapper reported success is
                                ' treated as a failure to read the table, and the function returns
                                ' False.
                                If .HasRows Then
                                    .Read()
                                    'Leggo il Flag3Hardware trovato
                                    Flag3Hardware = .GetGuid(0)
                                    Flag3Hardware_internal = True
                                Else
                                    messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag3Hardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                                End If
                                ' Closing here releases the connection before it is disposed at
                                ' the end of the Else branch.
                                .Close()
                            End With
                        Else
                            ' If the second ExecuteReader throws, its exception text is reported.
                            ' The row just created by the wrapper is left in place, and its key is
                            ' not returned.
                            messaggio = messaggioerrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                        End If

                    End If
                End If
            Else
                ' Covers both a failed Open and a failed first select, since either one sets
                ' errore before this point.
                messaggio = messaggioerrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
            End If
            ' Every path in this branch reaches the dispose. Any reader opened above has already
            ' been closed.
            QL.Dispose()
        End If

        ' Example: for a name not yet in the table, the function writes an info row, inserts,
        ' selects again, and returns True with the new key in Flag3Hardware. If the wrapper raises
        ' ErroreProcedura, it returns False and the ByRef value is untouched.
        Return Flag3Hardware_internal

    End Function

    ''' <summary>
    ''' Same flow as CreaAggiornaFlag3Hardware, applied to TipiFlag1Postazione through
    ''' SPFlag1PostazioneCreaOModifica. It returns True only when Flag1Postazione was assigned, and
    ''' otherwise leaves it unchanged.
    ''' </summary>
    Public Function CreaAggiornaFlag1Postazione(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag1Postazione As Guid, ByVal NomeFlag1Postazione As String) As Boolean

        Dim Flag1Postazione_internal As Boolean = False
        Dim QL As SqlConnection
        Dim CMD As SqlCommand
        Dim DBR As SqlDataReader = Nothing
        Dim errore As Boolean = False
        Dim messaggioerrore As String = ""
        Dim strSQL As String = ""
        Dim messaggio As String = ""

        ' A blank or Nothing name short-circuits to the system identifier and never opens a
        ' connection.
        If Trim(NomeFlag1Postazione) = "" Then
            'Se non è stato specificato un nome viene assegnato il Flag1Postazione SISTEMA
            Flag1Postazione = LanleRix.ModuloInizio.GUID_SISTEMA
            Flag1Postazione_internal = True
        Else

            QL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' A failed Open only sets errore; the error is reported in the outer Else.
                QL.Open()
            Catch ex As Exception
                errore = True
                messaggioerrore = ex.Message
            End Try

            ' The description is matched within the organization. strSQL is reused unchanged for
            ' the lookup after the insert.
            strSQL = "Select SIDFlag1Postazione"
            strSQL &= " from TipiFlag1Postazione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and DescrizioneFlag1Postazione = @DescrizioneFlag1Postazione"

            CMD = New SqlCommand(strSQL, QL)
            CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CMD.Parameters.AddWithValue("@DescrizioneFlag1Postazione", NomeFlag1Postazione)
            If errore = False Then
                Try
                    DBR = CMD.ExecuteReader()
                Catch ex As Exception
                    errore = True
                    messaggioerrore = ex.Message
                End Try
            End If

            If Not errore Then
                With DBR
                    ' Only the first row is read, and its column 0 is taken as the Guid key.
                    If .HasRows Then
                        .Read()
                        'Leggo il Flag1Postazione trovato
                        Flag1Postazione = .GetGuid(0)
                        Flag1Postazione_internal = True
                    End If
                    ' Must close before the wrapper runs and before the second reader is opened on
                    ' the same connection.
                    .Close()
                End With

                If Not Flag1Postazione_internal Then
                    'Non è stato trovato un Flag1Postazione avente la medesima descrizione.
                    messaggio = My.Resources.Creazione_Flag1_postazione & " " & NomeOrganizzazione & "\" & NomeFlag1Postazione & "."
                    ' The info row comes before the insert attempt, so a failed insert logs both
                    ' an info row and an error row for the row.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, messaggio)
                    'Inserisco un nuovo Flag1Postazione
                    LogiXSP_internal.SPFlag1PostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, LanleRix.ModuloInizio.GUID_NULLO, NomeFlag1Postazione, False)
                    ' No key comes back from the wrapper; success is checked through
                    ' ErroreProcedura, and the key is read by the repeated select.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'Rieseguo la query precedente
                        CMD = New SqlCommand(strSQL, QL)
                        CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        CMD.Parameters.AddWithValue("@DescrizioneFlag1Postazione", NomeFlag1Postazione)
                        Try
                            ' Runs with the same text and values on the connection that is still
                            ' open.
                            DBR = CMD.ExecuteReader()
                        Catch ex As Exception
                            errore = True
                            messaggioerrore = ex.Message
                        End Try

                        If Not errore Then
                            With DBR
                                ' If no row appears after a successful insert, it is reported as a
                                ' table read error and the result stays False.
                                If .HasRows Then
                                    .Read()
                                    'Leggo il Flag1Postazione trovato
                                    Flag1Postazione = .GetGuid(0)
                                    Flag1Postazione_internal = True
                                Else
                                    messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag1Postazione"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            ' A failed second select is reported with its exception text, and the
                            ' new row's key is not returned.
                            messaggio = messaggioerrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                        End If

                    End If
                End If
            Else
                ' Reached when either Open or the first select failed.
                messaggio = messaggioerrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
            End If
            QL.Dispose()
        End If

        ' True means Flag1Postazione holds the system identifier or a key from
        ' TipiFlag1Postazione.
        Return Flag1Postazione_internal

    End Function

    ''' <summary>
    ''' Same flow for TipiFlag2Postazione through SPFlag2PostazioneCreaOModifica, with
    ''' Flag2Postazione filled only on success.
    ''' </summary>
    Public Function CreaAggiornaFlag2Postazione(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag2Postazione As Guid, ByVal NomeFlag2Postazione As String) As Boolean

        Dim Flag2Postazione_internal As Boolean = False
        Dim QL As SqlConnection
        Dim CMD As SqlCommand
        Dim DBR As SqlDataReader = Nothing
        Dim errore As Boolean = False
        Dim messaggioerrore As String = ""
        Dim strSQL As String = ""
        Dim messaggio As String = ""

        ' A blank or Nothing name returns the system identifier at once, without any database
        ' access.
        If Trim(NomeFlag2Postazione) = "" Then
            'Se non è stato specificato un nome viene assegnato il Flag2Postazione SISTEMA
            Flag2Postazione = LanleRix.ModuloInizio.GUID_SISTEMA
            Flag2Postazione_internal = True
        Else

            QL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' An Open failure is stored in errore and reported in the final Else; the select
                ' is then skipped.
                QL.Open()
            Catch ex As Exception
                errore = True
                messaggioerrore = ex.Message
            End Try

            ' The select is scoped to the organization and kept in strSQL so it can be repeated
            ' after the insert.
            strSQL = "Select SIDFlag2Postazione"
            strSQL &= " from TipiFlag2Postazione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and DescrizioneFlag2Postazione = @DescrizioneFlag2Postazione"

            CMD = New SqlCommand(strSQL, QL)
            CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CMD.Parameters.AddWithValue("@DescrizioneFlag2Postazione", NomeFlag2Postazione)
            If errore = False Then
                Try
                    DBR = CMD.ExecuteReader()
                Catch ex As Exception
                    errore = True
                    messaggioerrore = ex.Message
                End Try
            End If

            If Not errore Then
                With DBR
                    ' Reads only the first returned row; column 0 must be a Guid.
                    If .HasRows Then
                        .Read()
                        'Leggo il Flag2Postazione trovato
                        Flag2Postazione = .GetGuid(0)
                        Flag2Postazione_internal = True
                    End If
                    ' The reader is closed before the connection is used again by the wrapper or
                    ' by the second select.
                    .Close()
                End With

                ' Only an empty but successful first select leads to creating the type.
                If Not Flag2Postazione_internal Then
                    'Non è stato trovato un Flag2Postazione avente la medesima descrizione.
                    messaggio = My.Resources.Creazione_Flag2_postazione & " " & NomeOrganizzazione & "\" & NomeFlag2Postazione & "."
                    ' Logged before the wrapper call, so the info row exists even when the insert
                    ' fails.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, messaggio)
                    'Inserisco un nuovo Flag2Postazione
                    LogiXSP_internal.SPFlag2PostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, LanleRix.ModuloInizio.GUID_NULLO, NomeFlag2Postazione, False)
                    ' The wrapper gives no key; its result is judged only by ErroreProcedura, and
                    ' the repeated select then reads the key.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'Rieseguo la query precedente
                        CMD = New SqlCommand(strSQL, QL)
                        CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        CMD.Parameters.AddWithValue("@DescrizioneFlag2Postazione", NomeFlag2Postazione)
                        Try
                            ' Second reader on the same open connection; the first was closed
                            ' above.
                            DBR = CMD.ExecuteReader()
                        Catch ex As Exception
                            errore = True
                            messaggioerrore = ex.Message
                        End Try

                        If Not errore Then
                            With DBR
                                ' An empty result after a reported successful insert becomes an
                                ' error row, and the function returns False.
                                If .HasRows Then
                                    .Read()
                                    'Leggo il Flag2Postazione trovato
                                    Flag2Postazione = .GetGuid(0)
                                    Flag2Postazione_internal = True
                                Else
                                    messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag2Postazione"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            ' A failure of the repeated select is reported with its exception
                            ' text; the created row's key is not passed back.
                            messaggio = messaggioerrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                        End If

                    End If
                End If
            Else
                ' Shared report for a failed Open or a failed first select.
                messaggio = messaggioerrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
            End If
            QL.Dispose()
        End If

        ' False on every error path, with Flag2Postazione left at the caller's value.
        Return Flag2Postazione_internal

    End Function

    ''' <summary>
    ''' Same flow for TipiFlag3Postazione through SPFlag3PostazioneCreaOModifica, filling
    ''' Flag3Postazione only when it returns True.
    ''' </summary>
    Public Function CreaAggiornaFlag3Postazione(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag3Postazione As Guid, ByVal NomeFlag3Postazione As String) As Boolean

        Dim Flag3Postazione_internal As Boolean = False
        Dim QL As SqlConnection
        Dim CMD As SqlCommand
        Dim DBR As SqlDataReader = Nothing
        Dim errore As Boolean = False
        Dim messaggioerrore As String = ""
        Dim strSQL As String = ""
        Dim messaggio As String = ""

        ' A blank or Nothing name maps to the system identifier, and the function returns True
        ' without connecting.
        If Trim(NomeFlag3Postazione) = "" Then
            'Se non è stato specificato un nome viene assegnato il Flag3Postazione SISTEMA
            Flag3Postazione = LanleRix.ModuloInizio.GUID_SISTEMA
            Flag3Postazione_internal = True
        Else

            QL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ' If Open fails, errore is set, the select is skipped, and the message is shown in
                ' the outer Else.
                QL.Open()
            Catch ex As Exception
                errore = True
                messaggioerrore = ex.Message
            End Try

            ' The organization and description together identify the type; the text is kept for
            ' the repeated select.
            strSQL = "Select SIDFlag3Postazione"
            strSQL &= " from TipiFlag3Postazione"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and DescrizioneFlag3Postazione = @DescrizioneFlag3Postazione"

            CMD = New SqlCommand(strSQL, QL)
            CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CMD.Parameters.AddWithValue("@DescrizioneFlag3Postazione", NomeFlag3Postazione)
            If errore = False Then
                Try
                    DBR = CMD.ExecuteReader()
                Catch ex As Exception
                    errore = True
                    messaggioerrore = ex.Message
                End Try
            End If

            If Not errore Then
                With DBR
                    ' Only the first row is read, and its column 0 is taken as the key.
                    If .HasRows Then
                        .Read()
                        'Leggo il Flag3Postazione trovato
                        Flag3Postazione = .GetGuid(0)
                        Flag3Postazione_internal = True
                    End If
                    ' Closed so that the connection is free for the wrapper and for the second
                    ' select.
                    .Close()
                End With

                ' Entered only when the first select succeeded without rows.
                If Not Flag3Postazione_internal Then
                    'Non è stato trovato un Flag3Postazione avente la medesima descrizione.
                    messaggio = My.Resources.Creazione_Flag3_postazione & " " & NomeOrganizzazione & "\" & NomeFlag3Postazione & "."
                    ' The info row precedes the insert attempt, so a failed insert is logged as an
                    ' info row followed by an error row.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, messaggio)
                    'Inserisco un nuovo Flag3Postazione
                    LogiXSP_internal.SPFlag3PostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, LanleRix.ModuloInizio.GUID_NULLO, NomeFlag3Postazione, False)
                    ' The wrapper returns no key; success is read from ErroreProcedura, and the
                    ' key is fetched by the repeated select.
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'Rieseguo la query precedente
                        CMD = New SqlCommand(strSQL, QL)
                        CMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        CMD.Parameters.AddWithValue("@DescrizioneFlag3Postazione", NomeFlag3Postazione)
                        Try
                            ' Runs the same text and values again on the connection, which is
                            ' still open.
                            DBR = CMD.ExecuteReader()
                        Catch ex As Exception
                            errore = True
                            messaggioerrore = ex.Message
                        End Try

                        If Not errore Then
                            With DBR
                                ' No row after a reported successful insert is logged as a table
                                ' read error, and the result stays False.
                                If .HasRows Then
                                    .Read()
                                    'Leggo il Flag3Postazione trovato
                                    Flag3Postazione = .GetGuid(0)
                                    Flag3Postazione_internal = True
                                Else
                                    messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag3Postazione"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                                End If
                                .Close()
                            End With
                        Else
                            ' A thrown second select is reported with its exception text, and the
                            ' new row's key is not returned.
                            messaggio = messaggioerrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
                        End If

                    End If
                End If
            Else
                ' Reached when Open or the first select failed; both set errore earlier.
                messaggio = messaggioerrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, messaggio)
            End If
            QL.Dispose()
        End If

        ' True means Flag3Postazione holds the system identifier or the key from
        ' TipiFlag3Postazione.
        Return Flag3Postazione_internal

    End Function

End Class
