' Window that collects the data for opening one support call on several hardware items of one
' organization. CaricaDati receives the connection data and a SortedList of hardware pointers and
' builds a read-only tree of the items. It must run before the form's Load handler, which reads
' the version and connection values it stores and then calls CaricaDatiIniziali_MULTILANGUAGE to
' fill the fault, flag, contract, priority, coverage and support-group lists and draw the coverage
' chart. From then on the SelectedIndexChanged and TextChanged handlers keep the public SID, note
' and contact fields in step with the controls, re-querying minutes, coverage periods and operator
' workload where needed. SwFinestraInCaricamento is raised whenever lists are filled or reselected
' in code, so the guarded handlers skip their database and drawing work, and a failed query turns
' the affected list into a single disabled ACCESSO_NEGATO entry.
Imports System.Convert
Imports System.Windows.Forms.TreeView

Imports System.Data.Sql
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Imports LanleRix.ModuloFunzioni
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Linq

Public Class ApriChiamataMultipla250

    ''' <summary>
    ''' Raised while the form fills or reselects its lists in code; the contract, priority, coverage
    ''' and support-group handlers test it and skip their queries, rollbacks and chart drawing, so
    ''' selections made by code do not cascade. Every place that sets it to True sets it back to
    ''' False right after the selection it protects.
    ''' </summary>
    Private SwFinestraInCaricamento As Boolean = False

    'Dati rentador di connessione al database e paramentri di utilizzo
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short
    ''' <summary>
    ''' Read by the Load handler to decide how many phone kinds the preferred-phone list offers, so
    ''' CaricaDati has to store it before the form is shown.
    ''' </summary>
    Dim VersioneDataBase As System.Version

    'Organizzazione
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    ''' <summary>
    ''' Filled from the Organizzazioni row in CaricaDati and compared there with the current year to
    ''' decide whether the reference-year warning appears; it is public, so other code can read it
    ''' after loading.
    ''' </summary>
    Public AnnoRiferimentoCorrente As Integer
    Private ModificaAnnoRiferimentoAutomaticamente As Boolean
    Private SospensioneAmministrativa As Boolean
    Private NoteSospensioneAmministrativa As String
    Private BloccoAmministrativo As Boolean
    Private NoteBloccoAmministrativo As String

    'Area
    Private SIDArea As Guid
    Private DescrizioneArea As String

    'Sito
    Private SIDSito As Guid
    Private DescrizioneSito As String

    'Building
    Private SIDBuilding As Guid
    Private DescrizioneBuilding As String

    'Piano
    Private SIDPiano As Guid
    Private DescrizionePiano As String

    'Room
    Private SIDRoom As Guid
    Private DescrizioneRoom As String

    'Postazione
    Private SIDPostazione As Guid
    Private DescrizionePostazione As String

    'Hardware
    Private ListaSIDHardware As SortedList
    Private DescrizioneHardware As String
    Private NomeNetBIOs As String
    Private DataDecorrenzaGaranzia As DateTime
    Private DurataGaranziaMesi As Integer

    'Contatto notifiche
    Public SwUsaContattoSpecificatoManualmente As Boolean = False
    Public NomeContatto As String
    Public TelefonoContatto As String
    Public EMailContatto As String
    Public TipoTelefonoPreferenziale As TipoTelefono

    'Tipohardware
    Private SIDTipoHardware As Guid
    Private TipoIcona As Integer
    Private DescrizioneTipoHardware As String

    'Produttore hardware
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String

    'Modello hardware
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    'Scheda contratto
    Public SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Integer
    Private NumeroTicketUsati As Integer

    'Scheda tipo priorità
    Public SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    'Scheda tipo copertura
    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String

    'Guasto
    Public SIDGuasto As Guid
    Private DescrizioneGuasto As String
    Public NoteGuasto As String

    'Flag1
    Public SIDFlag1 As Guid
    Private DescrizioneFlag1 As String
    Public NoteFlag1 As String

    'Flag2
    Public SIDFlag2 As Guid
    Private DescrizioneFlag2 As String
    Public NoteFlag2 As String

    'Flag3
    Public SIDFlag3 As Guid
    Private DescrizioneFlag3 As String
    Public NoteFlag3 As String

    'Tipo gruppo di supporto e destinazione chiamata
    Public SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    ''' <summary>
    ''' Follows the auto-assign check box, but the support-group handler also changes it: True when
    ''' the chosen group has operators and the box is ticked, False when the group has no operators.
    ''' </summary>
    Public SwAssegnaChiamataDopoApertura As Boolean = False

    'Operatore
    Private SIDOperatore As Guid
    Private LoginOperatore As String
    Private DescrizioneOperatore As String

    'Contratto, priorità e copertura iniziali
    Private SIDContrattoIniziale As Guid
    Private SIDPrioritàIniziale As Guid
    Private SIDCoperturaIniziale As Guid

    'Immagini
    Private Icone As New LanleRix.IconeHardware.Icone

    'Utilizzo griglia operatori
    Private UltimaRiga As Integer
    Private NuovaRiga As System.Windows.Forms.DataGridViewRow
    Private Cella As System.Windows.Forms.DataGridViewCell

    'Formato data
    Private FormatoDataLunga As String

    'Blocco azioni per compromissione dei dati
    Public Event DisabilitaAperturaChiamata()

    ''' <summary>
    ''' Stores the connection data, database version and date format, then builds the tree: one
    ''' expanded organization node named from Organizzazioni with one child per hardware pointer.
    ''' The values stored here are read by the Load handler and by CaricaDatiIniziali_MULTILANGUAGE,
    ''' so this method must run before the form loads. If the connection cannot be opened the tree
    ''' stays empty and no message is shown.
    ''' </summary>
    Public Sub CaricaDati(ByVal Server As String, _
                          ByVal DataBase As String, _
                          ByVal ConnTimeOut As Short, _
                          ByVal VersioneDB As System.Version, _
                          ByRef ListaHardware As SortedList, _
                          ByVal LongDateFormat As String)

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim SwErrore As Boolean

        'Caricamento variabili private
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        FormatoDataLunga = LongDateFormat

        'Oggetto di gestione store procedures
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        Dim IndiceHardware As Integer
        Dim NodoOrganizzazione As System.Windows.Forms.TreeNode
        Dim NodoOggetto As System.Windows.Forms.TreeNode
        Dim Puntatore As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ListaSIDHardware = ListaHardware
        ' Key "0" must exist: its organization scopes every later query of the form, and all
        ' hardware nodes are added under the single organization node built from it.
        Puntatore = ListaSIDHardware.Item("0")
        SIDOrganizzazione = Puntatore.SIDOrganizzazione

        cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' This catch pattern recurs through the file: the message goes into a local StringaErrore
        ' that is never shown, and only the error flag steers the following steps, here by
        ' skipping the whole tree build.
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim StringaErrore As String = ex.Message
        End Try

        If Not SwErrore Then
            'Estrazione dati organizzazione
            strSQL = "Select DescrizioneOrganizzazione, ModificaAnnoRiferimentoAutomaticamente,"
            strSQL += " AnnoRiferimentoCorrente"
            strSQL += " from Organizzazioni"
            ' The organization key is written into the SQL text as a quoted GUID string; every
            ' query in the form except the workload counts of the operator grid is restricted to
            ' SIDOrganizzazione this way.
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message
            End Try
            If Not SwErrore Then
                With dr
                    ' With no matching row DescrizioneOrganizzazione keeps its previous value,
                    ' Nothing on the first call, and the organization node below is still created
                    ' with that text.
                    If .HasRows() Then
                        .Read()
                        DescrizioneOrganizzazione = .GetString(0).Trim
                        ModificaAnnoRiferimentoAutomaticamente = .GetBoolean(1)
                        ' GetInt16 expects a 16-bit integer column; the value is widened into the
                        ' Integer field.
                        AnnoRiferimentoCorrente = .GetInt16(2)
                        ' The warning appears only when the stored year lags the current one and
                        ' the organization does not roll it over by itself: a stored year one
                        ' below the current year with ModificaAnnoRiferimentoAutomaticamente False
                        ' shows the message, while the same year, or the flag True, shows nothing.
                        ' Loading continues either way.
                        If AnnoRiferimentoCorrente < DatePart(DateInterval.Year, Date.Today) And Not ModificaAnnoRiferimentoAutomaticamente Then
                            MsgBox(My.Resources.Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazione_è_ancora_il & " " & AnnoRiferimentoCorrente & ". " & My.Resources.Si_consiglia_di_modificare_questo_valore_prima_di_proseguire, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                    End If
                    .Close()
                End With
            End If

            'Generazione nodo organizzazione
            NodoOrganizzazione = New System.Windows.Forms.TreeNode
            With NodoOrganizzazione
                ' Selected and normal image are set from the same key, so the organization icon
                ' does not change when the node is selected.
                .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
                .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
                .Text = DescrizioneOrganizzazione
            End With
            Albero.Nodes.Add(NodoOrganizzazione)
            NodoOrganizzazione.Expand()

            'Generazione nodi hardware
            For IndiceHardware = 0 To ListaSIDHardware.Count - 1
                Puntatore = ListaSIDHardware.Item(IndiceHardware.ToString)
                ' For each pointer GeneraStringaEstesaDescrizioneOggettoHardware is called first
                ' and StringaHardwareCorrente is read afterwards as the node text, so the two
                ' steps stay paired inside the loop; both Icone calls receive the server and
                ' database names and the pointer's own organization rather than the open
                ' connection cn.
                Icone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, Puntatore.SIDOrganizzazione, Puntatore.SIDHardware)
                TipoIcona = Icone.CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, Puntatore.SIDOrganizzazione, Puntatore.SIDHardware)
                NodoOggetto = New System.Windows.Forms.TreeNode
                With NodoOggetto
                    ' TipoIcona is an index into Icone.ImageListDinamica; the tree gets that list
                    ' only in the Load handler, which is enough because node image indexes are
                    ' resolved through the TreeView's ImageList when the nodes are drawn.
                    .SelectedImageIndex = TipoIcona
                    .ImageIndex = TipoIcona
                    .Text = Icone.StringaHardwareCorrente
                End With
                NodoOrganizzazione.Nodes.Add(NodoOggetto)
                NodoOrganizzazione.Expand()
            Next
            ' Closed only on the success path; when opening failed there is no open connection to
            ' close.
            cn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Runs with SwFinestraInCaricamento raised so that the selections made while filling lists do
    ''' not start the contract, priority, coverage or support-group queries. It localizes captions,
    ''' fixes the tab page order and tab indexes, resets the input boxes, fills the phone-kind list,
    ''' and loads the database lists unless the designer is hosting the form.
    ''' </summary>
    Private Sub ApriChiamata_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        SwFinestraInCaricamento = True

        'Globalizzazione controlli
        GlobalizzaControlli()

        'Setta l'ordine inziale delle tabpage
        TabControlAperturaChiamata.TabPages.Item(0) = TabPageNotifiche
        TabControlAperturaChiamata.TabPages.Item(1) = TabPageGuasto
        TabControlAperturaChiamata.TabPages.Item(2) = TabPageFlag
        TabControlAperturaChiamata.TabPages.Item(3) = TabPageSLA
        TabControlAperturaChiamata.TabPages.Item(4) = TabPageGruppiSupporto

        'Inizializza l'albero
        Albero.ImageList = Icone.ImageListDinamica

        'Fa sparire lo sfondo delle label
        LabelNomeContatto.BackColor = Color.Transparent
        LabelTelefonoContatto.BackColor = Color.Transparent
        LabelEMailContatto.BackColor = Color.Transparent
        LabelTelefonoPreferenziale.BackColor = Color.Transparent
        LabelGuasto.BackColor = Color.Transparent
        LabelNoteGuasto.BackColor = Color.Transparent
        LabelFlag1.BackColor = Color.Transparent
        LabelFlag2.BackColor = Color.Transparent
        LabelFlag3.BackColor = Color.Transparent
        LabelContratto.BackColor = Color.Transparent
        LabelTipoPriorità.BackColor = Color.Transparent
        LabelTipoCopertura.BackColor = Color.Transparent
        LabelMinutiResponse2.BackColor = Color.Transparent
        LabelMinutiFix2.BackColor = Color.Transparent
        LabelGruppiSupporto.BackColor = Color.Transparent
        CheckBoxAssegnaChiamataDopoApertura.BackColor = Color.Transparent

        'Impostazioni iniziali
        TextBoxNomeContatto.Text = ""
        TextBoxTelefonoContatto.Text = ""
        TextBoxEMailContatto.Text = ""
        TextBoxNoteGuasto.Text = ""

        TextBoxNoteFlag1.Text = ""
        TextBoxNoteFlag2.Text = ""
        TextBoxNoteFlag3.Text = ""

        ' The list always starts with Telefono; the five further phone kinds are added only for
        ' database version 3.0.1 or later, so version 3.0.0 gives one item and 3.0.1 or 3.2 give
        ' six. Selecting index 0 runs ComboBoxTelefonoContatto_SelectedIndexChanged, which sets
        ' TipoTelefonoPreferenziale to TELEFONO.
        ComboBoxTelefonoContatto.Items.Clear()
        ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono)
        If VersioneDataBase >= New System.Version(3, 0, 1) Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono2)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_mobile)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Fax)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione2)
        End If
        ComboBoxTelefonoContatto.SelectedIndex = 0

        'Ordine dei tabindexes
        Dim IndiceTabIndexes As Integer = 0
        RadioButtonContattoSpecificatoManualmente.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxNomeContatto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxTelefonoContatto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxEMailContatto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        RadioButtonContattoRicavatoDaPostazioni.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ComboBoxTelefonoContatto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboTipiGuasto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxNoteGuasto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboTipiFlag1.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxNoteFlag1.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboTipiFlag2.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxNoteFlag2.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboTipiFlag3.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        TextBoxNoteFlag3.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboContratti.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboTipiPriorità.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboTipiCopertura.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        ImageComboGruppiSupporto.TabIndex = IndiceTabIndexes
        IndiceTabIndexes += 1
        CheckBoxAssegnaChiamataDopoApertura.TabIndex = IndiceTabIndexes

        'Caricamento dati iniziali
        If Not Me.DesignMode() Then
            CaricaDatiIniziali_MULTILANGUAGE()
        End If

        SwFinestraInCaricamento = False

    End Sub

    ''' <summary>
    ''' Sets every caption from My.Resources and puts the blank calendar images into the three
    ''' picture boxes; it touches no data, but calling it again after loading would replace the
    ''' drawn chart in PictureBoxGrafico with the blank calendar.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        TabPageNotifiche.Text = My.Resources.Notifiche
        TabPageGuasto.Text = My.Resources.Guasto
        TabPageSLA.Text = My.Resources.SLA
        TabPageGruppiSupporto.Text = My.Resources.Gruppi_supporto
        TabPageFlag.Text = My.Resources.Flag

        'Notifiche
        RadioButtonContattoSpecificatoManualmente.Text = My.Resources.Usa_un_unico_contatto_per_le_notifiche
        LabelNomeContatto.Text = My.Resources.Nome_contatto
        LabelTelefonoContatto.Text = My.Resources.Telefono
        LabelEMailContatto.Text = My.Resources.eMail
        RadioButtonContattoRicavatoDaPostazioni.Text = My.Resources.Usa_i_valori_di_ogni_postazione_come_contatto_per_le_notifiche
        LabelTelefonoPreferenziale.Text = My.Resources.Telefono_preferenziale

        'Guasto
        LabelGuasto.Text = My.Resources.Guasto
        LabelNoteGuasto.Text = My.Resources.Note_guasto

        'SLA
        LabelContratto.Text = My.Resources.Contratto
        LabelTipoPriorità.Text = My.Resources.Priorità
        LabelTipoCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix

        ' PictureBoxGraficoNascosto keeps the clean calendar that DisegnaGrafico clones before
        ' each drawing, and PictureBoxGraficoNascostoVietato the picture cloned when the coverage
        ' periods cannot be read.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        'Gruppi di supporto
        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        CheckBoxAssegnaChiamataDopoApertura.Text = My.Resources.Assegna_automaticamente_la_chiamata_dopo_la_sua_apertura

        'Flag
        LabelFlag1.Text = My.Resources.Flag1
        LabelFlag2.Text = My.Resources.Flag2
        LabelFlag3.Text = My.Resources.Flag3

    End Sub

    ''' <summary>
    ''' Fills every selection list over one connection, each section following the same pattern: a
    ''' default entry first (a localized placeholder for faults, flags and groups, the database row
    ''' keyed by GUID_SISTEMA for contract, priority and coverage), then the remaining rows ordered
    ''' by description, then selection of index 0. A failed section becomes a single disabled
    ''' ACCESSO_NEGATO entry, and the error flag is reset before the later sections so one failure
    ''' does not block the rest. It ends by storing the initial contract, priority and coverage and
    ''' drawing the default coverage chart; if the connection cannot be opened, no list is filled.
    ''' </summary>
    Public Sub CaricaDatiIniziali_MULTILANGUAGE()

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim SwErrore As Boolean

        'Oggetto di gestione store procedures
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        'Apertura connessione
        cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim StringaErrore As String = ex.Message
        End Try

        Dim Record As LanleRix.ImageControls.ImageControlItem

        'Controlla la possibilità di aprire una chiamata
        If Not SwErrore Then

            'Tipi guasto
            'Guasto di default
            Record = New LanleRix.ImageControls.ImageControlItem
            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)
            Record.Text = My.Resources.Guasto_non_definito
            Record.Tag = GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(Record)

            'Guasti successivi
            strSQL = "Select SIDGuasto, DescrizioneGuasto"
            strSQL += " from TipiGuasto"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDGuasto <> '" & GUID_SISTEMA.ToString & "'"
            strSQL += " order by DescrizioneGuasto"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        Do While .Read()
                            SIDGuasto = .GetGuid(0)
                            DescrizioneGuasto = .GetString(1).Trim
                            Record = New LanleRix.ImageControls.ImageControlItem
                            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO)
                            Record.Text = DescrizioneGuasto
                            Record.Tag = SIDGuasto
                            ImageComboTipiGuasto.AddItem(Record)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Unlike the flag lists, the fault list is not cleared on failure, so the
                ' placeholder stays at index 0 and the selection below picks it, while the
                ' ACCESSO_NEGATO entry keyed GUID_NULLO sits second and the list is disabled
                ' before the event is raised.
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GUASTO_VIETATO)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = GUID_NULLO
                ImageComboTipiGuasto.AddItem(Record)
                ImageComboTipiGuasto.Enabled = False
                RaiseEvent DisabilitaAperturaChiamata()
            End If
            ' Index 0 is the fault placeholder; when the control raises SelectedIndexChanged,
            ' ImageComboTipiGuasto_SelectedIndexChanged, which has no loading guard, copies its
            ' Tag into SIDGuasto.
            ImageComboTipiGuasto.SelectedIndex = 0

            'Tipi flag 1
            'Flag1 di default
            Record = New LanleRix.ImageControls.ImageControlItem
            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            Record.Text = My.Resources.Flag_non_definito
            Record.Tag = GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(Record)

            'Flag1 successivi
            SwErrore = False
            strSQL = "Select SIDFlag1, DescrizioneFlag1"
            strSQL += " from TipiFlag1"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDFlag1 <> '" & GUID_SISTEMA.ToString & "'"
            strSQL += " order by DescrizioneFlag1"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        Do While .Read()
                            SIDFlag1 = .GetGuid(0)
                            DescrizioneFlag1 = .GetString(1).Trim
                            Record = New LanleRix.ImageControls.ImageControlItem
                            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                            Record.Text = DescrizioneFlag1
                            Record.Tag = SIDFlag1
                            ImageComboTipiFlag1.AddItem(Record)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Clear drops the placeholder, leaving the ACCESSO_NEGATO entry as the only item;
                ' it keeps GUID_SISTEMA as Tag, so SIDFlag1 gets the same key the placeholder
                ' would have given.
                ImageComboTipiFlag1.Clear()
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = GUID_SISTEMA
                ImageComboTipiFlag1.AddItem(Record)
                ImageComboTipiFlag1.Enabled = False
            End If
            ImageComboTipiFlag1.SelectedIndex = 0

            'Tipi flag 2
            'Flag2 di default
            Record = New LanleRix.ImageControls.ImageControlItem
            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            Record.Text = My.Resources.Flag_non_definito
            Record.Tag = GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(Record)

            'Flag2 successivi
            SwErrore = False
            ' Same steps as flag 1, applied to TipiFlag2 and the second flag list.
            strSQL = "Select SIDFlag2, DescrizioneFlag2"
            strSQL += " from TipiFlag2"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDFlag2 <> '" & GUID_SISTEMA.ToString & "'"
            strSQL += " order by DescrizioneFlag2"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        Do While .Read()
                            SIDFlag2 = .GetGuid(0)
                            DescrizioneFlag2 = .GetString(1).Trim
                            Record = New LanleRix.ImageControls.ImageControlItem
                            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                            Record.Text = DescrizioneFlag2
                            Record.Tag = SIDFlag2
                            ImageComboTipiFlag2.AddItem(Record)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag2.Clear()
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = GUID_SISTEMA
                ImageComboTipiFlag2.AddItem(Record)
                ImageComboTipiFlag2.Enabled = False
            End If
            ImageComboTipiFlag2.SelectedIndex = 0

            'Tipi flag 3
            'Flag3 di default
            Record = New LanleRix.ImageControls.ImageControlItem
            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
            Record.Text = My.Resources.Flag_non_definito
            Record.Tag = GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(Record)

            'Flag3 successivi
            SwErrore = False
            ' Same steps again for TipiFlag3 and the third flag list.
            strSQL = "Select SIDFlag3, DescrizioneFlag3"
            strSQL += " from TipiFlag3"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDFlag3 <> '" & GUID_SISTEMA.ToString & "'"
            strSQL += " order by DescrizioneFlag3"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        Do While .Read()
                            SIDFlag3 = .GetGuid(0)
                            DescrizioneFlag3 = .GetString(1).Trim
                            Record = New LanleRix.ImageControls.ImageControlItem
                            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG)
                            Record.Text = DescrizioneFlag3
                            Record.Tag = SIDFlag3
                            ImageComboTipiFlag3.AddItem(Record)
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag3.Clear()
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_FLAG_VIETATO)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = GUID_SISTEMA
                ImageComboTipiFlag3.AddItem(Record)
                ImageComboTipiFlag3.Enabled = False
            End If
            ImageComboTipiFlag3.SelectedIndex = 0

            ' IndiceRecord counts the entries added to the contract list, and IndiceContratto is
            ' the index selected at the end of this section.
            Dim IndiceRecord As Integer = 0
            Dim IndiceContratto As Integer = 0

            'Contratto di default
            SwErrore = False
            ' Only the contract keyed by GUID_SISTEMA is read here and its values go into the
            ' class fields, so afterwards SIDContratto holds the default contract's key.
            strSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            strSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            strSQL += " from Contratti"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try
            If Not SwErrore Then
                With dr
                    ' If the default contract row is missing nothing is added, and SIDContratto
                    ' keeps its previous value, Guid.Empty on the first load.
                    If .HasRows() Then
                        .Read()
                        SIDContratto = .GetGuid(0)
                        DescrizioneContratto = .GetString(1).Trim
                        ' The readers fix the expected column types: a tinyint contract type, a
                        ' datetime expiry and 32-bit ticket counters.
                        TipoContratto = .GetByte(2)
                        DataScadenzaContratto = .GetDateTime(3)
                        NumeroTicketUsati = .GetInt32(4)
                        NumeroTicketMax = .GetInt32(5)
                        Record = New LanleRix.ImageControls.ImageControlItem
                        Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
                        Record.Text = DescrizioneContratto
                        Record.Tag = SIDContratto
                        ImageComboContratti.AddItem(Record)
                    End If
                    .Close()
                End With
            Else
                ' The denied entry is tagged with whatever SIDContratto held before, because the
                ' default row was never read.
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = SIDContratto
                ImageComboContratti.AddItem(Record)
                ImageComboContratti.SelectedIndex = 0
                ImageComboContratti.Enabled = False
            End If

            ' The other contracts are loaded only if the default contract query succeeded.
            If Not SwErrore Then

                'Seleziona il contratto di default caricando anche le priorità e le coperture
                IndiceRecord += 1

                'Contratti successivi
                strSQL = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                strSQL += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                strSQL += " from Contratti"
                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDContratto <> '" & GUID_SISTEMA.ToString & "'"
                strSQL += " order by DescrizioneContratto"
                cm = New SqlCommand(strSQL, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    Dim StringaErrore As String = ex.Message()
                End Try
                If Not SwErrore Then
                    With dr
                        If .HasRows() Then
                            Do While .Read()
                                ' The key goes into a local so that SIDContratto keeps the default
                                ' contract's key, which is later stored as SIDContrattoIniziale.
                                Dim SIDContrattoLetto As Guid = .GetGuid(0)
                                DescrizioneContratto = .GetString(1).Trim
                                TipoContratto = .GetByte(2)
                                DataScadenzaContratto = .GetDateTime(3)
                                NumeroTicketUsati = .GetInt32(4)
                                NumeroTicketMax = .GetInt32(5)
                                Record = New LanleRix.ImageControls.ImageControlItem
                                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO)
                                Record.Text = DescrizioneContratto
                                Record.Tag = SIDContrattoLetto
                                ImageComboContratti.AddItem(Record)
                                IndiceRecord += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboContratti.Clear()
                    Record = New LanleRix.ImageControls.ImageControlItem
                    Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    Record.Text = My.Resources.ACCESSO_NEGATO
                    Record.Tag = SIDContratto
                    ImageComboContratti.AddItem(Record)
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False
                End If
                ' IndiceContratto is 0, so the first entry, normally the default contract, is
                ' selected; during loading the contract handler ignores this selection.
                ImageComboContratti.SelectedIndex = IndiceContratto

            End If

            ' The label depends on TipoContratto: 0 means no expiry; 1 compares the expiry date
            ' with today, so yesterday gives the red expired text and today or later the black
            ' active text with the date; 2 compares tickets, so 7 used of 10 shows the black
            ' used-of-max text and 10 of 10 the red tickets-finished text. Any other code leaves
            ' the label untouched.
            If Not SwErrore Then

                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If

                If TipoContratto = 1 Then
                    If DataScadenzaContratto.Date < Date.Today Then
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il + " " + Format(DataScadenzaContratto, FormatoDataLunga)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il + " " + Format(DataScadenzaContratto, FormatoDataLunga)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If

                If TipoContratto = 2 Then
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If

            Else

                ' Reached when either contract query failed.
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red

            End If

            ' Reset so the priority section runs even after a contract failure.
            SwErrore = False

            ' IndicePriorità counts the entries added to the priority list, and IndiceContratti is
            ' the index the priority list is set to at the end of this section.
            Dim IndicePriorità As Integer = 0
            Dim IndiceContratti As Integer = 0

            'Priorità di default
            strSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            strSQL += " from ContrattiTipiPriorità"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            strSQL += "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        .Read()
                        SIDPriorità = .GetGuid(0)
                        DescrizionePriorità = .GetString(1).Trim
                        ' MinutiResponse and MinutiFix are read as 16-bit integers and widened
                        ' into Integer fields.
                        MinutiResponse = .GetInt16(2)
                        MinutiFix = .GetInt16(3)
                        Record = New LanleRix.ImageControls.ImageControlItem
                        Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                        Record.Text = DescrizionePriorità
                        Record.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(Record)
                    End If
                    .Close()
                End With
            Else
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(Record)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False
                ' On failure both minute labels show 0.
                MinutiResponse = 0
                MinutiFix = 0
            End If

            If Not SwErrore Then

                IndicePriorità += 1

                'Tipi priorità successivi
                strSQL = "Select SIDPriorità, DescrizionePriorità"
                strSQL += " from ContrattiTipiPriorità"
                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
                strSQL += "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                strSQL += " order by DescrizionePriorità"
                cm = New SqlCommand(strSQL, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    Dim StringaErrore As String = ex.Message()
                End Try
                If Not SwErrore Then
                    With dr
                        If .HasRows() Then
                            Do While .Read()
                                Dim SIDPrioritàLetta As Guid = .GetGuid(0)
                                DescrizionePriorità = .GetString(1).Trim
                                Record = New LanleRix.ImageControls.ImageControlItem
                                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                                Record.Text = DescrizionePriorità
                                Record.Tag = SIDPrioritàLetta
                                ImageComboTipiPriorità.AddItem(Record)
                                IndicePriorità += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiPriorità.Clear()
                    Record = New LanleRix.ImageControls.ImageControlItem
                    Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                    Record.Text = My.Resources.ACCESSO_NEGATO
                    Record.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(Record)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If
                ' IndiceContratti is 0, so the first entry, the default priority when it exists,
                ' is selected; the priority handler does nothing during loading.
                ImageComboTipiPriorità.SelectedIndex = IndiceContratti

            End If

            ' The Integer minutes are converted implicitly to text: a default priority with
            ' MinutiResponse 60 and MinutiFix 240 shows 60 and 240.
            LabelMinutiResponse1.Text = MinutiResponse
            LabelMinutiFix1.Text = MinutiFix

            ' Reset so the coverage section runs even after a priority failure.
            SwErrore = False

            Dim IndiceCoperture As Integer = 0
            Dim IndiceRecord_Coperture As Integer = 0

            'Tipi copertura di default
            strSQL = "Select SIDCopertura, DescrizioneCopertura"
            strSQL += " from ContrattiTipiCopertura"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            strSQL += "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        .Read()
                        SIDCopertura = .GetGuid(0)
                        DescrizioneCopertura = .GetString(1).Trim
                        Record = New LanleRix.ImageControls.ImageControlItem
                        Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                        Record.Text = DescrizioneCopertura
                        Record.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(Record)
                    End If
                    .Close()
                End With
            Else
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(Record)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If

            If Not SwErrore Then

                IndiceRecord_Coperture += 1

                'Tipi copertura successivi
                strSQL = "Select SIDCopertura, DescrizioneCopertura"
                strSQL += " from ContrattiTipiCopertura"
                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
                strSQL += "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                strSQL += " order by DescrizioneCopertura"
                cm = New SqlCommand(strSQL, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    Dim StringaErrore As String = ex.Message()
                End Try
                If Not SwErrore Then
                    With dr
                        If .HasRows() Then
                            Do While .Read()
                                Dim SIDCoperturaLetta As Guid = .GetGuid(0)
                                DescrizioneCopertura = .GetString(1).Trim
                                Record = New LanleRix.ImageControls.ImageControlItem
                                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                                Record.Text = DescrizioneCopertura
                                Record.Tag = SIDCoperturaLetta
                                ImageComboTipiCopertura.AddItem(Record)
                                IndiceRecord_Coperture += 1
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiCopertura.Clear()
                    Record = New LanleRix.ImageControls.ImageControlItem
                    Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                    Record.Text = My.Resources.ACCESSO_NEGATO
                    Record.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(Record)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
                ImageComboTipiCopertura.SelectedIndex = IndiceCoperture

            End If

            ' Reset so the support-group section runs even after a coverage failure.
            SwErrore = False

            'Contratto, priorità e copertura iniziali
            SIDContrattoIniziale = SIDContratto
            SIDPrioritàIniziale = SIDPriorità
            SIDCoperturaIniziale = SIDCopertura

            'Disegno del grafico della copertura
            DisegnaGrafico(SIDOrganizzazione, GUID_SISTEMA, GUID_SISTEMA)

            'Gruppi supporto
            Dim IndiceGruppiSupporto As Integer = 0
            Dim IndiceRecord_GruppiSupporto As Integer = 0

            'Gruppo di default
            Record = New LanleRix.ImageControls.ImageControlItem
            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
            Record.Text = My.Resources.Gruppo_di_supporto_non_definito
            Record.Tag = GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(Record)
            IndiceRecord_GruppiSupporto += 1

            'Gruppi successivi
            strSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            strSQL += " from GruppiSupporto"
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
            strSQL += " order by DescrizioneGruppoSupporto"
            cm = New SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows() Then
                        Do While .Read()
                            SIDGruppoSupporto = .GetGuid(0)
                            DescrizioneGruppoSupporto = .GetString(1).Trim
                            Record = New LanleRix.ImageControls.ImageControlItem
                            Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            Record.Text = DescrizioneGruppoSupporto
                            Record.Tag = SIDGruppoSupporto
                            ImageComboGruppiSupporto.AddItem(Record)
                            IndiceRecord_GruppiSupporto += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Clear removes the placeholder; the denied entry is tagged with whatever
                ' SIDGruppoSupporto held at that point.
                ImageComboGruppiSupporto.Clear()
                Record = New LanleRix.ImageControls.ImageControlItem
                Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                Record.Text = My.Resources.ACCESSO_NEGATO
                Record.Tag = SIDGruppoSupporto
                ImageComboGruppiSupporto.AddItem(Record)
                ImageComboGruppiSupporto.SelectedIndex = 0
                ImageComboGruppiSupporto.Enabled = False
            End If

            ' When the control raises SelectedIndexChanged here, the group handler stores the Tag
            ' in SIDGruppoSupporto before its loading check, but builds the operator grid only on
            ' later, user-driven changes.
            ImageComboGruppiSupporto.SelectedIndex = IndiceGruppiSupporto

            'Chiude la connessione
            cn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Node texts come from the database and the hardware descriptions; every edit is cancelled so
    ''' they cannot be changed from the tree.
    ''' </summary>
    Private Sub Albero_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Cancelling every collapse keeps the organization node and all hardware children visible at
    ''' all times.
    ''' </summary>
    Private Sub Albero_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles Albero.BeforeCollapse
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Reads response and MinutiFix values for the pair SIDContratto and the newly selected
    ''' priority and shows them. It does nothing while SwFinestraInCaricamento is raised, and it can
    ''' also run when the contract handler reselects index 0 at its end, which refreshes the minutes
    ''' for the new contract.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim SwErrore As Boolean

        'Oggetto di gestione store procedures
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        If Not SwFinestraInCaricamento Then

            ' Every item this form adds to the priority list, denied entries included, carries a
            ' Guid Tag.
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            'Apertura connessione
            cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                cn.Open()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message
            End Try

            ' If the connection cannot be opened, SIDPriorità is already updated but the labels
            ' keep the previous priority's minutes.
            If Not SwErrore Then

                'Estrazione dati della priorità a partire dalla coppia contratto e priorità
                strSQL = "Select MinutiResponse, MinutiFix"
                strSQL += " from ContrattiTipiPriorità"
                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                strSQL += "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                cm = New SqlCommand(strSQL, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    Dim StringaErrore As String = ex.Message()
                End Try
                If Not SwErrore Then
                    With dr
                        If .HasRows() Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            'ipotesi remota perchè tutte le priorità relative ad un contratto devono avere
                            'una entry nella tabella ContrattiTipiPriorità
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    ' On failure the list becomes one denied entry keyed GUID_NULLO; the flag is
                    ' raised around the reselection so this handler does not re-enter itself, and
                    ' the list is then disabled with both minutes set to 0.
                    ImageComboTipiPriorità.Clear()
                    Dim Record As LanleRix.ImageControls.ImageControlItem
                    Record = New LanleRix.ImageControls.ImageControlItem
                    Record.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                    SIDPriorità = GUID_NULLO
                    Record.Text = My.Resources.ACCESSO_NEGATO
                    Record.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(Record)
                    SwFinestraInCaricamento = True
                    ImageComboTipiPriorità.SelectedIndex = 0
                    SwFinestraInCaricamento = False
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If

                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                'Chiude la connessione
                cn.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Redraws the coverage chart for the chosen coverage under the current SIDContratto; it does
    ''' nothing while lists are filled in code, where the loading code and the contract handler draw
    ''' the chart themselves.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged

        If Not SwFinestraInCaricamento Then

            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag

            'Disegno del grafico della copertura
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

        End If

    End Sub

    ''' <summary>
    ''' Lists every operator of the chosen support group with the number of open and suspended calls
    ''' currently assigned to each login. Unlike the other guarded handlers it stores
    ''' SIDGruppoSupporto even during loading. The grid columns are created on the first run past
    ''' the loading check, and later runs only clear the rows.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cn1 As System.Data.SqlClient.SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim SwErrore As Boolean
        Dim SwErrore1 As Boolean
        Dim SwErrore2 As Boolean

        'Colonne griglia operatori
        Dim CampoOperatore As New DataGridViewTextBoxColumn
        Dim CampoLogin As New DataGridViewTextBoxColumn
        Dim CampoChiamateAperte As New DataGridViewTextBoxColumn
        Dim CampoChiamateSospese As New DataGridViewTextBoxColumn

        'Oggetto di gestione store procedures
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        'Gruppo supporto scelto
        SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag

        If Not SwFinestraInCaricamento Then

            'Colonne griglia operatori
            If GridOperatori.Columns.Count = 0 Then

                'Login
                With CampoLogin
                    .ValueType = "".GetType
                    ' FontStyle.Regular is 0, so Or-ing it leaves the grid's style as it is; the
                    ' other three columns Or in Bold.
                    .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
                    .HeaderText = My.Resources.Login
                    .Name = "Login"
                    .Visible = True
                End With
                Try
                    GridOperatori.Columns.Add(CampoLogin)
                Catch ex As Exception
                    MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Operatore
                With CampoOperatore
                    .ValueType = "".GetType
                    .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                    .HeaderText = My.Resources.Operatore
                    .Name = "Operatore"
                    .Visible = True
                End With
                Try
                    GridOperatori.Columns.Add(CampoOperatore)
                Catch ex As Exception
                    MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Numero chiamate aperte
                With CampoChiamateAperte
                    .ValueType = "".GetType
                    .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                    ' Open counts are shown bold red and right aligned, suspended counts bold blue
                    ' and right aligned.
                    .DefaultCellStyle.ForeColor = Color.Red
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderText = My.Resources.Aperte
                    .Name = "ChiamateAperte"
                    .Visible = True
                End With
                Try
                    GridOperatori.Columns.Add(CampoChiamateAperte)
                Catch ex As Exception
                    MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Numero chiamate sospese
                With CampoChiamateSospese
                    .ValueType = "".GetType
                    .DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                    .DefaultCellStyle.ForeColor = Color.Blue
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderText = My.Resources.Sospese
                    .Name = "ChiamateSospese"
                    .Visible = True
                End With
                Try
                    GridOperatori.Columns.Add(CampoChiamateSospese)
                Catch ex As Exception
                    MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            Else
                'Svuotamento griglia precedentemente caricata
                GridOperatori.Rows.Clear()
            End If

            'Apertura connessione
            cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                cn.Open()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message
            End Try

            ' A second connection is used because the operator reader on cn stays open during the
            ' loop, and a SqlConnection allows one open reader at a time unless multiple active
            ' result sets are enabled; all workload counts run on cn1.
            cn1 = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                cn1.Open()
            Catch ex As Exception
                SwErrore1 = True
                Dim StringaErrore As String = ex.Message
            End Try

            If Not SwErrore Then

                'Estrazione dati degli operatori afferenti al gruppo scelto
                strSQL = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore,"
                strSQL += " DescrizioneOperatore"
                strSQL += " from GruppiSupportoOperatori"
                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                strSQL += " order by DescrizioneOperatore"
                cm = New SqlCommand(strSQL, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    Dim StringaErrore As String = ex.Message()
                End Try
                If Not SwErrore Then
                    ' With evaluates dr once, so the loop keeps reading the operator reader even
                    ' though dr is reassigned to the count readers inside it, and the final Close
                    ' also acts on the operator reader.
                    With dr
                        If .HasRows() Then
                            'Controllo se fare la scansione della load balancing
                            If CheckBoxAssegnaChiamataDopoApertura.Checked Then

                                SwAssegnaChiamataDopoApertura = True

                            End If

                            Do While .Read()
                                SIDOperatore = .GetGuid(0)
                                ' When the login column is NULL, GetString throws and the
                                ' placeholder "---\---" is shown instead; the workload queries
                                ' then run with that placeholder as the login.
                                Try
                                    LoginOperatore = .GetString(1).Trim
                                Catch ex As Exception
                                    LoginOperatore = "---\---"
                                End Try
                                DescrizioneOperatore = .GetString(2).Trim

                                Dim NumeroChiamateAperteAssegnate As Long = 0
                                Dim NumeroChiamateSospeseAssegnate As Long = 0
                                'Estrazione del carico di lavoro corrente assegnato all'operatore (via login)
                                If Not SwErrore1 Then
                                    SwErrore2 = False
                                    'Ricerca delle chiamate assegnate aperte
                                    strSQL = "Select count(*) as ChiamateAssegnateAperte"
                                    strSQL += " from StoricoChiamate"
                                    strSQL += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    strSQL += " and DataChiusura is null"
                                    strSQL += " and DataAssegnazione is not null"
                                    cm = New SqlCommand(strSQL, cn1)
                                    ' The login is passed as a parameter rather than written into
                                    ' the SQL text, so backslashes and other characters in the
                                    ' name are matched as they are.
                                    cm.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    Try
                                        dr = cm.ExecuteReader()
                                    Catch ex As Exception
                                        SwErrore2 = True
                                        Dim StringaErrore As String = ex.Message()
                                    End Try
                                    If Not SwErrore2 Then
                                        With dr
                                            If .HasRows() Then
                                                .Read()
                                                NumeroChiamateAperteAssegnate = .GetInt32(0)
                                            End If
                                            .Close()
                                        End With
                                    End If

                                    'Ricerca delle chiamate assegnate sospese
                                    SwErrore2 = False
                                    ' Suspended calls are the unclosed ones with DataSospensione
                                    ' set; a call that is assigned, suspended and still open is
                                    ' counted in both columns.
                                    strSQL = "Select count(*) as ChiamateAssegnateSospese"
                                    strSQL += " from StoricoChiamate"
                                    strSQL += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    strSQL += " and DataChiusura is null"
                                    strSQL += " and DataSospensione is not null"
                                    cm = New SqlCommand(strSQL, cn1)
                                    cm.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    Try
                                        dr = cm.ExecuteReader()
                                    Catch ex As Exception
                                        SwErrore2 = True
                                        Dim StringaErrore As String = ex.Message()
                                    End Try
                                    If Not SwErrore2 Then
                                        With dr
                                            If .HasRows() Then
                                                .Read()
                                                NumeroChiamateSospeseAssegnate = .GetInt32(0)
                                            End If
                                            .Close()
                                        End With
                                    End If

                                End If

                                'Adding effettivo della riga
                                'Imposta il font normale senza grassetto
                                GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
                                Try
                                    ' Rows.Add returns the index of the new row, which then
                                    ' addresses each cell through GridOperatori.Item(column index,
                                    ' row index).
                                    UltimaRiga = GridOperatori.Rows.Add
                                Catch ex As Exception
                                    MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                                NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)

                                'Colonna operatore
                                Cella = GridOperatori.Item(GridOperatori.Columns.Item("Operatore").Index, UltimaRiga)
                                Cella.Value = DescrizioneOperatore

                                'Colonna login
                                Cella = GridOperatori.Item(GridOperatori.Columns.Item("Login").Index, UltimaRiga)
                                Cella.Value = LoginOperatore

                                'Colonna chiamate aperte
                                Cella = GridOperatori.Item(GridOperatori.Columns.Item("ChiamateAperte").Index, UltimaRiga)
                                Cella.Value = NumeroChiamateAperteAssegnate

                                'Colonna chiamate sospese
                                Cella = GridOperatori.Item(GridOperatori.Columns.Item("ChiamateSospese").Index, UltimaRiga)
                                Cella.Value = NumeroChiamateSospeseAssegnate

                                'Registrazione dell'indice all'oggetto riga
                                NuovaRiga.Tag = SIDOperatore

                            Loop
                        Else
                            SwAssegnaChiamataDopoApertura = False
                        End If
                        .Close()
                    End With
                Else
                    ' If the operator list cannot be read, the grid is emptied, disabled and given
                    ' one bold row with ACCESSO_NEGATO in the Operatore column, and the group list
                    ' is disabled as well; this path adds the row without a Try and needs the
                    ' Operatore column to exist.
                    GridOperatori.Rows.Clear()
                    GridOperatori.Enabled = False

                    UltimaRiga = GridOperatori.Rows.Add

                    NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)
                    NuovaRiga.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)

                    Cella = GridOperatori.Item(GridOperatori.Columns.Item("Operatore").Index, UltimaRiga)
                    Cella.Value = My.Resources.ACCESSO_NEGATO

                    ImageComboGruppiSupporto.Enabled = False
                End If

            End If

            'Colonne size
            CampoOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            CampoLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            CampoChiamateAperte.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            CampoChiamateSospese.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

            'Chiude la connessione
            cn.Close()
            cn1.Close()

        End If

    End Sub

    ''' <summary>
    ''' Draws every coverage period of one organization, contract and coverage as a magenta block
    ''' with a black frame on a fresh copy of the blank calendar. Days map to fixed columns and
    ''' minutes of the day to rows from 15 to 83, so a whole day spans 68 rows. If the period query
    ''' fails, the coverage list is disabled and the forbidden calendar is shown; if the connection
    ''' cannot be opened, the current picture stays as it is.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid,
                               ByVal Contratto As Guid,
                               ByVal Copertura As Guid)

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim SwErrore As Boolean

        Dim GiornoDellaSettimana As Byte
        Dim OraInizioBlocco As Date
        Dim OraFineBlocco As Date

        Dim Base As Long
        Dim Tacca As Double

        Dim MinutiInizio As Single
        Dim MinutiFine As Single

        Dim MargineSinistroBaseSVG As Integer
        Dim AltezzaRettangoloGiornata As Integer
        Dim MargineSuperioreGiorno As Integer

        Dim P1X As Long
        Dim P1Y As Long
        Dim P2X As Long
        Dim P2Y As Long

        'Oggetto di gestione store procedures
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        'Apertura connessione
        cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim StringaErrore As String = ex.Message
        End Try

        If Not SwErrore Then

            'Inizializzazione costanti
            Base = 15
            ' Tacca is rows per minute: (83 - 15) / 1440 = 68 / 1440, about 0.0472, so one hour
            ' covers about 2.83 rows and 08:00 (480 minutes) maps to about 37.7.
            Tacca = (83 - Base) / 1440
            ' MargineSinistroBaseSVG is the left x of day 1, AltezzaRettangoloGiornata the step
            ' from one day to the next and MargineSuperioreGiorno the block width: day 1 spans x
            ' 43 to 54, day 2 x 65 to 76, day 7 x 175 to 186.
            MargineSinistroBaseSVG = 43
            AltezzaRettangoloGiornata = 22
            MargineSuperioreGiorno = 11

            strSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            strSQL += " from ContrattiTipiCoperturaPeriodi"
            strSQL += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            strSQL += "   and SIDContratto = '" & Contratto.ToString & "'"
            strSQL += "   and SIDCopertura = '" & Copertura.ToString & "'"
            ' The ordering only decides which block is painted first; overlapping periods are
            ' simply painted over one another.
            strSQL += " order by GiornoDellaSettimana, OraInizio"
            cm = New System.Data.SqlClient.SqlCommand(strSQL, cn)
            Try
                dr = cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim StringaErrore As String = ex.Message()
            End Try

            If Not SwErrore Then

                ' The old picture is replaced by a clone of the blank calendar before being
                ' disposed, so the PictureBox never holds a disposed image, and all drawing lands
                ' on the clone, leaving the hidden template untouched.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With dr
                    If .HasRows() Then
                        Do While .Read()

                            ' Days are numbered from 1 for the leftmost column; only the hour and
                            ' minute of the start and end datetimes are used.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizioBlocco = .GetDateTime(1)
                            OraFineBlocco = .GetDateTime(2)

                            ' Seconds are dropped, so 08:30:59 counts as 510 minutes.
                            MinutiInizio = ((OraInizioBlocco.Hour * 60) + OraInizioBlocco.Minute)
                            MinutiFine = (OraFineBlocco.Hour * 60) + OraFineBlocco.Minute

                            ' An end of 00:00 that differs from the start marks a block running
                            ' to the end of the day. It becomes 1440 (row 83) instead of 0, which
                            ' would draw the block from the start row up to row 15. Equal start
                            ' and end at 00:00 stay at 0.
                            If OraFineBlocco <> OraInizioBlocco And MinutiFine = 0 Then
                                MinutiFine = 1440
                            End If

                            ' P1X and P1Y hold the top and bottom rows; CSng followed by
                            ' assignment to Long rounds to the nearest pixel. For 08:00 to 18:00
                            ' the rows are 480 × 0.0472 + 15 ≈ 37.67, rounded to 38, and 1080 ×
                            ' 0.0472 + 15 = 66.
                            P1X = CSng(MinutiInizio * Tacca + Base)
                            P1Y = CSng(MinutiFine * Tacca + Base)

                            ' P2X and P2Y hold the left and right columns of the day: day 3 gives
                            ' 43 + 2 × 22 = 87 and 87 + 11 = 98.
                            P2X = MargineSinistroBaseSVG + (GiornoDellaSettimana - 1) * AltezzaRettangoloGiornata
                            P2Y = MargineSinistroBaseSVG + (GiornoDellaSettimana - 1) * AltezzaRettangoloGiornata + MargineSuperioreGiorno
                            ' The argument order P2X, P1X, P2Y, P1Y fills DisegnaRettangolo's x1,
                            ' y1, x2, y2, so days run along x and time along y; the picture is
                            ' passed where a Bitmap is expected, so the calendar image must be a
                            ' bitmap.
                            DisegnaRettangolo(PictureBoxGrafico.Image,
                                              P2X, P1X, P2Y, P1Y,
                                              Color.Magenta, Color.Black)

                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
            End If

            'Chiude la connessione
            cn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Paints the inclusive rectangle between (x1, y1) and (x2, y2) pixel by pixel: pixels on the
    ''' first or last column or row get ColoreEsterno, all others ColoreInterno. The four branches
    ''' only pick ascending loop bounds, so the corners may come in any order; when x1 = x2 or y1 =
    ''' y2 the rectangle is one pixel thick and entirely frame-coloured. Every coordinate must lie
    ''' inside the bitmap, since SetPixel raises an exception otherwise. Example: (43, 38) to (54,
    ''' 66) paints a 12 × 29 block with a one-pixel black frame.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, _
                                  ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)

        Dim IndiceX As Long
        Dim IndiceY As Long

        If y1 < y2 Then
            For IndiceY = y1 To y2
                If x1 < x2 Then
                    For IndiceX = x1 To x2
                        If IndiceX = x1 Or IndiceX = x2 Then
                            SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                        Else
                            If IndiceY = y1 Or IndiceY = y2 Then
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For IndiceX = x2 To x1
                        If IndiceX = x1 Or IndiceX = x2 Then
                            SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                        Else
                            If IndiceY = y1 Or IndiceY = y2 Then
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        Else
            For IndiceY = y2 To y1
                If x1 < x2 Then
                    For IndiceX = x1 To x2
                        If IndiceX = x1 Or IndiceX = x2 Then
                            SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                        Else
                            If IndiceY = y1 Or IndiceY = y2 Then
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For IndiceX = x2 To x1
                        If IndiceX = x1 Or IndiceX = x2 Then
                            SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                        Else
                            If IndiceY = y1 Or IndiceY = y2 Then
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(IndiceX, IndiceY, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Manual contact enables the three text boxes and disables the preferred-phone list; the
    ''' workstation option does the reverse.
    ''' </summary>
    Private Sub RadioButtonContattoSpecificatoManualmente_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonContattoSpecificatoManualmente.CheckedChanged

        SwUsaContattoSpecificatoManualmente = RadioButtonContattoSpecificatoManualmente.Checked

        If SwUsaContattoSpecificatoManualmente Then
            ComboBoxTelefonoContatto.Enabled = False
            TextBoxNomeContatto.Enabled = True
            TextBoxTelefonoContatto.Enabled = True
            TextBoxEMailContatto.Enabled = True
        Else
            ComboBoxTelefonoContatto.Enabled = True
            TextBoxNomeContatto.Enabled = False
            TextBoxTelefonoContatto.Enabled = False
            TextBoxEMailContatto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Same body as the manual handler: both read
    ''' RadioButtonContattoSpecificatoManualmente.Checked, so whichever of the two runs, in any
    ''' order, leaves the same state.
    ''' </summary>
    Private Sub RadioButtonContattoRicavatoDaPostazioni_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonContattoRicavatoDaPostazioni.CheckedChanged

        SwUsaContattoSpecificatoManualmente = RadioButtonContattoSpecificatoManualmente.Checked

        If SwUsaContattoSpecificatoManualmente Then
            ComboBoxTelefonoContatto.Enabled = False
            TextBoxNomeContatto.Enabled = True
            TextBoxTelefonoContatto.Enabled = True
            TextBoxEMailContatto.Enabled = True
        Else
            ComboBoxTelefonoContatto.Enabled = True
            TextBoxNomeContatto.Enabled = False
            TextBoxTelefonoContatto.Enabled = False
            TextBoxEMailContatto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Contact texts are stored trimmed on every change, so the public fields match the boxes
    ''' without leading and trailing spaces and whitespace-only input becomes an empty string.
    ''' </summary>
    Private Sub TextBoxNomeContatto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeContatto.TextChanged
        NomeContatto = TextBoxNomeContatto.Text.Trim
    End Sub

    Private Sub TextBoxTelefonoContatto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTelefonoContatto.TextChanged
        TelefonoContatto = TextBoxTelefonoContatto.Text.Trim
    End Sub

    Private Sub TextBoxEMailContatto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxEMailContatto.TextChanged
        EMailContatto = TextBoxEMailContatto.Text.Trim
    End Sub

    ''' <summary>
    ''' Maps the selected caption back to a TipoTelefono value by comparing it with the same
    ''' resource strings used to fill the list; a caption matching none leaves
    ''' TipoTelefonoPreferenziale unchanged, and two resources with identical text would both map to
    ''' the earlier case.
    ''' </summary>
    Private Sub ComboBoxTelefonoContatto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTelefonoContatto.SelectedIndexChanged

        Select Case ComboBoxTelefonoContatto.SelectedItem.ToString
            Case My.Resources.Telefono
                TipoTelefonoPreferenziale = TipoTelefono.TELEFONO
            Case My.Resources.Telefono2
                TipoTelefonoPreferenziale = TipoTelefono.TELEFONO2
            Case My.Resources.Telefono_mobile
                TipoTelefonoPreferenziale = TipoTelefono.TELEFONO_MOBILE
            Case My.Resources.Fax
                TipoTelefonoPreferenziale = TipoTelefono.TELEFONO_FAX
            Case My.Resources.Telefono_abitazione
                TipoTelefonoPreferenziale = TipoTelefono.TELEFONO_ABITAZIONE
            Case My.Resources.Telefono_abitazione2
                TipoTelefonoPreferenziale = TipoTelefono.TELEFONO_ABITAZIONE2
        End Select

    End Sub

    ''' <summary>
    ''' The fault and flag handlers have no loading guard, so they also follow selections made by
    ''' code while the lists are being filled.
    ''' </summary>
    Private Sub ImageComboTipiGuasto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
        SIDGuasto = ImageComboTipiGuasto.SelectedItem.Tag
    End Sub

    Private Sub TextBoxNoteGuasto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteGuasto.TextChanged
        NoteGuasto = TextBoxNoteGuasto.Text.Trim
    End Sub

    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
        SIDFlag1 = ImageComboTipiFlag1.SelectedItem.Tag
    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
        SIDFlag2 = ImageComboTipiFlag2.SelectedItem.Tag
    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
        SIDFlag3 = ImageComboTipiFlag3.SelectedItem.Tag
    End Sub

    Private Sub TextBoxNoteFlag1_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag1.TextChanged
        NoteFlag1 = TextBoxNoteFlag1.Text.Trim
    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag2.TextChanged
        NoteFlag2 = TextBoxNoteFlag2.Text.Trim
    End Sub

    Private Sub TextBoxNoteFlag3_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag3.TextChanged
        NoteFlag3 = TextBoxNoteFlag3.Text.Trim
    End Sub

    ''' <summary>
    ''' Rebuilds the priority and coverage lists for the newly chosen contract, updates the contract
    ''' status label and the minutes, and draws the contract's default coverage. Each of its five
    ''' queries has a failure branch that restores SIDContratto, SIDPriorità and SIDCopertura to
    ''' their initial values, replaces the dependent lists with disabled ACCESSO_NEGATO entries and
    ''' disables the contract list. It does nothing while SwFinestraInCaricamento is raised.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim SwErrore_Priorità As Boolean
        Dim SwErrore_Coperture As Boolean
        Dim strSQL As String
        Dim SIDCoperturaLetta As Guid
        Dim SIDPrioritàLetta As Guid

        'Oggetto di gestione store procedures
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut)

        If Not SwFinestraInCaricamento Then

            'Contratto scelto
            SIDContratto = ImageComboContratti.SelectedItem.Tag

            'Aggiorna elenco priorità
            ImageComboTipiPriorità.Clear()

            'Ripristina elenco tipi copertura
            ImageComboTipiCopertura.Clear()

            'Ripristina il campo
            ImageComboTipiPriorità.Enabled = True
            ImageComboTipiCopertura.Enabled = True

            'Apertura connessione
            cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                cn.Open()
            Catch ex As Exception
                SwErrore_Priorità = True
            End Try

            If Not SwErrore_Priorità Then

                'Estrazione dati dei contratti con tutti i valori definiti nei parametri condivisi
                strSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                strSQL += " from Contratti"
                strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                cm = New SqlCommand(strSQL, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore_Priorità = True
                End Try
                If Not SwErrore_Priorità Then
                    'Descrizione dei contratti
                    With dr
                        ' Same status rules as at load; if the contract row is missing, the label
                        ' keeps its previous text.
                        If .HasRows() Then
                            .Read()
                            TipoContratto = .GetByte(0)
                            DataScadenzaContratto = .GetDateTime(1)
                            NumeroTicketUsati = .GetInt32(2)
                            NumeroTicketMax = .GetInt32(3)
                            If TipoContratto = 0 Then
                                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                            If TipoContratto = 1 Then
                                If DataScadenzaContratto.Date < Date.Today Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il + " " + Format(DataScadenzaContratto, FormatoDataLunga)
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il + " " + Format(DataScadenzaContratto, FormatoDataLunga)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                            If TipoContratto = 2 Then
                                If NumeroTicketUsati >= NumeroTicketMax Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    ' At this first failure the contract list itself is replaced by a denied
                    ' entry, so no reselection of the initial contract is done here.
                    SIDContratto = SIDContrattoIniziale
                    SIDPriorità = SIDPrioritàIniziale
                    SIDCopertura = SIDCoperturaIniziale
                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red

                    'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco contratti
                    ImageComboContratti.Clear()
                    Dim RecordContratto = New LanleRix.ImageControls.ImageControlItem
                    RecordContratto.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    RecordContratto.Text = My.Resources.ACCESSO_NEGATO
                    RecordContratto.Tag = SIDContratto
                    ImageComboContratti.AddItem(RecordContratto)
                    ' The flag keeps this reselection from re-entering this same handler.
                    SwFinestraInCaricamento = True
                    ImageComboContratti.SelectedIndex = 0
                    SwFinestraInCaricamento = False
                    ImageComboContratti.Enabled = False

                    'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco delle priorità
                    ImageComboTipiPriorità.Clear()
                    Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                    DescPriorità = New LanleRix.ImageControls.ImageControlItem
                    DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                    DescPriorità.Text = My.Resources.ACCESSO_NEGATO
                    DescPriorità.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(DescPriorità)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                    'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco delle coperture
                    ImageComboTipiCopertura.Clear()
                    Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                    DescCopertura = New LanleRix.ImageControls.ImageControlItem
                    DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                    DescCopertura.Text = My.Resources.ACCESSO_NEGATO
                    DescCopertura.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(DescCopertura)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False

                End If

                If Not SwErrore_Priorità Then
                    'Estrazione dati delle priorità valide per il contratto scelto

                    'Priorità di default
                    strSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    strSQL += " from ContrattiTipiPriorità"
                    strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    strSQL += "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
                    cm = New SqlCommand(strSQL, cn)
                    Try
                        dr = cm.ExecuteReader()
                    Catch ex As Exception
                        SwErrore_Priorità = True
                    End Try
                    If Not SwErrore_Priorità Then
                        With dr
                            If .HasRows() Then
                                .Read()
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = .GetString(1).Trim
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)
                                Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                                DescPriorità = New LanleRix.ImageControls.ImageControlItem
                                DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                                DescPriorità.Text = DescrizionePriorità
                                DescPriorità.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(DescPriorità)
                            End If
                            .Close()
                        End With
                    Else
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        ' The initial contract is found by comparing Tag strings while the flag
                        ' suppresses this handler; the loop does not stop at the first match, so
                        ' if several items carried that key the last would be selected.
                        SwFinestraInCaricamento = True

                        'Riposizionamento sul contratto iniziale
                        For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Indice
                            End If
                        Next

                        SwFinestraInCaricamento = False

                        'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco priorità
                        ImageComboTipiPriorità.Clear()
                        Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                        DescPriorità = New LanleRix.ImageControls.ImageControlItem
                        DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                        DescPriorità.Text = My.Resources.ACCESSO_NEGATO
                        DescPriorità.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(DescPriorità)
                        ImageComboTipiPriorità.Enabled = False

                        MinutiResponse = 0
                        MinutiFix = 0

                        'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco coperture
                        ImageComboTipiCopertura.Clear()
                        Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                        DescCopertura = New LanleRix.ImageControls.ImageControlItem
                        DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                        DescCopertura.Text = My.Resources.ACCESSO_NEGATO
                        DescCopertura.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(DescCopertura)
                        ImageComboTipiCopertura.Enabled = False

                        ImageComboContratti.Enabled = False

                    End If

                    'Priorità successive
                    strSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    strSQL += " from ContrattiTipiPriorità"
                    strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    strSQL += "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                    strSQL += " order by DescrizionePriorità"
                    cm = New SqlCommand(strSQL, cn)
                    Try
                        dr = cm.ExecuteReader()
                    Catch ex As Exception
                        SwErrore_Priorità = True
                    End Try
                    If Not SwErrore_Priorità Then
                        With dr
                            If .HasRows() Then
                                Do While .Read()
                                    SIDPrioritàLetta = .GetGuid(0)
                                    DescrizionePriorità = .GetString(1).Trim
                                    Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                                    DescPriorità = New LanleRix.ImageControls.ImageControlItem
                                    DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA)
                                    DescPriorità.Text = DescrizionePriorità
                                    DescPriorità.Tag = SIDPrioritàLetta
                                    ImageComboTipiPriorità.AddItem(DescPriorità)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        SwFinestraInCaricamento = True

                        'Riposizionamento sul contratto iniziale
                        For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Indice
                            End If
                        Next

                        SwFinestraInCaricamento = False

                        'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco priorità
                        ImageComboTipiPriorità.Clear()
                        Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                        DescPriorità = New LanleRix.ImageControls.ImageControlItem
                        DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                        DescPriorità.Text = My.Resources.ACCESSO_NEGATO
                        DescPriorità.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(DescPriorità)
                        ImageComboTipiPriorità.Enabled = False

                        MinutiResponse = 0
                        MinutiFix = 0

                        'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco coperture
                        ImageComboTipiCopertura.Clear()
                        Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                        DescCopertura = New LanleRix.ImageControls.ImageControlItem
                        DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                        DescCopertura.Text = My.Resources.ACCESSO_NEGATO
                        DescCopertura.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(DescCopertura)
                        ImageComboTipiCopertura.Enabled = False

                        ImageComboContratti.Enabled = False

                    End If

                    ' Reached only when the priority queries succeeded; coverage failures use
                    ' SwErrore_Coperture but still replace both dependent lists and disable the
                    ' contract list.
                    If Not SwErrore_Priorità Then

                        'Minuti della priorità di default
                        LabelMinutiResponse1.Text = MinutiResponse
                        LabelMinutiFix1.Text = MinutiFix

                        'Estrazione dati delle coperture valide per il contratto scelto

                        'Copertura di default
                        strSQL = "Select SIDCopertura, DescrizioneCopertura"
                        strSQL += " from ContrattiTipiCopertura"
                        strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        strSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        strSQL += "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
                        cm = New SqlCommand(strSQL, cn)
                        Try
                            dr = cm.ExecuteReader()
                        Catch ex As Exception
                            SwErrore_Coperture = True
                        End Try
                        If Not SwErrore_Coperture Then
                            With dr
                                If .HasRows() Then
                                    .Read()
                                    SIDCopertura = .GetGuid(0)
                                    DescrizioneCopertura = .GetString(1).Trim
                                    Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                                    DescCopertura = New LanleRix.ImageControls.ImageControlItem
                                    DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                                    DescCopertura.Text = DescrizioneCopertura
                                    DescCopertura.Tag = SIDCopertura
                                    ImageComboTipiCopertura.AddItem(DescCopertura)

                                    'Grafico di default
                                    DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                                End If
                                .Close()
                            End With
                        Else
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale

                            SwFinestraInCaricamento = True

                            'Riposizionamento sul contratto iniziale
                            For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = Indice
                                End If
                            Next

                            SwFinestraInCaricamento = False

                            'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco priorità
                            ImageComboTipiPriorità.Clear()
                            Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                            DescPriorità = New LanleRix.ImageControls.ImageControlItem
                            DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                            DescPriorità.Text = My.Resources.ACCESSO_NEGATO
                            DescPriorità.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(DescPriorità)
                            ImageComboTipiPriorità.Enabled = False

                            MinutiResponse = 0
                            MinutiFix = 0

                            'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco coperture
                            ImageComboTipiCopertura.Clear()
                            Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                            DescCopertura = New LanleRix.ImageControls.ImageControlItem
                            DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                            DescCopertura.Text = My.Resources.ACCESSO_NEGATO
                            DescCopertura.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(DescCopertura)
                            ImageComboTipiCopertura.Enabled = False

                            ImageComboContratti.Enabled = False

                        End If

                        'Coperture successive
                        strSQL = "Select SIDCopertura, DescrizioneCopertura"
                        strSQL += " from ContrattiTipiCopertura"
                        strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        strSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        strSQL += "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                        strSQL += " order by DescrizioneCopertura"
                        cm = New SqlCommand(strSQL, cn)
                        Try
                            dr = cm.ExecuteReader()
                        Catch ex As Exception
                            SwErrore_Coperture = True
                        End Try
                        If Not SwErrore_Coperture Then
                            With dr
                                If .HasRows() Then
                                    Do While .Read()
                                        SIDCoperturaLetta = .GetGuid(0)
                                        DescrizioneCopertura = .GetString(1).Trim
                                        Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                                        DescCopertura = New LanleRix.ImageControls.ImageControlItem
                                        DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA)
                                        DescCopertura.Text = DescrizioneCopertura
                                        DescCopertura.Tag = SIDCoperturaLetta
                                        ImageComboTipiCopertura.AddItem(DescCopertura)
                                    Loop
                                End If
                                .Close()
                            End With
                        Else
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale

                            SwFinestraInCaricamento = True

                            'Riposizionamento sul contratto iniziale
                            For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = Indice
                                End If
                            Next

                            SwFinestraInCaricamento = False

                            'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco priorità
                            ImageComboTipiPriorità.Clear()
                            Dim DescPriorità As LanleRix.ImageControls.ImageControlItem
                            DescPriorità = New LanleRix.ImageControls.ImageControlItem
                            DescPriorità.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_PRIORITA_VIETATA)
                            DescPriorità.Text = My.Resources.ACCESSO_NEGATO
                            DescPriorità.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(DescPriorità)
                            ImageComboTipiPriorità.Enabled = False

                            MinutiResponse = 0
                            MinutiFix = 0

                            'Aggiunta dell'unica voce ACCESSO NEGATO nell'elenco coperture
                            ImageComboTipiCopertura.Clear()
                            Dim DescCopertura As LanleRix.ImageControls.ImageControlItem
                            DescCopertura = New LanleRix.ImageControls.ImageControlItem
                            DescCopertura.Image = Icone.ImageListDinamica.Images.Item(Icone.IMMAGINE_COPERTURA_VIETATA)
                            DescCopertura.Text = My.Resources.ACCESSO_NEGATO
                            DescCopertura.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(DescCopertura)
                            ImageComboTipiCopertura.Enabled = False

                            ImageComboContratti.Enabled = False

                        End If

                    End If

                End If

                'Chiude la connessione
                cn.Close()

            End If

            'Scroll ai valori di default
            ImageComboTipiPriorità.SelectedIndex = 0
            ImageComboTipiCopertura.SelectedIndex = 0

        End If

    End Sub

    Private Sub ButtonInviaEMail_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub CheckBoxAssegnaChiamataDopoApertura_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAssegnaChiamataDopoApertura.CheckedChanged

        ' Ticking the box shows the operator grid and switches auto-assignment on; the
        ' support-group handler can later switch it off when the chosen group has no operators.
        If CheckBoxAssegnaChiamataDopoApertura.Checked Then
            SwAssegnaChiamataDopoApertura = True
            GridOperatori.Visible = True
        Else
            SwAssegnaChiamataDopoApertura = False
            GridOperatori.Visible = False
        End If

    End Sub

    Private Sub ImageComboTipiFlag1_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1.Load

    End Sub

    Private Sub ImageComboTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub

    Private Sub ImageComboContratti_Load(sender As Object, e As EventArgs) Handles ImageComboContratti.Load

    End Sub

    Private Sub ImageComboTipiCopertura_Load(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

End Class
