' Shows one hardware item in a modal dialog, lets the user edit it through the embedded
' OggettoModificaHardware250 control, and writes it back to the database. ShowDialogConDati looks
' up the item's location identifiers with one query, passes them to CaricaDati, shows the dialog
' and returns OggettoModificato once it closes. ButtonOK_Click and ButtonApplica_Click copy the
' control's values into the private fields. They then ask for confirmation when another item in
' the same organization shares the Matricola, serial number or NetBIOS name, and finally call
' SPHardwareCreaOModifica_ASYNC. ButtonIndietro_Click and ButtonAvanti_Click step through the
' caller's DataGridView one row at a time, reloading the control for the newly selected row. The
' SID fields, the grid reference and the ValoriModificati flag are filled before the dialog
' appears, and every handler depends on them.
Option Explicit On
Imports System.ComponentModel
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports System.Xml.Linq
Imports LanleRix.Registry

''' <summary>
''' The editing fields themselves belong to the OggettoModificaHardware250 control. This form reacts
''' to its ValoriModificati event and owns the buttons, the duplicate checks, the save call and row
''' navigation.
''' </summary>
Public Class FormModificaHardware250

    ' costanti per il tipo contratto
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    ' oggetto ricordo per il primo nodo (che identifica la postazione) della
    ' treeview della finestra elenco hardware, per poter venire riselezionato
    ' alla chiusura della finestra Help o Report
    Private NodoPadre As TreeNode
    ' variabili che indicano lo stato del form
    Private FinestraInCaricamento As Boolean ' indica se il form e' nella fase di caricamento o no
    ''' <summary>
    ''' Set by the control's ValoriModificati event. It is cleared after a successful save or when
    ''' the user agrees to discard edits, and the Closing, Indietro and Avanti handlers prompt only
    ''' while it is True.
    ''' </summary>
    Private ValoriModificati As Boolean   ' indica se sono stati modificati i valori dell'hardware
    Private OggettoModificato As Boolean = False ' indica se l'oggetto e' stato modificato (diversamente
    ' dal flag ValoriModificati, una volta settato rimane sempre a True fino alla chiusura della finestra
    ' hardware: viene utilizzato per capire quando sincronizzare il file XML in event logging e in tool)
    ' oggetto per la connessione al database
    ' variabili per memorizzare connessione, comandi e tabelle SQL
    Private NomeServer As String
    Private NomeDataBase As String
    ''' <summary>
    ''' Passed to every helper object built in this form and to CaricaDati, so all database work
    ''' started here uses the same timeout.
    ''' </summary>
    Private ConnectionTimeOut As Short ' time out della connessione al database
    ''' <summary>
    ''' Assigned only by the ShowDialogConDati overload that receives a version from its caller.
    ''' </summary>
    Private VersioneDataBase As Version

    Private ConfigurazioneLanleRix As New LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ''' <summary>
    ''' ButtonApplica_Click and the two navigation handlers use these class-level fields.
    ''' ShowDialogConDati and ButtonOK_Click declare locals with the same names, which hide these
    ''' fields inside those methods.
    ''' </summary>
    Private ConnessioneSQL As SqlClient.SqlConnection
    Private ComandoSQL As SqlClient.SqlCommand
    Private TabellaSQL As SqlClient.SqlDataReader
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    ''' <summary>
    ''' When opening a connection or running a query fails, the exception text lands here. The
    ''' handler then continues on its not-found or no-duplicate path instead of stopping.
    ''' </summary>
    Private DescrizioneErroreSQL As String
    Private StringaSQL As String

    ' variabili che individuano la posizione della postazione a cui e' collegato l'hardware correntemente
    ' visualizzato
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    ''' <summary>
    ''' These seven identifiers locate the workstation the item belongs to. They are read from the
    ''' Postazioni row joined to the item, passed to CaricaDati, and sent unchanged to the save
    ''' procedure, because this form never reads a new location from the control.
    ''' </summary>
    Private SIDPostazione As Guid

    ' variabili relative a DBM_Hardware
    Private SIDHardware As Guid
    ''' <summary>
    ''' These mirror properties of the control. They hold current values only after ButtonOK_Click
    ''' or ButtonApplica_Click has copied them, just before the duplicate checks and the save.
    ''' </summary>
    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    Private AttivaAggiornamentoAutomatico As Boolean
    Private DataUltimoAggiornamentoAutomatico As Date

    ' variabili relative al tipo e al modello dell'hardware (DBM_Hardware)
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    ' variabili relative al sistema opearativo (DBM_Hardware)
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String

    ' variabili relative al bios (DBM_Hardware)
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String

    ' variabili relative alle risorse hardware
    Private IndirizzoMAC As String
    Private IndirizzoIP As String
    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer

    ' variabili relative alla login (DBM_Hardware)
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String

    ' variabili relative all'OEM
    Private NumeroBolla As String
    ''' <summary>
    ''' Stored as text and converted back with CDate when the save procedure is called. Both
    ''' conversions therefore use the current culture's date format.
    ''' </summary>
    Private DataBolla As String
    Private Matricola As String
    Private SerialNumber As String

    ' variabili relative alla garanzia (DBM_Hardware)
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date

    ' variabili relative al controllo incidenti attivi (DBM_Hardware)
    Private AttivaAssistenzaHardware As Boolean

    ' variabili relative alla modifica dell'hardware
    Private DataModifica As Date
    Private DescrizioneOperatoreModifica As String

    ' variabili relative al fornitore (DBM_Hardware)
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String

    ' variabili relative al centro di costo (DBM_Hardware)
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String

    ' variabili relative al gruppo di supporto (DBM_Hardware)
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    ' variabili relative alle note (DBM_Hardware)
    Private Note As String

    ' variabili relative al contratto e alla copertura (DBM_Hardware)
    Private SIDContratto As Guid ' contiene il SID del contratto corrente
    Private DescrizioneContratto As String
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String

    ' oggetto griglia
    Private GrigliaHardware As DataGridView

    ' finestra chiamante
    Private FinestraElencoHardware As FormElencoHardwareEreditato250

    ''' <summary>
    ''' Used when the list window opens the dialog. It keeps the grid and the list window so that a
    ''' save can refresh the selected row and Indietro/Avanti can walk the rows. It returns after
    ''' the modal dialog closes, or right after the not-found message. The result is
    ''' OggettoModificato, which the Load handler resets and which only a successful Applica sets to
    ''' True.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Hardware As Guid, ByRef Griglia As DataGridView, ByRef FinestraElenco As FormElencoHardwareEreditato250) As Boolean
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB

        ' variabili relative alla connessione e ai comandi al database
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim TabellaSQL As SqlClient.SqlDataReader
        Dim ErroreConnessioneSQL As Boolean
        Dim ErroreComandoSQL As Boolean
        Dim MessaggioErroreSQL As String
        Dim StringaSQL As String

        ' Stays False when the connection fails, the query fails or no row comes back, so all
        ' three cases end in the same not-found message.
        Dim TrovatoHardware As Boolean = False ' serve a controllare se l'hardware richiesto e' effettivamente
        ' presente nel database

        Dim CF As New StoredProcedures.SP(ConnectionTimeOut)

        SIDHardware = Hardware

        ' memorizza l'oggetto griglia
        GrigliaHardware = Griglia

        FinestraElencoHardware = FinestraElenco

        ' A new connection is opened for this single lookup and closed as soon as the reader is
        ' done, rather than held for the life of the dialog.
        ConnessioneSQL = New SqlClient.SqlConnection(CF.StringaConnessione(NomeServer, NomeDataBase))

        ' apre la connessione
        ErroreConnessioneSQL = False
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessioneSQL = True
            MessaggioErroreSQL = ex.Message
        End Try
        If ErroreConnessioneSQL = False Then

            ' crea la stringa di ricerca
            StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
            StringaSQL = StringaSQL & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            StringaSQL = StringaSQL & " Postazioni.SIDPostazione"
            StringaSQL = StringaSQL & " from Hardware"
            StringaSQL = StringaSQL & " inner join Postazioni"
            StringaSQL = StringaSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            ' The item identifier goes into the text as a quoted GUID string. Guid.ToString gives
            ' the hyphenated 36-character form, which SQL Server converts to uniqueidentifier for
            ' the comparison.
            StringaSQL = StringaSQL & " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            ' esegue il comando SQL
            ErroreComandoSQL = False
            Dim SidOrganizzazioneCorrente As Guid
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSQL = True
                MessaggioErroreSQL = ex.Message
            End Try
            If ErroreComandoSQL = False Then
                With TabellaSQL

                    ' Because of the inner join, an item whose workstation row is missing is
                    ' handled exactly like an item that no longer exists.
                    If .HasRows = True Then

                        ' Only the first row is read; any further row would be ignored.
                        .Read()

                        ' carica gli identificativi a database dell'Organizzazione,
                        ' Area, Sito, Building, Piano, Stanza e Postazione
                        SidOrganizzazioneCorrente = TabellaSQL.GetGuid(0)

                        ' The organization comes from the workstation row rather than from the
                        ' caller, and every later query and the save are scoped by it.
                        SIDOrganizzazione = SidOrganizzazioneCorrente
                        SIDArea = TabellaSQL.GetGuid(1)
                        SIDSito = TabellaSQL.GetGuid(2)
                        SIDBuilding = TabellaSQL.GetGuid(3)
                        SIDPiano = TabellaSQL.GetGuid(4)
                        SIDRoom = TabellaSQL.GetGuid(5)
                        SIDPostazione = TabellaSQL.GetGuid(6)

                        TrovatoHardware = True

                    Else

                        TrovatoHardware = False

                    End If

                    ' The reader is closed before the connection. The connection is closed whether
                    ' or not the query succeeded; only a failed open skips the close, because
                    ' nothing was opened.
                    .Close()
                End With
            End If

            ' chiude la connessione
            ConnessioneSQL.Close()

        End If

        If TrovatoHardware = True Then

            ' The control is loaded before ShowDialog so that its values are already in place when
            ' the Load handler runs and the form first paints.
            OggettoModificaHardware250.CaricaDati(Server, DataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            ' The Load handler overwrites this title through GlobalizzaControlli and then restores
            ' it, so this assignment matters only until the form is displayed.
            Me.Text = OggettoModificaHardware250.StringaHardwareEstesa
            ' Blocks until the form closes. The Load handler runs during this call and resets both
            ' state flags.
            Me.ShowDialog()

        Else

            ' Shown instead of the dialog, so the function returns False without the form ever
            ' appearing.
            MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile,
                MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' A dialog closed with OK after an earlier successful Applica also returns True, because
        ' the flag stays set until the form is shown again.
        ShowDialogConDati = OggettoModificato

    End Function

    ''' <summary>
    ''' Used where no list window is involved. Indietro and Avanti are hidden, so navigation is
    ''' impossible. FinestraElencoHardware is not assigned here, so a save skips the grid-row
    ''' refresh that the other overload triggers.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Hardware As Guid, ByRef Griglia As DataGridView) As Boolean
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        ' variabili relative alla connessione e ai comandi al database
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim TabellaSQL As SqlClient.SqlDataReader
        Dim ErroreConnessioneSQL As Boolean
        Dim ErroreComandoSQL As Boolean
        Dim MessaggioErroreSQL As String
        Dim StringaSQL As String

        Dim TrovatoHardware As Boolean = False ' serve a controllare se l'hardware richiesto e' effettivamente
        ' presente nel database

        Dim CF As New StoredProcedures.SP(ConnectionTimeOut)

        SIDHardware = Hardware

        ' nasconde i bottoni "Indietro" e "Avanti"
        ButtonIndietro.Visible = False
        ButtonAvanti.Visible = False

        ' memorizza l'oggetto griglia
        GrigliaHardware = Griglia

        ConnessioneSQL = New SqlClient.SqlConnection(CF.StringaConnessione(NomeServer, NomeDataBase))

        ' apre la connessione
        ErroreConnessioneSQL = False
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessioneSQL = True
            MessaggioErroreSQL = ex.Message
        End Try
        If ErroreConnessioneSQL = False Then

            ' crea la stringa di ricerca
            StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
            StringaSQL = StringaSQL & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            StringaSQL = StringaSQL & " Postazioni.SIDPostazione"
            StringaSQL = StringaSQL & " from Hardware"
            StringaSQL = StringaSQL & " inner join Postazioni"
            StringaSQL = StringaSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            StringaSQL = StringaSQL & " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            ' esegue il comando SQL
            ErroreComandoSQL = False
            Dim SidOrganizzazioneCorrente As Guid
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreComandoSQL = True
                MessaggioErroreSQL = ex.Message
            End Try
            If ErroreComandoSQL = False Then
                With TabellaSQL

                    If .HasRows = True Then

                        .Read()

                        ' carica gli identificativi a database dell'Organizzazione,
                        ' Area, Sito, Building, Piano, Stanza e Postazione
                        SidOrganizzazioneCorrente = TabellaSQL.GetGuid(0)

                        SIDOrganizzazione = SidOrganizzazioneCorrente
                        SIDArea = TabellaSQL.GetGuid(1)
                        SIDSito = TabellaSQL.GetGuid(2)
                        SIDBuilding = TabellaSQL.GetGuid(3)
                        SIDPiano = TabellaSQL.GetGuid(4)
                        SIDRoom = TabellaSQL.GetGuid(5)
                        SIDPostazione = TabellaSQL.GetGuid(6)

                        TrovatoHardware = True

                    Else

                        TrovatoHardware = False

                    End If

                    .Close()

                End With
            End If

            ' chiude la connessione
            ConnessioneSQL.Close()

        End If

        ' Runs the same lookup as the other overload. An empty result, a failed query or a failed
        ' open all leave TrovatoHardware False and lead to the message below.
        If TrovatoHardware = True Then

            OggettoModificaHardware250.CaricaDati(Server, DataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            Me.Text = OggettoModificaHardware250.StringaHardwareEstesa
            Me.ShowDialog()

        End If
        If TrovatoHardware = False Then

            MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile,
                MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Reflects only successful Applica saves made while the dialog was open.
        ShowDialogConDati = OggettoModificato

    End Function

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, after CaricaDati has already filled the
    ''' control.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' funzione di caricamento della form
        ' localizza i controlli sulla form
        GlobalizzaControlli()
        ' GlobalizzaControlli has just replaced the title with a generic localized text, so the
        ' item description is put back.
        Me.Text = OggettoModificaHardware250.StringaHardwareEstesa
        ' disattiva i flag di stato
        ValoriModificati = False
        OggettoModificato = False

        ' Tab order runs from the control through the buttons: control 0, Help 1, Salva 2,
        ' AllegaEInvia 3, Stampa 4, Indietro 5, Avanti 6, OK 7, Annulla 8, Applica 9. A new button
        ' must be slotted into this sequence, or it keeps whatever index it had.
        Dim Indice As Integer
        Indice = 0
        OggettoModificaHardware250.TabIndex = Indice
        Indice = Indice + 1
        ButtonHelp.TabIndex = Indice
        Indice = Indice + 1
        ButtonSalva.TabIndex = Indice
        Indice = Indice + 1
        ButtonAllegaEInvia.TabIndex = Indice
        Indice = Indice + 1
        ButtonStampa.TabIndex = Indice
        Indice = Indice + 1
        ButtonIndietro.TabIndex = Indice
        Indice = Indice + 1
        ButtonAvanti.TabIndex = Indice
        Indice = Indice + 1
        ButtonOK.TabIndex = Indice
        Indice = Indice + 1
        ButtonAnnulla.TabIndex = Indice
        Indice = Indice + 1
        ButtonApplica.TabIndex = Indice

    End Sub

    ''' <summary>
    ''' Sets only the title and the OK, Annulla and Applica captions from the localized resources.
    ''' Any caller that wants the item description in the title must set it again afterwards, as the
    ''' Load handler does.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_oggetto
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        Me.ButtonApplica.Text = My.Resources.Applica
    End Sub

    ''' <summary>
    ''' Saves and closes. It copies every editable value from the control, runs up to three
    ''' duplicate checks on one connection, and calls the save procedure. On success it refreshes
    ''' the list row and closes the form; on failure the form stays open and shows the procedure's
    ''' error text.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' salva l'hardware nel database
        ' variabili relative alla connessione e ai comandi al database
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim TabellaSQL As SqlClient.SqlDataReader
        Dim ErroreConnessioneSQL As Boolean
        Dim ErroreComandoSQL As Boolean
        Dim MessaggioErroreSQL As String
        Dim StringaSQL As String
        Dim UsareProcedura As Boolean ' serve a capire se si possono eseguire i doppi controlli 
        ' sulla matricola e sul serial number, visto che la procedura potrebbe dare errore
        ' se trova oggetti con matricola o seriale uguale
        Dim MessaggioErrore As String() = {My.Resources.Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire,
            My.Resources.Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire,
            My.Resources.Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire}
        Dim TrovatoRecord As Boolean = False
        ' Passed to the save procedure as an element named CustomValues with no children, since
        ' this form collects no custom values.
        Dim CustomValue As New XElement("CustomValues")

        Dim CF As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Starts True, so an empty value, a failed connection or a failed query lets the save go
        ' ahead. Only a No answer to a duplicate warning turns it off.
        UsareProcedura = True

        ' legge i parametri che sono stati modificati
        DescrizioneHardware = OggettoModificaHardware250.DescrizioneHardware
        NomeNetBIOS = OggettoModificaHardware250.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoModificaHardware250.AttivaAggiornamentoAutomatico

        DominioWorkgroup = OggettoModificaHardware250.DominioWorkGroup
        NomeSistemaOperativo = OggettoModificaHardware250.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoModificaHardware250.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoModificaHardware250.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoModificaHardware250.LinguaSistemaOperativo

        VersioneBIOS = OggettoModificaHardware250.VersioneBIOS
        DataBIOS = OggettoModificaHardware250.DataBIOS
        PasswordBIOS = OggettoModificaHardware250.PasswordBIOS

        IndirizzoMAC = OggettoModificaHardware250.IndirizzoMAC
        IndirizzoIP = OggettoModificaHardware250.IndirizzoIP
        RAM = OggettoModificaHardware250.RAM
        NumeroCPU = OggettoModificaHardware250.NumeroCPU
        TipoCPU = OggettoModificaHardware250.TipoCPU
        VelocitàCPU = OggettoModificaHardware250.VelocitàCPU

        NumeroBolla = OggettoModificaHardware250.NumeroBolla
        ' CStr renders the date with the current culture, and CDate in the save call parses it
        ' back with the same culture.
        DataBolla = CStr(OggettoModificaHardware250.DataBolla)
        Matricola = OggettoModificaHardware250.Matricola
        SerialNumber = OggettoModificaHardware250.SerialNumber

        DurataGaranziaMesi = OggettoModificaHardware250.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoModificaHardware250.DataDecorrenzaGaranzia

        AttivaAssistenzaHardware = OggettoModificaHardware250.AttivaAssistenzaHardware

        SIDFornitore = OggettoModificaHardware250.SIDFornitore

        SIDGruppoSupporto = OggettoModificaHardware250.SIDGruppoSupporto

        SIDTipoHardware = OggettoModificaHardware250.SIDTipoHardware
        SIDProduttoreHardware = OggettoModificaHardware250.SIDProduttoreHardware
        SIDModelloHardware = OggettoModificaHardware250.SIDModelloHardware
        SIDCentroCosto = OggettoModificaHardware250.SIDCentroCosto
        SIDCentroSubCosto = OggettoModificaHardware250.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoModificaHardware250.SIDCentroSubSubCosto

        SIDContratto = OggettoModificaHardware250.SIDContratto
        SIDPriorità = OggettoModificaHardware250.SIDPriorità
        SIDCopertura = OggettoModificaHardware250.SIDCopertura
        Note = OggettoModificaHardware250.Note

        ' apre la connessione e controlla la presenza di record sovrapposti
        ConnessioneSQL = New SqlClient.SqlConnection(CF.StringaConnessione(NomeServer, NomeDataBase))

        ' apre la connessione
        ErroreConnessioneSQL = False
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessioneSQL = True
            MessaggioErroreSQL = ex.Message
        End Try
        If ErroreConnessioneSQL = False Then

            ' controlla i record con matricola uguale

            If Trim(Matricola) <> "" Then

                ' crea la stringa di ricerca su database
                StringaSQL = "Select count(*) as RecordCount"
                ' count(*) always returns exactly one row, so HasRows is True whenever the query
                ' ran. The organization filter limits the search to the same organization, and the
                ' SIDHardware filter stops the item from matching itself. For example, two other
                ' items with the same Matricola give 2, which raises the warning.
                StringaSQL = StringaSQL & " from Hardware"
                StringaSQL = StringaSQL & " where Matricola = @Matricola"
                StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                ' Matricola travels as a parameter, so its text is never spliced into the SQL.
                ' AddWithValue infers an nvarchar type from the String value.
                ComandoSQL.Parameters.AddWithValue("@Matricola", Matricola)

                ErroreComandoSQL = False
                Try
                    TabellaSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreComandoSQL = True
                    MessaggioErroreSQL = ex.Message
                End Try
                If ErroreComandoSQL = False Then

                    With TabellaSQL
                        If .HasRows = True Then

                            .Read()

                            If .GetInt32(0) > 0 Then

                                Dim Risposta As MsgBoxResult
                                Risposta = MsgBox(MessaggioErrore(0), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                                ' Lets the form handle pending window messages after the message
                                ' box closes, before the next query blocks the UI thread.
                                Application.DoEvents()
                                If Risposta = MsgBoxResult.Yes Then
                                    UsareProcedura = True
                                Else
                                    UsareProcedura = False
                                End If

                            Else

                                UsareProcedura = True

                            End If

                        End If

                        .Close()

                    End With
                End If
            End If

            ' Each later check runs only if every earlier one left UsareProcedura True. A single
            ' No therefore skips the remaining queries and the save.
            If UsareProcedura = True Then

                ' controlla i record con S/N uguale

                If Trim(SerialNumber) <> "" Then

                    ' crea la stringa di ricerca su database
                    StringaSQL = "Select count(*) as RecordCount"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " where SerialNumber = @SerialNumber"
                    StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL = StringaSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    ComandoSQL.Parameters.AddWithValue("@SerialNumber", SerialNumber)

                    ErroreComandoSQL = False
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSQL = True
                        MessaggioErroreSQL = ex.Message
                    End Try
                    If ErroreComandoSQL = False Then

                        With TabellaSQL
                            If .HasRows = True Then

                                .Read()

                                If .GetInt32(0) > 0 Then

                                    Dim Risposta As MsgBoxResult
                                    Risposta = MsgBox(MessaggioErrore(1), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    If Risposta = MsgBoxResult.Yes Then
                                        UsareProcedura = True
                                    Else
                                        UsareProcedura = False
                                    End If

                                Else

                                    UsareProcedura = True

                                End If

                            End If

                            .Close()

                        End With
                    End If
                End If
            End If

            ' Last of the three checks. Its result alone decides, together with the earlier ones,
            ' whether the save procedure is called below.
            If UsareProcedura = True Then

                ' controlla i record con Nome NetBios uguale

                If Trim(NomeNetBIOS) <> "" Then

                    ' crea la stringa di ricerca su database
                    StringaSQL = "Select count(*) as RecordCount"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " where NomeNetBIOS = @NomeNetBIOS"
                    StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL = StringaSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    ComandoSQL.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOS)

                    ErroreComandoSQL = False
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSQL = True
                        MessaggioErroreSQL = ex.Message
                    End Try
                    If ErroreComandoSQL = False Then

                        With TabellaSQL
                            If .HasRows = True Then

                                .Read()

                                If .GetInt32(0) > 0 Then
                                    Dim Risposta As MsgBoxResult
                                    Risposta = MsgBox(MessaggioErrore(2), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    If Risposta = MsgBoxResult.Yes Then
                                        UsareProcedura = True
                                    Else
                                        UsareProcedura = False
                                    End If

                                Else

                                    UsareProcedura = True

                                End If

                            End If

                            .Close()

                        End With
                    End If
                End If
            End If

            ' chiude la connessione SQL
            ConnessioneSQL.Close()

        End If

        ' Reached with True also when the connection for the checks could not be opened, so the
        ' save is still attempted and its own error, if any, is shown.
        If UsareProcedura = True Then

            ' The argument order must match the SPHardwareCreaOModifica_ASYNC signature exactly; a
            ' shifted argument of the same type would still compile. Positions filled with
            ' ModuloInizio.GUID_NULLO, zeros, empty strings and ModuloInizio.DATA_DUMMY carry
            ' values this form does not collect.
            CF.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,
                SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, False, False, ModuloInizio.GUID_NULLO, SIDCentroCosto,
                SIDCentroSubCosto, SIDCentroSubSubCosto, ModuloInizio.GUID_NULLO, SIDContratto, SIDPriorità, SIDCopertura, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO,
                SIDGruppoSupporto, SIDFornitore, NumeroBolla, CDate(DataBolla), DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware,
                AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,
                ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, 0, 0, VelocitàCPU, IndirizzoMAC, IndirizzoIP, "",
                SerialNumber, "", VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, "",
                ModuloInizio.GUID_NULLO, "", ModuloInizio.GUID_NULLO, "", "", "", "", "", "", ModuloInizio.DATA_DUMMY, CustomValue)
            ' The outcome is read from the ErroreProcedura and DescrizioneErrore properties after
            ' the call returns, not from a return value.
            If CF.ErroreProcedura = False Then

                ' disattiva il flag di stato
                ValoriModificati = False

                ' Assigned only by the first overload. The refresh uses the grid's selected row,
                ' so one must be selected. The navigation handlers keep that true by selecting the
                ' new row before deselecting the old one.
                If FinestraElencoHardware IsNot Nothing Then

                    ' aggiorna la riga corrente della tabella degli hardware senza ricaricare tutto
                    FinestraElencoHardware.AggiornaRigaTabellaHardware(GrigliaHardware.SelectedRows(0).Index)

                End If

                ' ValoriModificati was cleared above, so the Closing handler lets this close
                ' through without the discard prompt.
                Me.Close()

            Else
                ' The form stays open with the edited values, so the user can correct them and
                ' press OK again.
                MsgBox(CF.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same checks and save as ButtonOK_Click but keeps the dialog open. On success it
    ''' disables Applica until the next edit and sets OggettoModificato so ShowDialogConDati reports
    ''' True. Unlike ButtonOK_Click it uses the class-level SQL fields, stores errors in
    ''' DescrizioneErroreSQL, and does not call Application.DoEvents after each warning.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click

        ' salva l'hardware nel database
        Dim MessaggioErrore As String() = {My.Resources.Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire,
            My.Resources.Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire,
            My.Resources.Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire}
        Dim UsareProcedura As Boolean ' serve a capire se si possono eseguire i doppi controlli 
        Dim TrovatoRecord As Boolean = False
        Dim CustomValue As New XElement("CustomValues")

        Dim CF As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Same rule as in ButtonOK_Click: only a No to a duplicate warning prevents the save.
        UsareProcedura = True

        ' legge i parametri che sono stati modificati
        DescrizioneHardware = OggettoModificaHardware250.DescrizioneHardware
        NomeNetBIOS = OggettoModificaHardware250.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoModificaHardware250.AttivaAggiornamentoAutomatico

        DominioWorkgroup = OggettoModificaHardware250.DominioWorkGroup
        NomeSistemaOperativo = OggettoModificaHardware250.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoModificaHardware250.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoModificaHardware250.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoModificaHardware250.LinguaSistemaOperativo

        VersioneBIOS = OggettoModificaHardware250.VersioneBIOS
        DataBIOS = OggettoModificaHardware250.DataBIOS
        PasswordBIOS = OggettoModificaHardware250.PasswordBIOS

        IndirizzoMAC = OggettoModificaHardware250.IndirizzoMAC
        IndirizzoIP = OggettoModificaHardware250.IndirizzoIP
        RAM = OggettoModificaHardware250.RAM
        NumeroCPU = OggettoModificaHardware250.NumeroCPU
        TipoCPU = OggettoModificaHardware250.TipoCPU
        VelocitàCPU = OggettoModificaHardware250.VelocitàCPU

        NumeroBolla = OggettoModificaHardware250.NumeroBolla
        DataBolla = CStr(OggettoModificaHardware250.DataBolla)
        Matricola = OggettoModificaHardware250.Matricola
        SerialNumber = OggettoModificaHardware250.SerialNumber

        DurataGaranziaMesi = OggettoModificaHardware250.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoModificaHardware250.DataDecorrenzaGaranzia

        AttivaAssistenzaHardware = OggettoModificaHardware250.AttivaAssistenzaHardware

        SIDFornitore = OggettoModificaHardware250.SIDFornitore

        SIDGruppoSupporto = OggettoModificaHardware250.SIDGruppoSupporto

        SIDTipoHardware = OggettoModificaHardware250.SIDTipoHardware
        SIDProduttoreHardware = OggettoModificaHardware250.SIDProduttoreHardware
        SIDModelloHardware = OggettoModificaHardware250.SIDModelloHardware
        SIDCentroCosto = OggettoModificaHardware250.SIDCentroCosto
        SIDCentroSubCosto = OggettoModificaHardware250.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoModificaHardware250.SIDCentroSubSubCosto

        SIDContratto = OggettoModificaHardware250.SIDContratto
        SIDPriorità = OggettoModificaHardware250.SIDPriorità
        SIDCopertura = OggettoModificaHardware250.SIDCopertura
        Note = OggettoModificaHardware250.Note

        ' apre la connessione e controlla la presenza di record sovrapposti
        ConnessioneSQL = New SqlClient.SqlConnection(CF.StringaConnessione(NomeServer, NomeDataBase))

        ' apre la connessione
        ErroreConnessioneSQL = False
        ' Uses the class-level connection field, so this assignment replaces whatever connection
        ' object an earlier handler left there.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessioneSQL = True
            DescrizioneErroreSQL = ex.Message
        End Try
        If ErroreConnessioneSQL = False Then

            ' controlla i record con matricola uguale

            If Trim(Matricola) <> "" Then

                ' crea la stringa di ricerca su database
                StringaSQL = "Select count(*) as RecordCount"
                StringaSQL = StringaSQL & " from Hardware"
                StringaSQL = StringaSQL & " where Matricola = @Matricola"
                StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL = StringaSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                ComandoSQL.Parameters.AddWithValue("@Matricola", Matricola)

                ErroreComandoSQL = False
                Try
                    TabellaSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreComandoSQL = True
                    DescrizioneErroreSQL = ex.Message
                End Try
                If ErroreComandoSQL = False Then

                    With TabellaSQL
                        If .HasRows = True Then

                            .Read()

                            If .GetInt32(0) > 0 Then

                                ' A Yes keeps the chain going, and the serial number and NetBIOS
                                ' checks still follow.
                                If MsgBox(MessaggioErrore(0), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                                    UsareProcedura = True
                                Else
                                    UsareProcedura = False
                                End If

                            Else

                                UsareProcedura = True

                            End If

                        End If

                        .Close()

                    End With
                End If
            End If

            If UsareProcedura = True Then

                ' controlla i record con S/N uguale

                If Trim(SerialNumber) <> "" Then

                    ' crea la stringa di ricerca su database
                    StringaSQL = "Select count(*) as RecordCount"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " where SerialNumber = @SerialNumber"
                    StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL = StringaSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    ComandoSQL.Parameters.AddWithValue("@SerialNumber", SerialNumber)

                    ErroreComandoSQL = False
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = ex.Message
                    End Try
                    If ErroreComandoSQL = False Then

                        With TabellaSQL
                            If .HasRows = True Then

                                .Read()

                                If .GetInt32(0) > 0 Then

                                    If MsgBox(MessaggioErrore(1), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                                        UsareProcedura = True
                                    Else
                                        UsareProcedura = False
                                    End If

                                Else

                                    UsareProcedura = True

                                End If

                            End If

                            .Close()

                        End With
                    End If
                End If
            End If

            If UsareProcedura = True Then

                ' controlla i record con Nome NetBios uguale

                If Trim(NomeNetBIOS) <> "" Then

                    ' crea la stringa di ricerca su database
                    StringaSQL = "Select count(*) as RecordCount"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " where NomeNetBIOS = @NomeNetBIOS"
                    StringaSQL = StringaSQL & "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL = StringaSQL & "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    ComandoSQL.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOS)

                    ErroreComandoSQL = False
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = ex.Message
                    End Try
                    If ErroreComandoSQL = False Then

                        With TabellaSQL
                            If .HasRows = True Then

                                .Read()

                                If .GetInt32(0) > 0 Then

                                    If MsgBox(MessaggioErrore(2), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                                        UsareProcedura = True
                                    Else
                                        UsareProcedura = False
                                    End If

                                Else

                                    UsareProcedura = True

                                End If

                            End If

                            .Close()

                        End With
                    End If
                End If
            End If

            ' chiude la connessione SQL
            ConnessioneSQL.Close()

        End If

        ' False only after the user declined a duplicate warning; the edits then stay in the
        ' control, still unsaved.
        If UsareProcedura = True Then

            CF.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,
                SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, False, False, ModuloInizio.GUID_NULLO, SIDCentroCosto,
                SIDCentroSubCosto, SIDCentroSubSubCosto, ModuloInizio.GUID_NULLO, SIDContratto, SIDPriorità, SIDCopertura, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO,
                SIDGruppoSupporto, SIDFornitore, NumeroBolla, CDate(DataBolla), DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware,
                AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,
                ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, 0, 0, VelocitàCPU, IndirizzoMAC, IndirizzoIP, "",
                SerialNumber, "", VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, "",
                ModuloInizio.GUID_NULLO, "", ModuloInizio.GUID_NULLO, "", "", "", "", "", "", ModuloInizio.DATA_DUMMY, CustomValue)
            ' On failure nothing below runs, so ValoriModificati stays True and Applica stays
            ' enabled for another attempt.
            If CF.ErroreProcedura = False Then

                ' disattiva il flag di stato
                ValoriModificati = False
                ' Disabled here and re-enabled by the control's next ValoriModificati event.
                ButtonApplica.Enabled = False

                ' Stays True for the rest of the dialog, even across later navigation, so the
                ' caller learns that at least one save took place.
                OggettoModificato = True

                If FinestraElencoHardware IsNot Nothing Then
                    ' aggiorna la riga corrente della tabella degli hardware senza ricaricare tutto
                    FinestraElencoHardware.AggiornaRigaTabellaHardware(GrigliaHardware.SelectedRows(0).Index)
                End If
            Else
                MsgBox(CF.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised for every close, including the Me.Close in ButtonOK_Click, which clears
    ''' ValoriModificati beforehand so no prompt appears there.
    ''' </summary>
    Private Sub FormSchedaHardware_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' controlla se è possibile chiudere la form
        ' se ci sono modifiche non salvate allora pone Cancel = True
        If ValoriModificati = True Then
            ' Answering No sets Cancel, which keeps the form open with the unsaved edits intact.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    ''' <summary>
    ''' The control raises this on edits. Enabling Applica here is the only way the button becomes
    ''' usable again after a save, and the title is refreshed because an edit may change the
    ''' extended description.
    ''' </summary>
    Private Sub OggettoModificaHardware_ValoriModificati() Handles OggettoModificaHardware250.ValoriModificati
        ValoriModificati = True
        ButtonApplica.Enabled = True

        Me.Text = OggettoModificaHardware250.StringaHardwareEstesa
    End Sub

    ''' <summary>
    ''' Moves to the grid row above the current one and reloads the control for that item. Nothing
    ''' happens on the first row. If the new item cannot be found, the previous row selection and
    ''' identifiers are restored and a message is shown. OggettoModificato is left as it is.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim AutorizzazioneCaricamento As Boolean
        Dim TrovatoHardware As Boolean = False ' serve a controllare se l'hardware richiesto e' effettivamente
        ' presente nel database
        Dim IndiceRigaPrecedente As Integer ' serve a contenere l'indice della riga precedente
        ' Saved before anything changes so that a failed lookup can put back the item that is
        ' still shown in the control.
        Dim SIDHardwareCorrente As Guid = SIDHardware
        Dim SIDOrganizzazioneCorrente As Guid = SIDOrganizzazione
        Dim CF As New StoredProcedures.SP(ConnectionTimeOut)
        Dim PuntatoreHardware As StoredProcedures.PuntatoreOggettoHardware ' serve per leggere i valori
        ' relativi all'hardware della riga precedente della griglia

        ' legge il numero di riga della riga selezionata
        IndiceRigaPrecedente = GrigliaHardware.SelectedRows(0).Index

        ' procede solo se non e' gia' al primo hardware presente nella griglia
        If IndiceRigaPrecedente > 0 Then

            ' se ci sono modifiche non salvate allora chiede se si vuole
            ' proseguire oppure se occorre rimandare il caricamento dell'hardware
            ' precedente
            If ValoriModificati = True Then
                ' Agreeing drops the edits for good: the flag is cleared and Applica disabled,
                ' even if the lookup below then fails and the same item stays loaded.
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                    MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    AutorizzazioneCaricamento = True
                    ValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    AutorizzazioneCaricamento = False
                End If
            Else
                AutorizzazioneCaricamento = True
            End If

            If AutorizzazioneCaricamento = True Then

                ' seleziona la riga precedente e deseleziona la riga corrente
                GrigliaHardware.Rows(IndiceRigaPrecedente - 1).Selected = True
                ' The new row is selected before the old one is deselected, so a selected row
                ' exists at every moment for SelectedRows(0) in later calls.
                GrigliaHardware.Rows(IndiceRigaPrecedente).Selected = False

                ' legge il puntatore all'hardware della riga precedente
                PuntatoreHardware = CType(GrigliaHardware.Rows(IndiceRigaPrecedente - 1).Tag, StoredProcedures.PuntatoreOggettoHardware)
                ' Every row's Tag must hold a PuntatoreOggettoHardware; CType throws if a row
                ' carries anything else.
                SIDHardware = PuntatoreHardware.SIDHardware
                ' The organization comes from the row pointer first, and the location query below
                ' replaces it when the item is found. If the item is not found, the previous
                ' item, organization and row selection are restored.
                SIDOrganizzazione = PuntatoreHardware.SIDOrganizzazione

                ' Uses the class-level connection, command and reader fields, like
                ' ButtonApplica_Click.
                ConnessioneSQL = New SqlClient.SqlConnection(CF.StringaConnessione(NomeServer, NomeDataBase))

                ' apre la connessione
                ErroreConnessioneSQL = False
                Try
                    ConnessioneSQL.Open()
                Catch ex As Exception
                    ErroreConnessioneSQL = True
                    DescrizioneErroreSQL = ex.Message
                End Try
                If ErroreConnessioneSQL = False Then

                    ' crea la stringa di ricerca
                    StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSQL = StringaSQL & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSQL = StringaSQL & " Postazioni.SIDPostazione"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " inner join Postazioni"
                    StringaSQL = StringaSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    StringaSQL = StringaSQL & " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

                    ' esegue il comando SQL
                    ErroreComandoSQL = False
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = ex.Message
                    End Try
                    If ErroreComandoSQL = False Then
                        With TabellaSQL
                            If .HasRows = True Then

                                .Read()

                                ' carica gli identificativi a database dell'Organizzazione,
                                ' Area, Sito, Building, Piano, Stanza e Postazione
                                SIDOrganizzazione = TabellaSQL.GetGuid(0)
                                SIDArea = TabellaSQL.GetGuid(1)
                                SIDSito = TabellaSQL.GetGuid(2)
                                SIDBuilding = TabellaSQL.GetGuid(3)
                                SIDPiano = TabellaSQL.GetGuid(4)
                                SIDRoom = TabellaSQL.GetGuid(5)
                                SIDPostazione = TabellaSQL.GetGuid(6)

                                TrovatoHardware = True

                            Else

                                TrovatoHardware = False

                            End If

                            .Close()
                        End With
                    End If

                    ' chiude la connessione
                    ConnessioneSQL.Close()

                End If

                ' False also when the connection or query failed, so a server problem is reported
                ' the same way as a removed item.
                If TrovatoHardware = True Then

                    ' The control is reloaded with the location read from the database, not the
                    ' location of the item previously shown.
                    OggettoModificaHardware250.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,
                        SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
                    Me.Text = OggettoModificaHardware250.StringaHardwareEstesa

                    ' Called after CaricaDati and the title update because the control is already
                    ' on screen here, unlike the first load before ShowDialog.
                    OggettoModificaHardware250.RefreshHardware()

                Else

                    ' Reverses the selection change. For example, from row 3 the handler selected
                    ' row 2; on failure row 3 is selected again and row 2 deselected.
                    GrigliaHardware.Rows(IndiceRigaPrecedente).Selected = True
                    GrigliaHardware.Rows(IndiceRigaPrecedente - 1).Selected = False
                    SIDHardware = SIDHardwareCorrente
                    SIDOrganizzazione = SIDOrganizzazioneCorrente
                    MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile,
                        MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirror of ButtonIndietro_Click, moving one row down. It stops on the last row: with 5 rows
    ''' the indexes run 0 to 4, and a selected index of 4 is not below Rows.Count - 1, so nothing
    ''' happens.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim AutorizzazioneCaricamento As Boolean
        Dim TrovatoHardware As Boolean = False ' serve a controllare se l'hardware richiesto e' effettivamente
        ' presente nel database
        Dim IndiceRigaSuccessiva As Integer ' serve a contenere l'indice della riga corrente
        Dim SIDHardwareCorrente As Guid = SIDHardware
        ' Saved so that a failed lookup can restore the item and organization still shown in the
        ' control.
        Dim SIDOrganizzazioneCorrente As Guid = SIDOrganizzazione
        Dim CF As New StoredProcedures.SP(ConnectionTimeOut)
        Dim PuntatoreHardware As StoredProcedures.PuntatoreOggettoHardware ' serve per leggere i valori
        ' relativi all'hardware della riga successiva della griglia

        ' legge il numero di riga della riga selezionata
        IndiceRigaSuccessiva = GrigliaHardware.SelectedRows(0).Index

        ' procede solo se non e' gia' all'ultimo hardware presente nella griglia
        If IndiceRigaSuccessiva < (GrigliaHardware.Rows.Count - 1) Then

            ' se ci sono modifiche non salvate allora chiede se si vuole
            ' proseguire oppure se occorre rimandare il caricamento dell'hardware
            ' successivo
            If ValoriModificati = True Then
                ' Agreeing discards the edits immediately, whether or not the next item is then
                ' found.
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                    MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    AutorizzazioneCaricamento = True
                    ValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    AutorizzazioneCaricamento = False
                End If
            Else
                AutorizzazioneCaricamento = True
            End If

            If AutorizzazioneCaricamento = True Then

                ' seleziona la riga successiva e deseleziona la riga corrente
                GrigliaHardware.Rows(IndiceRigaSuccessiva + 1).Selected = True
                ' Selecting before deselecting keeps at least one row selected throughout.
                GrigliaHardware.Rows(IndiceRigaSuccessiva).Selected = False

                ' legge il puntatore all'hardware della riga successiva
                PuntatoreHardware = CType(GrigliaHardware.Rows(IndiceRigaSuccessiva + 1).Tag, StoredProcedures.PuntatoreOggettoHardware)
                SIDHardware = PuntatoreHardware.SIDHardware
                ' Replaced by the organization from the workstation row when the lookup succeeds,
                ' and restored from SIDOrganizzazioneCorrente when it does not.
                SIDOrganizzazione = PuntatoreHardware.SIDOrganizzazione

                ConnessioneSQL = New SqlClient.SqlConnection(CF.StringaConnessione(NomeServer, NomeDataBase))

                ' apre la connessione
                ErroreConnessioneSQL = False
                Try
                    ConnessioneSQL.Open()
                Catch ex As Exception
                    ErroreConnessioneSQL = True
                    DescrizioneErroreSQL = ex.Message
                End Try
                If ErroreConnessioneSQL = False Then

                    ' crea la stringa di ricerca
                    StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSQL = StringaSQL & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSQL = StringaSQL & " Postazioni.SIDPostazione"
                    StringaSQL = StringaSQL & " from Hardware"
                    StringaSQL = StringaSQL & " inner join Postazioni"
                    StringaSQL = StringaSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    StringaSQL = StringaSQL & " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

                    ' esegue il comando SQL
                    ErroreComandoSQL = False
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = ex.Message
                    End Try
                    If ErroreComandoSQL = False Then
                        With TabellaSQL
                            If .HasRows = True Then

                                .Read()

                                ' carica gli identificativi a database dell'Organizzazione,
                                ' Area, Sito, Building, Piano, Stanza e Postazione
                                SIDOrganizzazione = TabellaSQL.GetGuid(0)
                                SIDArea = TabellaSQL.GetGuid(1)
                                SIDSito = TabellaSQL.GetGuid(2)
                                SIDBuilding = TabellaSQL.GetGuid(3)
                                SIDPiano = TabellaSQL.GetGuid(4)
                                SIDRoom = TabellaSQL.GetGuid(5)
                                SIDPostazione = TabellaSQL.GetGuid(6)

                                TrovatoHardware = True

                            Else

                                TrovatoHardware = False

                            End If

                            .Close()
                        End With
                    End If

                    ' chiude la connessione
                    ConnessioneSQL.Close()

                End If

                ' A failed connection, a failed query or an empty result all take the Else branch.
                If TrovatoHardware = True Then

                    OggettoModificaHardware250.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,
                        SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
                    Me.Text = OggettoModificaHardware250.StringaHardwareEstesa

                    OggettoModificaHardware250.RefreshHardware()

                Else

                    ' Puts the selection back on the original row, so the grid stays in step with
                    ' the item still shown.
                    GrigliaHardware.Rows(IndiceRigaSuccessiva).Selected = True
                    GrigliaHardware.Rows(IndiceRigaSuccessiva + 1).Selected = False
                    SIDHardware = SIDHardwareCorrente
                    SIDOrganizzazione = SIDOrganizzazioneCorrente
                    MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile,
                        MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the help topic for the hardware properties page, with this form as the owner of the
    ''' help window.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim ModuloCaricato As New StoredProcedures.Help35
        ' Built with a literal 30 here, while the other handlers that create this helper pass
        ' ConnectionTimeOut.
        Dim CF As New ModuliComuni.ModuliComuni(30)

        ' The topic navigator value is passed as text, together with the help file and topic
        ' taken from Help35.
        CF.ShowHelp(Me, ModuloCaricato.HelpFile, CStr(HelpNavigator.Topic), ModuloCaricato.TPAssetSchedeHardwareProprietà)

    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click

        ' Printing is delegated entirely to the control that holds the displayed item.
        OggettoModificaHardware250.StampaSchedaHardware()

    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSalva.Click

        Dim CF As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim PercorsoPredefinito As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        ' Receives only connection details and the two identifiers, not the control's values, so
        ' unsaved edits in the form are not passed to it.
        CF.SalvaOggettoHardwareXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

    End Sub

    Private Sub ButtonAllegaEInvia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAllegaEInvia.Click

        Dim CF As New ModuliComuni.ModuliComuni(ConnectionTimeOut)

        ' Stops before any file is written when the process runs with administrative rights,
        ' because Outlook cannot be opened in that case.
        If CF.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' salva il file XML in una cartella temporanea e restituisce il percorso
        Dim FileAllegato As String = ""
        Dim DescrizioneOggetto As String = ""

        ' The returned path is the temporary XML file to attach. The DescrizioneOggetto variable
        ' passed here is the text later appended to the mail subject.
        FileAllegato = CF.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, DescrizioneOggetto)

        ' spedisce il file XML allegandolo a un messaggio di posta
        Dim AppOutlook As Object, MailOutlook As Object
        Dim MajorVersion As Short

        ' Any failure from here on, such as Outlook not being installed or refusing automation,
        ' lands in the single Catch and is shown with its message.
        Try
            AppOutlook = CreateObject("Outlook.application")
            ' The version is read through the MAPI namespace, so this line also fails early when
            ' Outlook cannot provide a session.
            MajorVersion = CShort(Val(AppOutlook.GetNameSpace("MAPI").Application.Version))

            ' apre il messaggio con l'allegato
            MailOutlook = AppOutlook.createitem(0)
            MailOutlook.Subject = My.Resources.Invio_oggetto_hardware & " " & DescrizioneOggetto
            ' The attachment path must point to the file just written; if that save produced no
            ' file, Add throws and the error message is shown.
            MailOutlook.Attachments.Add(FileAllegato, 1)
            ' Display opens the message window for the user to finish and send it; nothing is sent
            ' automatically.
            MailOutlook.Display()

        Catch EccezioneApriOutlook As Exception
            ' The system's own message is appended to the localized text so that the user sees why
            ' Outlook failed.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio &
                   " " & EccezioneApriOutlook.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

End Class
