' Finds or creates the database keys for cost centres at three levels, for contracts and for
' contract priorities, one import row at a time. Every function follows the same path: a blank
' name, or for the lower cost levels a parent cost centre equal to ModuloInizio.GUID_SISTEMA,
' returns GUID_SISTEMA at once. Otherwise the function opens its own connection and looks the row
' up by organization, parent keys and description. If the row is missing, it writes an info log
' row, calls a create-or-modify stored procedure through SP and reruns the same lookup to read the
' new key. Callers must resolve the levels top-down, because each lower level needs the key that
' the level above hands back ByRef. Any failure shows a critical message box, writes an error row
' against RigaCorrente and makes the function return False.
Imports LanleRix.ImportExport
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

Partial Public Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

#Region " Funzioni riempimento TAB MODELLO SCRITTURA righe automatiche "

    ''' <summary>
    ''' Returns True and sets Costo to the key of the cost centre named NomeCosto in Organizzazione,
    ''' creating the cost centre first when it is missing. Costo is assigned only on success, so on
    ''' False it keeps whatever the caller passed in. NomeOrganizzazione is used only in log text.
    ''' Example: for organization Nord and a cost centre Magazzino not yet in CentriCosto, the log
    ''' gets the creation resource followed by " Nord\Magazzino.". The procedure then runs, and the
    ''' second lookup supplies Costo.
    ''' </summary>
    Function CreaAggiornaCentroCosto(ByVal RigaCorrente As Integer, _
                                     ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
                                     ByRef Costo As System.Guid, ByVal NomeCosto As String) As Boolean

        Dim Esito As Boolean = False

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim ErrConnessione As Boolean = False
        Dim MessErrore As String = ""
        Dim Query As String = ""
        Dim MessLog As String = ""
        ' A fresh SP instance per call provides the connection string, the string quoting helper
        ' and the stored procedure wrappers. After the procedure call, only this instance's
        ' ErroreProcedura and DescrizioneErrore are checked.
        Dim myStoredProcedures As New SP(Me.NomeServer_internal, _
                                         Me.NomeDataBase_internal, _
                                         ConnectionTimeOut_internal)

        ' A blank or all-space name opens no connection and counts as success, with the system key
        ' as the result. The lower-level functions test for this key to skip their own work.
        If Trim(NomeCosto) = "" Then
            Costo = ModuloInizio.GUID_SISTEMA
            Esito = True
        Else

            ' One connection serves both the preliminary lookup and the lookup after creation. It
            ' is closed once at the end of this branch, whichever path was taken.
            Connessione = New SqlClient.SqlConnection(myStoredProcedures.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                Connessione.Open()

            Catch ex As Exception
                ' Failure is only recorded here. The query below is then skipped, so the text
                ' shown is this one.
                ErrConnessione = True
                MessErrore = ex.Message

            End Try

            ' Verifica preliminare
            Query = "Select SIDCentroCosto"
            Query = Query & " from CentriCosto"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            ' The description goes through FormattaStringaPerQuerySQL before it is placed between
            ' quotes. Query is not changed again, so the exact same text can be rerun after the
            ' stored procedure has created the row.
            Query = Query & "   and DescrizioneCentroCosto = '" & myStoredProcedures.FormattaStringaPerQuerySQL(NomeCosto) & "'"

            ' The command is built even when Open failed, but it only runs when ErrConnessione is
            ' still False. In that case Lettore stays Nothing and is never touched.
            Comando = New SqlClient.SqlCommand(Query, Connessione)
            If ErrConnessione = False Then
                Try
                    Lettore = Comando.ExecuteReader()

                Catch ex As Exception
                    ErrConnessione = True
                    MessErrore = ex.Message

                End Try
            End If

            ' ErrConnessione now covers both a failed Open and a failed first ExecuteReader.
            ' Either case goes to the final Else, which reports MessErrore.
            If Not ErrConnessione Then

                With Lettore
                    ' Only one Read is done, so if the same description appears twice in an
                    ' organization, the key of whichever row the server returns first is used.
                    ' Column 0 is the selected SIDCentroCosto, read directly as a Guid.
                    If .HasRows Then
                        .Read()

                        Costo = .GetGuid(0)
                        Esito = True

                    End If

                    ' The reader must be closed before the same connection runs another command.
                    ' Without this, the second ExecuteReader after creation would fail while this
                    ' reader is still open.
                    .Close()

                End With
                Lettore = Nothing

                ' Esito still False here means the lookup succeeded but found no row, which is the
                ' only case that leads to creation.
                If Not Esito Then

                    MessLog = My.Resources.Creazione_centro_di_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessLog)


                    'Chiamo il secondo passo delle stored procedures
                    If Me.VersioneDataBase_internal < New Version(3, 5, 0) Then
                        ' Databases with a version below 3.5.0 use SPCostoCreaOModifica. From
                        ' 3.5.0 on, SPCentroCostoCreaOModifica is used, with its extra Boolean
                        ' arguments both False. Example: VersioneDataBase_internal 3.4.9 compares
                        ' below 3.5.0 and takes this line, while 3.5.0 itself takes the other one.
                        myStoredProcedures.SPCostoCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto)
                    Else
                        myStoredProcedures.SPCentroCostoCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto, False)
                    End If

                    ' If the procedure reports an error, its DescrizioneErrore becomes both the
                    ' message box text and the error log row. No second lookup is made, and Esito
                    ' stays False.
                    If myStoredProcedures.ErroreProcedura Then
                        Me.GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(myStoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' Once the modal box is closed, DoEvents lets the form handle pending
                        ' window messages, such as repaints of the resized grid, before the error
                        ' row is written.
                        Application.DoEvents()

                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, myStoredProcedures.DescrizioneErrore)

                    Else
                        ' The key of the new row is not taken from the procedure. The unchanged
                        ' Query is run again on the still-open connection, and the key comes from
                        ' the table itself.
                        Comando = New SqlClient.SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader()

                        Catch ex As Exception
                            ErrConnessione = True
                            MessErrore = ex.Message

                        End Try

                        If Not ErrConnessione Then
                            With Lettore

                                If .HasRows Then
                                    .Read()

                                    Costo = .GetGuid(0)
                                    Esito = True
                                Else
                                    ' The procedure reported no error but the row is still
                                    ' missing. This is treated as a failure: the message names the
                                    ' CentriCosto table, and Esito stays False.
                                    MessLog = My.Resources.Impossibile_proseguire & ". " & _
                                              My.Resources.Errore_durante_la_lettura_della_tabella & " CentriCosto"

                                    Me.GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                                End If
                                .Close()

                            End With
                            Lettore = Nothing

                        Else
                            ' A failure of the second lookup is reported with the exception text
                            ' captured in the Catch above.
                            MessLog = MessErrore

                            Me.GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()

                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                        End If

                    End If
                End If
            Else
                ' This is reached when Open or the first lookup threw an exception. The captured
                ' exception text is shown and logged in the same way as other errors.
                MessLog = MessErrore

                Me.GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()

                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)
            End If
            ' Close runs on every path of the non-blank branch, including the one where Open
            ' failed. SqlConnection.Close on a connection that never opened does not throw.
            Connessione.Close()
        End If

        ' True means a key was found by the first lookup, found after creation, or replaced by the
        ' system key for a blank name. Every error path leaves it False.
        Return Esito

    End Function

    ''' <summary>
    ''' Resolves the sub cost centre NomeSubcosto under the cost centre key Costo, which should come
    ''' from CreaAggiornaCentroCosto for the same organization. On success the key goes into
    ''' SubCosto; on False, SubCosto keeps its incoming value. NomeCosto is used only in the log
    ''' text.
    ''' </summary>
    Function CreaAggiornaCentroSubCosto(ByVal RigaCorrente As Integer, _
                                              ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
                                              ByVal Costo As System.Guid, ByVal NomeCosto As String, _
                                              ByRef SubCosto As System.Guid, ByVal NomeSubcosto As String) As Boolean

        Dim Esito As Boolean = False

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim ErrConnessione As Boolean = False
        Dim MessErrore As String = ""
        Dim Query As String = ""
        Dim MessLog As String = ""
        Dim myStoredProcedures As New SP(Me.NomeServer_internal, _
                                         Me.NomeDataBase_internal, _
                                         ConnectionTimeOut_internal)

        ' The system key cascades down: if the level above returned GUID_SISTEMA, for example
        ' because NomeCosto was blank, this level returns it too. No database access happens, and
        ' NomeSubcosto is ignored.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            SubCosto = ModuloInizio.GUID_SISTEMA
            Esito = True
        Else

            ' The connection is opened and the errors are captured exactly as in
            ' CreaAggiornaCentroCosto. A failed Open is only recorded in ErrConnessione and
            ' MessErrore.
            Connessione = New SqlClient.SqlConnection(myStoredProcedures.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                Connessione.Open()

            Catch ex As Exception
                ErrConnessione = True
                MessErrore = ex.Message

            End Try

            ' Verifica preliminare
            Query = "Select SIDCentroSubCosto"
            Query = Query & " from CentriSubCosto"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and SIDCentroCosto = '" & Costo.ToString & "'"
            ' The lookup is keyed by organization, parent cost centre and description. The same
            ' sub name under two different cost centres therefore resolves to two separate rows.
            Query = Query & "   and DescrizioneCentroSubCosto = '" & myStoredProcedures.FormattaStringaPerQuerySQL(NomeSubcosto) & "'"

            Comando = New SqlClient.SqlCommand(Query, Connessione)
            If ErrConnessione = False Then
                Try
                    Lettore = Comando.ExecuteReader()

                Catch ex As Exception
                    ErrConnessione = True
                    MessErrore = ex.Message

                End Try
            End If

            If Not ErrConnessione Then

                With Lettore
                    ' The first matching row's SIDCentroSubCosto becomes SubCosto. The reader is
                    ' closed right after so that the connection is free for the second lookup.
                    If .HasRows Then
                        .Read()

                        SubCosto = .GetGuid(0)
                        Esito = True

                    End If

                    .Close()

                End With
                Lettore = Nothing

                If Not Esito Then

                    ' The log shows the full path of the new item. Example: Nord, Magazzino and
                    ' Scaffali give the creation resource followed by " Nord\Magazzino\Scaffali.".
                    MessLog = My.Resources.Creazione_centro_di_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessLog)


                    'Chiamo il secondo passo delle stored procedures
                    If Me.VersioneDataBase_internal < New Version(3, 5, 0) Then
                        ' Uses the same 3.5.0 version split as the cost centre level. Costo is
                        ' passed as the parent, and GUID_NULLO takes the place of the sub cost
                        ' centre's own key.
                        myStoredProcedures.SPSubCostoCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto)
                    Else
                        myStoredProcedures.SPCentroSubCostoCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, False, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto, False)
                    End If

                    ' A procedure error ends the attempt with a message box and an error log row.
                    ' The lookup is not rerun, and the function returns False.
                    If myStoredProcedures.ErroreProcedura Then
                        Me.GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(myStoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()

                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, myStoredProcedures.DescrizioneErrore)

                    Else
                        ' The same Query text, still holding the organization, parent and
                        ' description, is run again to fetch the key the procedure has just
                        ' created.
                        Comando = New SqlClient.SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader()

                        Catch ex As Exception
                            ErrConnessione = True
                            MessErrore = ex.Message

                        End Try

                        If Not ErrConnessione Then
                            With Lettore

                                If .HasRows Then
                                    .Read()

                                    SubCosto = .GetGuid(0)
                                    Esito = True
                                Else
                                    ' A row still missing after the procedure reported success is
                                    ' reported as a read failure on CentriSubCosto.
                                    MessLog = My.Resources.Impossibile_proseguire & ". " & _
                                              My.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubCosto"

                                    Me.GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                                End If
                                .Close()

                            End With
                            Lettore = Nothing

                        Else
                            MessLog = MessErrore

                            Me.GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()

                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                        End If

                    End If
                End If
            Else
                ' This handles the case where Open or the first lookup threw an exception. The
                ' exception message is shown and logged.
                MessLog = MessErrore

                Me.GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()

                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)
            End If
            ' The connection is closed whether or not it was ever opened. The ByRef output has
            ' already been set on the success paths.
            Connessione.Close()
        End If

        ' Returns True for a cascaded system key, for an existing row or for a row created and
        ' then found again.
        Return Esito

    End Function

    ''' <summary>
    ''' Resolves the third-level cost centre under both Costo and SubCosto, which should come from
    ''' the two functions above. On success the key goes into SubSubCosto. All three names are used
    ''' only to build the log path and the description filter.
    ''' </summary>
    Function CreaAggiornaCentroSubSubCosto(ByVal RigaCorrente As Integer, _
                                             ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
                                             ByVal Costo As System.Guid, ByVal NomeCosto As String, _
                                             ByVal SubCosto As System.Guid, ByVal NomeSubcosto As String, _
                                             ByRef SubSubCosto As System.Guid, ByVal NomeSubSubCosto As String) As Boolean

        Dim Esito As Boolean = False

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim ErrConnessione As Boolean = False
        Dim MessErrore As String = ""
        Dim Query As String = ""
        Dim MessLog As String = ""
        Dim myStoredProcedures As New SP(Me.NomeServer_internal, _
                                         Me.NomeDataBase_internal, _
                                         ConnectionTimeOut_internal)

        ' Only Costo is compared with the system key. Example: with Costo equal to GUID_SISTEMA,
        ' SubSubCosto becomes GUID_SISTEMA whatever SubCosto and NomeSubSubCosto hold. With a real
        ' Costo, SubCosto is placed in the query exactly as it was passed.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            SubSubCosto = ModuloInizio.GUID_SISTEMA
            Esito = True
        Else

            Connessione = New SqlClient.SqlConnection(myStoredProcedures.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                Connessione.Open()

            Catch ex As Exception
                ErrConnessione = True
                MessErrore = ex.Message

            End Try

            ' Verifica preliminare
            Query = "Select SIDCentroSubSubCosto"
            Query = Query & " from CentriSubSubCosto"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and SIDCentroCosto = '" & Costo.ToString & "'"
            Query = Query & "   and SIDCentroSubCosto = '" & SubCosto.ToString & "'"
            ' The row is identified by four values: organization, cost centre, sub cost centre and
            ' description. All four must match for an existing key to be reused.
            Query = Query & "   and DescrizioneCentroSubSubCosto = '" & myStoredProcedures.FormattaStringaPerQuerySQL(NomeSubSubCosto) & "'"

            Comando = New SqlClient.SqlCommand(Query, Connessione)
            If ErrConnessione = False Then
                Try
                    Lettore = Comando.ExecuteReader()

                Catch ex As Exception
                    ErrConnessione = True
                    MessErrore = ex.Message

                End Try
            End If

            If Not ErrConnessione Then

                With Lettore
                    ' As at the other levels, only the first matching row is read, and its Guid in
                    ' column 0 becomes the result.
                    If .HasRows Then
                        .Read()

                        SubSubCosto = .GetGuid(0)
                        Esito = True

                    End If

                    .Close()

                End With
                Lettore = Nothing

                If Not Esito Then

                    ' Example log text for Nord, Magazzino, Scaffali and Ripiano: the creation
                    ' resource followed by " Nord\Magazzino\Scaffali\Ripiano.".
                    MessLog = My.Resources.Creazione_centro_di_sub_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "\" & NomeSubSubCosto & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessLog)


                    'Chiamo il secondo passo delle stored procedures
                    If Me.VersioneDataBase_internal < New Version(3, 5, 0) Then
                        ' Below version 3.5.0 the older procedure gets both parent keys and
                        ' GUID_NULLO. From 3.5.0 on, the newer procedure gets the same values plus
                        ' two False flags.
                        myStoredProcedures.SPSubSubCostoCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto)
                    Else
                        myStoredProcedures.SPCentroSubSubCostoCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, False, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto, False)
                    End If

                    If myStoredProcedures.ErroreProcedura Then
                        Me.GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(myStoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()

                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, myStoredProcedures.DescrizioneErrore)

                    Else
                        ' The lookup is rerun rather than relying on any procedure output. The key
                        ' stored in the table is the one returned to the caller.
                        Comando = New SqlClient.SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader()

                        Catch ex As Exception
                            ErrConnessione = True
                            MessErrore = ex.Message

                        End Try

                        If Not ErrConnessione Then
                            With Lettore

                                If .HasRows Then
                                    .Read()

                                    SubSubCosto = .GetGuid(0)
                                    Esito = True
                                Else
                                    ' The "cannot continue" message names CentriSubSubCosto, so
                                    ' the log shows which level of the chain failed.
                                    MessLog = My.Resources.Impossibile_proseguire & ". " & _
                                              My.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubSubCosto"

                                    Me.GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                                End If
                                .Close()

                            End With
                            Lettore = Nothing

                        Else
                            MessLog = MessErrore

                            Me.GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()

                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                        End If

                    End If
                End If
            Else
                MessLog = MessErrore

                Me.GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()

                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)
            End If
            ' Closes the connection for both the success and the error paths of the non-system
            ' branch.
            Connessione.Close()
        End If

        Return Esito

    End Function

    ''' <summary>
    ''' Finds or creates the contract described by DescrizioneContrattoSulFileDiInput in
    ''' Organizzazione and sets Contratto to its key. A blank description gives GUID_SISTEMA without
    ''' touching the database. Unlike the cost centre functions, the same procedure is called for
    ''' every database version.
    ''' </summary>
    Function CreaAggiornaContratto(ByVal RigaCorrente As Integer, _
                                      ByVal Organizzazione As System.Guid, ByVal DescrizioneOrganizzazioneSulFileDiInput As String, _
                                      ByRef Contratto As System.Guid, ByVal DescrizioneContrattoSulFileDiInput As String) As Boolean

        Dim Esito As Boolean = False

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim ErrConnessione As Boolean = False
        Dim MessErrore As String = ""
        Dim Query As String = ""
        Dim MessLog As String = ""
        Dim myStoredProcedures As New SP(Me.NomeServer_internal, _
                                         Me.NomeDataBase_internal, _
                                         ConnectionTimeOut_internal)

        ' A blank description yields the system key and True. CreaAggiornaPriorità does not check
        ' whether its contract key is the system key.
        If Trim(DescrizioneContrattoSulFileDiInput) = "" Then
            Contratto = ModuloInizio.GUID_SISTEMA
            Esito = True
        Else

            Connessione = New SqlClient.SqlConnection(myStoredProcedures.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                Connessione.Open()

            Catch ex As Exception
                ErrConnessione = True
                MessErrore = ex.Message

            End Try

            ' Verifica preliminare
            Query = "Select SIDContratto"
            Query = Query & " from Contratti"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            ' Contracts are matched only on organization and description, so a description must be
            ' unique within an organization for a stable key.
            Query = Query & "   and DescrizioneContratto = '" & myStoredProcedures.FormattaStringaPerQuerySQL(DescrizioneContrattoSulFileDiInput) & "'"

            Comando = New SqlClient.SqlCommand(Query, Connessione)
            If ErrConnessione = False Then
                Try
                    Lettore = Comando.ExecuteReader()

                Catch ex As Exception
                    ErrConnessione = True
                    MessErrore = ex.Message

                End Try
            End If

            If Not ErrConnessione Then

                With Lettore
                    ' If the contract already exists, its key is returned and none of the default
                    ' values below are applied to it.
                    If .HasRows Then
                        .Read()

                        Contratto = .GetGuid(0)
                        Esito = True

                    End If

                    .Close()

                End With
                Lettore = Nothing

                If Not Esito Then

                    ' The log path uses the descriptions as they appear in the input file.
                    ' Example: Nord and Manutenzione give the creation resource followed by "
                    ' Nord\Manutenzione.".
                    MessLog = My.Resources.Creazione_contratto & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneContrattoSulFileDiInput & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessLog)

                    ' Arguments are positional, so adding, removing or reordering any entry shifts
                    ' the meaning of every later one. After the organization, two GUID_NULLO keys
                    ' and the description, the remaining parameters get fixed zeros, False flags,
                    ' empty strings and ModuloInizio.DATA_DUMMY. The last two arguments are the
                    ' resource strings Priorità_predefinita and Copertura_predefinita.
                    myStoredProcedures.SPContrattoCreaOModifica(Me.NomeServer_internal, _
                                                                Me.NomeDataBase_internal, _
                                                                False, _
                                                                Organizzazione, _
                                                                ModuloInizio.GUID_NULLO, _
                                                                ModuloInizio.GUID_NULLO, _
                                                                DescrizioneContrattoSulFileDiInput, _
                                                                False, _
                                                                0, _
                                                                ModuloInizio.DATA_DUMMY, _
                                                                0, _
                                                                0, _
                                                                False, _
                                                                False, _
                                                                False, _
                                                                False, _
                                                                0, _
                                                                False, _
                                                                0, _
                                                                False, _
                                                                False, _
                                                                0, _
                                                                False, _
                                                                0, _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                False, _
                                                                False, _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                "", _
                                                                My.Resources.Priorità_predefinita, _
                                                                My.Resources.Copertura_predefinita)
                    ' A procedure error is shown and logged with the procedure's own description,
                    ' and Contratto is left unchanged.
                    If myStoredProcedures.ErroreProcedura Then
                        Me.GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(myStoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()

                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, myStoredProcedures.DescrizioneErrore)

                    Else
                        ' After creation the contract key is read back with the same query text,
                        ' which has not changed since the preliminary lookup.
                        Comando = New SqlClient.SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader()

                        Catch ex As Exception
                            ErrConnessione = True
                            MessErrore = ex.Message

                        End Try

                        If Not ErrConnessione Then
                            With Lettore

                                If .HasRows Then
                                    .Read()

                                    Contratto = .GetGuid(0)
                                    Esito = True
                                Else
                                    ' The table named in the message is Contratti, so that the log
                                    ' points at this level of the chain.
                                    MessLog = My.Resources.Impossibile_proseguire & ". " & _
                                              My.Resources.Errore_durante_la_lettura_della_tabella & " Contratti"

                                    Me.GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                                End If
                                .Close()

                            End With
                            Lettore = Nothing

                        Else
                            MessLog = MessErrore

                            Me.GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()

                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                        End If
                    End If
                End If
            Else
                ' An exception from Open or from the first lookup ends here, with the exception
                ' text shown and logged.
                MessLog = MessErrore

                Me.GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()

                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)
            End If
            Connessione.Close()
        End If

        ' True only if Contratto now holds an existing key, a newly created key or the system key
        ' for a blank description.
        Return Esito
    End Function

    ''' <summary>
    ''' Finds or creates the priority NomePriorità for the contract key Contratto, which comes from
    ''' CreaAggiornaContratto, and sets Priorità on success. NomeOrganizzazione and NomeContratto
    ''' are used only in the log text.
    ''' </summary>
    Function CreaAggiornaPriorità(ByVal RigaCorrente As Integer, _
                                  ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, _
                                  ByVal Contratto As System.Guid, ByVal NomeContratto As String, _
                                  ByRef Priorità As System.Guid, ByVal NomePriorità As String) As Boolean

        Dim Esito As Boolean = False

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim ErrConnessione As Boolean = False
        Dim MessErrore As String = ""
        Dim Query As String = ""
        Dim MessLog As String = ""
        Dim myStoredProcedures As New SP(Me.NomeServer_internal, _
                                         Me.NomeDataBase_internal, _
                                         ConnectionTimeOut_internal)

        ' The blank test looks at the priority name, not at the parent key. So a non-blank
        ' priority name is looked up even when Contratto is the system key.
        If Trim(NomePriorità) = "" Then
            Priorità = ModuloInizio.GUID_SISTEMA
            Esito = True
        Else

            Connessione = New SqlClient.SqlConnection(myStoredProcedures.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
            Try
                Connessione.Open()

            Catch ex As Exception
                ErrConnessione = True
                MessErrore = ex.Message

            End Try

            ' Verifica preliminare
            Query = "Select SIDPriorità"
            Query = Query & " from ContrattiTipiPriorità"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and SIDContratto = '" & Contratto.ToString & "'"
            ' Priorities are keyed by organization, contract and description. The same priority
            ' name under two contracts therefore yields two separate rows.
            Query = Query & "   and DescrizionePriorità = '" & myStoredProcedures.FormattaStringaPerQuerySQL(NomePriorità) & "'"

            Comando = New SqlClient.SqlCommand(Query, Connessione)
            If ErrConnessione = False Then
                Try
                    Lettore = Comando.ExecuteReader()

                Catch ex As Exception
                    ErrConnessione = True
                    MessErrore = ex.Message

                End Try
            End If

            If Not ErrConnessione Then

                With Lettore
                    ' The first matching SIDPriorità becomes the result, and the reader is closed
                    ' so that the connection can run the next command.
                    If .HasRows Then
                        .Read()

                        Priorità = .GetGuid(0)
                        Esito = True

                    End If

                    .Close()

                End With
                Lettore = Nothing

                If Not Esito Then

                    ' Example log text for Nord, Manutenzione and Urgente: the creation resource
                    ' followed by " Nord\Manutenzione\Urgente.".
                    MessLog = My.Resources.Creazione_priorità & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomePriorità & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessLog)

                    ' The procedure gets the organization and contract keys, two GUID_NULLO keys,
                    ' the name, a False flag and three zeros. There is no split by database
                    ' version here.
                    myStoredProcedures.SPPrioritàCreaOModifica(Me.NomeServer_internal, Me.NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, Contratto, ModuloInizio.GUID_NULLO, NomePriorità, False, 0, 0, 0)
                    If myStoredProcedures.ErroreProcedura Then
                        Me.GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(myStoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()

                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, myStoredProcedures.DescrizioneErrore)

                    Else
                        ' The unchanged query is rerun to fetch the newly created priority's key
                        ' from ContrattiTipiPriorità.
                        Comando = New SqlClient.SqlCommand(Query, Connessione)
                        Try
                            Lettore = Comando.ExecuteReader()

                        Catch ex As Exception
                            ErrConnessione = True
                            MessErrore = ex.Message

                        End Try

                        If Not ErrConnessione Then
                            With Lettore
                                If .HasRows Then
                                    .Read()

                                    Priorità = .GetGuid(0)
                                    Esito = True
                                Else
                                    ' A priority that is still missing after creation is reported
                                    ' as a read error on ContrattiTipiPriorità, and the function
                                    ' returns False.
                                    MessLog = My.Resources.Impossibile_proseguire & ". " & _
                                              My.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiPriorità"

                                    Me.GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                                End If
                                .Close()

                            End With
                            Lettore = Nothing

                        Else
                            MessLog = MessErrore

                            Me.GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()

                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)

                        End If
                    End If
                End If
            Else
                ' The connection or first-lookup exception text is shown and logged, and Priorità
                ' stays as the caller passed it.
                MessLog = MessErrore

                Me.GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessLog, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()

                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessLog)
            End If
            ' Closes the connection on every path of the non-blank branch.
            Connessione.Close()
        End If

        ' Returns True for a blank name, an existing priority or a created one that was found
        ' again. It returns False after any reported error.
        Return Esito

    End Function

#End Region

End Class
