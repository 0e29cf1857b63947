' Looks up, by description, the identifier of a hardware or workstation flag type that belongs to
' an organization, and creates the type when it is not there yet. Each of the five functions takes
' the same path. A blank description returns GUID_SISTEMA. Otherwise the function opens its own
' connection and queries its table. On a miss it logs an info row, calls the matching
' LogiXSP_internal creation procedure, and runs the same query again to read back the new
' identifier. Failures are shown in a message box and written as error rows for the current log
' row, and the Boolean result tells the caller whether the ByRef identifier was set.
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True once Flag1Hardware has been filled, either by the blank-name shortcut, by an
    ''' existing row or by the row just created. On any failure it returns False and leaves the
    ''' ByRef argument as the caller passed it. RigaCorrente is used only to attach log messages to
    ''' a row.
    ''' </summary>
    Public Function CreaAggiornaFlag1Hardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag1Hardware As Guid, ByVal NomeFlag1Hardware As String) As Boolean
        ' Assigning to the function name sets the return value. It starts False and each success
        ' path sets it True, and the check after the first lookup reads it to tell a hit from a
        ' miss.
        CreaAggiornaFlag1Hardware = False
        Dim DBC As SqlConnection
        Dim Comando As SqlCommand
        ' The reader is dereferenced only after ExecuteReader has assigned it, which the
        ' ErroreComandoSql checks guarantee.
        Dim DR As SqlDataReader = Nothing
        ' A single error flag is shared by the open, the first query and the re-query. Once it is
        ' set, later database steps are skipped and MessaggioErrore holds the text that gets
        ' reported.
        Dim ErroreComandoSql As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneReport As String = ""

        ' Trim turns Nothing into an empty string, so a missing, empty or all-blank name such as "
        ' " takes this branch. The identifier becomes GUID_SISTEMA, True is returned and no
        ' connection is created.
        If Trim(NomeFlag1Hardware) = "" Then
            Flag1Hardware = GUID_SISTEMA
            CreaAggiornaFlag1Hardware = True
            Exit Function
        End If

        ' A new connection is made for each call and is used for both the lookup and the re-query.
        ' The creation procedure is given server and database names, not this connection.
        DBC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open does not propagate. It sets the error flag and keeps the message, and
        ' control falls through to the final error branch, which shows and logs it.
        Try
            DBC.Open()
        Catch ex As Exception
            ErroreComandoSql = True
            MessaggioErrore = ex.Message
        End Try

        ' The organization GUID is inlined as text in the 36-character hyphenated form that
        ' Guid.ToString produces, which SQL Server converts for the comparison. The description is
        ' passed as a parameter, so quotes in a name are matched literally.
        SQL = "Select SIDFlag1Hardware"
        SQL = SQL & " from TipiFlag1Hardware"
        SQL = SQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQL = SQL & "   and DescrizioneFlag1Hardware = @DescrizioneFlag1Hardware"
        ' The command is built even when Open failed; in that case it is never executed.
        Comando = New SqlCommand(SQL, DBC)
        ' AddWithValue infers an NVarChar parameter from the String value.
        Comando.Parameters.AddWithValue("@DescrizioneFlag1Hardware", NomeFlag1Hardware)
        If ErroreComandoSql = False Then
            Try
                DR = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSql = True
                MessaggioErrore = ex.Message
            End Try
        End If
        ' The reader is valid here only when both the open and the query succeeded. The Else at
        ' the end of the function handles either failure.
        If Not ErroreComandoSql Then
            With DR
                ' Only the first row is read. If several rows of the organization share the
                ' description, the query has no ORDER BY, so which identifier comes back is up to
                ' the server.
                If .HasRows Then
                    .Read()
                    Flag1Hardware = .GetGuid(0)
                    CreaAggiornaFlag1Hardware = True
                End If
                ' The reader must be closed before the re-query below, because a SqlConnection
                ' without MARS allows only one open reader at a time.
                .Close()
            End With
            ' The description does not exist for this organization, so the type is created and
            ' then read back.
            If Not CreaAggiornaFlag1Hardware Then
                ' Builds the text as resource text, then Organization\Name. For example,
                ' organization Nord and name Server1 give the Creazione_Flag1_hardware text
                ' followed by " Nord\Server1.".
                DescrizioneReport = My.Resources.Creazione_Flag1_hardware & " " &
                                    NomeOrganizzazione & "\" &
                                    NomeFlag1Hardware & "."
                ' The creation is logged as an info row before it is attempted, so the log shows
                ' the attempt even when the procedure then fails.
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneReport)

                ' The procedure's outcome is read from ErroreProcedura and DescrizioneErrore on
                ' LogiXSP_internal, not from a return value, so they are checked right after the
                ' call.
                LogiXSP_internal.SPFlag1HardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal,
                                                            False, Organizzazione, GUID_NULLO,
                                                            NomeFlag1Hardware, False)
                ' On a procedure error the function stops without re-querying and returns False.
                If LogiXSP_internal.ErroreProcedura Then
                    ' Each error branch runs the same steps. It resizes the grid columns, shows a
                    ' modal critical box, and lets DoEvents process pending window messages once
                    ' the box closes. Then it writes the error row for RigaCorrente.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                Else
                    ' The creation call yields no identifier here, so the same SQL and parameter
                    ' value are run again on the still-open connection to fetch the new row.
                    Comando = New SqlCommand(SQL, DBC)
                    Comando.Parameters.AddWithValue("@DescrizioneFlag1Hardware", NomeFlag1Hardware)
                    Try
                        DR = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSql = True
                        MessaggioErrore = ex.Message
                    End Try
                    ' If the re-query threw, the Else below reports the exception text.
                    If Not ErroreComandoSql Then
                        With DR
                            If .HasRows Then
                                .Read()
                                Flag1Hardware = .GetGuid(0)
                                CreaAggiornaFlag1Hardware = True
                            Else
                                ' Finding no row right after a creation that reported no error is
                                ' treated as a failure to read the table, and the row is stopped
                                ' with an error.
                                DescrizioneReport = My.Resources.Impossibile_proseguire & ". " &
                                          My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag1Hardware"

                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                            End If
                            .Close()
                        End With
                    Else
                        ' A failure of the re-query itself is reported with the exception message,
                        ' the same way as a first-lookup failure.
                        DescrizioneReport = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                    End If

                End If
            End If
        Else
            ' Reached when either Open or the first ExecuteReader threw, with MessaggioErrore
            ' holding that exception's message.
            DescrizioneReport = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

        End If
        ' Paths that did not leave through the blank-name shortcut end here. Closing a connection
        ' whose Open failed does nothing.
        DBC.Close()
    End Function

    ''' <summary>
    ''' Has the same contract as the Flag1 hardware function, bound to TipiFlag2Hardware, its
    ''' SIDFlag2Hardware and DescrizioneFlag2Hardware columns, SPFlag2HardwareCreaOModifica and the
    ''' Creazione_Flag2_hardware message.
    ''' </summary>
    Public Function CreaAggiornaFlag2Hardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag2Hardware As Guid, ByVal NomeFlag2Hardware As String) As Boolean
        CreaAggiornaFlag2Hardware = False
        Dim DBC As SqlConnection
        Dim Comando As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim ErroreComandoSql As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneReport As String = ""

        ' A blank or Nothing name skips the database and yields GUID_SISTEMA with True.
        If Trim(NomeFlag2Hardware) = "" Then
            Flag2Hardware = GUID_SISTEMA
            CreaAggiornaFlag2Hardware = True
            Exit Function
        End If

        DBC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An open failure is stored, not thrown, and ends in the final error branch.
        Try
            DBC.Open()
        Catch ex As Exception
            ErroreComandoSql = True
            MessaggioErrore = ex.Message
        End Try

        SQL = "Select SIDFlag2Hardware"
        SQL = SQL & " from TipiFlag2Hardware"
        ' The organization filter keeps descriptions of other organizations from matching, so the
        ' same name can resolve to different identifiers per organization.
        SQL = SQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQL = SQL & "   and DescrizioneFlag2Hardware = @DescrizioneFlag2Hardware"
        Comando = New SqlCommand(SQL, DBC)
        Comando.Parameters.AddWithValue("@DescrizioneFlag2Hardware", NomeFlag2Hardware)
        If ErroreComandoSql = False Then
            Try
                DR = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSql = True
                MessaggioErrore = ex.Message
            End Try
        End If
        If Not ErroreComandoSql Then
            With DR
                ' A hit fills the ByRef identifier and returns True without creating anything.
                If .HasRows Then
                    .Read()
                    Flag2Hardware = .GetGuid(0)
                    CreaAggiornaFlag2Hardware = True
                End If
                ' The reader is closed here so the connection can run the re-query.
                .Close()
            End With
            If Not CreaAggiornaFlag2Hardware Then
                DescrizioneReport = My.Resources.Creazione_Flag2_hardware & " " &
                                    NomeOrganizzazione & "\" &
                                    NomeFlag2Hardware & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneReport)

                ' The arguments follow the same layout as the other creation calls, with
                ' GUID_NULLO passed after the organization.
                LogiXSP_internal.SPFlag2HardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal,
                                                            False, Organizzazione, GUID_NULLO,
                                                            NomeFlag2Hardware, False)
                ' The error reported by the procedure is shown and logged, and the function
                ' returns False.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                Else
                    ' A fresh command is needed because the earlier reader was closed; the SQL
                    ' text and parameter are unchanged.
                    Comando = New SqlCommand(SQL, DBC)
                    Comando.Parameters.AddWithValue("@DescrizioneFlag2Hardware", NomeFlag2Hardware)
                    Try
                        DR = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSql = True
                        MessaggioErrore = ex.Message
                    End Try
                    If Not ErroreComandoSql Then
                        With DR
                            If .HasRows Then
                                .Read()
                                Flag2Hardware = .GetGuid(0)
                                CreaAggiornaFlag2Hardware = True
                            Else
                                ' The message names TipiFlag2Hardware so the log shows which table
                                ' could not be read back.
                                DescrizioneReport = My.Resources.Impossibile_proseguire & ". " &
                                          My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag2Hardware"

                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                            End If
                            .Close()
                        End With
                    Else
                        ' A re-query exception is reported with its own message.
                        DescrizioneReport = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                    End If

                End If
            End If
        Else
            ' This branch covers an open failure or a failure of the first query.
            DescrizioneReport = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

        End If
        ' The connection is released before returning on the non-shortcut paths.
        DBC.Close()
    End Function

    ''' <summary>
    ''' Has the same contract as the other hardware functions, bound to TipiFlag3Hardware,
    ''' SIDFlag3Hardware and DescrizioneFlag3Hardware, SPFlag3HardwareCreaOModifica and the
    ''' Creazione_Flag3_hardware message.
    ''' </summary>
    Public Function CreaAggiornaFlag3Hardware(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag3Hardware As Guid, ByVal NomeFlag3Hardware As String) As Boolean
        CreaAggiornaFlag3Hardware = False
        Dim DBC As SqlConnection
        Dim Comando As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim ErroreComandoSql As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneReport As String = ""

        ' An empty name maps to GUID_SISTEMA without touching TipiFlag3Hardware.
        If Trim(NomeFlag3Hardware) = "" Then
            Flag3Hardware = GUID_SISTEMA
            CreaAggiornaFlag3Hardware = True
            Exit Function
        End If

        DBC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            DBC.Open()
        Catch ex As Exception
            ErroreComandoSql = True
            MessaggioErrore = ex.Message
        End Try

        SQL = "Select SIDFlag3Hardware"
        SQL = SQL & " from TipiFlag3Hardware"
        ' Only rows of the given organization whose description equals the parameter can match.
        SQL = SQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQL = SQL & "   and DescrizioneFlag3Hardware = @DescrizioneFlag3Hardware"
        Comando = New SqlCommand(SQL, DBC)
        Comando.Parameters.AddWithValue("@DescrizioneFlag3Hardware", NomeFlag3Hardware)
        If ErroreComandoSql = False Then
            Try
                DR = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSql = True
                MessaggioErrore = ex.Message
            End Try
        End If
        If Not ErroreComandoSql Then
            With DR
                ' The first row returned wins, and its first column is read as a Guid.
                If .HasRows Then
                    .Read()
                    Flag3Hardware = .GetGuid(0)
                    CreaAggiornaFlag3Hardware = True
                End If
                .Close()
            End With
            ' Creation happens only when the first lookup succeeded and found nothing. A lookup
            ' error never leads to a creation.
            If Not CreaAggiornaFlag3Hardware Then
                DescrizioneReport = My.Resources.Creazione_Flag3_hardware & " " &
                                    NomeOrganizzazione & "\" &
                                    NomeFlag3Hardware & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneReport)

                ' The procedure receives only the organization and the name. The identifier is
                ' learned by the re-query that follows.
                LogiXSP_internal.SPFlag3HardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal,
                                                            False, Organizzazione, GUID_NULLO,
                                                            NomeFlag3Hardware, False)
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                Else
                    ' The re-query uses the same description, so it finds the row the procedure
                    ' has just inserted.
                    Comando = New SqlCommand(SQL, DBC)
                    Comando.Parameters.AddWithValue("@DescrizioneFlag3Hardware", NomeFlag3Hardware)
                    Try
                        DR = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSql = True
                        MessaggioErrore = ex.Message
                    End Try
                    If Not ErroreComandoSql Then
                        With DR
                            If .HasRows Then
                                .Read()
                                Flag3Hardware = .GetGuid(0)
                                CreaAggiornaFlag3Hardware = True
                            Else
                                ' Reaching this branch means the procedure reported success but no
                                ' matching row is visible.
                                DescrizioneReport = My.Resources.Impossibile_proseguire & ". " &
                                          My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag3Hardware"

                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneReport = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                    End If

                End If
            End If
        Else
            ' The open or first-query exception message is shown and logged, and False is
            ' returned.
            DescrizioneReport = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

        End If
        DBC.Close()
    End Function

    ''' <summary>
    ''' Follows the same lookup-or-create flow as the hardware functions, applied to workstation
    ''' flags in TipiFlag1Postazione through SPFlag1PostazioneCreaOModifica.
    ''' </summary>
    Public Function CreaAggiornaFlag1Postazione(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag1Postazione As Guid, ByVal NomeFlag1Postazione As String) As Boolean
        CreaAggiornaFlag1Postazione = False
        Dim DBC As SqlConnection
        Dim Comando As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim ErroreComandoSql As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneReport As String = ""

        ' A blank workstation flag name resolves to GUID_SISTEMA and returns True at once.
        If Trim(NomeFlag1Postazione) = "" Then
            Flag1Postazione = GUID_SISTEMA
            CreaAggiornaFlag1Postazione = True
            Exit Function
        End If

        DBC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            DBC.Open()
        Catch ex As Exception
            ErroreComandoSql = True
            MessaggioErrore = ex.Message
        End Try

        ' The selected column is SIDFlag1Postazione, matched on organization and
        ' DescrizioneFlag1Postazione.
        SQL = "Select SIDFlag1Postazione"
        SQL = SQL & " from TipiFlag1Postazione"
        SQL = SQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQL = SQL & "   and DescrizioneFlag1Postazione = @DescrizioneFlag1Postazione"
        Comando = New SqlCommand(SQL, DBC)
        Comando.Parameters.AddWithValue("@DescrizioneFlag1Postazione", NomeFlag1Postazione)
        If ErroreComandoSql = False Then
            Try
                DR = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSql = True
                MessaggioErrore = ex.Message
            End Try
        End If
        If Not ErroreComandoSql Then
            With DR
                ' An existing workstation flag returns its identifier without logging anything.
                If .HasRows Then
                    .Read()
                    Flag1Postazione = .GetGuid(0)
                    CreaAggiornaFlag1Postazione = True
                End If
                .Close()
            End With
            If Not CreaAggiornaFlag1Postazione Then
                ' Logs the creation as the Creazione_Flag1_postazione text followed by
                ' Organization\Name and a period.
                DescrizioneReport = My.Resources.Creazione_Flag1_postazione & " " &
                                    NomeOrganizzazione & "\" &
                                    NomeFlag1Postazione & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneReport)

                LogiXSP_internal.SPFlag1PostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal,
                                                            False, Organizzazione, GUID_NULLO,
                                                            NomeFlag1Postazione, False)
                ' A creation error leaves Flag1Postazione unchanged and returns False.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                Else
                    Comando = New SqlCommand(SQL, DBC)
                    Comando.Parameters.AddWithValue("@DescrizioneFlag1Postazione", NomeFlag1Postazione)
                    Try
                        DR = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSql = True
                        MessaggioErrore = ex.Message
                    End Try
                    If Not ErroreComandoSql Then
                        With DR
                            ' On success the new identifier replaces the caller's value through
                            ' the ByRef parameter.
                            If .HasRows Then
                                .Read()
                                Flag1Postazione = .GetGuid(0)
                                CreaAggiornaFlag1Postazione = True
                            Else
                                DescrizioneReport = My.Resources.Impossibile_proseguire & ". " &
                                          My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag1Postazione"

                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneReport = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                    End If

                End If
            End If
        Else
            ' Both early failures, opening and the first query, end in this report.
            DescrizioneReport = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

        End If
        DBC.Close()
    End Function

    ''' <summary>
    ''' Follows the same flow for the second workstation flag, bound to TipiFlag2Postazione,
    ''' SIDFlag2Postazione and DescrizioneFlag2Postazione, and SPFlag2PostazioneCreaOModifica.
    ''' </summary>
    Public Function CreaAggiornaFlag2Postazione(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Flag2Postazione As Guid, ByVal NomeFlag2Postazione As String) As Boolean
        CreaAggiornaFlag2Postazione = False
        Dim DBC As SqlConnection
        Dim Comando As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim ErroreComandoSql As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneReport As String = ""

        ' Whitespace-only or missing names short-circuit to GUID_SISTEMA.
        If Trim(NomeFlag2Postazione) = "" Then
            Flag2Postazione = GUID_SISTEMA
            CreaAggiornaFlag2Postazione = True
            Exit Function
        End If

        DBC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            DBC.Open()
        Catch ex As Exception
            ErroreComandoSql = True
            MessaggioErrore = ex.Message
        End Try

        SQL = "Select SIDFlag2Postazione"
        SQL = SQL & " from TipiFlag2Postazione"
        ' The organization GUID is concatenated into the text and the description is
        ' parameterised, as in the other lookups.
        SQL = SQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQL = SQL & "   and DescrizioneFlag2Postazione = @DescrizioneFlag2Postazione"
        Comando = New SqlCommand(SQL, DBC)
        Comando.Parameters.AddWithValue("@DescrizioneFlag2Postazione", NomeFlag2Postazione)
        If ErroreComandoSql = False Then
            Try
                DR = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSql = True
                MessaggioErrore = ex.Message
            End Try
        End If
        If Not ErroreComandoSql Then
            With DR
                If .HasRows Then
                    .Read()
                    ' The first row's identifier is taken and the function will return True.
                    Flag2Postazione = .GetGuid(0)
                    CreaAggiornaFlag2Postazione = True
                End If
                .Close()
            End With
            ' A miss on a successful lookup triggers logging, creation and a read-back.
            If Not CreaAggiornaFlag2Postazione Then
                DescrizioneReport = My.Resources.Creazione_Flag2_postazione & " " &
                                    NomeOrganizzazione & "\" &
                                    NomeFlag2Postazione & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneReport)

                ' This procedure call creates the TipiFlag2Postazione entry for the organization.
                LogiXSP_internal.SPFlag2PostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal,
                                                            False, Organizzazione, GUID_NULLO,
                                                            NomeFlag2Postazione, False)
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                Else
                    ' Runs the same query again to obtain the identifier of the newly created row.
                    Comando = New SqlCommand(SQL, DBC)
                    Comando.Parameters.AddWithValue("@DescrizioneFlag2Postazione", NomeFlag2Postazione)
                    Try
                        DR = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSql = True
                        MessaggioErrore = ex.Message
                    End Try
                    If Not ErroreComandoSql Then
                        With DR
                            If .HasRows Then
                                .Read()
                                Flag2Postazione = .GetGuid(0)
                                CreaAggiornaFlag2Postazione = True
                            Else
                                ' The error text names TipiFlag2Postazione as the table that could
                                ' not be read back.
                                DescrizioneReport = My.Resources.Impossibile_proseguire & ". " &
                                          My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag2Postazione"

                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                            End If
                            .Close()
                        End With
                    Else
                        DescrizioneReport = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

                    End If

                End If
            End If
        Else
            ' Reports an open or first-query failure with the stored exception message.
            DescrizioneReport = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(DescrizioneReport, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneReport)

        End If
        ' The connection is closed on every path that went past the blank-name check.
        DBC.Close()
    End Function

End Class
