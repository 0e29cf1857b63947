' Loads the values this form needs for one enterprise service and for the two workstations linked
' to it, copying each database column into a form-level field. Each public entry point dispatches
' on VersioneDatabase_internal to a versioned worker, and the two workstation loaders and the
' older workstation-module loader each set a flag so their worker runs at most once. The
' enterprise-service worker fills ESO_SIDPostazioneProprietario_internal, which the ESO
' workstation worker then switches on and queries with, so loading the service first gives that
' worker its key. Every worker opens its own SqlConnection from SP.StringaConnessione and runs one
' parameterised SELECT filtered by SIDOrganizzazione_internal. It reads only the first row, by
' column position. A failure to open or to execute is caught, and its message is written into the
' string fields instead of being thrown.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class FormAnteprimaDiStampa
    Inherits Form

#Region " codice sviluppato dal 20/09/2018 "
    ''' <summary>
    ''' Every database version reaches the same worker, since the Select has only Case Else. The
    ''' Boolean that worker returns, True when opening or querying failed, is dropped here, so
    ''' callers of this Sub see a failure only through the error text left in the description and
    ''' note fields.
    ''' </summary>
    Public Sub RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
        Select Case VersioneDatabase_internal
            Case Else
                RecuperaDatiInizialiModuloDiTipoServizioEnterprise350()
        End Select
    End Sub
    '-------------------------------------------------------- Inizializzazione generale del modulo
    Public Function RecuperaDatiInizialiModuloDiTipoServizioEnterprise350() As Boolean
        ' Reads one row of SEGruppiDiServiziServiziEnterprise for the current organisation and
        ' enterprise service, and returns True when the connection or the query could not be run.
        ' A query that matches no row still returns False and leaves every ES_ field with the
        ' value it held before, so the return value alone does not tell "not found" from "found".
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        ' Starts False and is set only by the two catches below; it gates every later step and is
        ' also the function's return value.
        Dim SWErroreDurantelaLetturaDatiDelModulo As Boolean
        Dim Istruzione As String = ""
        Dim ContaStr As Integer
        Dim MessaggioErrore As String = ""
        Dim SPEnt As SP

        ' Here the SP object is used only for its connection string, built from the server and
        ' database names held by the form.
        SPEnt = New SP(ConnectionTimeOut_internal)
        Conn = New SqlConnection(SPEnt.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' A failure to open is caught rather than thrown: the message is kept, and the outer
            ' Else copies it into the text fields, so they carry the error in place of data.
            Conn.Open()
        Catch ex As Exception
            SWErroreDurantelaLetturaDatiDelModulo = True
            MessaggioErrore = ex.Message
        End Try

        If Not SWErroreDurantelaLetturaDatiDelModulo Then
            ' Column order in this SELECT is the contract for the reads below. ContaStr walks the
            ' 13 columns by position from 0 to 12, so adding, removing or reordering a column here
            ' means shifting every GetGuid and GetString call that follows.
            Istruzione = "Select SIDGruppoDiServizi, DescrizioneServizioEnterprise,"
            Istruzione += "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            Istruzione += "   SIDPostazioneProprietario,"
            Istruzione += "   SIDFlag1ServizioEnterprise, Noteflag1ServizioEnterprise,"
            Istruzione += "   SIDFlag2ServizioEnterprise, Noteflag2ServizioEnterprise,"
            Istruzione += "   SIDFlag3ServizioEnterprise, Noteflag3ServizioEnterprise,"
            Istruzione += "   Note"
            Istruzione += " from SEGruppiDiServiziServiziEnterprise"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione += "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            Cmd = New SqlCommand(Istruzione, Conn)
            ' Both keys are bound as parameters, so their values never become part of the SQL
            ' text; AddWithValue infers the SQL type from the .NET value of each field.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", ES_SIDServizioEnterprise_internal)
            Try
                ' If execution fails, Dr stays Nothing and the flag is set, so the With Dr block
                ' is skipped. The connection is then still open and is closed only by the Close
                ' after the inner If.
                Dr = Cmd.ExecuteReader
            Catch ex As Exception
                SWErroreDurantelaLetturaDatiDelModulo = True
                MessaggioErrore = ex.Message
            End Try
            If Not SWErroreDurantelaLetturaDatiDelModulo Then
                With Dr
                    Try
                    ' Only the first row is read, even if the key pair matched several. With no
                    ' rows nothing is assigned and the fields keep their earlier values.
                    If .HasRows Then
                        .Read()

                        ' Each read converts a column by position. GetGuid and GetString throw
                        ' when the column is NULL or of another type, so every selected column
                        ' must be non-NULL. Such an exception is not caught here: the Finally
                        ' still closes the reader and the connection, and the exception leaves the
                        ' function with the earlier fields already updated.
                        ContaStr = 0
                        ES_SIDGruppoDiServizi_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ' Text columns are trimmed, so leading or trailing spaces stored in the
                        ' database do not reach the fields.
                        ES_Descrizione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ES_SIDCentroCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ES_SIDCentroSubCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ES_SIDCentroSubSubCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ' This is the key that RecuperaDatiIniziali_ESO_Postazioni_350 tests and
                        ' queries Postazioni with, so the ESO workstation load depends on this
                        ' assignment having run.
                        ESO_SIDPostazioneProprietario_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ES_SIDFlag1ServizioEnterprise_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ES_NoteFlag1ServizioEnterprise_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ES_SIDFlag2ServizioEnterprise_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ES_NoteFlag2ServizioEnterprise_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ES_SIDFlag3ServizioEnterprise_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ES_NoteFlag3ServizioEnterprise_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ES_Note_internal = .GetString(ContaStr).Trim
                    End If
                    Finally
                        ' The Finally runs whether the reads complete or throw, so a bad column
                        ' value does not leave the reader or the connection open.
                        .Close()
                        Conn.Close()
                    End Try
                End With
            Else
                ' Query failed: only the string fields receive the error text. The GUID fields
                ' keep their previous values, so code that checks a GUID cannot detect the failure
                ' and has to rely on the return value.
                ES_Descrizione_internal = MessaggioErrore
                ES_NoteFlag1ServizioEnterprise_internal = MessaggioErrore
                ES_NoteFlag2ServizioEnterprise_internal = MessaggioErrore
                ES_NoteFlag3ServizioEnterprise_internal = MessaggioErrore
                ES_Note_internal = MessaggioErrore
            End If
            ' Closing an already closed SqlConnection has no effect, so after a read this repeats
            ' the work of the Finally. It matters on the path where ExecuteReader failed and the
            ' connection is still open.
            Conn.Close()
        Else
            ' Reached when Open failed. There is no open connection to close, and the same five
            ' text fields get the exception message as in the query-failure branch.
            ES_Descrizione_internal = MessaggioErrore
            ES_NoteFlag1ServizioEnterprise_internal = MessaggioErrore
            ES_NoteFlag2ServizioEnterprise_internal = MessaggioErrore
            ES_NoteFlag3ServizioEnterprise_internal = MessaggioErrore
            ES_Note_internal = MessaggioErrore
        End If
        ' True means an error occurred, not that data was found.
        Return SWErroreDurantelaLetturaDatiDelModulo
    End Function
#End Region

#Region " codice sviluppato dal 08/12/2018 "
    ''' <summary>
    ''' The flag is set before the load runs, so the query is tried once. A failed load is not
    ''' retried unless the flag is reset, and the fields keep the error text or defaults written by
    ''' that first attempt.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ESO_Postazioni()
        If Not ESO_SWDatiCaricati_Postazioni_internal Then
            ESO_SWDatiCaricati_Postazioni_internal = True

            'with versioni di modulo
            Select Case VersioneDatabase_internal
                ' Only Case Else exists, so every database version reaches the 350 loader.
                Case Else
                    RecuperaDatiIniziali_ESO_Postazioni_350()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills the ESO_ workstation fields for the workstation held in
    ''' ESO_SIDPostazioneProprietario_internal. The null GUID and the two GUID_POSTAZIONE_CARICO and
    ''' GUID_POSTAZIONE_SCARICO keys are answered with fixed values and no database access; any
    ''' other key is looked up in Postazioni. Unlike the enterprise-service worker it returns
    ''' nothing, so a failure shows only as error text in the string fields.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ESO_Postazioni_350()
        Dim ConnSQL As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim SWErrore As Boolean
        Dim Istruzione As String = ""
        Dim ContaStr As Integer
        Dim MessaggioErrore As String = ""
        Dim SPEnt As SP

        SPEnt = New SP(ConnectionTimeOut_internal)


        '-------------------------------------------------------------------------------------------- inizio modifica per gestione server generale
        Select Case ESO_SIDPostazioneProprietario_internal
            ' A null key means there is no row to look up. Every field becomes an empty string or
            ' GUID_NULLO, except the workstation type, which becomes GUID_POSTAZIONE_PREDEFINITA,
            ' and the method leaves before any connection is made.
            Case FunzioniDiStampa.GUID_NULLO
                ESO_SIDArea_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDSito_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDBuilding_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDPiano_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDRoom_internal = FunzioniDiStampa.GUID_NULLO
                ESO_Prefisso_internal = ""
                ESO_DescrizionePostazione_internal = ""
                ESO_Ruolo_internal = ""
                ESO_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA
                ESO_DescrizioneTipoPostazione_internal = ""
                ESO_UtenteDominioAssociato_internal = ""
                ESO_Telefono_internal = ""
                ESO_Telefono2_internal = ""
                ESO_TelefonoMobile_internal = ""
                ESO_TelefonoFax_internal = ""
                ESO_TelefonoAbitazione_internal = ""
                ESO_TelefonoAbitazione2_internal = ""
                ESO_eMail_internal = ""
                ESO_Dipartimento_internal = ""
                ESO_MatricolaAziendale_internal = ""
                ESO_NotePostazione_internal = ""
                ESO_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_NULLO
                ESO_NoteFlag1Postazione_internal = ""
                ESO_NoteFlag2Postazione_internal = ""
                ESO_NoteFlag3Postazione_internal = ""
                ESO_SIDCentroCosto_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                ESO_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                ' Leaving here also skips both error branches, so these defaults are never
                ' replaced with error text.
                Exit Sub


            ' Both special keys share one set of values: the location, flag and cost-centre GUIDs
            ' become GUID_SISTEMA, the type becomes GUID_POSTAZIONE_PREDEFINITA and the text
            ' fields are emptied, again without touching the database.
            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO, FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                ESO_SIDArea_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDSito_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDBuilding_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDPiano_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDRoom_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_Prefisso_internal = ""
                ESO_DescrizionePostazione_internal = ""
                ESO_Ruolo_internal = ""
                ESO_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA
                ESO_DescrizioneTipoPostazione_internal = ""
                ESO_UtenteDominioAssociato_internal = ""
                ESO_Telefono_internal = ""
                ESO_Telefono2_internal = ""
                ESO_TelefonoMobile_internal = ""
                ESO_TelefonoFax_internal = ""
                ESO_TelefonoAbitazione_internal = ""
                ESO_TelefonoAbitazione2_internal = ""
                ESO_eMail_internal = ""
                ESO_Dipartimento_internal = ""
                ESO_MatricolaAziendale_internal = ""
                ESO_NotePostazione_internal = ""
                ESO_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_NoteFlag1Postazione_internal = ""
                ESO_NoteFlag2Postazione_internal = ""
                ESO_NoteFlag3Postazione_internal = ""
                ESO_SIDCentroCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                ESO_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                Exit Sub
        End Select
        '-------------------------------------------------------------------------------------------- termine modifica per gestione server generale

        ' ----------------------- AVVIO LA CONNESSIONE VERSO IL DB --------------------------------
        ConnSQL = New SqlConnection(SPEnt.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' As in the enterprise-service worker, an open failure is caught and only routes control
        ' to the final Else branch.
        Try
            ConnSQL.Open()
        Catch ex As Exception
            SWErrore = True
            MessaggioErrore = ex.Message
        End Try
        ' ----------------------- FACCIO LA LETTURA DEL RECORDSET INTERESSATO  --------------------
        If Not SWErrore Then
            ' The reads below depend on this order of 29 columns, positions 0 to 28. Column 9
            ' applies suser_sname to the stored SID, which returns the matching login name and
            ' returns NULL when the SID matches no login. DescrizioneTipoPostazione is not
            ' selected.
            Istruzione = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Prefisso, DescrizionePostazione, Ruolo,"
            Istruzione += "   SIDTipoPostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            Istruzione += "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, MatricolaAziendale, NotePostazione,"
            Istruzione += "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            Istruzione += "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            Istruzione += " from Postazioni"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione += "   and SIDPostazione = @SIDPostazione"

            Cmd = New SqlCommand(Istruzione, ConnSQL)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' The key is the field the enterprise-service worker fills from
            ' SIDPostazioneProprietario, so the row fetched is that service's owner workstation.
            Cmd.Parameters.AddWithValue("@SIDPostazione", ESO_SIDPostazioneProprietario_internal)
            Try
                ' A failure here leaves Dr as Nothing and goes straight to the error branch; the
                ' still-open connection is closed after the If.
                Dr = Cmd.ExecuteReader
            Catch ex As Exception
                SWErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' ----------------------- ESEGUO L'AGGIORNAMENTO DEI DATI --------------------
            If Not SWErrore Then
                With Dr
                    Try
                    ' Only the first matching row is used. If none matches, the ESO_ fields keep
                    ' whatever they held before, including values from an earlier load.
                    If .HasRows Then
                        .Read()
                        ContaStr = 0
                        ESO_SIDArea_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_SIDSito_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_SIDBuilding_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_SIDPiano_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_SIDRoom_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_Prefisso_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_DescrizionePostazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_Ruolo_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ' ESO_DescrizioneTipoPostazione_internal is not filled on this path and
                        ' keeps its previous value. In this method only the two special-key
                        ' branches set it.
                        ESO_SIDTipoPostazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ' This is the one guarded read. A NULL from suser_sname makes GetString
                        ' throw, and the catch turns that into an empty user name instead of
                        ' abandoning the rest of the row.
                        Try
                            ESO_UtenteDominioAssociato_internal = .GetString(ContaStr).Trim
                        Catch ex As Exception
                            ESO_UtenteDominioAssociato_internal = ""
                        End Try
                        ContaStr += 1
                        ' The remaining reads are unguarded. A NULL in any later column throws out
                        ' of the method after the Finally has closed the reader and the
                        ' connection. The fields read before that column are already updated and
                        ' the rest stay unchanged.
                        ESO_Telefono_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_Telefono2_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_TelefonoMobile_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_TelefonoFax_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_TelefonoAbitazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_TelefonoAbitazione2_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_eMail_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_Dipartimento_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_MatricolaAziendale_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_NotePostazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_SIDFlag1Postazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_NoteFlag1Postazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_SIDFlag2Postazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_NoteFlag2Postazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_SIDFlag3Postazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_NoteFlag3Postazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        ESO_SIDCentroCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_SIDCentroSubCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ESO_SIDCentroSubSubCosto_internal = .GetGuid(ContaStr)
                    End If
                    Finally
                        ' Runs whether the reads complete or throw, so the connection is not left
                        ' open by a conversion error.
                        .Close()
                        ConnSQL.Close()
                    End Try
                End With
            Else
                ' Query failed: only text fields receive the message, and the GUID fields keep
                ' their old values. The three cost-centre description fields are written only on
                ' these error paths of this method.
                ESO_Prefisso_internal = MessaggioErrore
                ESO_DescrizionePostazione_internal = MessaggioErrore
                ESO_Ruolo_internal = MessaggioErrore
                ESO_UtenteDominioAssociato_internal = MessaggioErrore
                ESO_Telefono_internal = MessaggioErrore
                ESO_Telefono2_internal = MessaggioErrore
                ESO_TelefonoMobile_internal = MessaggioErrore
                ESO_TelefonoFax_internal = MessaggioErrore
                ESO_TelefonoAbitazione_internal = MessaggioErrore
                ESO_TelefonoAbitazione2_internal = MessaggioErrore
                ESO_eMail_internal = MessaggioErrore
                ESO_Dipartimento_internal = MessaggioErrore
                ESO_MatricolaAziendale_internal = MessaggioErrore
                ESO_NotePostazione_internal = MessaggioErrore
                ESO_NoteFlag1Postazione_internal = MessaggioErrore
                ESO_NoteFlag2Postazione_internal = MessaggioErrore
                ESO_NoteFlag3Postazione_internal = MessaggioErrore
                ESO_DescrizioneCentroCosto_internal = MessaggioErrore
                ESO_DescrizioneCentroSubCosto_internal = MessaggioErrore
                ESO_DescrizioneCentroSubSubCosto_internal = MessaggioErrore
            End If
            ' Has no effect after the Finally has closed the connection. It closes the connection
            ' left open when ExecuteReader failed.
            ConnSQL.Close()
        Else
            ' Reached when the connection could not be opened. The same twenty text fields as in
            ' the query-failure branch receive the message.
            ESO_Prefisso_internal = MessaggioErrore
            ESO_DescrizionePostazione_internal = MessaggioErrore
            ESO_Ruolo_internal = MessaggioErrore
            ESO_UtenteDominioAssociato_internal = MessaggioErrore
            ESO_Telefono_internal = MessaggioErrore
            ESO_Telefono2_internal = MessaggioErrore
            ESO_TelefonoMobile_internal = MessaggioErrore
            ESO_TelefonoFax_internal = MessaggioErrore
            ESO_TelefonoAbitazione_internal = MessaggioErrore
            ESO_TelefonoAbitazione2_internal = MessaggioErrore
            ESO_eMail_internal = MessaggioErrore
            ESO_Dipartimento_internal = MessaggioErrore
            ESO_MatricolaAziendale_internal = MessaggioErrore
            ESO_NotePostazione_internal = MessaggioErrore
            ESO_NoteFlag1Postazione_internal = MessaggioErrore
            ESO_NoteFlag2Postazione_internal = MessaggioErrore
            ESO_NoteFlag3Postazione_internal = MessaggioErrore
            ESO_DescrizioneCentroCosto_internal = MessaggioErrore
            ESO_DescrizioneCentroSubCosto_internal = MessaggioErrore
            ESO_DescrizioneCentroSubSubCosto_internal = MessaggioErrore
        End If

    End Sub

    ''' <summary>
    ''' Same run-once guard as the ESO loader but with its own flag, so the two workstation loads do
    ''' not affect each other.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_WSM_Postazioni()
        If Not WSM_SWDatiCaricati_Postazioni_internal Then
            WSM_SWDatiCaricati_Postazioni_internal = True

            'with versioni di modulo
            Select Case VersioneDatabase_internal
                Case Else
                    ' Every database version reaches the 350 loader.
                    RecuperaDatiIniziali_WSM_Postazioni_350()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the ESO loader for the workstation keyed by WSM_SIDPostazioneManager_internal and
    ''' writes the WSM_ fields instead. Being Private, it is reached from outside the class only
    ''' through the guarded entry point above. Its special-key defaults differ in two places from
    ''' the ESO ones.
    ''' </summary>
    Private Sub RecuperaDatiIniziali_WSM_Postazioni_350()
        Dim ConnSQL As SqlConnection
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim SWErrore As Boolean
        Dim Istruzione As String = ""
        Dim ContaStr As Integer
        Dim MessaggioErrore As String = ""
        Dim SPEnt As SP

        SPEnt = New SP(ConnectionTimeOut_internal)


        '-------------------------------------------------------------------------------------------- inizio modifica per gestione server generale
        Select Case WSM_SIDPostazioneManager_internal
            ' Unlike the ESO null case, the workstation type here is GUID_NULLO rather than
            ' GUID_POSTAZIONE_PREDEFINITA; no connection is opened.
            Case FunzioniDiStampa.GUID_NULLO
                WSM_SIDArea_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDSito_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDBuilding_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDPiano_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDRoom_internal = FunzioniDiStampa.GUID_NULLO
                WSM_Prefisso_internal = ""
                WSM_DescrizionePostazione_internal = ""
                WSM_Ruolo_internal = ""
                WSM_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_NULLO
                WSM_DescrizioneTipoPostazione_internal = ""
                WSM_UtenteDominioAssociato_internal = ""
                WSM_Telefono_internal = ""
                WSM_Telefono2_internal = ""
                WSM_TelefonoMobile_internal = ""
                WSM_TelefonoFax_internal = ""
                WSM_TelefonoAbitazione_internal = ""
                WSM_TelefonoAbitazione2_internal = ""
                WSM_eMail_internal = ""
                WSM_Dipartimento_internal = ""
                WSM_MatricolaAziendale_internal = ""
                WSM_NotePostazione_internal = ""
                WSM_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_NULLO
                WSM_NoteFlag1Postazione_internal = ""
                WSM_NoteFlag2Postazione_internal = ""
                WSM_NoteFlag3Postazione_internal = ""
                WSM_SIDCentroCosto_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                WSM_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                Exit Sub


            ' For the two special keys the prefix is "2", where the ESO loader uses an empty
            ' string; the other values match the ESO special case.
            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO, FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                WSM_SIDArea_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDSito_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDBuilding_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDPiano_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDRoom_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_Prefisso_internal = "2"
                WSM_DescrizionePostazione_internal = ""
                WSM_Ruolo_internal = ""
                WSM_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA
                WSM_DescrizioneTipoPostazione_internal = ""
                WSM_UtenteDominioAssociato_internal = ""
                WSM_Telefono_internal = ""
                WSM_Telefono2_internal = ""
                WSM_TelefonoMobile_internal = ""
                WSM_TelefonoFax_internal = ""
                WSM_TelefonoAbitazione_internal = ""
                WSM_TelefonoAbitazione2_internal = ""
                WSM_eMail_internal = ""
                WSM_Dipartimento_internal = ""
                WSM_MatricolaAziendale_internal = ""
                WSM_NotePostazione_internal = ""
                WSM_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_NoteFlag1Postazione_internal = ""
                WSM_NoteFlag2Postazione_internal = ""
                WSM_NoteFlag3Postazione_internal = ""
                WSM_SIDCentroCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                WSM_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                Exit Sub
        End Select
        '-------------------------------------------------------------------------------------------- termine modifica per gestione server generale

        ' ----------------------- AVVIO LA CONNESSIONE VERSO IL DB --------------------------------
        ConnSQL = New SqlConnection(SPEnt.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnSQL.Open()
        Catch ex As Exception
            SWErrore = True
            MessaggioErrore = ex.Message
        End Try
        ' ----------------------- FACCIO LA LETTURA DEL RECORDSET INTERESSATO  --------------------
        If Not SWErrore Then
            ' Same column list and positions, 0 to 28, as the ESO query. Changing one list without
            ' the other makes the two field sets be filled from different columns.
            Istruzione = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Prefisso, DescrizionePostazione, Ruolo,"
            Istruzione += "   SIDTipoPostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            Istruzione += "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, MatricolaAziendale, NotePostazione,"
            Istruzione += "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            Istruzione += "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            Istruzione += " from Postazioni"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione += "   and SIDPostazione = @SIDPostazione"

            Cmd = New SqlCommand(Istruzione, ConnSQL)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' The lookup key is WSM_SIDPostazioneManager_internal, the same value tested by the
            ' Select above.
            Cmd.Parameters.AddWithValue("@SIDPostazione", WSM_SIDPostazioneManager_internal)
            Try
                Dr = Cmd.ExecuteReader
            Catch ex As Exception
                SWErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' ----------------------- ESEGUO L'AGGIORNAMENTO DEI DATI --------------------
            If Not SWErrore Then
                With Dr
                    Try
                    ' Only the first matching row is read; with none, the WSM_ fields keep their
                    ' previous values.
                    If .HasRows Then
                        .Read()
                        ContaStr = 0
                        WSM_SIDArea_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_SIDSito_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_SIDBuilding_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_SIDPiano_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_SIDRoom_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_Prefisso_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_DescrizionePostazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_Ruolo_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_SIDTipoPostazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        ' Same NULL handling as the ESO loader: a SID with no matching login gives
                        ' an empty user name instead of an exception.
                        Try
                            WSM_UtenteDominioAssociato_internal = .GetString(ContaStr).Trim
                        Catch ex As Exception
                            WSM_UtenteDominioAssociato_internal = ""
                        End Try
                        ContaStr += 1
                        ' Like the ESO reads, the remaining reads are unguarded, so a NULL here
                        ' throws after the Finally closes the reader and the connection, with
                        ' earlier fields already updated.
                        WSM_Telefono_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_Telefono2_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_TelefonoMobile_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_TelefonoFax_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_TelefonoAbitazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_TelefonoAbitazione2_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_eMail_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_Dipartimento_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_MatricolaAziendale_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_NotePostazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_SIDFlag1Postazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_NoteFlag1Postazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_SIDFlag2Postazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_NoteFlag2Postazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_SIDFlag3Postazione_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_NoteFlag3Postazione_internal = .GetString(ContaStr).Trim
                        ContaStr += 1
                        WSM_SIDCentroCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_SIDCentroSubCosto_internal = .GetGuid(ContaStr)
                        ContaStr += 1
                        WSM_SIDCentroSubSubCosto_internal = .GetGuid(ContaStr)
                    End If
                    Finally
                        ' Runs whether the reads complete or throw.
                        .Close()
                        ConnSQL.Close()
                    End Try
                End With
            Else
                ' Query failed: text fields, including the three cost-centre descriptions, get the
                ' message, and GUID fields keep their old values.
                WSM_Prefisso_internal = MessaggioErrore
                WSM_DescrizionePostazione_internal = MessaggioErrore
                WSM_Ruolo_internal = MessaggioErrore
                WSM_UtenteDominioAssociato_internal = MessaggioErrore
                WSM_Telefono_internal = MessaggioErrore
                WSM_Telefono2_internal = MessaggioErrore
                WSM_TelefonoMobile_internal = MessaggioErrore
                WSM_TelefonoFax_internal = MessaggioErrore
                WSM_TelefonoAbitazione_internal = MessaggioErrore
                WSM_TelefonoAbitazione2_internal = MessaggioErrore
                WSM_eMail_internal = MessaggioErrore
                WSM_Dipartimento_internal = MessaggioErrore
                WSM_MatricolaAziendale_internal = MessaggioErrore
                WSM_NotePostazione_internal = MessaggioErrore
                WSM_NoteFlag1Postazione_internal = MessaggioErrore
                WSM_NoteFlag2Postazione_internal = MessaggioErrore
                WSM_NoteFlag3Postazione_internal = MessaggioErrore
                WSM_DescrizioneCentroCosto_internal = MessaggioErrore
                WSM_DescrizioneCentroSubCosto_internal = MessaggioErrore
                WSM_DescrizioneCentroSubSubCosto_internal = MessaggioErrore
            End If
            ' Closes the connection left open when ExecuteReader failed; after a read the
            ' connection is already closed and this has no effect.
            ConnSQL.Close()
        Else
            ' Reached when the connection could not be opened.
            WSM_Prefisso_internal = MessaggioErrore
            WSM_DescrizionePostazione_internal = MessaggioErrore
            WSM_Ruolo_internal = MessaggioErrore
            WSM_UtenteDominioAssociato_internal = MessaggioErrore
            WSM_Telefono_internal = MessaggioErrore
            WSM_Telefono2_internal = MessaggioErrore
            WSM_TelefonoMobile_internal = MessaggioErrore
            WSM_TelefonoFax_internal = MessaggioErrore
            WSM_TelefonoAbitazione_internal = MessaggioErrore
            WSM_TelefonoAbitazione2_internal = MessaggioErrore
            WSM_eMail_internal = MessaggioErrore
            WSM_Dipartimento_internal = MessaggioErrore
            WSM_MatricolaAziendale_internal = MessaggioErrore
            WSM_NotePostazione_internal = MessaggioErrore
            WSM_NoteFlag1Postazione_internal = MessaggioErrore
            WSM_NoteFlag2Postazione_internal = MessaggioErrore
            WSM_NoteFlag3Postazione_internal = MessaggioErrore
            WSM_DescrizioneCentroCosto_internal = MessaggioErrore
            WSM_DescrizioneCentroSubCosto_internal = MessaggioErrore
            WSM_DescrizioneCentroSubSubCosto_internal = MessaggioErrore
        End If
    End Sub

    '-------------------------------------------------------- Inizializzazione Generale del Modulo
    Public Sub RecuperaDatiInizialiModuloDiTipoPostazione()
        'questa procedura è utilizzata durante la gestione dei moduli con la vecchia architettura
        If Not SwDatiPostazioneRecuperati_internal Then
            ' Set before dispatch, so the chosen loader runs once even if it fails.
            SwDatiPostazioneRecuperati_internal = True
            Select Case VersioneDatabase_internal
                Case Is < New Version(3, 0, 0)
                    RecuperaDatiInizialiModuloDiTipoPostazione250()
                Case New Version(3, 0, 0)
                    RecuperaDatiInizialiModuloDiTipoPostazione300()
                Case New Version(3, 0, 1)
                    RecuperaDatiInizialiModuloDiTipoPostazione301()
                ' A Case range written with To includes both ends.
                Case New Version(3, 0, 2) To New Version(3, 0, 3)
                    RecuperaDatiInizialiModuloDiTipoPostazione302()
                Case Else '----> questa va lasciata per ultima come ELSE
                    RecuperaDatiInizialiModuloDiTipoPostazione350()
            End Select
        End If
    End Sub

#End Region

End Class
