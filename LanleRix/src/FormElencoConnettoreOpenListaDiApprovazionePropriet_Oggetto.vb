' Shows one object's stored hardware details and approval state for one connector in a modal
' dialog, and lets the operator approve the object or revoke its approval. ShowDialogConDati
' stores the server, database, timeout and the two GUIDs in fields, fills the value labels through
' LeggiDatiOggetto and only then opens the form modally, so the Load handler runs after the data
' is already on screen. The flag SwOggettoApprovato_internal is set while reading and decides the
' button caption, the confirmation text and whether a click runs the approve or the disapprove
' routine. Both routines send the same fields and the note text to a stored-procedure wrapper and
' close the form on success.
Imports System.Data.SqlClient

Public Class FormElencoConnettoreOpenListaDiApprovazioneProprietàOggetto
    Inherits System.Windows.Forms.Form

    ' stringa di connessione agli archivi
    Private NomeServer_internal As String
    ''' <summary>
    ''' Server, database and timeout are kept so that the initial read and the later approve or
    ''' disapprove call reach the same database.
    ''' </summary>
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    '
    Private GUIDConnettore_internal As Guid
    ''' <summary>
    ''' With the connector GUID, this picks the single row read by LeggiDatiOggetto and is passed
    ''' unchanged to both stored procedures.
    ''' </summary>
    Private GUIDOggetto_internal As Guid
    '
    ' flag
    Private SwOggettoApprovato_internal As Boolean = False

    ' procedura chiamante
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal GUIDConnettore As System.Guid, ByVal GUIDOggetto As System.Guid)
        ' The fields must be set before LeggiDatiOggetto runs, because it builds its connection
        ' string and query parameters from them.
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        GUIDConnettore_internal = GUIDConnettore
        GUIDOggetto_internal = GUIDOggetto
        '
        Me.LabelGUIDOggetto.Text = GUIDOggetto.ToString
        ' Loading happens before ShowDialog, so Load fires afterwards; this is safe because
        ' GlobalizzaControlli only sets the title, description labels and cancel caption, never
        ' the value labels or the approve button caption set here.
        Call LeggiDatiOggetto()
        '
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog. It localizes the captions, lets the background show through the
    ''' description labels, and sets the tab order to notes box, approve/disapprove button, then
    ''' cancel button, counting up from 0.
    ''' </summary>
    Private Sub FormOggettoInListaDiApprovazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call GlobalizzaControlli()
        '
        ' rende trasparente il background delle descrizioni
        '
        LabelDescrizioneGUIDOggetto.BackColor = Color.Transparent
        LabelDescrizioneDataOraApprovazione.BackColor = Color.Transparent
        LabelDescrizioneOperatoreApprovazione.BackColor = Color.Transparent
        LabelDescrizioneDataOraPrimaRegistrazione.BackColor = Color.Transparent
        LabelDescrizioneDataOraUltimoContatto.BackColor = Color.Transparent
        LabelDescrizioneNomeNetBIOS.BackColor = Color.Transparent
        LabelDescrizioneDominioWorkgroup.BackColor = Color.Transparent
        LabelDescrizioneUUID.BackColor = Color.Transparent
        LabelDescrizioneSerialNumber.BackColor = Color.Transparent
        LabelDescrizioneMatricola.BackColor = Color.Transparent
        LabelDescrizioneIMEI.BackColor = Color.Transparent
        LabelDescrizioneMSISDN.BackColor = Color.Transparent
        LabelDescrizioneClientGUID.BackColor = Color.Transparent
        LabelDescrizioneClientVersion.BackColor = Color.Transparent
        LabelDescrizioneNoteApprovazione.BackColor = Color.Transparent
        '
        Dim Indice As Int32 = 0
        '
        TextBoxNoteApprovazione.TabIndex = Indice
        Indice += 1
        '
        ButtonApprovaDisapprova.TabIndex = Indice
        Indice += 1
        '
        ButtonAnnulla.TabIndex = Indice
        '
    End Sub


    ''' <summary>
    ''' Takes every caption from the resources, so the shown language follows them. The
    ''' approve/disapprove button is left out because its caption depends on the approval state read
    ''' from the database.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_oggetto
        LabelDescrizioneGUIDOggetto.Text = My.Resources.GUID_oggetto
        LabelDescrizioneDataOraApprovazione.Text = My.Resources.Data_approvazione
        LabelDescrizioneOperatoreApprovazione.Text = My.Resources.Operatore_approvazione
        LabelDescrizioneDataOraPrimaRegistrazione.Text = My.Resources.Data_prima_registrazione
        LabelDescrizioneDataOraUltimoContatto.Text = My.Resources.Data_ultimo_contatto
        LabelDescrizioneNomeNetBIOS.Text = My.Resources.Nome_host
        LabelDescrizioneDominioWorkgroup.Text = My.Resources.Dominio_o_workgroup
        LabelDescrizioneUUID.Text = My.Resources.UUID_hardware
        LabelDescrizioneSerialNumber.Text = My.Resources.Serial_number
        LabelDescrizioneMatricola.Text = My.Resources.Matricola
        LabelDescrizioneIMEI.Text = My.Resources.IMEI
        LabelDescrizioneMSISDN.Text = My.Resources.MSISDN
        LabelDescrizioneClientGUID.Text = My.Resources.GUID_del_client
        LabelDescrizioneClientVersion.Text = My.Resources.Versione_del_client
        LabelDescrizioneNoteApprovazione.Text = My.Resources.Note_approvazione
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Reads at most one row and copies it into the labels. Every local starts at DATA_DUMMY,
    ''' GUID_NULLO or an empty string, so if opening fails, the query fails or no row matches, the
    ''' labels still get filled with these defaults and the object shows as not approved.
    ''' </summary>
    Public Sub LeggiDatiOggetto()
        ' variabili temporanee
        Dim Ordinale As Int32
        '
        Dim DataOraPrimaRegistrazione As DateTime = DATA_DUMMY
        Dim DataOraUltimoContatto As DateTime = DATA_DUMMY
        Dim NomeNetBIOS As String = ""
        Dim DominioWorkgroup As String = ""
        Dim UUID As Guid = GUID_NULLO
        Dim SerialNumber As String = ""
        Dim Matricola As String = ""
        Dim IMEI As String = ""
        Dim MSISDN As String = ""
        Dim NoteApprovazione As String = ""
        Dim DataOraApprovazione As DateTime = DATA_DUMMY
        Dim OperatoreApprovazione As String = ""
        Dim VersioneSoftwareClient As String = ""
        Dim GUIDSoftwareClient As Guid
        '
        Dim SQLConnection_t As SqlConnection
        Dim SQLCommand_t As SqlCommand
        Dim SQLDataReader_t As SqlDataReader = Nothing
        Dim comando_t As String
        Dim ErroreApertura As Boolean
        ' Built with only the timeout, this instance is used just to produce the connection
        ' string.
        Dim SPOggettiHardware As New StoredProcedures.SP(ConnectionTimeOut_internal)
        '
        ' apre la connessione
        '
        SQLConnection_t = New SqlConnection(SPOggettiHardware.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        '
        ErroreApertura = False
        Try
            ' If opening fails, the error is shown and the query is skipped, but the label filling
            ' after the If still runs with the default values.
            SQLConnection_t.Open()
        Catch ex As Exception
            ErroreApertura = True
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        '
        If Not ErroreApertura Then
            '
            ' compone la stringa sql
            comando_t = "Select DataOraPrimaRegistrazione, DataOraUltimoContatto, NomeNetBIOS, DominioWorkgroup, UUID, SerialNumber,"
            ' The read code below depends on this column order by ordinal, so adding or moving a
            ' column means changing the ordinals too. The last column turns the stored approver
            ' SID into a login name.
            comando_t += "  Matricola, IMEI, MSISDN, GUIDSoftwareClient, VersioneSoftwareClient, NoteApprovazione, DataOraApprovazione, suser_sname(SIDOperatoreApprovazione)"
            comando_t += " from AggiornamentoConnettoriOggettiHardwareApprovati"
            comando_t += " where GUIDConnettore = @GUIDConnettore"
            comando_t += "   and GUIDOggetto = @GUIDOggetto"
            '
            ' crea il comando
            '
            SQLCommand_t = New SqlCommand(comando_t, SQLConnection_t)
            ' The GUIDs go in as parameters rather than being put into the SQL text, and
            ' AddWithValue takes the parameter type from the Guid values.
            SQLCommand_t.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore_internal)
            SQLCommand_t.Parameters.AddWithValue("@GUIDOggetto", GUIDOggetto_internal)
            '
            ' legge la tabella
            '
            Try
                ' A query failure reuses the same flag, so the reader is never touched, yet the
                ' connection below is still closed.
                SQLDataReader_t = SQLCommand_t.ExecuteReader()
            Catch ex As Exception
                ErroreApertura = True
                MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            '
            If Not ErroreApertura Then
                '
                ' traversa la tabella
                '
                With SQLDataReader_t
                    ' Only the first matching row is read; any further rows are ignored.
                    If .HasRows Then
                        '
                        ' legge un record
                        '
                        .Read()
                        '
                        ' legge gli attributi comuni
                        Ordinale = 0
                        '
                        DataOraPrimaRegistrazione = .GetDateTime(Ordinale)
                        Ordinale += 1
                        '
                        DataOraUltimoContatto = .GetDateTime(Ordinale)
                        Ordinale += 1
                        '
                        NomeNetBIOS = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        DominioWorkgroup = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        UUID = .GetGuid(Ordinale)
                        Ordinale += 1
                        '
                        SerialNumber = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        Matricola = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        IMEI = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        MSISDN = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        GUIDSoftwareClient = .GetGuid(Ordinale)
                        Ordinale += 1
                        '
                        VersioneSoftwareClient = Trim(.GetString(Ordinale))
                        Ordinale += 1
                        '
                        Try
                            ' A null note makes GetString throw, and the catch turns it into an
                            ' empty text box.
                            NoteApprovazione = Trim(.GetString(Ordinale))
                        Catch ex As Exception
                            NoteApprovazione = ""
                        End Try
                        Ordinale += 1
                        '
                        Try
                            ' Column 12: the approved flag is set only after the date reads
                            ' without error, so a null approval date leaves the flag False and the
                            ' date at DATA_DUMMY.
                            DataOraApprovazione = .GetDateTime(Ordinale)
                            SwOggettoApprovato_internal = True
                        Catch ex As Exception
                            DataOraApprovazione = DATA_DUMMY
                        End Try
                        Ordinale += 1
                        '
                        ' se l'oggetto non è stato approvato, non c'è operatore di approvazione
                        ' se l'oggetto è stato approvato, legge l'operatore di approvazione
                        '
                        If DataOraApprovazione = DATA_DUMMY Then
                            '
                            ' non approvato
                            '
                            OperatoreApprovazione = ""
                        Else
                            '
                            ' approvato
                            '
                            Try
                                ' Column 13 is read only for approved objects. If it cannot be
                                ' read as a string, a placeholder is shown in place of the
                                ' operator.
                                OperatoreApprovazione = Trim(.GetString(Ordinale))
                            Catch ex As Exception
                                OperatoreApprovazione = "---\---"
                            End Try
                            '
                        End If
                        '
                        LabelDataOraApprovazione.Text = DataOraApprovazione
                        LabelOperatoreApprovazione.Text = OperatoreApprovazione
                        '
                    End If
                    ' The reader is closed whether or not a row was found, and before the
                    ' connection is closed.
                    .Close()
                End With
            End If
            '
            SQLConnection_t.Close()
        End If

        '
        ' mette il valore di DataOraApprovazione
        If DataOraApprovazione = DATA_DUMMY Then
            ' Example: no row found, so DataOraApprovazione is still DATA_DUMMY, the date label
            ' reads NON_APPROVATO and the operator label is cleared.
            LabelDataOraApprovazione.Text = My.Resources.NON_APPROVATO
            LabelOperatoreApprovazione.Text = ""
        Else
            LabelDataOraApprovazione.Text = DataOraApprovazione
            LabelOperatoreApprovazione.Text = OperatoreApprovazione
        End If
        '
        LabelDataOraPrimaRegistrazione.Text = DataOraPrimaRegistrazione
        LabelDataOraUltimoContatto.Text = DataOraUltimoContatto
        ' nome netbios
        LabelNomeNetBIOS.Text = NomeNetBIOS
        LabelDominioWorkgroup.Text = DominioWorkgroup
        ' uuid
        If UUID <> GUID_NULLO Then
            ' A UUID equal to GUID_NULLO, which includes the initial value when nothing was read,
            ' is shown as a blank label.
            LabelUUID.Text = UUID.ToString
        Else
            LabelUUID.Text = ""
        End If
        LabelSerialNumber.Text = SerialNumber
        LabelMatricola.Text = Matricola
        LabelIMEI.Text = IMEI
        LabelMSISDN.Text = MSISDN
        ' client guid
        If GUIDSoftwareClient <> GUID_NULLO Then
            ' The client GUID gets the same blank-if-GUID_NULLO treatment as the UUID.
            LabelClientGUID.Text = GUIDSoftwareClient.ToString
        Else
            LabelClientGUID.Text = ""
        End If
        'client version
        LabelClientVersion.Text = VersioneSoftwareClient.ToString
        '
        TextBoxNoteApprovazione.Text = NoteApprovazione
        '
        If SwOggettoApprovato_internal Then
            ' Status colour and button caption follow the flag rather than the date, and the flag
            ' decides what the next click does.
            LabelStatoOggetto.Text = My.Resources.L_elemento_è + " " + My.Resources.APPROVATO
            LabelStatoOggetto.ForeColor = Color.DarkGreen
            ButtonApprovaDisapprova.Text = My.Resources.Disapprova
        Else
            LabelStatoOggetto.Text = My.Resources.L_elemento_è + " " + My.Resources.NON_APPROVATO
            LabelStatoOggetto.ForeColor = Color.Maroon
            ButtonApprovaDisapprova.Text = My.Resources.Approva
        End If

    End Sub

    ''' <summary>
    ''' The prompt and the action both depend on the flag read at load time; the flag is not
    ''' refreshed between showing the form and the click.
    ''' </summary>
    Private Sub ButtonApprovaDisapprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApprovaDisapprova.Click
        Dim Testo As String
        '
        If SwOggettoApprovato_internal Then
            Testo = My.Resources.Confermi_la_disapprovazione_di_questo_elemento
        Else
            Testo = My.Resources.Confermi_l_approvazione_di_questo_elemento
        End If
        '
        Select Case MsgBox(Testo, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
            ' Answering No does nothing and the dialog stays open.
            Case MsgBoxResult.Yes
                If SwOggettoApprovato_internal Then
                    Call EseguiDisapprovaOggetto()
                Else
                    Call EseguiApprovaOggetto()
                End If
                '
            Case MsgBoxResult.No
        End Select
        '
    End Sub

    ''' <summary>
    ''' Sends the current note text with the approval. On error the description is shown and the
    ''' form stays open so the operator can retry; on success the form closes.
    ''' </summary>
    Public Sub EseguiApprovaOggetto()
        Dim SPOggettiHardware As StoredProcedures.SP
        '
        SPOggettiHardware = New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        '
        ' approva
        '
        SPOggettiHardware.SPConnettoreApprovaAggiornamentoOggettoHardware(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggetto_internal, TextBoxNoteApprovazione.Text)
        If SPOggettiHardware.ErroreProcedura Then
            MsgBox(SPOggettiHardware.DescrizioneErrore, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return
        End If
        '
        MsgBox(My.Resources.L_elemento_è_stato_approvato, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.Attenzione)
        ' Closing ends ShowDialog, so control goes back to the caller of ShowDialogConDati.
        Me.Close()
        '
    End Sub

    ''' <summary>
    ''' Mirrors EseguiApprovaOggetto but calls the disapprove procedure with the same arguments,
    ''' including the current note text.
    ''' </summary>
    Public Sub EseguiDisapprovaOggetto()
        Dim SPOggettiHardware As StoredProcedures.SP
        '
        SPOggettiHardware = New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        '
        ' disapprova
        '
        SPOggettiHardware.SPConnettoreDisapprovaAggiornamentoOggettoHardware(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggetto_internal, TextBoxNoteApprovazione.Text)
        If SPOggettiHardware.ErroreProcedura Then
            MsgBox(SPOggettiHardware.DescrizioneErrore, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return
        End If
        '
        MsgBox(My.Resources.L_approvazione_per_l_elemento_è_stata_revocata, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.Attenzione)
        ' As with approval, the form closes only after the procedure reports no error.
        Me.Close()
        '
    End Sub


End Class
