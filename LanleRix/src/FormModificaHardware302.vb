' Shows one hardware item in a modal dialog that hosts ControlloModificaHardware, and hands that
' control the work of loading, saving, printing and listing changes. Each way of opening a record
' first looks up the item's location chain (organization, area, site, building, floor, room,
' workstation) by joining Hardware to Postazioni. The entry points that do this are the two
' ShowDialogConDati overloads and the back/forward buttons. The resulting SIDs go to CaricaDati,
' and the window title is taken from StringaHardwareEstesa. A dirty flag is raised by the
' control's ValoriModificati event and cleared by ValoriSalvati; it drives the Apply button and
' the discard prompts on closing and navigation. When the form is opened from a list window, the
' grid's selected row drives navigation and is the row refreshed after a successful save.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports System.ComponentModel
Imports System.Net.NetworkInformation

Public Class FormModificaHardware302

    ''' <summary>
    ''' Single-letter contract kind codes kept as form constants.
    ''' </summary>
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean
    ''' <summary>
    ''' Dirty flag for unsaved edits. ValoriModificati sets it. It is cleared on Load, by
    ''' ValoriSalvati, and when the user agrees to discard changes during navigation. While it is
    ''' True, closing and navigating ask for confirmation first.
    ''' </summary>
    Private ValoriModificati_internal As Boolean
    ''' <summary>
    ''' Value both ShowDialogConDati overloads return once the dialog has closed. Load resets it to
    ''' False, and if the item is never found it keeps its initial False.
    ''' </summary>
    Private OggettoModificato As Boolean = False

    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    ''' <summary>
    ''' Passed to SP, to ModuliComuni and to CaricaDati, so every connection this form opens shares
    ''' the same timeout.
    ''' </summary>
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Compared against 3.0.0 when the form is opened, to decide whether the change-log button
    ''' stays enabled.
    ''' </summary>
    Private VersioneDataBase As Version

    Private ConfigurazioneLanleRix As New ConfigurazioneLanleRix

    ''' <summary>
    ''' Form-level SQL objects used only by the navigation handlers. The ShowDialogConDati overloads
    ''' declare locals with the same names, which shadow these fields.
    ''' </summary>
    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader

    ''' <summary>
    ''' The navigation handlers reset these flags before each lookup. A failure leaves
    ''' TrovatoOggetto False, and that triggers the rollback path.
    ''' </summary>
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String = ""

    ''' <summary>
    ''' Shadowed by a local of the same name inside both ShowDialogConDati overloads.
    ''' </summary>
    Private StringaSQL As String = ""

    ''' <summary>
    ''' Location chain of the displayed item. It is written only when the join query returns a row,
    ''' and is passed to CaricaDati in this order, from organization down to workstation.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Key of the displayed item. Navigation replaces it with the key from the target row's Tag and
    ''' restores it if the lookup fails.
    ''' </summary>
    Private SIDHardware As Guid
    Private DescrizioneHardware As String = ""
    Private NomeNetBIOS As String = ""
    Private AttivaAggiornamentoAutomatico As Boolean
    Private DataUltimoAggiornamentoAutomatico As Date
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String = ""
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String = ""
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String = ""
    Private DominioWorkgroup As String = ""
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    Private VersioneBIOS As String = ""
    Private DataBIOS As Date
    Private PasswordBIOS As String = ""
    Private IndirizzoMAC As String = ""
    Private IndirizzoIPv4 As String = ""
    Private IndirizzoIPv6 As String = ""
    Private RAM As Long
    Private NumeroCPU As Short
    Private NumeroCore As Short
    Private NumeroVCPU As Short
    Private TipoCPU As String = ""
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String = ""
    Private NomeUtente As String = ""
    Private NumeroBolla As String = ""
    Private DataBolla As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
    Private UUID As Guid
    Private MatricolaRilevata As String = ""
    Private SerialNumberRilevato As String = ""
    Private UUIDRilevato As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    Private AttivaAssistenzaHardware As Boolean
    Private DataModifica As Date
    Private DescrizioneOperatoreModifica As String = ""
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String = ""
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String = ""
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String = ""
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String = ""
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String = ""
    Private Note As String = ""
    Private SIDFlag1Hardware As Guid
    Private NoteFlag1Hardware As String = ""
    Private SIDFlag2Hardware As Guid
    Private NoteFlag2Hardware As String = ""
    Private SIDFlag3Hardware As Guid
    Private NoteFlag3Hardware As String = ""
    Private IMEI As String = ""
    Private MSISDN As String = ""
    Private PUK As String = ""
    Private EreditaProprietarioDaPostazione As Boolean
    Private EreditaCentriCostoDaProprietario As Boolean
    Private SIDPostazioneProprietario As Guid
    Private SIDContratto As Guid
    Private DescrizioneContratto As String = ""
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String = ""
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String = ""

    'Riferimento alla griglia della finestra chiamante, utile per aggiornare i dati dopo il salvataggio
    Private GrigliaHardware_internal As DataGridView
    ''' <summary>
    ''' Stays Nothing when the overload without FinestraElenco is used. OK and Apply check for
    ''' Nothing here and then skip the row refresh.
    ''' </summary>
    Private FinestraElencoHardware_internal As FormElencoHardwareEreditato302

    ''' <summary>
    ''' Entry point used from a list window. It stores the connection settings and references, looks
    ''' up the item's location, and, if found, loads the control and shows the dialog modally. A
    ''' failure to connect or to read is swallowed and ends in the same not-found message, because
    ''' TrovatoOggetto stays False.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short,
                                ByVal VersioneDB As Version,
                                ByVal Hardware As Guid,
                                ByRef Griglia As DataGridView,
                                ByRef FinestraElenco As FormElencoHardwareEreditato302) As Boolean

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim TabellaSQL As SqlDataReader = Nothing
        Dim ErroreConnessione, ErroreLettura As Boolean

        Dim StringaSQL As String

        Dim TrovatoOggetto As Boolean = False

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        ' SP is used here only to build the connection string from server and database names.
        Dim oSp As New SP(ConnectionTimeOut)
        ' Version comparison is component-wise. For example, 2.9.5 is below 3.0.0 and disables the
        ' change-log button, while 3.0.0 or 3.1.0 leaves it enabled.
        If VersioneDataBase < New Version(3, 0, 0) Then
            ButtonLogModifiche.Enabled = False
        End If

        SIDHardware = Hardware
        ' Navigation and the post-save refresh read SelectedRows(0) from this grid, so the caller
        ' must pass a grid with a selected row.
        GrigliaHardware_internal = Griglia
        FinestraElencoHardware_internal = FinestraElenco

        ConnessioneSQL = New SqlConnection(oSp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ' The exception text is kept only in a local. All the caller sees is the not-found
            ' message further down.
            ErroreConnessione = True
            Dim DescrizioneErrore = Errore.Message
            Exit Try
        End Try

        If Not ErroreConnessione Then
            'controlla e recupera i SID che descrivono la collocazione della postazione all'interno dell'Organizzazione
            StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
            ' The inner join means hardware whose workstation has no matching Postazioni row
            ' returns nothing and is treated as not found.
            StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            StringaSQL += " Postazioni.SIDPostazione"
            StringaSQL += " from Hardware"
            StringaSQL += " inner join Postazioni"
            StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            ' The item key is written into the WHERE clause in its string form.
            StringaSQL += " where Hardware.SIDHardware = '" + SIDHardware.ToString + "'"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreLettura = True
                Dim DescrizioneErrore = Errore.Message
                Exit Try
            End Try

            If Not ErroreLettura Then
                'controlla l’esistenza dell’oggetto hardware
                With TabellaSQL
                    ' Only the first returned row is read.
                    If .HasRows Then
                        .Read()
                        ' Ordinals 0 to 6 follow the SELECT list order, so any change to the
                        ' column list must be mirrored in these reads.
                        SIDOrganizzazione = .GetGuid(0)
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                        SIDPostazione = .GetGuid(6)
                        TrovatoOggetto = True
                    Else
                        TrovatoOggetto = False
                    End If
                    ' The reader is closed before the connection, which is closed whether or not
                    ' the read succeeded.
                    .Close()
                End With
            End If

            ConnessioneSQL.Close()
        End If

        If TrovatoOggetto Then
            ' CaricaDati runs before ShowDialog, so the control is already filled when Load fires.
            ' The title is read afterwards so it reflects the loaded item.
            ControlloModificaHardware.CaricaDati(Server, DataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            Me.Text = ControlloModificaHardware.StringaHardwareEstesa
            ' Blocks until the form closes; the Load handler runs inside this call.
            Me.ShowDialog()
        Else
            MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Returned only after the dialog has closed, or right away when the item was not found.
        Return OggettoModificato

    End Function

    ''' <summary>
    ''' Entry point without a list window. The lookup is identical, but the back/forward buttons are
    ''' hidden and FinestraElencoHardware_internal stays Nothing, so saving refreshes no grid row.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short,
                                ByVal VersioneDB As Version,
                                ByVal Hardware As Guid,
                                ByRef Griglia As DataGridView) As Boolean

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim TabellaSQL As SqlDataReader = Nothing
        Dim ErroreConnessione, ErroreLettura As Boolean

        Dim StringaSQL As String

        Dim TrovatoOggetto As Boolean = False

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        Dim oSp As New SP(ConnectionTimeOut)
        ' As in the other overload, the change log button is disabled below 3.0.0.
        If VersioneDataBase < New Version(3, 0, 0) Then
            ButtonLogModifiche.Enabled = False
        End If

        SIDHardware = Hardware
        ' Navigation needs the list window's grid rows, so both buttons are hidden when there is
        ' no list window.
        ButtonIndietro.Visible = False
        ButtonAvanti.Visible = False
        GrigliaHardware_internal = Griglia

        ConnessioneSQL = New SqlConnection(oSp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            Dim DescrizioneErrore = Errore.Message
            Exit Try
        End Try

        If Not ErroreConnessione Then
            'controlla e recupera i SID che descrivono la collocazione della postazione all'interno dell'Organizzazione
            StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
            StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            StringaSQL += " Postazioni.SIDPostazione"
            StringaSQL += " from Hardware"
            StringaSQL += " inner join Postazioni"
            StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            StringaSQL += " where Hardware.SIDHardware = '" + SIDHardware.ToString + "'"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch Errore As Exception
                ErroreLettura = True
                Dim DescrizioneErrore = Errore.Message
                Exit Try
            End Try

            If Not ErroreLettura Then
                'controlla l’esistenza dell’oggetto hardware
                With TabellaSQL
                    If .HasRows Then
                        .Read()
                        SIDOrganizzazione = .GetGuid(0)
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                        SIDPostazione = .GetGuid(6)
                        TrovatoOggetto = True
                    Else
                        TrovatoOggetto = False
                    End If
                    .Close()
                End With
            End If

            ConnessioneSQL.Close()
        End If

        If TrovatoOggetto Then
            ' Same load as the other overload, with the location chain just read.
            ControlloModificaHardware.CaricaDati(Server, DataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            Me.Text = ControlloModificaHardware.StringaHardwareEstesa
            Me.ShowDialog()
        Else
            MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return OggettoModificato

    End Function

    ''' <summary>
    ''' Runs when ShowDialog first shows the form, after CaricaDati has filled the control.
    ''' Resetting the dirty flag here means a flag raised during that initial fill does not survive
    ''' into the dialog.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only OK, Cancel and Apply get localized text here; the other buttons keep their designer
        ' text.
        GlobalizzaControlli()
        ValoriModificati_internal = False
        OggettoModificato = False

        'Impostazione Tab Index
        Dim numero As Integer = 0
        ' Tab order runs sequentially from 0 to 10: the editing control first, then the buttons in
        ' the order below.
        Me.ControlloModificaHardware.TabIndex = numero
        numero += 1
        Me.ButtonHelp.TabIndex = numero
        numero += 1
        Me.ButtonSalva.TabIndex = numero
        numero += 1
        Me.ButtonAllegaEInvia.TabIndex = numero
        numero += 1
        Me.ButtonStampa.TabIndex = numero
        numero += 1
        Me.ButtonLogModifiche.TabIndex = numero
        numero += 1
        Me.ButtonIndietro.TabIndex = numero
        numero += 1
        Me.ButtonAvanti.TabIndex = numero
        numero += 1
        Me.ButtonOK.TabIndex = numero
        numero += 1
        Me.ButtonAnnulla.TabIndex = numero
        numero += 1
        Me.ButtonApplica.TabIndex = numero

    End Sub

    Public Sub GlobalizzaControlli()

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        Me.ButtonApplica.Text = My.Resources.Applica

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' SPHardwareCreaOModifica reports whether the save succeeded. When it returns False the
        ' dialog stays open with the edits intact.
        If Me.ControlloModificaHardware.SPHardwareCreaOModifica Then
            'Aggiorna in tempo reale la griglia (se chiaramata da una griglia)
            If Me.FinestraElencoHardware_internal IsNot Nothing Then
                ' Refreshes the row at the grid's current selection. Navigation keeps that
                ' selection in step with the displayed item, so after moving, the row refreshed is
                ' the one now shown.
                Me.FinestraElencoHardware_internal.AggiornaRigaTabellaHardware(Me.GrigliaHardware_internal.SelectedRows(0).Index)
            End If

            ' Close raises Closing, which still prompts if the dirty flag was not cleared by a
            ' ValoriSalvati event during the save.
            Me.Close()
        End If
    End Sub

    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        ' Same save and row refresh as OK, but the dialog stays open.
        If Me.ControlloModificaHardware.SPHardwareCreaOModifica Then
            'Aggiorna in tempo reale la griglia (se chiaramata da una griglia)
            If Me.FinestraElencoHardware_internal IsNot Nothing Then
                Me.FinestraElencoHardware_internal.AggiornaRigaTabellaHardware(Me.GrigliaHardware_internal.SelectedRows(0).Index)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the CancelEventArgs-based Closing event. Answering No sets Cancel and keeps the form
    ''' open; with no unsaved edits the close always proceeds.
    ''' </summary>
    Private Sub FormSchedaHardware_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If ValoriModificati_internal Then
            Dim RispostaMsgBox As MsgBoxResult
            Dim TestoMessaggio As String
            TestoMessaggio = My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire
            RispostaMsgBox = MsgBox(TestoMessaggio, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            If RispostaMsgBox = vbYes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Moves to the previous grid row. It confirms any pending edits are discarded, looks up the
    ''' new item's location, loads it, and on any failure restores the previous selection and keys.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click

        Dim TrovatoOggetto, ProsegueSalvataggio As Boolean

        Dim RispostaMsgBox As MsgBoxResult
        Dim TestoMessaggio As String

        TrovatoOggetto = False
        Dim oSp As New SP(ConnectionTimeOut)
        Dim OggettoHardwareSelezionato As PuntatoreOggettoHardware
        Dim Riga As Integer
        ' Requires at least one selected row in the grid; Riga is the index of the first selected
        ' row.
        Riga = Me.GrigliaHardware_internal.SelectedRows().Item(0).Index

        'Se è possibile vai indietro
        If Riga > 0 Then
            'PROCEDERE CON LE MODIFICHE?
            'Se ci sono delle modifiche al controllo chiede se procedere con le modifiche
            If Me.ValoriModificati_internal Then
                TestoMessaggio = My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire
                RispostaMsgBox = MsgBox(TestoMessaggio, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.Attenzione)
                If RispostaMsgBox = vbYes Then
                    ' After agreeing to discard, the flag is cleared and Apply disabled before
                    ' loading, so the new item starts clean.
                    ProsegueSalvataggio = True
                    Me.ValoriModificati_internal = False
                    Me.ButtonApplica.Enabled = False
                Else
                    ProsegueSalvataggio = False
                End If
            Else
                ProsegueSalvataggio = True
            End If

            'EFFETTUARE IL RECORD CORRENTE
            If ProsegueSalvataggio Then

                'Passaggio al record precedente
                GrigliaHardware_internal.Rows(Riga - 1).Selected = True
                ' Selecting the new row before deselecting the old one leaves the target as
                ' SelectedRows(0). OK, Apply and the next navigation step all read that row.
                GrigliaHardware_internal.Rows(Riga).Selected = False

                ' Saved so the rollback can restore the keys if the lookup fails.
                Dim SIDHardwareCorrente As Guid = Me.SIDHardware
                Dim SIDOrganizzazioneCorrente As Guid = Me.SIDOrganizzazione
                ' Each grid row's Tag must hold a PuntatoreOggettoHardware, otherwise this
                ' conversion fails.
                OggettoHardwareSelezionato = CType(Me.GrigliaHardware_internal.Rows(Riga - 1).Tag, PuntatoreOggettoHardware)
                Me.SIDHardware = OggettoHardwareSelezionato.SIDHardware
                Me.SIDOrganizzazione = OggettoHardwareSelezionato.SIDOrganizzazione

                ' A new connection is built for each navigation step and stored in the form-level
                ' field.
                ConnessioneSQL = New SqlConnection(oSp.StringaConnessione(NomeServer, NomeDataBase))
                ErroreConnessioneSQL = False
                ErroreComandoSQL = False

                Try
                    ConnessioneSQL.Open()
                Catch Errore As Exception
                    ErroreConnessioneSQL = True
                    Me.DescrizioneErroreSQL = Errore.Message
                    Exit Try
                End Try

                If Not ErroreConnessioneSQL Then
                    StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSQL += " Postazioni.SIDPostazione"
                    StringaSQL += " from Hardware"
                    StringaSQL += " inner join Postazioni"
                    StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' Uses the key just taken from the target row, not the one originally passed
                    ' to ShowDialogConDati.
                    StringaSQL += " where Hardware.SIDHardware = '" + SIDHardware.ToString + "'"
                    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch Errore As Exception
                        ErroreComandoSQL = True
                        Me.DescrizioneErroreSQL = Errore.Message
                        Exit Try
                    End Try

                    If Not ErroreComandoSQL Then
                        'controlla l’esistenza dell’oggetto hardware
                        With TabellaSQL
                            If .HasRows Then
                                .Read()
                                ' The location fields are overwritten only when a row is found. On
                                ' failure they still describe the previous item, so the rollback
                                ' restores only SIDHardware and SIDOrganizzazione.
                                Me.SIDOrganizzazione = .GetGuid(0)
                                Me.SIDArea = .GetGuid(1)
                                Me.SIDSito = .GetGuid(2)
                                Me.SIDBuilding = .GetGuid(3)
                                Me.SIDPiano = .GetGuid(4)
                                Me.SIDRoom = .GetGuid(5)
                                Me.SIDPostazione = .GetGuid(6)
                                TrovatoOggetto = True
                            Else
                                TrovatoOggetto = False
                            End If
                            .Close()
                        End With
                    End If

                    ConnessioneSQL.Close()
                End If

                ' On a lookup failure the grid selection and the item are set back to the
                ' previous item and a message appears.
                If TrovatoOggetto Then
                    ' For example, moving from row 3 to row 2 loads the item in row 2's Tag. The
                    ' title then switches to that item's extended description.
                    Me.ControlloModificaHardware.CaricaDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.VersioneDataBase, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, Me.SIDHardware)
                    Me.Text = ControlloModificaHardware.StringaHardwareEstesa
                Else
                    ' Rollback: the selection returns to the original row and the keys to the
                    ' saved values. The control still holds the previous item's data, because
                    ' CaricaDati was not called.
                    GrigliaHardware_internal.Rows(Riga).Selected = True
                    GrigliaHardware_internal.Rows(Riga - 1).Selected = False
                    Me.SIDHardware = SIDHardwareCorrente
                    Me.SIDOrganizzazione = SIDOrganizzazioneCorrente
                    MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of ButtonIndietro_Click that moves to the next row. For example, with 5 rows the last
    ''' index is 4, so from row 4 nothing happens.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click

        Dim TrovatoOggetto, ProsegueSalvataggio As Boolean

        Dim RispostaMsgBox As MsgBoxResult
        Dim TestoMessaggio As String

        TrovatoOggetto = False
        Dim oSp As New SP(ConnectionTimeOut)
        Dim OggettoHardwareSelezionato As PuntatoreOggettoHardware
        Dim Riga As Integer
        ' Requires at least one selected row in the grid, as in the backward handler.
        Riga = Me.GrigliaHardware_internal.SelectedRows().Item(0).Index

        'Se è possibile vai avanti
        If Riga < GrigliaHardware_internal.Rows.Count - 1 Then
            'PROCEDERE CON LE MODIFICHE?
            'Se ci sono delle modifiche al controllo chiede se procedere con le modifiche
            If Me.ValoriModificati_internal Then
                TestoMessaggio = My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire
                RispostaMsgBox = MsgBox(TestoMessaggio, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.Attenzione)
                If RispostaMsgBox = vbYes Then
                    ProsegueSalvataggio = True
                    Me.ValoriModificati_internal = False
                    Me.ButtonApplica.Enabled = False
                Else
                    ProsegueSalvataggio = False
                End If
            Else
                ProsegueSalvataggio = True
            End If

            'EFFETTUARE IL RECORD CORRENTE
            If ProsegueSalvataggio Then

                'Passaggio al record successivo
                GrigliaHardware_internal.Rows(Riga + 1).Selected = True
                ' As in the backward handler, the target row becomes SelectedRows(0) once the old
                ' row is deselected.
                GrigliaHardware_internal.Rows(Riga).Selected = False

                Dim SIDHardwareCorrente As Guid = Me.SIDHardware
                Dim SIDOrganizzazioneCorrente As Guid = Me.SIDOrganizzazione
                ' The next row's Tag must hold a PuntatoreOggettoHardware.
                OggettoHardwareSelezionato = CType(Me.GrigliaHardware_internal.Rows(Riga + 1).Tag, PuntatoreOggettoHardware)
                Me.SIDHardware = OggettoHardwareSelezionato.SIDHardware
                Me.SIDOrganizzazione = OggettoHardwareSelezionato.SIDOrganizzazione

                ConnessioneSQL = New SqlConnection(oSp.StringaConnessione(NomeServer, NomeDataBase))
                ErroreConnessioneSQL = False
                ErroreComandoSQL = False

                Try
                    ConnessioneSQL.Open()
                Catch Errore As Exception
                    ErroreConnessioneSQL = True
                    Me.DescrizioneErroreSQL = Errore.Message
                    Exit Try
                End Try

                If Not ErroreConnessioneSQL Then
                    StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSQL += " Postazioni.SIDPostazione"
                    StringaSQL += " from Hardware"
                    StringaSQL += " inner join Postazioni"
                    StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' Looks up the key just taken from the next row's Tag.
                    StringaSQL += " where Hardware.SIDHardware = '" + SIDHardware.ToString + "'"
                    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch Errore As Exception
                        ErroreComandoSQL = True
                        Me.DescrizioneErroreSQL = Errore.Message
                        Exit Try
                    End Try

                    If Not ErroreComandoSQL Then
                        'controlla l’esistenza dell’oggetto hardware
                        With TabellaSQL
                            If .HasRows Then
                                .Read()
                                Me.SIDOrganizzazione = .GetGuid(0)
                                Me.SIDArea = .GetGuid(1)
                                Me.SIDSito = .GetGuid(2)
                                Me.SIDBuilding = .GetGuid(3)
                                Me.SIDPiano = .GetGuid(4)
                                Me.SIDRoom = .GetGuid(5)
                                Me.SIDPostazione = .GetGuid(6)
                                TrovatoOggetto = True
                            Else
                                TrovatoOggetto = False
                            End If
                            .Close()
                        End With
                    End If

                    ConnessioneSQL.Close()
                End If

                If TrovatoOggetto Then
                    ' Loads the next item using the freshly read location chain.
                    Me.ControlloModificaHardware.CaricaDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.VersioneDataBase, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, Me.SIDHardware)
                    Me.Text = ControlloModificaHardware.StringaHardwareEstesa
                Else
                    ' Rollback to the original row and keys. The displayed data is left unchanged.
                    GrigliaHardware_internal.Rows(Riga).Selected = True
                    GrigliaHardware_internal.Rows(Riga + 1).Selected = False
                    Me.SIDHardware = SIDHardwareCorrente
                    Me.SIDOrganizzazione = SIDOrganizzazioneCorrente
                    MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim FileHelp30 As New Help35
        Dim oModuliComuni30 As New ModuliComuni.ModuliComuni(30)
        ' Opens the hardware property sheet topic from Help35's help file through ShowHelp.
        oModuliComuni30.ShowHelp(Me, FileHelp30.HelpFile, CStr(HelpNavigator.Topic), FileHelp30.TPAssetSchedeHardwareProprietà)

    End Sub

    Private Sub ButtonStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click

        ControlloModificaHardware.StampaSchedaHardware()

    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim oModuliComuni30 As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim MyPath As String
        MyPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        ' Exports the item currently shown. After navigation that is the item selected last, since
        ' these fields follow each successful move.
        oModuliComuni30.SalvaOggettoHardwareXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

    End Sub

    ''' <summary>
    ''' Exports the current item to a file and opens a new mail message with that file attached, for
    ''' the user to finish and send.
    ''' </summary>
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click

        Dim oModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        ' Declared without a type, so the automation calls below are late-bound and resolved at
        ' run time.
        Dim oApp, oMsg

        Dim NomeFileAllegato As String = ""
        Dim Descrizione As String = ""
        Dim Versione As Short

        ' When the console runs with administrative privileges, the method stops with a warning
        ' before creating any file or mail object.
        If oModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Returns the path of the exported file. Descrizione is then used in the mail subject.
        NomeFileAllegato = oModuliComuni.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer, NomeDataBase, Me.SIDOrganizzazione, Me.SIDHardware, Descrizione)

        'richiama outlook
        Try
            ' Late-bound creation from the ProgID. If the application is not registered or cannot
            ' start, this throws and the Catch shows the error text.
            oApp = CreateObject("Outlook.application")

            'ottiene versione di outlook
            Versione = Val(oApp.GetNameSpace("MAPI").Application.Version)

            ' Creates a new item from the application object; its Subject, Attachments and Display
            ' members are used below.
            oMsg = oApp.createitem(0)

            oMsg.Subject = My.Resources.Invio_oggetto_hardware & ": " & Descrizione

            oMsg.Attachments.Add(NomeFileAllegato, 1)  'aggiunta allegato

            ' Display only opens the message for editing; nothing is sent automatically.
            oMsg.Display()   'visualizzazione messaggio email

        Catch Errore As Exception
            ' Every automation failure in the block ends here, with the system's message appended
            ' to a localized prefix.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click

        ' A wait cursor is shown while the control builds and shows the change list.
        Me.Cursor = Cursors.WaitCursor
        ControlloModificaHardware.MostraElencoModifiche()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub OggettoModificaHardware302_Load(sender As Object, e As EventArgs) Handles ControlloModificaHardware.Load


    End Sub

    ''' <summary>
    ''' Raised by the hosted control when a value changes. It marks the form dirty and enables
    ''' Apply, and refreshes the title because the edit may change the extended description.
    ''' </summary>
    Private Sub OggettoModificaHardware302_ValoriModificati() Handles ControlloModificaHardware.ValoriModificati

        ValoriModificati_internal = True
        ButtonApplica.Enabled = True
        Me.Text = ControlloModificaHardware.StringaHardwareEstesa

    End Sub

    ''' <summary>
    ''' Raised by the control after a save. Clearing the flag here means a following Close or
    ''' navigation no longer asks about discarding changes.
    ''' </summary>
    Private Sub ControlloModificaHardware_ValoriSalvati() Handles ControlloModificaHardware.ValoriSalvati

        ValoriModificati_internal = False
        ButtonApplica.Enabled = False

    End Sub

End Class
