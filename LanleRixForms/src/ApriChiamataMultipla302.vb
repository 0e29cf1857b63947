' Gathers the settings for opening one call that covers several hardware items. CaricaDati stores
' the connection settings and the SortedList of hardware pointers, shows the organisation and each
' item in a tree, and resets the public SID fields to GUID_SISTEMA. CaricaDati therefore has to
' run before the form is first shown, because the Load handler then localises the controls and,
' outside the designer, fills every combo from the database, draws the coverage chart and loads
' the operator grid. After that, the selection handlers copy each chosen item's Tag or text into
' public fields that code outside the form can read, and the contract, priority, coverage and
' support-group handlers reload the controls that depend on them. SwFinestraInCaricamento is held
' True while controls are filled, so the handlers that test it skip their queries. A failing query
' leaves the affected combo as a disabled ACCESSO_NEGATO entry instead of raising an error.
Imports Microsoft.VisualBasic

Imports System.Data.SqlClient

Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.StoredProcedures.SP

Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class ApriChiamataMultipla302

    ''' <summary>
    ''' True while CaricaDati, the Load handler or a combo reset is filling controls. The priority,
    ''' coverage and support-group SelectedIndexChanged handlers test it and skip their database
    ''' work. The Guasto, Flag and contract handlers never test it.
    ''' </summary>
    Private SwFinestraInCaricamento As Boolean = False

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    ''' <summary>
    ''' Taken from entry "0" of the hardware list in CaricaDati; every query in the form filters by
    ''' this organisation.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    ''' <summary>
    ''' Read from Organizzazioni as a smallint and compared with the current year in CaricaDati,
    ''' only to decide whether to warn.
    ''' </summary>
    Public AnnoRiferimentoCorrente As Integer
    Private ModificaAnnoRiferimentoAutomaticamente As Boolean
    Private SospensioneAmministrativa As Boolean
    Private NoteSospensioneAmministrativa As String
    Private BloccoAmministrativo As Boolean
    Private NoteBloccoAmministrativo As String

    ''' <summary>
    ''' These four column objects are created with the form and added to GridOperatori once by
    ''' CaricaIntestazioneTabellaOperatori. Cell lookups go by each column's Name value, not by
    ''' these field names.
    ''' </summary>
    Private ColonnaLoginOperatore As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneOperatore As New DataGridViewTextBoxColumn
    Private ColonnaChiamateAperte As New DataGridViewTextBoxColumn
    Private ColonnaChiamateSospese As New DataGridViewTextBoxColumn

    Private SIDArea As Guid
    Private DescrizioneArea As String
    Private SIDSito As Guid
    Private DescrizioneSito As String
    Private SIDBuilding As Guid
    Private DescrizioneBuilding As String
    Private SIDPiano As Guid
    Private DescrizionePiano As String
    Private SIDRoom As Guid
    Private DescrizioneRoom As String
    Private SIDPostazione As Guid
    Private DescrizionePostazione As String
    ''' <summary>
    ''' The same SortedList object the caller passed ByRef to CaricaDati. Its values are
    ''' PuntatoreOggettoHardware entries fetched by the string keys "0", "1" and so on up to
    ''' Count-1.
    ''' </summary>
    Private ListaSIDHardware As SortedList
    Private DescrizioneHardware As String
    Private NomeNetBIOs As String
    Private DataDecorrenzaGaranzia As DateTime
    Private DurataGaranziaMesi As Integer

    ''' <summary>
    ''' Mirrors the manual-contact radio button. NomeContatto, TelefonoContatto and EMailContatto
    ''' below are kept equal to their trimmed text boxes on every change.
    ''' </summary>
    Public SwUsaContattoSpecificatoManualmente As Boolean = False
    Public NomeContatto As String
    Public TelefonoContatto As String
    Public EMailContatto As String
    ''' <summary>
    ''' Set only by ComboBoxTelefonoContatto_SelectedIndexChanged, which matches the displayed text
    ''' against the resource strings.
    ''' </summary>
    Public TipoTelefonoPreferenziale As TipoTelefono

    Private SIDTipoHardware As Guid
    Private TipoIcona As Integer
    Private DescrizioneTipoHardware As String
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    ''' <summary>
    ''' The public SID fields in this group start as GUID_SISTEMA after CaricaDati and then follow
    ''' the combos through their SelectedIndexChanged handlers.
    ''' </summary>
    Public SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As Byte
    Private DataScadenzaContratto As DateTime
    Private NumeroTicketMax As Integer
    Private NumeroTicketUsati As Integer

    Public SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String

    Public SIDGuasto As Guid
    Private DescrizioneGuasto As String
    Public NoteGuasto As String

    Public SIDFlag1 As Guid
    Private DescrizioneFlag1 As String
    Public NoteFlag1 As String
    Public SIDFlag2 As Guid
    Private DescrizioneFlag2 As String
    Public NoteFlag2 As String
    Public SIDFlag3 As Guid
    Private DescrizioneFlag3 As String
    Public NoteFlag3 As String

    Public SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String
    ''' <summary>
    ''' Set True by the check box, or by CaricaTabellaOperatori when the group has operators and the
    ''' box is checked. Forced to False when the chosen group has no operators.
    ''' </summary>
    Public SwAssegnaChiamataDopoApertura As Boolean = False

    ''' <summary>
    ''' One Icone instance serves the whole form. Its ImageListDinamica supplies the tree and every
    ''' combo image. Each call to GeneraStringaEstesaDescrizioneOggettoHardware overwrites
    ''' StringaHardwareCorrente, so that string must be read right after the call.
    ''' </summary>
    Private Icone As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone()

    ''' <summary>
    ''' Shared scratch state for the grid. CaricaRigaTabellaOperatori leaves UltimaRiga on the row
    ''' it just added, and CaricaTabellaOperatori reads it afterwards to overwrite that same row's
    ''' count cells.
    ''' </summary>
    Private UltimaRiga As Integer
    Private NuovaRiga As DataGridViewRow
    Private Cella As DataGridViewCell

    ''' <summary>
    ''' Format string passed to Format for contract expiry dates; it is set only in CaricaDati.
    ''' </summary>
    Private FormatoDataLunga As String

    ''' <summary>
    ''' Stores the connection settings and reads the organisation of entry "0". It adds one tree
    ''' node under that organisation for each hardware entry, then resets the public SID fields.
    ''' ListaHardware must hold the keys "0" to Count-1 as strings, because entries are fetched by
    ''' RigaLista.ToString and a missing key yields Nothing instead of an entry. The Load event
    ''' reads the server, database, organisation and version fields set here, so this method must
    ''' run before the form is shown.
    ''' </summary>
    Public Sub CaricaDati( _
                            ByVal Server As String, _
                            ByVal DataBase As String, _
                            ByVal ConnTimeOut As Short, _
                            ByVal VersioneDB As Version, _
                            ByRef ListaHardware As SortedList, _
                            ByVal LongDateFormat As String _
                        )

        ' Held True for the whole method and cleared at its end.
        SwFinestraInCaricamento = True

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        FormatoDataLunga = LongDateFormat

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim Comandazza As String
        Dim ErroreDB As Boolean
        ' ErroreDB records a failed Open and ErroreCaricamentoDatiIniziali a failed query. Each
        ' error is swallowed, and the flags only decide which blocks run.
        Dim ErroreCaricamentoDatiIniziali As Boolean

        Dim NodoOrganizzazione As TreeNode
        Dim NodoHardware As TreeNode
        Dim RigaLista As Integer
        Dim Punta As StoredProcedures.PuntatoreOggettoHardware

        ' SP supplies the connection string for the server and database and carries the timeout.
        ' Every method that opens a connection builds its own instance.
        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ListaSIDHardware = ListaHardware
        ' Only entry "0" decides the organisation queried here and in every later load. The loop
        ' below still passes each entry's own SIDOrganizzazione to Icone.
        Punta = ListaSIDHardware("0")

        SIDOrganizzazione = Punta.SIDOrganizzazione

        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' If Open fails, ErroreDB stays True and the tree is not built, but the SID reset at the
        ' end still runs.
        Try
            ConnessioneDB.Open()
        Catch ExcErr As Exception
            ErroreDB = True
            Dim MessaggioErrore As String = ExcErr.Message
        End Try

        '*************************************************************
        '* ORGANIZZAZIONE
        '*************************************************************
        If Not ErroreDB Then
            ' GetBoolean and GetInt16 below require ModificaAnnoRiferimentoAutomaticamente to be a
            ' bit column and AnnoRiferimentoCorrente a smallint column.
            Comandazza = "Select DescrizioneOrganizzazione, ModificaAnnoRiferimentoAutomaticamente,"
            Comandazza = Comandazza & " AnnoRiferimentoCorrente"
            Comandazza = Comandazza & " from Organizzazioni"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            ' If this query failed, DescrizioneOrganizzazione stays unset and the organisation
            ' node gets no text, yet the hardware nodes are still added beneath it.
            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                        ModificaAnnoRiferimentoAutomaticamente = .GetBoolean(1)
                        AnnoRiferimentoCorrente = .GetInt16(2)
                        ' Warns only when both conditions hold: the stored year is earlier than
                        ' today's year, and automatic update is off. For example, a stored year
                        ' one behind the current one shows the message when the switch is off.
                        ' With the switch on, or with a year equal to the current one, nothing is
                        ' shown. The stored value is only reported here, never changed.
                        If AnnoRiferimentoCorrente < DatePart(DateInterval.Year, DateTime.Today) And ModificaAnnoRiferimentoAutomaticamente = False Then
                            MsgBox( _
                                My.Resources.Attenzione_l_anno_di_riferimento_per_le_chiamate_di_assistenza_di_questa_organizzazione_è_ancora_il & " " & _
                                CStr(AnnoRiferimentoCorrente) & ". " & _
                                My.Resources.Si_consiglia_di_modificare_questo_valore_prima_di_proseguire, _
                                MsgBoxStyle.Exclamation, _
                                My.Resources.Attenzione _
                               )
                        End If
                    End If
                    .Close()
                End With
            End If

            ' Both image indexes use the same key, so the icon does not change on selection.
            ' IndexOfKey gives -1 when the key is absent from the list.
            NodoOrganizzazione = New TreeNode
            NodoOrganizzazione.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
            NodoOrganizzazione.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
            NodoOrganizzazione.Text = DescrizioneOrganizzazione
            Albero.Nodes.Add(NodoOrganizzazione)
            NodoOrganizzazione.Expand()

            ' Keys are built as the strings "0" to Count-1, so items appear in numeric order. A
            ' SortedList with string keys would otherwise store "10" before "2".
            For RigaLista = 0 To ListaSIDHardware.Count - 1
                Punta = ListaSIDHardware(RigaLista.ToString)

                With Icone
                    ' The description string must be built before StringaHardwareCorrente is read
                    ' below, because that property holds only the result of the last call.
                    .GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, Punta.SIDOrganizzazione, Punta.SIDHardware)
                    TipoIcona = .CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, Punta.SIDOrganizzazione, Punta.SIDHardware)
                End With

                NodoHardware = New TreeNode
                NodoHardware.SelectedImageIndex = TipoIcona
                NodoHardware.ImageIndex = TipoIcona
                NodoHardware.Text = Icone.StringaHardwareCorrente
                NodoOrganizzazione.Nodes.Add(NodoHardware)
                ' Expanding after each add keeps the organisation node open. The BeforeCollapse
                ' handler cancels every collapse, so the node stays expanded.
                NodoOrganizzazione.Expand()
            Next

            ConnessioneDB.Close()

        End If

        ' These resets run even when the database could not be opened. Until a combo handler
        ' changes them, code reading these public SIDs after CaricaDati finds GUID_SISTEMA rather
        ' than Guid.Empty.
        SIDGuasto = GUID_SISTEMA
        SIDContratto = GUID_SISTEMA
        SIDCopertura = GUID_SISTEMA
        SIDPriorità = GUID_SISTEMA
        SIDGruppoSupporto = GUID_SISTEMA

        SIDFlag1 = GUID_SISTEMA
        SIDFlag2 = GUID_SISTEMA
        SIDFlag3 = GUID_SISTEMA

        SwFinestraInCaricamento = False

    End Sub

    ''' <summary>
    ''' Runs when the form is first shown. It localises the texts, orders the tab pages, fixes the
    ''' tab order and, outside the designer, loads every combo from the database. The loading flag
    ''' stays True throughout, so handlers that test it do not query while items are added.
    ''' </summary>
    Private Sub ApriChiamata_Load( _
                                    ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs _
                                ) Handles MyBase.Load

        SwFinestraInCaricamento = True

        GlobalizzaControlli()

        ' Each assignment puts a page at a fixed position, so the tab control must already hold at
        ' least five pages. The resulting order is Notifiche, Guasto, Flag, SLA, Gruppi supporto
        ' from left to right.
        TabControlAperturaChiamata.TabPages(0) = TabPageNotifiche
        TabControlAperturaChiamata.TabPages(1) = TabPageGuasto
        TabControlAperturaChiamata.TabPages(2) = TabPageFlag
        TabControlAperturaChiamata.TabPages(3) = TabPageSLA
        TabControlAperturaChiamata.TabPages(4) = TabPageGruppiSupporto

        ' The tree uses Icone's image list, so the image indexes stored on the nodes in CaricaDati
        ' point into this list.
        Albero.ImageList = Icone.ImageListDinamica

        ' Transparent backgrounds let the labels show the tab page colour behind them.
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

        ' Setting an already empty box to "" raises no TextChanged. NomeContatto, NoteGuasto and
        ' the other public note strings therefore stay Nothing until the user edits the matching
        ' box.
        TextBoxNomeContatto.Text = ""
        TextBoxTelefonoContatto.Text = ""
        TextBoxEMailContatto.Text = ""
        TextBoxNoteGuasto.Text = ""
        TextBoxNoteFlag1.Text = ""
        TextBoxNoteFlag2.Text = ""
        TextBoxNoteFlag3.Text = ""

        ' The item texts double as keys: ComboBoxTelefonoContatto_SelectedIndexChanged maps the
        ' selected text back to a TipoTelefono value by comparing it with these same resources.
        ComboBoxTelefonoContatto.Items.Clear()
        ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono)
        ' Databases older than 3.0.1 get only the first phone choice, so TELEFONO is then the only
        ' value TipoTelefonoPreferenziale can take.
        If VersioneDataBase >= New Version("3.0.1") Then
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono2)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_mobile)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Fax)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione)
            ComboBoxTelefonoContatto.Items.Add(My.Resources.Telefono_abitazione2)
        End If
        ' Moving the selection from -1 to 0 raises SelectedIndexChanged, which sets
        ' TipoTelefonoPreferenziale to TELEFONO as the default.
        ComboBoxTelefonoContatto.SelectedIndex = 0

        ' n counts upward, so tabbing goes through the contact controls, then the Guasto and Flag
        ' fields, then the contract, priority and coverage combos, then the support group. The
        ' check box gets the last index.
        Dim n As Integer = 0
        RadioButtonContattoSpecificatoManualmente.TabIndex = n : n += 1
        TextBoxNomeContatto.TabIndex = n : n += 1
        TextBoxTelefonoContatto.TabIndex = n : n += 1
        TextBoxEMailContatto.TabIndex = n : n += 1
        RadioButtonContattoRicavatoDaPostazioni.TabIndex = n : n += 1
        ComboBoxTelefonoContatto.TabIndex = n : n += 1

        ImageComboTipiGuasto.TabIndex = n : n += 1
        TextBoxNoteGuasto.TabIndex = n : n += 1
        ImageComboTipiFlag1.TabIndex = n : n += 1
        TextBoxNoteFlag1.TabIndex = n : n += 1
        ImageComboTipiFlag2.TabIndex = n : n += 1
        TextBoxNoteFlag2.TabIndex = n : n += 1
        ImageComboTipiFlag3.TabIndex = n : n += 1
        TextBoxNoteFlag3.TabIndex = n : n += 1
        ImageComboContratti.TabIndex = n : n += 1
        ImageComboTipiPriorità.TabIndex = n : n += 1
        ImageComboTipiCopertura.TabIndex = n : n += 1

        ImageComboGruppiSupporto.TabIndex = n : n += 1
        CheckBoxAssegnaChiamataDopoApertura.TabIndex = n

        ' DesignMode is True when the form is hosted in the designer, and the database load is
        ' then skipped; at run time the combos are filled here.
        If Not Me.DesignMode Then
            CaricaDatiIniziali_MULTILANGUAGE()
        End If

        SwFinestraInCaricamento = False

    End Sub

    ''' <summary>
    ''' Sets every visible caption and picture from My.Resources, so the texts follow the resource
    ''' culture in use. It reads no data and can be called again at any time.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        TabPageNotifiche.Text = My.Resources.Notifiche
        TabPageGuasto.Text = My.Resources.Guasto
        TabPageSLA.Text = My.Resources.SLA
        TabPageGruppiSupporto.Text = My.Resources.Gruppi_supporto
        TabPageFlag.Text = My.Resources.Flag

        RadioButtonContattoSpecificatoManualmente.Text = My.Resources.Usa_un_unico_contatto_per_le_notifiche
        LabelNomeContatto.Text = My.Resources.Nome_contatto
        LabelTelefonoContatto.Text = My.Resources.Telefono
        LabelEMailContatto.Text = My.Resources.eMail
        RadioButtonContattoRicavatoDaPostazioni.Text = My.Resources.Usa_i_valori_di_ogni_postazione_come_contatto_per_le_notifiche
        LabelTelefonoPreferenziale.Text = My.Resources.Telefono_preferenziale

        LabelGuasto.Text = My.Resources.Guasto
        LabelNoteGuasto.Text = My.Resources.Note_guasto
        LabelContratto.Text = My.Resources.Contratto
        LabelTipoPriorità.Text = My.Resources.Priorità
        LabelTipoCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix

        ' Of these three calendar pictures, PictureBoxGraficoNascosto is the untouched template
        ' DisegnaGrafico clones before each redraw. PictureBoxGraficoNascostoVietato is the
        ' template shown when the coverage periods cannot be read. PictureBoxGrafico is the only
        ' one painted on.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        CheckBoxAssegnaChiamataDopoApertura.Text = My.Resources.Assegna_automaticamente_la_chiamata_dopo_la_sua_apertura

        LabelFlag1.Text = My.Resources.Flag1
        LabelFlag2.Text = My.Resources.Flag2
        LabelFlag3.Text = My.Resources.Flag3

    End Sub

    ''' <summary>
    ''' Fills the Guasto, three Flag, contract, priority, coverage and support-group combos for the
    ''' organisation over one connection. It then draws the default coverage chart and loads the
    ''' operators of the default support group. Each section handles its own failure by leaving a
    ''' disabled ACCESSO_NEGATO entry; a failed TipiGuasto query also raises
    ''' DisabilitaAperturaChiamata. The Guasto, Flag and support-group combos are not cleared first,
    ''' so calling this again adds their entries a second time.
    ''' </summary>
    Public Sub CaricaDatiIniziali_MULTILANGUAGE()

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim Comandazza As String
        Dim ErroreDB As Boolean
        Dim ErroreCaricamentoDatiIniziali As Boolean

        ' These locals share names with class fields. The reads below therefore assign the locals
        ' and leave the public SID fields at the values CaricaDati set. The Descrizione,
        ' contract-detail and minutes fields have no local twin and are updated.
        Dim SIDGuasto As Guid
        Dim SIDContratto As Guid
        Dim SIDPriorità As Guid
        Dim SIDCopertura As Guid
        Dim SIDGruppoSupporto As Guid
        Dim SIDFlag1 As Guid
        Dim SIDFlag2 As Guid
        Dim SIDFlag3 As Guid
        ' PuntatoreOperatore is the index each combo is finally set to; it stays 0, which selects
        ' the first item. PosizioneOperatore counts the items added.
        Dim PosizioneOperatore As Integer
        Dim PuntatoreOperatore As Integer

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneDB.Open()
        Catch ExcErr As Exception
            ErroreDB = True
            Dim MessaggioErrore As String = ExcErr.Message
        End Try

        ' If the connection cannot be opened, nothing below runs and every combo stays empty.
        If Not ErroreDB Then

            '*************************************************************
            '* GUASTI
            '*************************************************************
            Dim ControlloImmagineGuasti As ImageControlItem = New ImageControlItem
            ' Index 0 is a placeholder tagged GUID_SISTEMA. The query below excludes the row with
            ' that SID, so the placeholder is the only entry that stands for it.
            ControlloImmagineGuasti.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO)
            ControlloImmagineGuasti.Text = My.Resources.Guasto_non_definito
            ControlloImmagineGuasti.Tag = GUID_SISTEMA
            ImageComboTipiGuasto.AddItem(ControlloImmagineGuasti)

            Comandazza = "Select SIDGuasto, DescrizioneGuasto"
            Comandazza = Comandazza & " from TipiGuasto"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDGuasto <> '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & " order by DescrizioneGuasto"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            ' Each row becomes one item whose Tag carries the SID that
            ' ImageComboTipiGuasto_SelectedIndexChanged later copies into SIDGuasto. GetString
            ' throws on a NULL description, so DescrizioneGuasto must be filled.
            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        While .Read()
                            SIDGuasto = .GetGuid(0)
                            DescrizioneGuasto = Trim(.GetString(1))
                            ControlloImmagineGuasti = New ImageControlItem
                            ControlloImmagineGuasti.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO)
                            ControlloImmagineGuasti.Text = DescrizioneGuasto
                            ControlloImmagineGuasti.Tag = SIDGuasto
                            ImageComboTipiGuasto.AddItem(ControlloImmagineGuasti)
                        End While
                    End If
                    .Close()
                End With
            Else
                ' The combo is not cleared on failure, so the placeholder keeps index 0 and the
                ' disabled ACCESSO_NEGATO item, tagged GUID_NULLO, follows it. Selecting index 0
                ' below therefore still selects the placeholder.
                ControlloImmagineGuasti = New ImageControlItem
                ControlloImmagineGuasti.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GUASTO_VIETATO)
                ControlloImmagineGuasti.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagineGuasti.Tag = GUID_NULLO
                ImageComboTipiGuasto.AddItem(ControlloImmagineGuasti)
                ImageComboTipiGuasto.Enabled = False

                RaiseEvent DisabilitaAperturaChiamata()

            End If
            ' If the control raises SelectedIndexChanged here, the Guasto handler runs despite the
            ' loading flag and sets SIDGuasto to the placeholder's Tag.
            ImageComboTipiGuasto.SelectedIndex = 0


            '*************************************************************
            '* FLAG1
            '*************************************************************
            Dim ControlloImmagine As ImageControlItem = New ImageControlItem
            ' Each Flag section follows the Guasto pattern with its own table and combo. The
            ' difference is that on failure Clear removes the placeholder first, so index 0 is the
            ' ACCESSO_NEGATO item, tagged GUID_SISTEMA rather than GUID_NULLO.
            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
            ControlloImmagine.Text = My.Resources.Flag_non_definito
            ControlloImmagine.Tag = GUID_SISTEMA
            ImageComboTipiFlag1.AddItem(ControlloImmagine)

            ErroreCaricamentoDatiIniziali = False
            Comandazza = "Select SIDFlag1, DescrizioneFlag1"
            Comandazza = Comandazza & " from TipiFlag1"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDFlag1 <> '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & " order by DescrizioneFlag1"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            ' ErroreCaricamentoDatiIniziali is reset at the start of each section, so a section
            ' shows ACCESSO_NEGATO only when its own query fails.
            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        While .Read()
                            SIDFlag1 = .GetGuid(0)
                            DescrizioneFlag1 = Trim(.GetString(1))
                            ControlloImmagine = New ImageControlItem
                            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                            ControlloImmagine.Text = DescrizioneFlag1
                            ControlloImmagine.Tag = SIDFlag1
                            ImageComboTipiFlag1.AddItem(ControlloImmagine)
                        End While
                    End If
                    .Close()
                End With
            Else
                ' Clear drops the placeholder added above, leaving the denied item as the only
                ' choice.
                ImageComboTipiFlag1.Clear()
                ControlloImmagine = New ImageControlItem
                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = GUID_SISTEMA
                ImageComboTipiFlag1.AddItem(ControlloImmagine)
                ImageComboTipiFlag1.Enabled = False
            End If
            ImageComboTipiFlag1.SelectedIndex = 0

            '*************************************************************
            '* FLAG2
            '*************************************************************
            ControlloImmagine = New ImageControlItem
            ' Same steps as the first Flag section, applied to TipiFlag2 and ImageComboTipiFlag2.
            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
            ControlloImmagine.Text = My.Resources.Flag_non_definito
            ControlloImmagine.Tag = GUID_SISTEMA
            ImageComboTipiFlag2.AddItem(ControlloImmagine)

            ErroreCaricamentoDatiIniziali = False
            Comandazza = "Select SIDFlag2, DescrizioneFlag2"
            Comandazza = Comandazza & " from TipiFlag2"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDFlag2 <> '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & " order by DescrizioneFlag2"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        While .Read()
                            SIDFlag2 = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))
                            ControlloImmagine = New ImageControlItem
                            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                            ControlloImmagine.Text = DescrizioneFlag2
                            ControlloImmagine.Tag = SIDFlag2
                            ImageComboTipiFlag2.AddItem(ControlloImmagine)
                        End While
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag2.Clear()
                ControlloImmagine = New ImageControlItem
                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = GUID_SISTEMA
                ImageComboTipiFlag2.AddItem(ControlloImmagine)
                ImageComboTipiFlag2.Enabled = False
            End If
            ImageComboTipiFlag2.SelectedIndex = 0

            '*************************************************************
            '* FLAG3
            '*************************************************************
            ControlloImmagine = New ImageControlItem
            ' Same steps as the first Flag section, applied to TipiFlag3 and ImageComboTipiFlag3.
            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
            ControlloImmagine.Text = My.Resources.Flag_non_definito
            ControlloImmagine.Tag = GUID_SISTEMA
            ImageComboTipiFlag3.AddItem(ControlloImmagine)

            ErroreCaricamentoDatiIniziali = False
            Comandazza = "Select SIDFlag3, DescrizioneFlag3"
            Comandazza = Comandazza & " from TipiFlag3"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDFlag3 <> '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & " order by DescrizioneFlag3"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        While .Read()
                            SIDFlag3 = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))
                            ControlloImmagine = New ImageControlItem
                            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG)
                            ControlloImmagine.Text = DescrizioneFlag3
                            ControlloImmagine.Tag = SIDFlag3
                            ImageComboTipiFlag3.AddItem(ControlloImmagine)
                        End While
                    End If
                    .Close()
                End With
            Else
                ImageComboTipiFlag3.Clear()
                ControlloImmagine = New ImageControlItem
                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_FLAG_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = GUID_SISTEMA
                ImageComboTipiFlag3.AddItem(ControlloImmagine)
                ImageComboTipiFlag3.Enabled = False
            End If
            ImageComboTipiFlag3.SelectedIndex = 0

            '*************************************************************
            '* CONTRATTI
            '*************************************************************
            ErroreCaricamentoDatiIniziali = False
            ' Contracts load in two steps. First comes the single row whose SIDContratto is
            ' GUID_SISTEMA, placed at index 0. Then come all other contracts of the organisation,
            ' sorted by description. If the first row is missing, index 0 is simply the first
            ' sorted contract.
            PuntatoreOperatore = 0
            PosizioneOperatore = 0

            ' GetByte, GetDateTime and GetInt32 below require TipoContratto to be a tinyint,
            ' DataScadenzaContratto a date or datetime, and both ticket counts int columns.
            Comandazza = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            Comandazza = Comandazza & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Comandazza = Comandazza & " from Contratti"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        SIDContratto = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        TipoContratto = .GetByte(2)
                        DataScadenzaContratto = .GetDateTime(3)
                        NumeroTicketUsati = .GetInt32(4)
                        NumeroTicketMax = .GetInt32(5)
                        Dim ControlloImmagineContratto As ImageControlItem = New ImageControlItem
                        ControlloImmagineContratto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO)
                        ControlloImmagineContratto.Text = DescrizioneContratto
                        ControlloImmagineContratto.Tag = SIDContratto
                        ImageComboContratti.AddItem(ControlloImmagineContratto)
                    End If
                    .Close()
                End With
            Else
                ' When this first query fails, the second is skipped, because it tests the same
                ' flag.
                Dim ControlloImmagineContratto As ImageControlItem = New ImageControlItem
                ControlloImmagineContratto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                ControlloImmagineContratto.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagineContratto.Tag = GUID_SISTEMA
                ImageComboContratti.AddItem(ControlloImmagineContratto)
                ImageComboContratti.SelectedIndex = 0
                ImageComboContratti.Enabled = False
            End If

            ' Second step: the organisation's remaining contracts, appended after the GUID_SISTEMA
            ' row.
            If Not ErroreCaricamentoDatiIniziali Then
                PosizioneOperatore += 1
                Comandazza = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
                Comandazza = Comandazza & " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Comandazza = Comandazza & " from Contratti"
                Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Comandazza = Comandazza & "   and SIDContratto <> '" & GUID_SISTEMA.ToString & "'"
                Comandazza = Comandazza & " order by DescrizioneContratto"

                Comando = New SqlCommand(Comandazza, ConnessioneDB)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ExcErr As Exception
                    ErroreCaricamentoDatiIniziali = True
                    Dim MessaggioErrore As String = ExcErr.Message
                End Try

                If Not ErroreCaricamentoDatiIniziali Then
                    With DataReader
                        If .HasRows Then
                            While .Read()
                                SIDContratto = .GetGuid(0)
                                DescrizioneContratto = Trim(.GetString(1))
                                TipoContratto = .GetByte(2)
                                DataScadenzaContratto = .GetDateTime(3)
                                NumeroTicketUsati = .GetInt32(4)
                                NumeroTicketMax = .GetInt32(5)
                                Dim ControlloImmagineContratto As ImageControlItem = New ImageControlItem
                                ControlloImmagineContratto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO)
                                ControlloImmagineContratto.Text = DescrizioneContratto
                                ControlloImmagineContratto.Tag = SIDContratto
                                ImageComboContratti.AddItem(ControlloImmagineContratto)
                                PosizioneOperatore += 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Clear discards the GUID_SISTEMA contract item added by the first query,
                    ' leaving only the denied entry.
                    ImageComboContratti.Clear()
                    Dim ControlloImmagineContratto As ImageControlItem = New ImageControlItem
                    ControlloImmagineContratto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                    ControlloImmagineContratto.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmagineContratto.Tag = GUID_SISTEMA
                    ImageComboContratti.AddItem(ControlloImmagineContratto)
                    ImageComboContratti.SelectedIndex = 0
                    ImageComboContratti.Enabled = False
                End If
                ' PuntatoreOperatore is 0, so this selects the GUID_SISTEMA contract when the
                ' first query found it.
                ImageComboContratti.SelectedIndex = PuntatoreOperatore
            End If

            ' TipoContratto, DataScadenzaContratto and the ticket counts hold the values of the
            ' last row read by the two contract queries. When the second query returned rows, that
            ' is the last contract in description order. A TipoContratto other than 0, 1 or 2
            ' leaves the label text unchanged.
            If Not ErroreCaricamentoDatiIniziali Then
                If TipoContratto = 0 Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                If TipoContratto = 1 Then
                    ' Only dates are compared, so a contract expiring today still counts as active
                    ' and turns red from the next day on.
                    If DataScadenzaContratto.Date < DateTime.Today Then
                        LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataLunga) & "."
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataLunga) & "."
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If TipoContratto = 2 Then
                    ' A type 2 contract is exhausted once the used tickets reach the maximum. With
                    ' 10 used of 10 the label turns red; with 3 used of 10 it shows both counts in
                    ' black.
                    If NumeroTicketUsati >= NumeroTicketMax Then
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & CStr(NumeroTicketUsati) & " " & My.Resources.ticket_su & " " & CStr(NumeroTicketMax)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
            End If

            '*************************************************************
            '* PRIORITA'
            '*************************************************************
            ErroreCaricamentoDatiIniziali = False
            ' Priorities repeat the two-step pattern under the GUID_SISTEMA contract. The
            ' GUID_SISTEMA priority comes first and supplies the minutes shown, then the others
            ' follow, sorted by description. Clear runs first, so items from an earlier load are
            ' dropped.
            ImageComboTipiPriorità.Clear()
            PuntatoreOperatore = 0
            PosizioneOperatore = 0

            Comandazza = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            Comandazza = Comandazza & " from ContrattiTipiPriorità"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        SIDPriorità = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        ' GetInt16 requires MinutiResponse and MinutiFix to be smallint columns.
                        ' Only this first row sets the minute values shown below.
                        MinutiResponse = .GetInt16(2)
                        MinutiFix = .GetInt16(3)
                        Dim ControlloImmaginePriorità As ImageControlItem = New ImageControlItem
                        ControlloImmaginePriorità.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                        ControlloImmaginePriorità.Text = DescrizionePriorità
                        ControlloImmaginePriorità.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(ControlloImmaginePriorità)
                    End If
                    .Close()
                End With
            Else
                Dim ControlloImmaginePriorità As ImageControlItem = New ImageControlItem
                ControlloImmaginePriorità.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                ControlloImmaginePriorità.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmaginePriorità.Tag = GUID_SISTEMA
                ImageComboTipiPriorità.AddItem(ControlloImmaginePriorità)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False
                ' On failure the minutes are zeroed, so the labels below show 0 and not earlier
                ' values.
                MinutiResponse = 0
                MinutiFix = 0
            End If

            If Not ErroreCaricamentoDatiIniziali Then
                PosizioneOperatore += 1
                Comandazza = "Select SIDPriorità, DescrizionePriorità"
                Comandazza = Comandazza & " from ContrattiTipiPriorità"
                Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Comandazza = Comandazza & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
                Comandazza = Comandazza & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                Comandazza = Comandazza & " order by DescrizionePriorità"

                Comando = New SqlCommand(Comandazza, ConnessioneDB)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ExcErr As Exception
                    ErroreCaricamentoDatiIniziali = True
                    Dim MessaggioErrore As String = ExcErr.Message
                End Try

                If Not ErroreCaricamentoDatiIniziali Then
                    With DataReader
                        If .HasRows Then
                            While .Read()
                                ' A separate local holds each listed SID, so the SID read for the
                                ' first priority is not replaced. The minutes are not read for
                                ' these rows.
                                Dim SIDPrioritàLetta As Guid = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                Dim ControlloImmaginePriorità As ImageControlItem = New ImageControlItem
                                ControlloImmaginePriorità.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                                ControlloImmaginePriorità.Text = DescrizionePriorità
                                ControlloImmaginePriorità.Tag = SIDPrioritàLetta
                                ImageComboTipiPriorità.AddItem(ControlloImmaginePriorità)
                                PosizioneOperatore += 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiPriorità.Clear()
                    Dim ControlloImmaginePriorità As ImageControlItem = New ImageControlItem
                    ControlloImmaginePriorità.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    ControlloImmaginePriorità.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmaginePriorità.Tag = GUID_SISTEMA
                    ImageComboTipiPriorità.AddItem(ControlloImmaginePriorità)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If
                ImageComboTipiPriorità.SelectedIndex = PuntatoreOperatore
            End If

            ' Runs on every path. With the first row found these are its minutes, after a failure
            ' they are 0, and when that row is simply absent the fields keep their earlier values.
            LabelMinutiResponse1.Text = CStr(MinutiResponse)
            LabelMinutiFix1.Text = CStr(MinutiFix)

            '*************************************************************
            '* COPERTURA
            '*************************************************************
            ErroreCaricamentoDatiIniziali = False
            ' Coverage uses the same two steps as priority under the GUID_SISTEMA contract,
            ' without minutes: the GUID_SISTEMA coverage first, then the others by description.
            ImageComboTipiCopertura.Clear()
            PuntatoreOperatore = 0
            PosizioneOperatore = 0

            Comandazza = "Select SIDCopertura, DescrizioneCopertura"
            Comandazza = Comandazza & " from ContrattiTipiCopertura"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        SIDCopertura = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))
                        Dim ControlloImmagineCopertura As ImageControlItem = New ImageControlItem
                        ControlloImmagineCopertura.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                        ControlloImmagineCopertura.Text = DescrizioneCopertura
                        ControlloImmagineCopertura.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(ControlloImmagineCopertura)
                    End If
                    .Close()
                End With
            Else
                Dim ControlloImmagineCopertura As ImageControlItem = New ImageControlItem
                ControlloImmagineCopertura.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                ControlloImmagineCopertura.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagineCopertura.Tag = GUID_SISTEMA
                ImageComboTipiCopertura.AddItem(ControlloImmagineCopertura)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If

            If Not ErroreCaricamentoDatiIniziali Then
                PosizioneOperatore += 1
                Comandazza = "Select SIDCopertura, DescrizioneCopertura"
                Comandazza = Comandazza & " from ContrattiTipiCopertura"
                Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Comandazza = Comandazza & "   and SIDContratto = '" & GUID_SISTEMA.ToString & "'"
                Comandazza = Comandazza & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                Comandazza = Comandazza & " order by DescrizioneCopertura"

                Comando = New SqlCommand(Comandazza, ConnessioneDB)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ExcErr As Exception
                    ErroreCaricamentoDatiIniziali = True
                    Dim MessaggioErrore As String = ExcErr.Message
                End Try

                If Not ErroreCaricamentoDatiIniziali Then
                    With DataReader
                        If .HasRows Then
                            While .Read()
                                Dim SIDCoperturaLetta As Guid = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))
                                Dim ControlloImmagineCopertura As ImageControlItem = New ImageControlItem
                                ControlloImmagineCopertura.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                ControlloImmagineCopertura.Text = DescrizioneCopertura
                                ControlloImmagineCopertura.Tag = SIDCoperturaLetta
                                ImageComboTipiCopertura.AddItem(ControlloImmagineCopertura)
                                PosizioneOperatore += 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ImageComboTipiCopertura.Clear()
                    Dim ControlloImmagineCopertura As ImageControlItem = New ImageControlItem
                    ControlloImmagineCopertura.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                    ControlloImmagineCopertura.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmagineCopertura.Tag = GUID_SISTEMA
                    ImageComboTipiCopertura.AddItem(ControlloImmagineCopertura)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
                ImageComboTipiCopertura.SelectedIndex = PuntatoreOperatore
            End If

            ' Cleared before the calls below; DisegnaGrafico and CaricaTabellaOperatori keep their
            ' own error flags.
            ErroreCaricamentoDatiIniziali = False

            ' Draws the periods of the GUID_SISTEMA coverage of the GUID_SISTEMA contract,
            ' matching the items selected at index 0 above.
            DisegnaGrafico(SIDOrganizzazione, GUID_SISTEMA, GUID_SISTEMA)

            ' Loads the operators of the GUID_SISTEMA support group, the group that the
            ' placeholder added below stands for.
            CaricaTabellaOperatori(GUID_SISTEMA)

            '*************************************************************
            '* GRUPPI SUPPORTO
            '*************************************************************
            PuntatoreOperatore = 0
            ' Support groups start with a placeholder tagged GUID_SISTEMA. Unlike the Guasto
            ' combo, a failure clears it, so the denied item becomes the only entry.
            PosizioneOperatore = 0

            Dim ControlloImmagineGruppiSupporto As ImageControlItem = New ImageControlItem
            ControlloImmagineGruppiSupporto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
            ControlloImmagineGruppiSupporto.Text = My.Resources.Gruppo_di_supporto_non_definito
            ControlloImmagineGruppiSupporto.Tag = GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(ControlloImmagineGruppiSupporto)
            PosizioneOperatore += 1

            Comandazza = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            Comandazza = Comandazza & " from GruppiSupporto"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
            Comandazza = Comandazza & " order by DescrizioneGruppoSupporto"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        While .Read()
                            SIDGruppoSupporto = .GetGuid(0)
                            DescrizioneGruppoSupporto = Trim(.GetString(1))
                            ControlloImmagineGruppiSupporto = New ImageControlItem
                            ControlloImmagineGruppiSupporto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            ControlloImmagineGruppiSupporto.Text = DescrizioneGruppoSupporto
                            ControlloImmagineGruppiSupporto.Tag = SIDGruppoSupporto
                            ImageComboGruppiSupporto.AddItem(ControlloImmagineGruppiSupporto)
                            PosizioneOperatore += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ImageComboGruppiSupporto.Clear()
                ControlloImmagineGruppiSupporto = New ImageControlItem
                ControlloImmagineGruppiSupporto.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                ControlloImmagineGruppiSupporto.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagineGruppiSupporto.Tag = GUID_SISTEMA
                ImageComboGruppiSupporto.AddItem(ControlloImmagineGruppiSupporto)
                ImageComboGruppiSupporto.SelectedIndex = 0
                ImageComboGruppiSupporto.Enabled = False
            End If
            ' When this runs from Load the flag is still True, so the support-group handler
            ' records SIDGruppoSupporto but does not reload the grid already filled above.
            ImageComboGruppiSupporto.SelectedIndex = PuntatoreOperatore

            ConnessioneDB.Close()

        End If

    End Sub

    ''' <summary>
    ''' Cancelling every label edit keeps the node texts read-only, whatever LabelEdit is set to.
    ''' </summary>
    Private Sub Albero_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) _
    Handles Albero.BeforeLabelEdit
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Cancelling every collapse keeps the organisation node open, so all hardware items stay
    ''' visible.
    ''' </summary>
    Private Sub Albero_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) _
    Handles Albero.BeforeCollapse
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Outside loading, takes the chosen priority's Tag and reads its MinutiResponse and MinutiFix
    ''' for the current organisation and contract, showing 0 and 0 when no row matches. A failed
    ''' query replaces the combo with one disabled ACCESSO_NEGATO item tagged GUID_NULLO.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim Comandazza As String
        Dim ErroreDB As Boolean
        Dim ErroreCaricamentoDatiIniziali As Boolean

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        If SwFinestraInCaricamento = False Then

            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag


            ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

            Try
                ConnessioneDB.Open()
            Catch ExcErr As Exception
                ErroreDB = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreDB Then

                Comandazza = "Select MinutiResponse, MinutiFix"
                Comandazza = Comandazza & " from ContrattiTipiPriorità"
                Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' SIDContratto is the value the contract handler last stored, so the minutes are
                ' looked up under the contract currently selected.
                Comandazza = Comandazza & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Comandazza = Comandazza & "   and SIDPriorità = '" & SIDPriorità.ToString & "'"

                Comando = New SqlCommand(Comandazza, ConnessioneDB)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ExcErr As Exception
                    ErroreCaricamentoDatiIniziali = True
                    Dim MessaggioErrore As String = ExcErr.Message
                End Try

                If Not ErroreCaricamentoDatiIniziali Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    Dim ControlloImmaginePriorità As ImageControlItem = New ImageControlItem
                    ControlloImmaginePriorità.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    ' GUID_NULLO, not GUID_SISTEMA, is what code reading SIDPriorità finds after
                    ' this failure.
                    SIDPriorità = GUID_NULLO
                    ControlloImmaginePriorità.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmaginePriorità.Tag = SIDPriorità
                    ' The flag is raised around the reset, so selecting the denied item does not
                    ' run this handler's query a second time.
                    SwFinestraInCaricamento = True
                    ImageComboTipiPriorità.Clear()
                    ImageComboTipiPriorità.AddItem(ControlloImmaginePriorità)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    SwFinestraInCaricamento = False
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If

                LabelMinutiResponse1.Text = CStr(MinutiResponse)
                LabelMinutiFix1.Text = CStr(MinutiFix)

                ConnessioneDB.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Redraws the chart for the chosen coverage under the current contract. It is skipped while
    ''' loading, so the chart drawn during the initial load stays until the selection changes later.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged

        If SwFinestraInCaricamento = False Then
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
        End If

    End Sub

    ''' <summary>
    ''' Adds the four grid columns in the order Login, Operatore, ChiamateAperte, ChiamateSospese.
    ''' Cells are later found by these Name values, so renaming a column breaks the row-filling
    ''' code. The column objects are class fields, and adding one twice makes the grid throw, which
    ''' only shows the error box. CaricaTabellaOperatori therefore calls this only while the grid
    ''' has no columns.
    ''' </summary>
    Public Sub CaricaIntestazioneTabellaOperatori()

        ColonnaDescrizioneOperatore.ValueType = GetType(String)
        ' ColonnaDescrizioneOperatore is the column named Login and receives the login text.
        ' ColonnaLoginOperatore, named Operatore, receives the description in bold.
        ColonnaDescrizioneOperatore.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperatore.HeaderText = My.Resources.Login
        ColonnaDescrizioneOperatore.Name = "Login"
        ColonnaDescrizioneOperatore.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaDescrizioneOperatore)
        Catch ExcErr As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcErr.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ColonnaLoginOperatore.ValueType = GetType(String)
        ColonnaLoginOperatore.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ColonnaLoginOperatore.HeaderText = My.Resources.Operatore
        ColonnaLoginOperatore.Name = "Operatore"
        ColonnaLoginOperatore.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaLoginOperatore)
        Catch ExcErr As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcErr.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ColonnaChiamateAperte.ValueType = GetType(String)
        ColonnaChiamateAperte.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ' The count columns are right-aligned, red for open calls and blue for suspended ones.
        ColonnaChiamateAperte.DefaultCellStyle.ForeColor = Color.Red
        ColonnaChiamateAperte.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateAperte.HeaderText = My.Resources.Aperte
        ColonnaChiamateAperte.Name = "ChiamateAperte"
        ColonnaChiamateAperte.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaChiamateAperte)
        Catch ExcErr As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcErr.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ColonnaChiamateSospese.ValueType = GetType(String)
        ColonnaChiamateSospese.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ColonnaChiamateSospese.DefaultCellStyle.ForeColor = Color.Blue
        ColonnaChiamateSospese.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateSospese.HeaderText = My.Resources.Sospese
        ColonnaChiamateSospese.Name = "ChiamateSospese"
        ColonnaChiamateSospese.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaChiamateSospese)
        Catch ExcErr As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcErr.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one row and fills its four cells by column Name, leaving the new row's index in
    ''' UltimaRiga and storing the operator SID in the row's Tag. CaricaIntestazioneTabellaOperatori
    ''' must have run first: Columns(name) returns Nothing for a missing name, and .Index then
    ''' throws.
    ''' </summary>
    Public Sub CaricaRigaTabellaOperatori( _
                                         ByVal SIDOperatore As Guid, _
                                         ByVal DescrizioneOperatore As String, _
                                         ByVal LoginOperatore As String, _
                                         ByVal ChiamateAssegnateAperte As Integer, _
                                         ByVal ChiamateAssegnateSospese As Integer _
                                        )

        ' Sets the grid-wide default font on every call; the result is the same each time.
        GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)

        Try
            UltimaRiga = GridOperatori.Rows.Add()
        Catch ExcErr As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ExcErr.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)

        Cella = GridOperatori(GridOperatori.Columns("Operatore").Index, UltimaRiga)
        Cella.Value = DescrizioneOperatore

        Cella = GridOperatori(GridOperatori.Columns("Login").Index, UltimaRiga)
        Cella.Value = LoginOperatore

        Cella = GridOperatori(GridOperatori.Columns("ChiamateAperte").Index, UltimaRiga)
        Cella.Value = ChiamateAssegnateAperte

        Cella = GridOperatori(GridOperatori.Columns("ChiamateSospese").Index, UltimaRiga)
        Cella.Value = ChiamateAssegnateSospese

        NuovaRiga.Tag = SIDOperatore

    End Sub

    ''' <summary>
    ''' Rebuilds the operator grid for one support group. It lists the group's operators sorted by
    ''' description and, for each one, counts the open and the suspended calls assigned to that
    ''' login. Two connections are opened because a SqlConnection without multiple active result
    ''' sets allows only one open reader. The operator reader keeps ConnessioneDB busy, so the count
    ''' queries run on ConnessioneCollegamentiDB.
    ''' </summary>
    Public Sub CaricaTabellaOperatori(ByVal SIDGruppoSupporto As Guid)

        Dim ErroreDB As Boolean = False

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim Comandazza As String
        Dim DataReader As SqlDataReader

        Dim ConnessioneCollegamentiDB As SqlConnection
        Dim ComandoCollegamenti As SqlCommand
        Dim DataReaderCollegamenti As SqlDataReader

        ' Declared outside the loop, so an operator whose counts are not read keeps the previous
        ' operator's numbers in these variables.
        Dim ChiamateAssegnateAperte As Long
        Dim ChiamateAssegnateSospese As Long

        Dim SIDOperatore As Guid
        Dim DescrizioneOperatore As String
        Dim LoginOperatore As String
        Dim Stringona As String

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)


        ' The first call builds the columns; later calls keep them and only drop the rows, so
        ' UltimaRiga starts again from 0.
        If GridOperatori.Columns.Count = 0 Then
            CaricaIntestazioneTabellaOperatori()
        Else
            GridOperatori.Rows.Clear()
        End If

        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDB.Open()
        Catch ExcErr As Exception
            ErroreDB = True
            Dim MessaggioErrore As String = ExcErr.Message
        End Try

        ' A failure on either connection sets the same ErroreDB, so the whole load is skipped and
        ' the grid stays empty if either cannot be opened.
        ConnessioneCollegamentiDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneCollegamentiDB.Open()
        Catch ExcErr As Exception
            ErroreDB = True
            Dim MessaggioErrore As String = ExcErr.Message
        End Try

        '*************************************************************
        '* SELEZIONA gli operatori per la tabella operatori
        '*************************************************************
        If Not ErroreDB Then

            ' suser_sname turns the stored Windows SID into a login name on the server. The count
            ' queries match calls through the same function, so both sides compare login names.
            Comandazza = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore,"
            Comandazza = Comandazza & " DescrizioneOperatore"
            Comandazza = Comandazza & " from GruppiSupportoOperatori"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
            Comandazza = Comandazza & " order by DescrizioneOperatore"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()

            Catch ExcErr As Exception
                ErroreDB = True
                Dim MessaggioErrore As String = ExcErr.Message

            End Try

            If Not ErroreDB Then
                With DataReader
                    If .HasRows Then
                        ' Having operators turns automatic assignment on only if the box is
                        ' checked; an empty group forces it off below.
                        If CheckBoxAssegnaChiamataDopoApertura.Checked Then
                            SwAssegnaChiamataDopoApertura = True
                        End If

                        While .Read()

                            SIDOperatore = .GetGuid(0)

                            ' GetString throws when suser_sname yields NULL, as for a SID the
                            ' server cannot resolve. The text "---\---" is then shown and also
                            ' passed to the count queries.
                            Try
                                LoginOperatore = Trim(.GetString(1))
                            Catch
                                LoginOperatore = "---\---"
                            End Try

                            ' DescrizioneOperatore must not be NULL, since GetString throws on
                            ' NULL and this read has no fallback.
                            DescrizioneOperatore = Trim(.GetString(2))

                            '*************************************************
                            '* Conteggio chiamate aperte dell'operatore corrente
                            '*************************************************
                            If Not ErroreDB Then
                                ' A call counts as open for an operator when it has no closing
                                ' date and has an assignment date. With three such rows, the
                                ' Aperte cell shows 3.
                                Stringona = "Select count(*) as ChiamateAssegnateAperte"
                                Stringona = Stringona & " from StoricoChiamate"
                                Stringona = Stringona & " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                Stringona = Stringona & " and DataChiusura is null"
                                Stringona = Stringona & " and DataAssegnazione is not null"

                                ComandoCollegamenti = New SqlCommand(Stringona, ConnessioneCollegamentiDB)
                                ' The login goes in as a parameter, so a login containing quotes
                                ' or backslashes is matched as plain text.
                                ComandoCollegamenti.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)

                                Try
                                    DataReaderCollegamenti = ComandoCollegamenti.ExecuteReader()

                                Catch ExcErr As Exception
                                    ErroreDB = True
                                    Dim MessaggioErrore As String = ExcErr.Message

                                End Try

                                If Not ErroreDB Then
                                    With DataReaderCollegamenti
                                        If .HasRows Then
                                            .Read()

                                            ' count(*) returns an int, which is what GetInt32
                                            ' expects. The value is kept in a Long and later
                                            ' passed to an Integer parameter.
                                            ChiamateAssegnateAperte = .GetInt32(0)

                                        End If
                                        .Close()
                                    End With
                                End If

                                '*************************************************
                                '* Conteggio chiamate sospese dell'operatore corrente
                                '*************************************************
                                Stringona = "Select count(*) as ChiamateAssegnateSospese"
                                ' A call counts as suspended when it has no closing date and has a
                                ' suspension date. A call with both an assignment and a suspension
                                ' date is counted in both columns.
                                Stringona = Stringona & " from StoricoChiamate"
                                Stringona = Stringona & " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                Stringona = Stringona & " and DataChiusura is null"
                                Stringona = Stringona & " and DataSospensione is not null"

                                ComandoCollegamenti = New SqlCommand(Stringona, ConnessioneCollegamentiDB)
                                ComandoCollegamenti.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)

                                Try
                                    DataReaderCollegamenti = ComandoCollegamenti.ExecuteReader()

                                Catch ExcErr As Exception
                                    ErroreDB = True
                                    Dim MessaggioErrore As String = ExcErr.Message

                                End Try

                                If Not ErroreDB Then
                                    With DataReaderCollegamenti
                                        If .HasRows Then
                                            .Read()

                                            ChiamateAssegnateSospese = .GetInt32(0)

                                        End If

                                        .Close()

                                    End With
                                End If

                            End If

                            ' The row is always added, even after a count failure; the cells
                            ' written from the stale counts are overwritten just below.
                            CaricaRigaTabellaOperatori( _
                                                        SIDOperatore, _
                                                        DescrizioneOperatore, _
                                                        LoginOperatore, _
                                                        ChiamateAssegnateAperte, _
                                                        ChiamateAssegnateSospese _
                                                      )
                            ' ErroreDB is never reset inside the loop. After the first failing
                            ' count query, every later operator skips both counts and shows
                            ' ACCESSO_NEGATO in both count cells.
                            If ErroreDB Then
                                Cella = GridOperatori(GridOperatori.Columns("ChiamateAperte").Index, UltimaRiga)
                                Cella.Value = My.Resources.ACCESSO_NEGATO
                                Cella = GridOperatori(GridOperatori.Columns("ChiamateSospese").Index, UltimaRiga)
                                Cella.Value = My.Resources.ACCESSO_NEGATO
                            End If
                        End While
                    Else
                        ' An empty group turns automatic assignment off even when the check box is
                        ' ticked.
                        SwAssegnaChiamataDopoApertura = False
                    End If
                    .Close()
                End With

            Else
                ' If the operator query fails, the grid becomes one disabled row reading
                ' ACCESSO_NEGATO. The support-group combo is disabled too, so no other group can
                ' be picked.
                GridOperatori.Rows.Clear()
                GridOperatori.Enabled = False
                UltimaRiga = GridOperatori.Rows.Add()
                NuovaRiga = GridOperatori.Rows.Item(UltimaRiga)
                NuovaRiga.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                Cella = GridOperatori(GridOperatori.Columns("Operatore").Index, UltimaRiga)
                Cella.Value = My.Resources.ACCESSO_NEGATO
                ImageComboGruppiSupporto.Enabled = False
            End If

        End If

        ' AllCells sizing is applied after the rows are added, so each column fits its widest
        ' content; it also runs when nothing was loaded.
        ColonnaLoginOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColonnaDescrizioneOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColonnaChiamateAperte.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        ColonnaChiamateSospese.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        ' Both connections are closed whether or not they opened; Close on an unopened
        ' SqlConnection does nothing.
        ConnessioneDB.Close()
        ConnessioneCollegamentiDB.Close()

    End Sub

    ''' <summary>
    ''' Stores the chosen group's SID before testing the flag, so SIDGruppoSupporto follows the
    ''' combo even while loading; the grid is reloaded only outside loading.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        If Not SwFinestraInCaricamento Then
            CaricaTabellaOperatori(SIDGruppoSupporto)
        End If
    End Sub

    ''' <summary>
    ''' Paints the weekly coverage periods of one organisation, contract and coverage onto a fresh
    ''' copy of the calendar picture. Each row's day picks a column, and its start and end times
    ''' pick the top and bottom of a bar. If the query fails, the forbidden calendar is shown and
    ''' the coverage combo is disabled. If the connection cannot be opened, the picture stays as it
    ''' was.
    ''' </summary>
    Private Sub DisegnaGrafico( _
                                ByVal Organizzazione As Guid, _
                                ByVal Contratto As Guid, _
                                ByVal Copertura As Guid _
                             )

        Dim CodiceGiornoSettimana As Byte

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim Comandazza As String
        Dim ErroreDB As Boolean
        Dim ErroreCaricamentoDatiIniziali As Boolean

        Dim OraInizio As DateTime
        Dim OraFine As DateTime
        Dim Inizio As Single
        Dim Fine As Single
        ' Layout values in bitmap pixels. The day runs down from y 15 at 00:00 to y 83 at 24:00.
        ' The first day's bar starts at x 43, each later day is 22 pixels further right, and a bar
        ' is 11 pixels wide.
        Dim PuntoZero As Long = 15
        Dim PuntoZero2 As Long = 83
        Dim PuntoZero1 As Integer = 43
        Dim PasSino As Integer = 22
        Dim PasMezzora As Integer = 11
        ' FattoreScala maps minutes of the day to pixels: (83 - 15) / 1440 is about 0.0472 pixels
        ' per minute, so one hour spans about 2.8 pixels.
        Dim FattoreScala As Double = (PuntoZero2 - PuntoZero) / 1440

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneDB.Open()
        Catch ExcErr As Exception
            ErroreDB = True
            Dim MessaggioErrore As String = ExcErr.Message
        End Try

        If Not ErroreDB Then

            '*************************************************************
            '* TipiCoperturaPeriodi
            '*************************************************************
            Comandazza = "Select GiornoDellaSettimana, OraInizio, OraFine"
            Comandazza = Comandazza & " from ContrattiTipiCoperturaPeriodi"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDContratto = '" & Contratto.ToString & "'"
            Comandazza = Comandazza & "   and SIDCopertura = '" & Copertura.ToString & "'"
            ' The ordering fixes only the drawing order; bars of overlapping periods are painted
            ' over one another.
            Comandazza = Comandazza & " order by GiornoDellaSettimana, OraInizio"
            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                ' The previous bitmap is disposed after the swap, so each redraw releases the
                ' image it replaces; the hidden template is only cloned, never drawn on.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With DataReader
                    If .HasRows Then


                        While .Read()
                            Dim X1 As Long
                            Dim Y1 As Long
                            Dim X2 As Long
                            Dim Y2 As Long

                            ' GiornoDellaSettimana must be a tinyint. Day 1 maps to x 43 and day 7
                            ' to x 43 + 6 * 22 = 175.
                            CodiceGiornoSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            ' Only the hour and minute of each stored DateTime matter; its date
                            ' part is ignored.
                            Inizio = OraInizio.Hour * 60 + OraInizio.Minute
                            Fine = OraFine.Hour * 60 + OraFine.Minute
                            ' An end time that reads 00:00 but differs from the start is a period
                            ' running up to midnight. It becomes 1440 minutes, so the bar reaches
                            ' the bottom of the day instead of collapsing to the top. An end of
                            ' 00:00 equal to the start stays 0.
                            If OraFine <> OraInizio And Fine = 0 Then
                                Fine = 1440
                            End If

                            ' Example: day 3 from 08:00 to 18:00 gives 480 and 1080 minutes. Then
                            ' 480 * 0.0472 + 15 ≈ 37.7 and 1080 * 0.0472 + 15 = 66, so Y1 rounds
                            ' to 38 and Y2 is 66. X1 = 43 + 2 * 22 = 87 and X2 = 98. An end at
                            ' midnight becomes 1440 minutes and lands at y 83.
                            Inizio = Inizio * FattoreScala + PuntoZero
                            Fine = Fine * FattoreScala + PuntoZero
                            X1 = PuntoZero1 + (CodiceGiornoSettimana - 1) * PasSino
                            Y1 = Inizio
                            X2 = PuntoZero1 + (CodiceGiornoSettimana - 1) * PasSino + PasMezzora
                            Y2 = Fine
                            ' Magenta fill with a black outline, drawn straight onto the bitmap
                            ' the picture box holds.
                            DisegnaRettangolo( _
                                                PictureBoxGrafico.Image, _
                                                X1, _
                                                Y1, _
                                                X2, _
                                                Y2, _
                                                Color.Magenta, _
                                                Color.Black _
                                              )
                        End While

                    End If
                    .Close()
                End With

            Else
                ' The forbidden template is cloned so the original stays intact for later
                ' failures.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
            End If

            ConnessioneDB.Close()

        End If

    End Sub

    ''' <summary>
    ''' Paints an axis-aligned rectangle pixel by pixel with SetPixel. Points on the first or last
    ''' column or row get ColoreEsterno, and the rest get ColoreInterno. The four branches only pick
    ''' the loop direction, so the corners may come in either order. Example: corners (87,38) and
    ''' (98,66) give black columns 87 and 98, black rows 38 and 66, and a 10 by 27 magenta interior.
    ''' Equal x or y values give a one-pixel line in the outline colour. A coordinate outside the
    ''' bitmap makes SetPixel throw.
    ''' </summary>
    Private Sub DisegnaRettangolo( _
                                    ByRef SupportoGrafico As Bitmap, _
                                    ByVal x1 As Long, _
                                    ByVal y1 As Long, _
                                    ByVal x2 As Long, _
                                    ByVal y2 As Long, _
                                    ByRef ColoreInterno As Color, _
                                    ByRef ColoreEsterno As Color _
                                 )

        Dim IncrementoX As Long
        Dim IncrementoY As Long

        If y1 < y2 Then
            For IncrementoY = y1 To y2
                If x1 < x2 Then
                    For IncrementoX = x1 To x2
                        If IncrementoX = x1 Or IncrementoX = x2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        ElseIf IncrementoY = y1 Or IncrementoY = y2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreInterno)
                        End If
                    Next
                Else
                    For IncrementoX = x2 To x1
                        If IncrementoX = x1 Or IncrementoX = x2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        ElseIf IncrementoY = y1 Or IncrementoY = y2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            For IncrementoY = y2 To y1
                If x1 < x2 Then
                    For IncrementoX = x1 To x2
                        If IncrementoX = x1 Or IncrementoX = x2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        ElseIf IncrementoY = y1 Or IncrementoY = y2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreInterno)
                        End If
                    Next
                Else
                    For IncrementoX = x2 To x1
                        If IncrementoX = x1 Or IncrementoX = x2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        ElseIf IncrementoY = y1 Or IncrementoY = y2 Then
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(IncrementoX, IncrementoY, ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Manual mode enables the three contact boxes and disables the preferred-phone combo; the
    ''' other mode does the reverse.
    ''' </summary>
    Private Sub RadioButtonContattoSpecificatoManualmente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContattoSpecificatoManualmente.CheckedChanged

        SwUsaContattoSpecificatoManualmente = RadioButtonContattoSpecificatoManualmente.Checked
        If SwUsaContattoSpecificatoManualmente = True Then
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
    ''' Reads the manual button's Checked rather than its own, so whichever button raises
    ''' CheckedChanged, the controls end in the same state as with the handler above.
    ''' </summary>
    Private Sub RadioButtonContattoRicavatoDaPostazioni_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContattoRicavatoDaPostazioni.CheckedChanged

        SwUsaContattoSpecificatoManualmente = RadioButtonContattoSpecificatoManualmente.Checked
        If SwUsaContattoSpecificatoManualmente = True Then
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
    ''' Each contact and note box updates its public string on every change, so the field always
    ''' equals the box text without leading or trailing spaces.
    ''' </summary>
    Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged
        NomeContatto = Trim(TextBoxNomeContatto.Text)
    End Sub

    Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged
        TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)
    End Sub

    Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged
        EMailContatto = Trim(TextBoxEMailContatto.Text)
    End Sub

    ''' <summary>
    ''' Text that matches none of the resource strings leaves TipoTelefonoPreferenziale unchanged.
    ''' </summary>
    Private Sub ComboBoxTelefonoContatto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTelefonoContatto.SelectedIndexChanged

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
    ''' Unlike the priority and coverage handlers, the Guasto and Flag handlers ignore
    ''' SwFinestraInCaricamento and copy the Tag on every change, including during loading.
    ''' </summary>
    Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
        SIDGuasto = ImageComboTipiGuasto.SelectedItem.Tag
    End Sub

    Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged
        NoteGuasto = Trim(TextBoxNoteGuasto.Text)
    End Sub

    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
        SIDFlag1 = ImageComboTipiFlag1.SelectedItem.Tag
    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
        SIDFlag2 = ImageComboTipiFlag2.SelectedItem.Tag
    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
        SIDFlag3 = ImageComboTipiFlag3.SelectedItem.Tag
    End Sub

    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        NoteFlag1 = Trim(TextBoxNoteFlag1.Text)
    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        NoteFlag2 = Trim(TextBoxNoteFlag2.Text)
    End Sub

    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        NoteFlag3 = Trim(TextBoxNoteFlag3.Text)
    End Sub

    ''' <summary>
    ''' Reloads what depends on the chosen contract. It reads the contract's type, expiry date and
    ''' ticket counts into the status label, then fills the priority and coverage combos for it,
    ''' each with the row keyed by the contract's own SID first and the others after. It redraws the
    ''' chart for that first coverage. Any failing step resets SIDContratto, SIDPriorità and
    ''' SIDCopertura to GUID_SISTEMA and leaves the combos disabled with ACCESSO_NEGATO entries.
    ''' This handler does not test SwFinestraInCaricamento.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim Comandazza As String
        Dim ErroreDB As Boolean
        Dim ErroreCaricamentoDatiIniziali As Boolean

        Dim SIDPrioritàLista As Guid
        Dim SIDCoperturaLista As Guid
        Dim IncrementoIndice As Integer
        Dim ControlloImmagine As ImageControlItem

        Dim SP As StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        SIDContratto = ImageComboContratti.SelectedItem.Tag

        ' Both dependent combos are emptied and re-enabled first, so a contract that loads
        ' normally recovers the combos from an earlier denied state.
        ImageComboTipiPriorità.Clear()
        ImageComboTipiCopertura.Clear()
        ImageComboTipiPriorità.Enabled = True
        ImageComboTipiCopertura.Enabled = True

        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneDB.Open()
        Catch ExcErr As Exception
            ErroreDB = True
            Dim MessaggioErrore As String = ExcErr.Message
        End Try

        If Not ErroreDB Then

            Comandazza = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            Comandazza = Comandazza & " from Contratti"
            Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Comandazza = Comandazza & "   and SIDContratto = '" & SIDContratto.ToString & "'"

            Comando = New SqlCommand(Comandazza, ConnessioneDB)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ExcErr As Exception
                ErroreCaricamentoDatiIniziali = True
                Dim MessaggioErrore As String = ExcErr.Message
            End Try

            If Not ErroreCaricamentoDatiIniziali Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        TipoContratto = .GetByte(0)
                        DataScadenzaContratto = .GetDateTime(1)
                        NumeroTicketUsati = .GetInt32(2)
                        NumeroTicketMax = .GetInt32(3)
                        ' The status rules are the same as in the initial load, here for the
                        ' selected contract only. If no row matches, the label keeps its previous
                        ' text.
                        If TipoContratto = 0 Then
                            LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                            LabelTipoContratto.ForeColor = Color.Black
                        End If
                        If TipoContratto = 1 Then
                            If DataScadenzaContratto.Date < DateTime.Today Then
                                LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataLunga) & "."
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataLunga) & "."
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If
                        If TipoContratto = 2 Then
                            If NumeroTicketUsati >= NumeroTicketMax Then
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & CStr(NumeroTicketUsati) & " " & My.Resources.ticket_su & " " & CStr(NumeroTicketMax)
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                SIDContratto = GUID_SISTEMA
                SIDPriorità = GUID_SISTEMA
                SIDCopertura = GUID_SISTEMA
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red
                ControlloImmagine = New ImageControlItem
                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CONTRATTO_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = SIDContratto
                ImageComboContratti.Clear()
                ImageComboContratti.AddItem(ControlloImmagine)
                ' The handler is detached while the single denied item is selected, so this
                ' SelectedIndex change cannot call the handler again.
                RemoveHandler ImageComboContratti.SelectedIndexChanged, AddressOf ImageComboContratti_SelectedIndexChanged
                ImageComboContratti.SelectedIndex = 0
                AddHandler ImageComboContratti.SelectedIndexChanged, AddressOf ImageComboContratti_SelectedIndexChanged
                ImageComboContratti.Enabled = False

                ImageComboTipiPriorità.Clear()
                ControlloImmagine = New ImageControlItem
                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(ControlloImmagine)
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False

                ImageComboTipiCopertura.Clear()
                ControlloImmagine = New ImageControlItem
                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(ControlloImmagine)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False
            End If

            If Not ErroreCaricamentoDatiIniziali Then

                '*************************************************************
                '* PRIORITA'
                '*************************************************************
                Comandazza = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                Comandazza = Comandazza & " from ContrattiTipiPriorità"
                Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Comandazza = Comandazza & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                ' Matches the priority row whose SIDPriorità equals the selected contract's SID.
                ' That row, when present, goes first and supplies the minutes.
                Comandazza = Comandazza & "   and SIDPriorità = '" & SIDContratto.ToString & "'"

                Comando = New SqlCommand(Comandazza, ConnessioneDB)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ExcErr As Exception
                    ErroreCaricamentoDatiIniziali = True
                    Dim MessaggioErrore As String = ExcErr.Message
                End Try

                If Not ErroreCaricamentoDatiIniziali Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            SIDPriorità = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            MinutiResponse = .GetInt16(2)
                            MinutiFix = .GetInt16(3)
                            ControlloImmagine = New ImageControlItem
                            ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                            ControlloImmagine.Text = DescrizionePriorità
                            ControlloImmagine.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(ControlloImmagine)
                        End If
                        .Close()
                    End With
                Else
                    SIDContratto = GUID_SISTEMA
                    SIDPriorità = GUID_SISTEMA
                    SIDCopertura = GUID_SISTEMA
                    SwFinestraInCaricamento = True
                    ' Selects the contract item whose Tag equals GUID_SISTEMA, the SID just
                    ' restored. The loading flag is raised around the loop.
                    For IncrementoIndice = 0 To ImageComboContratti.Items.Count - 1
                        If ImageComboContratti.Items(IncrementoIndice).Tag.ToString = SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = IncrementoIndice
                        End If
                    Next
                    SwFinestraInCaricamento = False

                    ImageComboTipiPriorità.Clear()
                    ControlloImmagine = New ImageControlItem
                    ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmagine.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ControlloImmagine)
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0

                    ImageComboTipiCopertura.Clear()
                    ControlloImmagine = New ImageControlItem
                    ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                    ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmagine.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ControlloImmagine)
                    ImageComboTipiCopertura.Enabled = False
                    ImageComboContratti.Enabled = False
                End If

                ' The contract's other priorities, sorted by description, follow the first one.
                Comandazza = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                Comandazza = Comandazza & " from ContrattiTipiPriorità"
                Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Comandazza = Comandazza & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                Comandazza = Comandazza & "   and SIDPriorità <> '" & SIDContratto.ToString & "'"
                Comandazza = Comandazza & " order by DescrizionePriorità"

                Comando = New SqlCommand(Comandazza, ConnessioneDB)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ExcErr As Exception
                    ErroreCaricamentoDatiIniziali = True
                    Dim MessaggioErrore As String = ExcErr.Message
                End Try

                If Not ErroreCaricamentoDatiIniziali Then
                    With DataReader
                        If .HasRows Then
                            While .Read()
                                SIDPrioritàLista = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                ControlloImmagine = New ImageControlItem
                                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA)
                                ControlloImmagine.Text = DescrizionePriorità
                                ControlloImmagine.Tag = SIDPrioritàLista
                                ImageComboTipiPriorità.AddItem(ControlloImmagine)
                            End While
                        End If
                        .Close()
                    End With
                Else
                    SIDContratto = GUID_SISTEMA
                    SIDPriorità = GUID_SISTEMA
                    SIDCopertura = GUID_SISTEMA
                    SwFinestraInCaricamento = True
                    For IncrementoIndice = 0 To ImageComboContratti.Items.Count - 1
                        If ImageComboContratti.Items(IncrementoIndice).Tag.ToString = SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = IncrementoIndice
                        End If
                    Next
                    SwFinestraInCaricamento = False

                    ImageComboTipiPriorità.Clear()
                    ControlloImmagine = New ImageControlItem
                    ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                    ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmagine.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ControlloImmagine)
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0

                    ImageComboTipiCopertura.Clear()
                    ControlloImmagine = New ImageControlItem
                    ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                    ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                    ControlloImmagine.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ControlloImmagine)
                    ImageComboTipiCopertura.Enabled = False
                    ImageComboContratti.Enabled = False
                End If

                '*************************************************************
                '* COPERTURA
                '*************************************************************
                If Not ErroreCaricamentoDatiIniziali Then
                    ' Coverage is loaded, and the minutes labels refreshed, only when neither
                    ' priority query failed.
                    LabelMinutiResponse1.Text = CStr(MinutiResponse)
                    LabelMinutiFix1.Text = CStr(MinutiFix)

                    Comandazza = "Select SIDCopertura, DescrizioneCopertura"
                    Comandazza = Comandazza & " from ContrattiTipiCopertura"
                    Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Comandazza = Comandazza & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    ' Like the first priority query, this matches the coverage row whose
                    ' SIDCopertura equals the selected contract's SID.
                    Comandazza = Comandazza & "   and SIDCopertura = '" & SIDContratto.ToString & "'"

                    Comando = New SqlCommand(Comandazza, ConnessioneDB)

                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ExcErr As Exception
                        ErroreCaricamentoDatiIniziali = True
                        Dim MessaggioErrore As String = ExcErr.Message
                    End Try

                    If Not ErroreCaricamentoDatiIniziali Then
                        With DataReader
                            If .HasRows Then
                                .Read()
                                SIDCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))
                                ControlloImmagine = New ImageControlItem
                                ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                ControlloImmagine.Text = DescrizioneCopertura
                                ControlloImmagine.Tag = SIDCopertura
                                ImageComboTipiCopertura.AddItem(ControlloImmagine)
                                ' The chart is redrawn only when that first coverage row exists;
                                ' otherwise the previous drawing remains.
                                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                            End If
                            .Close()
                        End With
                    Else
                        SIDContratto = GUID_SISTEMA
                        SIDPriorità = GUID_SISTEMA
                        SIDCopertura = GUID_SISTEMA
                        SwFinestraInCaricamento = True
                        For IncrementoIndice = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(IncrementoIndice).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = IncrementoIndice
                            End If
                        Next
                        SwFinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        ControlloImmagine = New ImageControlItem
                        ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                        ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                        ControlloImmagine.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(ControlloImmagine)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        ControlloImmagine = New ImageControlItem
                        ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                        ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                        ControlloImmagine.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(ControlloImmagine)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                    Comandazza = "Select SIDCopertura, DescrizioneCopertura"
                    Comandazza = Comandazza & " from ContrattiTipiCopertura"
                    Comandazza = Comandazza & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Comandazza = Comandazza & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    Comandazza = Comandazza & "   and SIDCopertura <> '" & SIDContratto.ToString & "'"
                    Comandazza = Comandazza & " order by DescrizioneCopertura"

                    Comando = New SqlCommand(Comandazza, ConnessioneDB)

                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ExcErr As Exception
                        ErroreCaricamentoDatiIniziali = True
                        Dim MessaggioErrore As String = ExcErr.Message
                    End Try

                    If Not ErroreCaricamentoDatiIniziali Then
                        With DataReader
                            If .HasRows Then
                                While .Read()
                                    SIDCoperturaLista = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))
                                    ControlloImmagine = New ImageControlItem
                                    ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                    ControlloImmagine.Text = DescrizioneCopertura
                                    ControlloImmagine.Tag = SIDCoperturaLista
                                    ImageComboTipiCopertura.AddItem(ControlloImmagine)
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        SIDContratto = GUID_SISTEMA
                        SIDPriorità = GUID_SISTEMA
                        SIDCopertura = GUID_SISTEMA
                        SwFinestraInCaricamento = True
                        For IncrementoIndice = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(IncrementoIndice).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = IncrementoIndice
                            End If
                        Next
                        SwFinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        ControlloImmagine = New ImageControlItem
                        ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PRIORITA_VIETATA)
                        ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                        ControlloImmagine.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(ControlloImmagine)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        ControlloImmagine = New ImageControlItem
                        ControlloImmagine.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA_VIETATA)
                        ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                        ControlloImmagine.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(ControlloImmagine)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                End If

            End If

            ConnessioneDB.Close()
        End If

        ' Ends on index 0 of both combos with the loading flag cleared. If the controls raise
        ' SelectedIndexChanged here, the priority handler refreshes the minutes and the coverage
        ' handler redraws the chart for the first entry.
        ImageComboTipiPriorità.SelectedIndex = 0
        ImageComboTipiCopertura.SelectedIndex = 0

    End Sub

    Private Sub ButtonInviaEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets the assignment switch and shows or hides the operator grid. CaricaTabellaOperatori may
    ''' later set the switch back to False for a group with no operators while the box stays
    ''' checked.
    ''' </summary>
    Private Sub CheckBoxAssegnaChiamataDopoApertura_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAssegnaChiamataDopoApertura.CheckedChanged
        If CheckBoxAssegnaChiamataDopoApertura.Checked Then
            SwAssegnaChiamataDopoApertura = True
            GridOperatori.Visible = True
        Else
            SwAssegnaChiamataDopoApertura = False
            GridOperatori.Visible = False
        End If
    End Sub

    Private Sub ImageComboTipiFlag1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.Load

    End Sub

    Private Sub ImageComboTipiPriorità_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub

    Private Sub ImageComboContratti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.Load

    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' Raised only when the TipiGuasto query in CaricaDatiIniziali_MULTILANGUAGE fails, letting the
    ''' form's owner react to the missing Guasto list.
    ''' </summary>
    Public Event DisabilitaAperturaChiamata()
End Class
