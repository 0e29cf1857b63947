' Wraps an embedded hardware-edit control (ControlloModificaHardware) in a modal dialog that edits
' one hardware record placed in an organisation/area/site/building/floor/room/workstation
' hierarchy. The caller enters through ShowDialogConDati, which sets up connection settings once,
' stores the hierarchy GUIDs, and asks the control to load the record; the dialog is shown only if
' that load succeeds. On OK the control's values are copied into private fields and checked for
' duplicates within the same organisation: Matricola, SerialNumber, UUID and NetBIOS name. The
' record is then written through a create-or-modify stored procedure, and the form closes if that
' call succeeds. Two flags track changes: ValoriModificati (set by the control's event, checked
' when closing) and OggettoModificato (returned to the caller). The other buttons hand off to the
' control or to ModuliComuni for printing, the change log, XML export and a mail attachment.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Xml.Linq
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa

''' <summary>
''' Holds the keys and a working copy of every editable value, so OK can validate and pass the full
''' argument list to the stored procedure in one call.
''' </summary>
Public Class FormSchedaHardware300

    ''' <summary>
    ''' Single-letter contract kind codes: no expiry, with expiry, and per-consumption, as their
    ''' names state. They have the same string shape as the TipoContratto field.
    ''' </summary>
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    ''' <summary>
    ''' Guard so the body of InizializzaControllo runs once per instance; later calls with different
    ''' server or database arguments change nothing.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Date and time format strings, copied from the registry defaults during InizializzaControllo.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    ''' <summary>
    ''' Connection settings captured on the first initialisation and reused by the OK, Salva and
    ''' AllegaEInvia handlers.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16

    ''' <summary>
    ''' Reduced database version, read from the server once when the control is initialised.
    ''' </summary>
    Private VersioneDataBase_internal As Version

    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = New ConfigurazioneLanleRix

    Private ChiaviRegistro_internal As ChiaviRegistro
    ''' <summary>
    ''' Stored-procedure helper: builds the connection string and runs the create-or-modify call.
    ''' ErroreProcedura and DescrizioneErrore are read right after that call to decide the outcome.
    ''' </summary>
    Private LogiXSP_internal As SP

    Private NodoPadre As TreeNode

    Private DescrittoreVNC As String
    Private PercorsoVNC As String

    ''' <summary>
    ''' ValoriModificati means unsaved edits are pending: the control's event sets it, and Load and
    ''' a successful save clear it. OggettoModificato means a save succeeded; ShowDialogConDati
    ''' returns it.
    ''' </summary>
    Private FinestraInCaricamento As Boolean
    Private ValoriModificati As Boolean
    Private OggettoModificato As Boolean

    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String
    Private StringaSQL As String

    ''' <summary>
    ''' Hierarchy keys set by ShowDialogConDati. SIDOrganizzazione scopes every uniqueness query,
    ''' SIDHardware excludes the edited record from the counts, and all eight go to the stored
    ''' procedure.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid

    ''' <summary>
    ''' Working copies of the edited values. ButtonOK_Click refreshes them from the control just
    ''' before validating and saving, so between saves they may be stale.
    ''' </summary>
    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    Private AttivaAggiornamentoAutomatico As Boolean
    Private DataUltimoAggiornamentoAutomatico As Date
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String
    Private IndirizzoMAC As String
    Private IndirizzoIPv4 As String
    Private IndirizzoIPv6 As String
    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String


    Private NumeroBolla As String
    Private DataBolla As String
    Private Matricola As String
    Private SerialNumber As String
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    Private AttivaAssistenzaHardware As Boolean

    Private DataModifica As Date
    Private DescrizioneOperatoreModifica As String

    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    Private Note As String

    ''' <summary>
    ''' Parsed from the control's UUID string in ButtonOK_Click. GUID_NULLO counts as "no UUID" and
    ''' skips the UUID uniqueness query.
    ''' </summary>
    Private UUID As Guid
    Private SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As String
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String

    ''' <summary>
    ''' Creates the registry and stored-procedure helpers, stores the connection settings, reads the
    ''' database version and loads the default date formats. Because of the guard flag, only the
    ''' first call does any of this.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String,
                                    ByVal NomeDatabase As String,
                                    ByVal ConnectionTimeOut As Int16)

        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New ChiaviRegistro
            ' The timeout is passed to the helper here and also kept for the ModuliComuni
            ' instances created by the Salva and mail handlers.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Contacts the server during initialisation, so the server and database names must
            ' already be usable at this point.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' The four format strings come from registry defaults, not from the current culture.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If

    End Sub

    ''' <summary>
    ''' Main entry for callers: initialises, stores the record's hierarchy keys, and loads the
    ''' record into the embedded control. It shows the form modally only when loading succeeds. It
    ''' returns True only if OK saved the record while the dialog was open.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal ConnectionTimeOut As Int16,
                                      ByVal Organizzazione As Guid,
                                      ByVal Area As Guid,
                                      ByVal Sito As Guid,
                                      ByVal Building As Guid,
                                      ByVal Piano As Guid,
                                      ByVal Room As Guid,
                                      ByVal Postazione As Guid,
                                      ByVal Hardware As Guid) As Boolean

        ' Must run before the keys are stored and the dialog shown, because the OK, Salva and mail
        ' handlers rely on the helper and the connection fields it sets.
        Call Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        SIDHardware = Hardware

        ' If CaricaDati returns False, the dialog is never shown, Load never runs, and on a new
        ' instance the function returns False.
        If ControlloModificaHardware.CaricaDati(NomeServer,
                                                NomeDataBase,
                                                ConnectionTimeOut,
                                                Organizzazione,
                                                Area,
                                                Sito,
                                                Building,
                                                Piano,
                                                Room,
                                                Postazione,
                                                Hardware) Then

            ' Load runs during ShowDialog, and GlobalizzaControlli then replaces this title with
            ' the generic resource text. The extended string comes back each time the control
            ' raises ValoriModificati.
            Me.Text = ControlloModificaHardware.StringaHardwareEstesa

            ' Blocks until the form closes. ButtonOK_Click sets OggettoModificato before closing
            ' after a successful save.
            Me.ShowDialog()

        End If

        ' False when the user cancels, closes without saving, or the load failed.
        Return OggettoModificato

    End Function

    ''' <summary>
    ''' Resets both change flags each time the form is shown, applies localised texts, then sets
    ''' keyboard tab order for the button row.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(ByVal sender As Object,
                                        ByVal e As System.EventArgs) _
                                            Handles MyBase.Load

        ValoriModificati = False
        OggettoModificato = False

        Call GlobalizzaControlli()

        ' The counter gives a fixed order: Help 0, Salva 1, AllegaEInvia 2, Stampa 3, LogModifiche
        ' 4, OK 5, Annulla 6. Moving a block changes the order of every button after it.
        Dim TabI As Integer = 0

        ButtonHelp.TabIndex = TabI
        TabI = TabI + 1

        ButtonSalva.TabIndex = TabI
        TabI = TabI + 1

        ButtonAllegaEInvia.TabIndex = TabI
        TabI = TabI + 1

        ButtonStampa.TabIndex = TabI
        TabI = TabI + 1

        ButtonLogModifiche.TabIndex = TabI
        TabI = TabI + 1

        ButtonOK.TabIndex = TabI
        TabI = TabI + 1

        ButtonAnnulla.TabIndex = TabI

    End Sub

    ''' <summary>
    ''' Sets the localised window title and the OK/Annulla captions. It is public, so other code can
    ''' re-apply the texts.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_oggetto_hardware

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Copies the control's values into fields and parses the UUID. It then runs up to four
    ''' duplicate checks on one connection, each one only while ValoreValido is still True. If the
    ''' user has not stopped the save, it calls the create-or-modify procedure and closes on
    ''' success. A duplicate is only a warning: answering Yes keeps the save going, No leaves the
    ''' form open for correction.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object,
                               ByVal e As System.EventArgs) _
                                    Handles ButtonOK.Click

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreTabella As Boolean
        Dim Stringa As String
        Dim ValoreValido As Boolean

        ' An empty element with no children, passed as the procedure's final argument.
        Dim CustomValues As XElement = New XElement("CustomValues")

        ' Single gate for the whole save: a failed UUID parse or a No on any duplicate prompt sets
        ' it False and stops every later step.
        ValoreValido = True

        ' Snapshot of everything the control shows; from here on, the checks and the stored
        ' procedure use only these fields.
        DescrizioneHardware = ControlloModificaHardware.DescrizioneHardware
        NomeNetBIOS = ControlloModificaHardware.NomeNetBIOS
        AttivaAggiornamentoAutomatico = ControlloModificaHardware.AttivaAggiornamentoAutomatico

        DominioWorkgroup = ControlloModificaHardware.DominioWorkGroup
        NomeSistemaOperativo = ControlloModificaHardware.NomeSistemaOperativo
        VersioneSistemaOperativo = ControlloModificaHardware.VersioneSistemaOperativo
        ServicePackSistemaOperativo = ControlloModificaHardware.ServicePackSistemaOperativo
        LinguaSistemaOperativo = ControlloModificaHardware.LinguaSistemaOperativo

        VersioneBIOS = ControlloModificaHardware.VersioneBIOS
        DataBIOS = ControlloModificaHardware.DataBIOS
        PasswordBIOS = ControlloModificaHardware.PasswordBIOS

        IndirizzoMAC = ControlloModificaHardware.IndirizzoMAC
        IndirizzoIPv4 = ControlloModificaHardware.IndirizzoIPv4
        IndirizzoIPv6 = ControlloModificaHardware.IndirizzoIPv6

        RAM = ControlloModificaHardware.RAM
        NumeroCPU = ControlloModificaHardware.NumeroCPU
        TipoCPU = ControlloModificaHardware.TipoCPU
        VelocitàCPU = ControlloModificaHardware.VelocitàCPU

        NumeroBolla = ControlloModificaHardware.NumeroBolla
        DataBolla = ControlloModificaHardware.DataBolla
        Matricola = ControlloModificaHardware.Matricola
        SerialNumber = ControlloModificaHardware.SerialNumber
        DurataGaranziaMesi = ControlloModificaHardware.DurataGaranziaMesi
        DataDecorrenzaGaranzia = ControlloModificaHardware.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = ControlloModificaHardware.AttivaAssistenzaHardware

        SIDFornitore = ControlloModificaHardware.SIDFornitore
        SIDGruppoSupporto = ControlloModificaHardware.SIDGruppoSupporto
        SIDTipoHardware = ControlloModificaHardware.SIDTipoHardware
        SIDProduttoreHardware = ControlloModificaHardware.SIDProduttoreHardware
        SIDModelloHardware = ControlloModificaHardware.SIDModelloHardware
        SIDCentroCosto = ControlloModificaHardware.SIDCentroCosto
        SIDCentroSubCosto = ControlloModificaHardware.SIDCentroSubCosto
        SIDCentroSubSubCosto = ControlloModificaHardware.SIDCentroSubSubCosto
        SIDContratto = ControlloModificaHardware.SIDContratto
        SIDPriorità = ControlloModificaHardware.SIDPriorità
        SIDCopertura = ControlloModificaHardware.SIDCopertura

        Note = ControlloModificaHardware.Note

        ' The Guid constructor throws on a string that is not a GUID in a recognised format. The
        ' exception text is shown, ValoreValido becomes False, nothing is queried or saved, and
        ' the form stays open.
        Try

            UUID = New Guid(ControlloModificaHardware.UUIDStringa)

        Catch ex As Exception

            Dim Messaggio As String
            Messaggio = ex.Message
            MsgBox(Messaggio, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

            ValoreValido = False

        End Try

        If ValoreValido Then

            ' The connection string is built from the server and database stored at
            ' initialisation.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try

                ' If opening fails, ErroreConnessione is set and all four duplicate checks are
                ' skipped. ValoreValido stays True, so the save below is still attempted.
                Connessione.Open()

            Catch ex As Exception

                ErroreConnessione = True
                Dim Messaggio As String = ex.Message

            End Try


            If Not ErroreConnessione Then

                ' A blank or whitespace-only Matricola skips the check. Otherwise the query counts
                ' other records in the same organisation with the same value. Example: one other
                ' record holds "A123" and this one is saved with "A123", so the count is 1 and the
                ' user is asked.
                If Trim(Matricola) <> "" Then
                    'controllo validità del valore matricola (deve essere univoco)
                    Stringa = "Select count(*) as RecordCount"
                    Stringa = Stringa + " from Hardware"
                    Stringa = Stringa + " where Matricola = @Matricola"

                    Stringa = Stringa + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                    Stringa = Stringa + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    ' Matricola is sent as a parameter; the organisation and hardware GUIDs are
                    ' placed into the SQL text as strings.
                    Comando = New SqlCommand(Stringa, Connessione)
                    Comando.Parameters.AddWithValue("@Matricola", Matricola)
                    Try

                        ' ErroreTabella is shared by all four checks and never reset. After one
                        ' query fails, that check and every later one are skipped, while
                        ' ValoreValido keeps its current value.
                        Tabella = Comando.ExecuteReader

                    Catch ex As Exception

                        ErroreTabella = True
                        Dim Messaggio As String = ex.Message

                    End Try

                    If Not ErroreTabella Then

                        With Tabella

                            ' A count(*) query returns one row even when no rows match, so in
                            ' practice this guard passes and the count is read.
                            If .HasRows Then

                                .Read()

                                ' count(*) comes back as an int, which is why GetInt32 reads
                                ' column 0 directly.
                                If .GetInt32(0) > 0 Then

                                    Dim Risposta As MsgBoxResult
                                    Risposta = MsgBox(My.Resources.Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    ' Lets the form repaint after the message box closes, before
                                    ' the next query runs.
                                    Application.DoEvents()

                                    ' Yes accepts the duplicate and continues; No stops all later
                                    ' checks and the save.
                                    If Risposta = MsgBoxResult.Yes Then
                                        ValoreValido = True
                                    Else
                                        'devo rimanere nell'editor per modificare la matricola assegnata
                                        ValoreValido = False
                                    End If


                                Else

                                    ValoreValido = True

                                End If

                            End If

                            ' Closing the reader is needed before the next ExecuteReader on the
                            ' same connection, because a connection allows only one open reader
                            ' unless MARS is enabled.
                            .Close()

                        End With

                    End If

                End If

                If ValoreValido Then

                    ' Same pattern as the Matricola check, applied to SerialNumber; a blank value
                    ' skips it.
                    If Trim(SerialNumber) <> "" Then
                        'controllo validità del valore serial number (deve essere univoco)
                        Stringa = "Select count(*) as RecordCount"
                        Stringa = Stringa + " from Hardware"
                        Stringa = Stringa + " where SerialNumber = @SerialNumber"

                        Stringa = Stringa + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                        Stringa = Stringa + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                        Comando = New SqlCommand(Stringa, Connessione)
                        Comando.Parameters.AddWithValue("@SerialNumber", SerialNumber)
                        Try

                            Tabella = Comando.ExecuteReader

                        Catch ex As Exception

                            ErroreTabella = True
                            Dim Messaggio As String = ex.Message

                        End Try

                        If Not ErroreTabella Then

                            With Tabella

                                If .HasRows Then

                                    .Read()

                                    If .GetInt32(0) > 0 Then

                                        Dim Risposta As MsgBoxResult
                                        Risposta = MsgBox(My.Resources.Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                        Application.DoEvents()

                                        If Risposta = MsgBoxResult.Yes Then
                                            ValoreValido = True
                                        Else
                                            'devo rimanere nell'editor per modificare il serial number assegnato
                                            ValoreValido = False
                                        End If


                                    Else

                                        ValoreValido = True

                                    End If

                                End If

                                .Close()

                            End With

                        End If

                    End If

                End If

                If ValoreValido Then

                    ' Runs only for a non-null UUID. The value is placed into the SQL as its
                    ' standard hyphenated text form rather than as a parameter.
                    If UUID <> GUID_NULLO Then
                        'controllo validità del valore UUID (deve essere univoco)
                        Stringa = "Select count(*) as RecordCount"
                        Stringa = Stringa + " from Hardware"
                        Stringa = Stringa + " where UUID = '" & UUID.ToString & "'"

                        Stringa = Stringa + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                        Stringa = Stringa + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                        Comando = New SqlCommand(Stringa, Connessione)
                        Try

                            Tabella = Comando.ExecuteReader

                        Catch ex As Exception

                            ErroreTabella = True
                            Dim Messaggio As String = ex.Message

                        End Try

                        If Not ErroreTabella Then

                            With Tabella

                                If .HasRows Then

                                    .Read()

                                    If .GetInt32(0) > 0 Then

                                        Dim Risposta As MsgBoxResult
                                        Risposta = MsgBox(My.Resources.Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                        Application.DoEvents()

                                        If Risposta = MsgBoxResult.Yes Then
                                            ValoreValido = True
                                        Else
                                            'devo rimanere nell'editor per modificare il valore UUID assegnato
                                            ValoreValido = False
                                        End If


                                    Else

                                        ValoreValido = True

                                    End If

                                End If

                                .Close()

                            End With

                        End If

                    End If

                End If

                If ValoreValido Then

                    ' Same pattern for the NetBIOS name, which is the last check before the
                    ' connection is released.
                    If Trim(NomeNetBIOS) <> "" Then
                        'controllo validità del valore nome NetBIOS (deve essere univoco)
                        Stringa = "Select count(*) as RecordCount"
                        Stringa = Stringa + " from Hardware"
                        Stringa = Stringa + " where NomeNetBIOS = @NomeNetBIOS"

                        Stringa = Stringa + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                        Stringa = Stringa + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                        Comando = New SqlCommand(Stringa, Connessione)
                        Comando.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOS)
                        Try

                            Tabella = Comando.ExecuteReader

                        Catch ex As Exception

                            ErroreTabella = True
                            Dim Messaggio As String = ex.Message

                        End Try

                        If Not ErroreTabella Then

                            With Tabella

                                If .HasRows Then

                                    .Read()

                                    If .GetInt32(0) > 0 Then

                                        Dim Risposta As MsgBoxResult
                                        Risposta = MsgBox(My.Resources.Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                        Application.DoEvents()

                                        If Risposta = MsgBoxResult.Yes Then
                                            ValoreValido = True
                                        Else
                                            'devo rimanere nell'editor per modificare il nome NetBIOS assegnato
                                            ValoreValido = False
                                        End If


                                    Else

                                        ValoreValido = True

                                    End If

                                End If

                                .Close()

                            End With

                        End If

                    End If

                End If

                ' The check connection is closed before saving; the stored procedure receives the
                ' server and database names rather than this connection.
                Connessione.Close()

            End If

        End If

        ' Reached with ValoreValido True either when all checks passed or accepted duplicates, or
        ' when the connection could not be opened.
        If ValoreValido Then

            ' Arguments are positional, so any change must follow the procedure's signature
            ' exactly. Positions the form does not edit get fixed values: False flags, GUID_NULLO
            ' keys, zero counts, empty strings and DATA_DUMMY. The outcome is read from
            ' ErroreProcedura as soon as this call returns.
            LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer_internal,
                                                NomeDataBase_internal,
                                                False,
                                                SIDOrganizzazione,
                                                SIDArea,
                                                SIDSito,
                                                SIDBuilding,
                                                SIDPiano,
                                                SIDRoom,
                                                SIDPostazione,
                                                SIDHardware,
                                                SIDTipoHardware,
                                                SIDProduttoreHardware,
                                                SIDModelloHardware,
                                                False,
                                                False,
                                                GUID_NULLO,
                                                SIDCentroCosto,
                                                SIDCentroSubCosto,
                                                SIDCentroSubSubCosto,
                                                GUID_NULLO,
                                                SIDContratto,
                                                SIDPriorità,
                                                SIDCopertura,
                                                GUID_NULLO,
                                                GUID_NULLO,
                                                SIDGruppoSupporto,
                                                SIDFornitore,
                                                NumeroBolla,
                                                DataBolla,
                                                DataDecorrenzaGaranzia,
                                                DurataGaranziaMesi,
                                                DescrizioneHardware,
                                                AttivaAssistenzaHardware,
                                                AttivaAggiornamentoAutomatico,
                                                NomeNetBIOS,
                                                DominioWorkgroup,
                                                NomeSistemaOperativo,
                                                VersioneSistemaOperativo,
                                                ServicePackSistemaOperativo,
                                                LinguaSistemaOperativo,
                                                RAM,
                                                TipoCPU,
                                                NumeroCPU,
                                                0,
                                                0,
                                                VelocitàCPU,
                                                IndirizzoMAC,
                                                IndirizzoIPv4,
                                                IndirizzoIPv6,
                                                SerialNumber,
                                                "",
                                                VersioneBIOS,
                                                DataBIOS,
                                                PasswordBIOS,
                                                Matricola,
                                                Note,
                                                UUID,
                                                GUID_NULLO,
                                                "",
                                                GUID_NULLO,
                                                "",
                                                GUID_NULLO,
                                                "",
                                                "",
                                                "",
                                                "",
                                                "",
                                                "",
                                                DATA_DUMMY,
                                                CustomValues)

            ' On success, ValoriModificati is cleared before Close so the Closing handler does not
            ' ask about discarding changes. OggettoModificato then makes ShowDialogConDati return
            ' True.
            If Not LogiXSP_internal.ErroreProcedura Then
                ValoriModificati = False
                OggettoModificato = True
                Me.Close()
            Else
                ' On failure, the procedure's error text is shown and the form stays open with the
                ' edits intact.
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on every close attempt, including the Close after a save. It prompts only while unsaved
    ''' edits are flagged; answering No cancels the close and keeps the editor open.
    ''' </summary>
    Private Sub FormSchedaHardware_Closing(ByVal sender As Object,
                                           ByVal e As System.ComponentModel.CancelEventArgs) _
                                                Handles Me.Closing

        If ValoriModificati Then

            Dim Risposta As MsgBoxResult

            Risposta = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)

            If Risposta = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If

        Else
            e.Cancel = False
        End If

    End Sub

    ''' <summary>
    ''' Raised by the embedded control on each edit: marks the form dirty and refreshes the title
    ''' with the control's current description of the hardware.
    ''' </summary>
    Private Sub OggettoModificaHardware30_ValoriModificati() Handles ControlloModificaHardware.ValoriModificati

        ValoriModificati = True
        Me.Text = ControlloModificaHardware.StringaHardwareEstesa

    End Sub

    ''' <summary>
    ''' Opens the hardware-properties topic named by Help35 in its help file, with this form as
    ''' owner.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object,
                                 ByVal e As System.EventArgs) _
                                                Handles ButtonHelp.Click

        Dim Help As Help35 = New Help35
        Dim MioMetodo As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(30)

        MioMetodo.ShowHelp(Me,
                           Help.HelpFile,
                           HelpNavigator.Topic,
                           Help.TPAssetSchedeHardwareProprietà)


    End Sub

    ''' <summary>
    ''' Printing is handled entirely by the embedded control.
    ''' </summary>
    Private Sub ButtonStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
        ControlloModificaHardware.StampaSchedaHardware()
    End Sub

    ''' <summary>
    ''' The change-log list is shown by the embedded control.
    ''' </summary>
    Private Sub ButtonLogModifiche_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        ControlloModificaHardware.MostraElencoModifiche()
    End Sub

    ''' <summary>
    ''' Exports the record to XML using only server, database, organisation and hardware keys. It
    ''' therefore writes what is stored in the database, not unsaved edits in the control.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim MioModulo As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim BasePath As String

        BasePath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        MioModulo.SalvaOggettoHardwareXML(NomeServer_internal,
                                      NomeDataBase_internal,
                                      SIDOrganizzazione,
                                      SIDHardware)


    End Sub

    ''' <summary>
    ''' Exports the stored record to a file and gets its path. It then starts the mail application
    ''' through late-bound COM, creates a new message with the record name in the subject and the
    ''' file attached, and opens it for the user.
    ''' </summary>
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As Object,
                                         ByVal e As System.EventArgs) _
                                                Handles ButtonAllegaEInvia.Click

        Dim Outlook As Object
        Dim MailItem As Object
        Dim NumeroVersioneOutlook As Int16
        Dim MioModulo As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim PathCSV As String
        Dim NomeOggettoHardware As String

        PathCSV = ""
        NomeOggettoHardware = ""

        PathCSV = MioModulo.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer_internal,
                                                                   NomeDataBase_internal,
                                                                   SIDOrganizzazione,
                                                                   SIDHardware,
                                                                   NomeOggettoHardware)


        Try

            'Created a new instance of Outlook Application
            Outlook = CreateObject("Outlook.application")

            'Getting current Outlook Version
            NumeroVersioneOutlook = Val(Outlook.GetNameSpace("MAPI").Application.Version)

            'Creating new email object
            MailItem = Outlook.createitem(0)

            'Subject of email
            MailItem.Subject = My.Resources.Invio_oggetto_hardware + " " + NomeOggettoHardware

            'Adding Attachments
            MailItem.Attachments.Add(PathCSV, 1)

            ' Display only opens the message; the user sends it.
            MailItem.Display()

        Catch ex As Exception

            Dim Messaggio As String

            'Displaying error if any
            Messaggio = My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message
            MsgBox(Messaggio, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End Try

    End Sub

    Private Sub OggettoModificaHardware30_Load(ByVal sender As System.Object,
                                               ByVal e As System.EventArgs) _
                                                    Handles ControlloModificaHardware.Load

    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click

    End Sub
End Class
