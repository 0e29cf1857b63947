' Shows a modal print preview for a print module, with one public entry point per kind of source
' object: a design-mode page, an enterprise service, a workstation, a hardware object or a call.
' Each entry point initializes the connection state once, stores the module and object identifiers
' in form fields, runs the matching data loaders and then calls ShowDialogConDati.
' ShowDialogConDati builds the PrintDocument, opens the dialog and reports success through
' ValoreRitorno_internal. While the form loads it localizes captions, sets the tab order, sizes
' the window and fills the printer list; the paper-size list is then built from the selected
' printer's PrinterSettings. On closing, the window bounds and the chosen printer, paper,
' orientation and rotation go to Registry_internal, where the next opening reads them back.
Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region "Proprietà private"

#End Region

#Region "Metodi pubblici"
#Region "Metodi di controllo standard subroutines / functions"

    ''' <summary>
    ''' Stores the connection parameters and creates the stored-procedure and common-module helpers.
    ''' It runs at the start of every ShowDialogConDatiPer* entry point, but the flag guard means
    ''' only the first call on a form instance takes effect.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version)
        'background-info: Inizializza il controllo
        'param[in]:  NomeServer: il nome del server SQL
        '            NomeDatabase: il nome del database
        '            ConnectionTimeOut: il timeout di connessione
        '            VersioneDatabase: la versione del database

        If SwControlloInizializzato_internal = False Then
            ' The flag is set before the fields are filled. On a reused instance, a later call
            ' with a different server, database, timeout or version leaves the first values and
            ' helpers in place.
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDatabase_internal = VersioneDatabase

            ' Both helpers receive only the timeout. Server and database are kept in the form's
            ' own fields.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Entry point for previewing one page of a module in design mode. It returns
    ''' ValoreRitorno_internal, which ShowDialogConDati sets only when the dialog actually opened.
    ''' </summary>
    Public Function ShowDialogConDatiPerModuloDesignMode(ByVal NomeServer As String, _
                                                         ByVal NomeDatabase As String, _
                                                         ByVal ConnectionTimeOut As Short, _
                                                         ByVal VersioneDatabase As Version, _
                                                         ByVal SIDOrganizzazione As Guid, _
                                                         ByVal SIDModuloStampa As Guid, _
                                                         ByVal DescrizioneModuloStampa As String, _
                                                         ByVal SIDPagina As Guid) As Boolean
        ' Only this entry point sets the preview flag. The other entry points leave it at whatever
        ' value it already holds.
        SwStampaAnteprima_internal = True

        ' Runs first, so that the helpers exist before any later step of the entry point needs
        ' them.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDModuloStampa_internal = SIDModuloStampa

        DescrizioneModuloStampa_internal = DescrizioneModuloStampa

        ' This entry point sets no SIDOrganizzazioneModuloStampa_internal and loads no object
        ' data. It records the page to preview, the only one Document_PrintPage then loads.
        SIDPaginaAnteprima_internal = SIDPagina

        ' Nothing is loaded here beforehand. All module data is fetched inside ShowDialogConDati
        ' through RecuperaDatiModuloStampa.
        ShowDialogConDati()

        ' If the module data could not be read, or the module has no pages, ShowDialogConDati does
        ' not touch this field, so it keeps its previous value.
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for a module printed against an enterprise service. It stores the
    ''' organization-module, module and service identifiers, loads the service data and then opens
    ''' the preview.
    ''' </summary>
    Public Function ShowDialogConDatiPerModuloServizioEnterprise(ByVal NomeServer As String, _
                                                                 ByVal NomeDatabase As String, _
                                                                 ByVal ConnectionTimeOut As Short, _
                                                                 ByVal VersioneDatabase As Version, _
                                                                 ByVal SIDOrganizzazioneModuloStampa As Guid, _
                                                                 ByVal SIDModuloStampa As Guid, _
                                                                 ByVal DescrizioneModuloStampa As String, _
                                                                 ByVal SIDOrganizzazione As Guid, _
                                                                 ByVal SIDServizioEnterprise As Guid) As Boolean

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase)

        SIDOrganizzazioneModuloStampa_internal = SIDOrganizzazioneModuloStampa
        SIDModuloStampa_internal = SIDModuloStampa
        DescrizioneModuloStampa_internal = DescrizioneModuloStampa

        SIDOrganizzazione_internal = SIDOrganizzazione
        ES_SIDServizioEnterprise_internal = SIDServizioEnterprise

        ' Runs after the identifiers above are stored and before ShowDialogConDati, so the service
        ' data is ready when pages are drawn.
        RecuperaDatiInizialiModuloDiTipoServizioEnterprise()

        ShowDialogConDati()

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for a module printed against a workstation. It follows the same sequence as the
    ''' enterprise-service one, but stores WS_SIDPostazione_internal and loads workstation data
    ''' instead.
    ''' </summary>
    Public Function ShowDialogConDatiPerModuloPostazione(ByVal NomeServer As String, _
                                                         ByVal NomeDatabase As String, _
                                                         ByVal ConnectionTimeOut As Short, _
                                                         ByVal VersioneDatabase As Version, _
                                                         ByVal SIDOrganizzazioneModuloStampa As Guid, _
                                                         ByVal SIDModuloStampa As Guid, _
                                                         ByVal DescrizioneModuloStampa As String, _
                                                         ByVal SIDOrganizzazione As Guid, _
                                                         ByVal SIDPostazione As Guid) As Boolean

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase)

        SIDOrganizzazioneModuloStampa_internal = SIDOrganizzazioneModuloStampa
        SIDModuloStampa_internal = SIDModuloStampa
        DescrizioneModuloStampa_internal = DescrizioneModuloStampa

        SIDOrganizzazione_internal = SIDOrganizzazione
        WS_SIDPostazione_internal = SIDPostazione

        RecuperaDatiInizialiModuloDiTipoPostazione()

        ShowDialogConDati()

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for a module printed against a hardware object. It loads both hardware and
    ''' workstation data.
    ''' </summary>
    Public Function ShowDialogConDatiPerModuloHardware(ByVal NomeServer As String, _
                                                       ByVal NomeDatabase As String, _
                                                       ByVal ConnectionTimeOut As Short, _
                                                       ByVal VersioneDatabase As Version, _
                                                       ByVal SIDOrganizzazioneModuloStampa As Guid, _
                                                       ByVal SIDModuloStampa As Guid, _
                                                       ByVal DescrizioneModuloStampa As String, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDHardware As Guid) As Boolean

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase)

        SIDOrganizzazioneModuloStampa_internal = SIDOrganizzazioneModuloStampa
        SIDModuloStampa_internal = SIDModuloStampa
        DescrizioneModuloStampa_internal = DescrizioneModuloStampa

        SIDOrganizzazione_internal = SIDOrganizzazione
        HO_SIDHardware_internal = SIDHardware

        ' The hardware loader runs before the workstation loader. The OGGETTO_HARDWARE case of
        ' ShowDialogConDatiPerModuloChiamata repeats this same pair in the same order.
        RecuperaDatiInizialiModuloDiTipoOggettoHardware()
        RecuperaDatiInizialiModuloDiTipoPostazione()

        ShowDialogConDati()

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for a module printed against a call, identified by call type, reference year and
    ''' call number. TipoOggettoChiamata chooses which extra object data is loaded as well.
    ''' </summary>
    Public Function ShowDialogConDatiPerModuloChiamata(ByVal NomeServer As String, _
                                                       ByVal NomeDatabase As String, _
                                                       ByVal ConnectionTimeOut As Short, _
                                                       ByVal VersioneDatabase As Version, _
                                                       ByVal SIDOrganizzazioneModuloStampa As Guid, _
                                                       ByVal SIDModuloStampa As Guid, _
                                                       ByVal DescrizioneModulo As String, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDTipoChiamata As Guid, _
                                                       ByVal AnnoRiferimento As Short, _
                                                       ByVal NumeroChiamata As Integer, _
                                                       ByVal TipoOggettoChiamata As LanleRix.StoredProcedures.TipoOggettoChiamata) As Boolean

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase)

        SIDOrganizzazioneModuloStampa_internal = SIDOrganizzazioneModuloStampa
        SIDModuloStampa_internal = SIDModuloStampa
        DescrizioneModuloStampa_internal = DescrizioneModulo

        SIDOrganizzazione_internal = SIDOrganizzazione

        ' The three call keys are stored before any loader runs. They are the call's identity for
        ' RecuperaDatiIniziali_ST_OggettoChiamata and RecuperaDatiInizialiModuloDiTipoChiamata.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata

        RecuperaDatiIniziali_ST_OggettoChiamata()

        RecuperaDatiInizialiModuloDiTipoChiamata()

        ' Adds the data of the object the call refers to. SERVIZIO_ENTERPRISE loads service data,
        ' Postazione loads workstation data, and OGGETTO_HARDWARE loads hardware then workstation
        ' data. Any other value adds nothing beyond the call data.
        Select Case TipoOggettoChiamata
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.Postazione
                RecuperaDatiInizialiModuloDiTipoPostazione()
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                RecuperaDatiInizialiModuloDiTipoPostazione()
        End Select

        ShowDialogConDati()

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Shared tail of every entry point. It reads the module, builds the PrintDocument for the
    ''' preview control, checks that a printer is usable and opens the form modally. Errore records
    ''' whether ShowDialog threw, and only this decides ValoreRitorno_internal.
    ''' </summary>
    Private Sub ShowDialogConDati()
        Dim Errore As Boolean = False

        ' Created before ShowDialog, because the Load handler fills the printer list and
        ' CaricaListaStampanti takes each item's image from Icone_global.
        FunzioniDiStampa.Icone_global = New LanleRix.IconeHardware.Icone()

        ' If reading the module fails, or it has zero pages, the method ends silently: no dialog
        ' opens and no message box appears.
        If RecuperaDatiModuloStampa() Then
            If NumeroPagineNelModulo_internal > 0 Then
                ' A fresh page counter is created for each opening, so page numbering starts over
                ' every time the dialog is shown.
                OggettoNumeroPagina_internal = New OggettoNumeroPagina()

                ' A new PrintDocument is created for each opening, with Document_PrintPage
                ' attached. The Load handler, which runs inside ShowDialog, picks up this same
                ' document and attaches a second handler to it.
                ControlloAnteprima_internal.Document = New Printing.PrintDocument()
                AddHandler ControlloAnteprima_internal.Document.PrintPage, AddressOf Document_PrintPage
                ControlloAnteprima_internal.Document.DocumentName = DescrizioneModuloStampa_internal
                ' The paper size comes from the module's own page dimensions, which
                ' System.Drawing.Printing reads in hundredths of an inch, under the name "custom".
                ControlloAnteprima_internal.Document.DefaultPageSettings.PaperSize = New Printing.PaperSize("custom", PaginaWidth_internal, PaginaHeight_internal)
                ' IsValid is checked on the new document's PrinterSettings, which name the system
                ' default printer. When there is no valid printer, the dialog is not opened.
                If ControlloAnteprima_internal.Document.PrinterSettings.IsValid Then

                    ' The title uses the plain module description, before the prefix is added on
                    ' the next step. Only the document name carries that prefix.
                    Me.Text = My.Resources.Resources.Anteprima_di_stampa & " - " & ControlloAnteprima_internal.Document.DocumentName

                    ControlloAnteprima_internal.Document.DocumentName = "[LanleRix] - " & ControlloAnteprima_internal.Document.DocumentName

                    ControlloAnteprima_internal.AutoZoom = True

                    ' Restores the saved window bounds. ShowDialog then raises Load, which sets
                    ' its own size and position, so those values are the ones in effect when the
                    ' form appears.
                    Me.Left = Registry_internal.FinestraStampa_Left
                    Me.Top = Registry_internal.FinestraStampa_Top
                    Me.Width = Registry_internal.FinestraStampa_Width
                    Me.Height = Registry_internal.FinestraStampa_Height

                    ' Any exception that escapes ShowDialog is caught here and shown to the user
                    ' with its message. The method then returns False instead of passing the
                    ' exception on.
                    Try
                        Me.ShowDialog()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(My.Resources.Resources.Impossibile_visualizzare_l_anteprima_di_stampa & ". " & My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                    ValoreRitorno_internal = Not Errore
                Else
                    ' No valid printer: the user is told, and ValoreRitorno_internal is not
                    ' assigned on this path.
                    MsgBox(My.Resources.Resources.Nessuna_stampante_definita, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the user's choices to Registry_internal. Later openings read them back: the window
    ''' bounds in ShowDialogConDati, the printer in CaricaListaStampanti, the paper in
    ''' CaricaListaFormatiDisponibiliPerStampanteSelezionata and the orientation in Load.
    ''' </summary>
    Private Sub FormAnteprimaDiStampa_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The printer combo must have a selected item when the form closes, because its Tag is
        ' cast directly.
        Dim PrinterSettings As Printing.PrinterSettings = CType(Me.ImageComboBoxStampanteCorrente.SelectedItem.Tag, Printing.PrinterSettings)

        StringaUltimaStampanteUtilizzata_internal = PrinterSettings.PrinterName

        ' With no paper selected, the field keeps the value it already had, such as the one
        ' CaricaListaFormatiDisponibiliPerStampanteSelezionata read from the registry, and that
        ' value is written back.
        If Me.ImageComboBoxFormatiDisponibili.SelectedItem IsNot Nothing Then
            Dim carta As Printing.PaperSize = CType(Me.ImageComboBoxFormatiDisponibili.SelectedItem.Tag, Printing.PaperSize)

            StringaUltimoFormatoCartaUtilizzato_internal = carta.PaperName
        End If

        ' The window bounds are saved as they are when the form closes. That includes the 80% size
        ' set in Load, if the user did not resize the window.
        With Registry_internal

            .FinestraStampa_Left = Me.Left
            .FinestraStampa_Top = Me.Top
            .FinestraStampa_Width = Me.Width
            .FinestraStampa_Height = Me.Height

            .UltimaStampanteUtilizzata = StringaUltimaStampanteUtilizzata_internal
            .UltimoFormatoCartaUtilizzato = StringaUltimoFormatoCartaUtilizzato_internal
            .UltimoOrientamentoLandscapeUtilizzato = Me.RadioButtonLandscape.Checked
            ' CInt needs the rotation combo to have a selected item whose value converts to an
            ' integer. The list comes from CaricaListaAngoliRotazioneTesto.
            .UltimaRotazioneModuloUtilizzata = CInt(Me.ComboBoxAngoloRotazioneTesto.SelectedItem)

        End With

    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after ShowDialogConDati has created the document. It localizes
    ''' captions, hooks the preview document, sets the tab order, sizes and places the window, loads
    ''' the printer and rotation lists, and restores the orientation.
    ''' </summary>
    Private Sub FormAnteprimaDiStampa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TabIndex As Integer = 0
        Dim Dimensione As Size
        Dim DimensioneSchermoPrimario As New Rectangle

        Me.LabelStampanteCorrente.BackColor = Color.Transparent
        Me.LabelNumeroCopie.BackColor = Color.Transparent
        Me.LabelFormatiDisponibili.BackColor = Color.Transparent
        Me.LabelRotazioneTesto.BackColor = Color.Transparent


        Me.GlobalizzaControlli()

        ' ControlloAnteprima_internal.Document must already be set at this point, otherwise
        ' AddHandler on the next line has no document to attach to.
        Me.DocumentoAnteprima_internal = Me.ControlloAnteprima_internal.Document

        AddHandler Me.DocumentoAnteprima_internal.PrintPage, AddressOf DocumentoAnteprima_internal_PrintPage

        'imposto il tabindex
        TabIndex = 0

        'ANTEPRIMA DI STAMPA
        Me.ImageComboBoxStampanteCorrente.TabIndex = TabIndex
        ' Each control takes the next index in visual order, from 0 for the printer combo up to 23
        ' for ButtonAnnulla.
        TabIndex = TabIndex + 1

        Me.ButtonRefreshStampanti.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.CheckBoxMostraAreaStampabile.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ImageComboBoxFormatiDisponibili.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.GroupBoxOrientamentoPagina.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.RadioButtonPortrait.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.RadioButtonLandscape.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.GroupBoxAspettoDelTesto.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.RadioButtonUnaPagina.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.RadioButtonDuePagine.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ComboBoxAngoloRotazioneTesto.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.GroupBoxCopie.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.NumericUpDownNumeroCopie.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.CheckBoxCopieFascicolate.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.GroupBoxIngrandimento.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonZoomPiù.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonAutoZoom.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonZoomMeno.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.GroupBoxSpostamentoPagina.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonPaginaIndietro.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonPaginaAvanti.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonStampaAvanzata.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonStampaDiretta.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonAnnulla.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        'imposto la dimensione del form
        'bound: finestra del form bound in base alle dimensioni dello schermo
        'background_info: la finestra è dimensionata all'80% dello screen
        DimensioneSchermoPrimario = Windows.Forms.Screen.AllScreens(0).Bounds
        ' Int truncates to whole pixels. For example, a 1920x1080 first screen gives a 1536x864
        ' window at left 192 and top 108, which leaves a 10% margin on each side.
        Dimensione.Height = Int(DimensioneSchermoPrimario.Height * 80 / 100)
        Dimensione.Width = Int(DimensioneSchermoPrimario.Width * 80 / 100)
        Me.Left = Int(DimensioneSchermoPrimario.Width * 10 / 100)
        Me.Top = Int(DimensioneSchermoPrimario.Height * 10 / 100)

        ' This size replaces the saved width and height that ShowDialogConDati applied before
        ' ShowDialog.
        Me.Size = Dimensione

        'popolo la lista delle stampanti
        Me.CaricaListaStampanti()

        'carico la lista degli angoli di rotazione
        Me.CaricaListaAngoliRotazioneTesto()

        'Setto l'orientamento secondo l'ultima scelta
        If Registry_internal.UltimoOrientamentoLandscapeUtilizzato Then
            ' Restores the orientation from the registry. Landscape is used when the saved flag is
            ' True, and portrait in every other case.
            Me.RadioButtonLandscape.Checked = True
        Else
            Me.RadioButtonPortrait.Checked = True
        End If

    End Sub

#End Region

#Region "Metodi per la gestione degli oggetti in anteprima"

    ''' <summary>
    ''' Sets the title and every caption from the localized resources. The title uses the module
    ''' description without the "[LanleRix]" prefix that the document name carries.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Anteprima_di_stampa & " - " & DescrizioneModuloStampa_internal

        'PARAMETRI DELLA STAMPANTE
        Me.LabelStampanteCorrente.Text = My.Resources.Resources.Stampante_selezionata
        Me.CheckBoxMostraAreaStampabile.Text = My.Resources.Resources.Mostra_area_stampabile
        Me.LabelFormatiDisponibili.Text = My.Resources.Resources.Formati_disponibili

        'PARAMETRI DELL'ANTEPRIMA
        Me.GroupBoxOrientamentoPagina.Text = My.Resources.Resources.Orientamento_della_pagina
        Me.RadioButtonPortrait.Text = My.Resources.Resources.Visualizzazione_verticale
        Me.RadioButtonLandscape.Text = My.Resources.Resources.Visualizzazione_orizzontale

        Me.GroupBoxAspettoDelTesto.Text = My.Resources.Resources.Aspetto_del_testo
        Me.RadioButtonUnaPagina.Text = My.Resources.Resources.Visualizza_pagina_singola
        Me.RadioButtonDuePagine.Text = My.Resources.Resources.Visualizza_pagina_doppia
        Me.LabelRotazioneTesto.Text = My.Resources.Resources.Rotazione_del_testo_gradi

        Me.GroupBoxCopie.Text = My.Resources.Resources.Copie
        Me.LabelNumeroCopie.Text = My.Resources.Resources.Numero_di_copie
        Me.CheckBoxCopieFascicolate.Text = My.Resources.Resources.Copie_fascicolate

        Me.GroupBoxIngrandimento.Text = My.Resources.Resources.Zoom
        Me.ButtonZoomPiù.Text = My.Resources.Resources.Zoom & " +"
        Me.ButtonAutoZoom.Text = My.Resources.Resources.Auto2
        Me.ButtonZoomMeno.Text = My.Resources.Resources.Zoom & " -"

        Me.GroupBoxSpostamentoPagina.Text = My.Resources.Resources.Pagina_corrente
        Me.ButtonStampaAvanzata.Text = My.Resources.Resources.Stampa_avanzata
        Me.ButtonStampaDiretta.Text = My.Resources.Resources.Stampa_e_chiudi
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Rebuilds the printer list. This picks up printers added or removed since the form opened.
    ''' </summary>
    Private Sub ButtonRefreshStampanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefreshStampanti.Click
        Me.CaricaListaStampanti()
    End Sub

    ''' <summary>
    ''' Fills the printer combo with one item per installed printer, each carrying its own
    ''' PrinterSettings in Tag. It then selects the printer used last time, or else the default
    ''' printer, or else the first one. With no printers at all it warns the user and disables the
    ''' controls.
    ''' </summary>
    Public Sub CaricaListaStampanti()
        Dim SwStampantePredefinitaAggiunta As Boolean = False
        Dim i As Integer = 0
        Dim IndiceStampantePredefinita As Integer = -1
        Dim IndiceUltimaStampanteUtilizzata As Integer = -1
        Dim StampanteTmp As String
        Dim PrinterSettings As Printing.PrinterSettings
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        ' Reset on every load. CaricaListaFormatiDisponibiliPerStampanteSelezionata restores the
        ' last paper only when this flag ended up True.
        SwUltimaStampanteUtilizzataTrovata_internal = False

        ' Names are compared after trimming and upper-casing. For example, " hp laser " in the
        ' registry matches an installed "HP LASER".
        Me.StringaUltimaStampanteUtilizzata_internal = Trim(UCase(Registry_internal.UltimaStampanteUtilizzata))

        ' The list is cleared first, so the counter i stays equal to each item's position in the
        ' combo.
        Me.ImageComboBoxStampanteCorrente.Items.Clear()

        For Each StampanteTmp In System.Drawing.Printing.PrinterSettings.InstalledPrinters

            PrinterSettings = New Printing.PrinterSettings
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'setto le impostazioni del printer control
            PrinterSettings.PrinterName = StampanteTmp

            ImageControlItem.Text = StampanteTmp
            ImageControlItem.Image = FunzioniDiStampa.Icone_global.ImageListDinamica.Images(FunzioniDiStampa.Icone_global.ImageListDinamica.Images.IndexOfKey(FunzioniDiStampa.Icone_global.IMMAGINE_STAMPANTE))
            ImageControlItem.Tag = PrinterSettings

            Me.ImageComboBoxStampanteCorrente.AddItem(ImageControlItem)

            ' This is set for every printer in the loop, so it really means "at least one printer
            ' is installed", not that the default printer was found.
            SwStampantePredefinitaAggiunta = True

            'controllo se è l'ultima stampante utilizzata
            If Trim(UCase(StampanteTmp)) = StringaUltimaStampanteUtilizzata_internal Then
                ' If two installed names match after trimming and upper-casing, the later one
                ' wins, because i is overwritten.
                IndiceUltimaStampanteUtilizzata = i
                Me.SwUltimaStampanteUtilizzataTrovata_internal = True
            End If

            'controllo se è la stampante predefinita
            If PrinterSettings.IsDefaultPrinter Then
                ' Recorded even when the last-used printer was also found. It is only used if the
                ' last-used printer is missing.
                IndiceStampantePredefinita = i
            End If

            i = i + 1
        Next StampanteTmp

        ' Selection priority: last-used printer, then system default, then index 0. For example,
        ' if the last-used printer was removed and the default sits at index 2, index 2 is
        ' selected.
        If SwStampantePredefinitaAggiunta = True Then
            If IndiceUltimaStampanteUtilizzata >= 0 Then
                Me.ImageComboBoxStampanteCorrente.SelectedIndex = IndiceUltimaStampanteUtilizzata
            Else
                If IndiceStampantePredefinita >= 0 Then
                    Me.ImageComboBoxStampanteCorrente.SelectedIndex = IndiceStampantePredefinita
                Else
                    Me.ImageComboBoxStampanteCorrente.SelectedIndex = 0
                End If
            End If
        Else
            ' No printers installed: the combo stays empty and the controls are disabled.
            MsgBox(My.Resources.Resources.Nessuna_stampante_trovata, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Me.DisabilitaControlli()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the paper list from the PaperSizes of the printer selected in the printer combo, so
    ''' a printer must be selected before this is called. It selects the last-used paper when
    ''' possible, otherwise the first paper.
    ''' </summary>
    Public Sub CaricaListaFormatiDisponibiliPerStampanteSelezionata()
        Dim SwTrovataAlmenoUnaCarta As Boolean = False
        Dim Indice As Integer = -1
        Dim PrinterSettings As New Printing.PrinterSettings
        Dim i As Integer = 0
        Dim Carta As Printing.PaperSize
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        Dim Larghezza As String
        Dim Altezza As String

        ' Same trimmed, upper-cased comparison as for printer names, so " a4 " matches "A4".
        Me.StringaUltimoFormatoCartaUtilizzato_internal = Registry_internal.UltimoFormatoCartaUtilizzato.Trim.ToUpper

        ' Reuses the PrinterSettings instance stored in the combo item's Tag. This replaces the
        ' new instance created in the declaration.
        PrinterSettings = CType(Me.ImageComboBoxStampanteCorrente.SelectedItem.Tag, Printing.PrinterSettings)
        Me.ImageComboBoxFormatiDisponibili.Items.Clear()

        For Each Carta In PrinterSettings.PaperSizes

            ImageControlItem = New LanleRix.ImageControls.ImageControlItem()

            ' PaperSize reports hundredths of an inch. Multiplying by 25.4 and dividing by 1000
            ' gives centimetres: a width of 827 becomes "21.01" and a height of 1169 becomes
            ' "29.69".
            Larghezza = Format(Carta.Width * 25.4 / 1000, "#.##")
            Altezza = Format(Carta.Height * 25.4 / 1000, "#.##")

            ImageControlItem.Text = Carta.PaperName & " (" & Larghezza & " x " & Altezza & " cm.)"
            ImageControlItem.Image = FunzioniDiStampa.Icone_global.ImageListDinamica.Images(FunzioniDiStampa.Icone_global.DOCUMENTO_GENERICO)
            ImageControlItem.Tag = Carta

            Me.ImageComboBoxFormatiDisponibili.AddItem(ImageControlItem)

            SwTrovataAlmenoUnaCarta = True

            'controllo se è l'ultima carta utilizzata
            If Carta.PaperName.Trim.ToUpper = StringaUltimoFormatoCartaUtilizzato_internal Then
                ' If several paper names match, the last one found wins.
                Indice = i
            End If

            i = i + 1

        Next

        If SwTrovataAlmenoUnaCarta = True Then
            ' The saved paper is used only when the saved printer was also found. If the printer
            ' changed, the paper falls back to index 0, even when a paper with the same name
            ' exists.
            If Me.SwUltimaStampanteUtilizzataTrovata_internal = True And Indice >= 0 Then
                Me.ImageComboBoxFormatiDisponibili.SelectedIndex = Indice
            Else
                Me.ImageComboBoxFormatiDisponibili.SelectedIndex = 0
            End If
        Else
            ' A printer with no paper sizes leaves the paper combo empty and disables the
            ' controls.
            MsgBox(My.Resources.Resources.La_stampante_selezionata_non_ha_formati_carta_disponibili, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Me.DisabilitaControlli()
        End If

    End Sub

    ''' <summary>
    ''' Disables the printer, paper, orientation, layout, rotation, zoom, page navigation and
    ''' print-and-close controls. The refresh button, the copies controls, ButtonStampaAvanzata and
    ''' ButtonAnnulla stay enabled.
    ''' </summary>
    Public Sub DisabilitaControlli()
        Me.ImageComboBoxStampanteCorrente.Enabled = False
        Me.CheckBoxMostraAreaStampabile.Enabled = False
        Me.ImageComboBoxFormatiDisponibili.Enabled = False

        Me.RadioButtonPortrait.Enabled = False
        Me.RadioButtonLandscape.Enabled = False

        Me.RadioButtonUnaPagina.Enabled = False
        Me.RadioButtonDuePagine.Enabled = False
        Me.ComboBoxAngoloRotazioneTesto.Enabled = False

        Me.ButtonZoomPiù.Enabled = False
        Me.ButtonAutoZoom.Enabled = False
        Me.ButtonZoomMeno.Enabled = False

        Me.ButtonPaginaIndietro.Enabled = False
        Me.ButtonPaginaAvanti.Enabled = False
        Me.ButtonStampaDiretta.Enabled = False

    End Sub

#End Region

#End Region

End Class
