' Fills the pages of a wizard user control with their content and builds the object grids for two
' of its pages. Each page loader uses a pair of Boolean flags on the class: one makes the loading
' run once, the other sets the first focus once, so the loader can be called every time its page
' is shown. The grid builders first rebuild the column header, which replaces the shared
' ColonnaDescrizioneOggetto_internal field that the row helpers index. They then add one row per
' Guid in ListaSIDOggetti_internal through a helper for the object kind. The compatibility
' builders also count compatible objects and drive a progress bar before the check for advancing
' to the external-support page runs.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa

Partial Public Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets up the support-group page on the first call only. The flag is set before the loading
    ''' calls, so if one of them throws, the page stays marked as loaded and later calls do not
    ''' retry.
    ''' </summary>
    Public Sub Panel07_CaricaContenuto_SupportoInterno()

        If Not Panel07_SwControlliCaricati_internal Then

            Panel07_SwControlliCaricati_internal = True

            Panel07_CaricaAutorizzazioniSupportoInterno()

            ' The group list is filtered by the three problem-type selections that
            ' ControlloSelezioneTipoProblema holds at the moment of the first load. A later change
            ' of problem type does not reload this list through this method, because the guard
            ' flag is already True.
            ControlloSelezioneGruppoSupporto.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, True, False, False, False, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, GUID_NULLO, GUID_NULLO, GUID_NULLO, TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE)

            ' Rendering comes after the data load so the selector draws the groups it has just
            ' received.
            ControlloSelezioneGruppoSupporto.Renderizza()

        End If

        ' Focus is moved only on the first visit. Later calls leave focus wherever the user put
        ' it.
        If Panel07_SwPrimoFocusDaSettare_internal Then

            Panel07_SwPrimoFocusDaSettare_internal = False

            RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Follows the same once-only protocol as the support-group page. GUID_NULLO is passed with an
    ''' empty string in each of the three Guid/string pairs.
    ''' </summary>
    Public Sub Panel08_CaricaContenuto_Flag()

        If Not Panel08_SwControlliCaricati_internal Then

            Panel08_SwControlliCaricati_internal = True

            ControlloSelezioneFlag.CaricaDati(True, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, GUID_NULLO, "", GUID_NULLO, "", GUID_NULLO, "")

        End If

        If Panel08_SwPrimoFocusDaSettare_internal Then

            Panel08_SwPrimoFocusDaSettare_internal = False

            ' The flag selector chooses its own starting control, instead of this class naming a
            ' button as the other pages do.
            ControlloSelezioneFlag.SetFocusIniziale()

        End If

    End Sub

    ''' <summary>
    ''' Keeps the same flag protocol as the other pages, so callers can treat every page alike. Only
    ''' the first call moves focus, here to the add-document button.
    ''' </summary>
    Public Sub Panel09_CaricaContenuto_ElencoDocumenti()

        If Not Panel09_SwControlliCaricati_internal Then

            Panel09_SwControlliCaricati_internal = True

        End If

        If Panel09_SwPrimoFocusDaSettare_internal Then

            Panel09_SwPrimoFocusDaSettare_internal = False

            ButtonAggiungiDocumentoAChiamata.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Same protocol as the documents page. The first call focuses the add-share button.
    ''' </summary>
    Public Sub Panel10_CaricaContenuto_ElencoAutorizzazioni()

        If Not Panel10_SwControlliCaricati_internal Then

            Panel10_SwControlliCaricati_internal = True

        End If

        If Panel10_SwPrimoFocusDaSettare_internal Then

            Panel10_SwPrimoFocusDaSettare_internal = False

            ButtonAggiungiCondivisioneAChiamata.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Builds the complete-objects grid for hardware items. The header must be rebuilt first
    ''' because the row helper locates its cell through ColonnaDescrizioneOggetto_internal.Index.
    ''' Rows follow the order of ListaSIDOggetti_internal. A duplicate Guid yields a duplicate row,
    ''' and an empty list leaves only the header.
    ''' </summary>
    Public Sub Panel02_CaricaListaOggettiHardwareCompleta()

        Panel02_AggiungiTestataTabellaOggettiCompleta()

        Dim SIDHardware As Guid

        For Each SIDHardware In ListaSIDOggetti_internal

            Panel02_AggiungiRigaTabellaOggettiHardwareCompleta(SIDHardware)

        Next

    End Sub

    ''' <summary>
    ''' Same flow as the hardware list, but each Guid is shown as a workstation row.
    ''' </summary>
    Public Sub Panel02_CaricaListaPostazioniCompleta()

        Panel02_AggiungiTestataTabellaOggettiCompleta()

        Dim SIDPostazione As Guid

        For Each SIDPostazione In Me.ListaSIDOggetti_internal

            Me.Panel02_AggiungiRigaTabellaPostazioniCompleta(SIDPostazione)

        Next

    End Sub


    ''' <summary>
    ''' Same flow again, with each Guid shown as an enterprise-service row.
    ''' </summary>
    Public Sub Panel02_CaricaListaServiziEnterpriseCompleta()

        Me.Panel02_AggiungiTestataTabellaOggettiCompleta()

        Dim SIDServizioEnterprise As Guid

        For Each SIDServizioEnterprise In Me.ListaSIDOggetti_internal

            Me.Panel02_AggiungiRigaTabellaServiziEnterpriseCompleta(SIDServizioEnterprise)

        Next

    End Sub

    ''' <summary>
    ''' Replaces the grid's columns with a single image-and-text description column. On a
    ''' DataGridView, removing all columns also removes its rows, so each list load starts from an
    ''' empty grid.
    ''' </summary>
    Public Sub Panel02_AggiungiTestataTabellaOggettiCompleta()

        ' A new column object is created on every call and stored in the shared field. Both header
        ' builders in this file reassign this field and add it as the first column, so its Index
        ' is 0 in either grid.
        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn

        GrigliaOggettiCompleta.Columns.Clear()

        ColonnaDescrizioneOggetto_internal.ValueType = New String("").GetType()
        ' FontStyle.Regular is 0, so OR-ing it keeps the grid's own style. For example, a Bold
        ' grid font gives Bold Or Regular = Bold.
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaOggettiCompleta.Font, GrigliaOggettiCompleta.Font.Style Or Drawing.FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The header text comes from the resource file, so it follows the UI culture.
        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Descrizione_oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaDescrizioneOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ' NotSet makes the column inherit the grid's AutoSizeColumnsMode. Automatic sort lets a
        ' header click reorder the rows.
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaOggettiCompleta.Columns.Add(ColonnaDescrizioneOggetto_internal)

    End Sub

    ''' <summary>
    ''' Adds one hardware row to the complete-objects grid. Rows.Add() returns the index of the new
    ''' row, and that index addresses the cell. A fresh Icone instance is created for each row.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaOggettiHardwareCompleta(ByVal SIDHardware As Guid)

        Dim ListaIcone As New Icone

        Dim IndiceRigaNuovaTabella As Integer = GrigliaOggettiCompleta.Rows.Add()

        Dim RigaTabella As DataGridViewRow = GrigliaOggettiCompleta.Rows(IndiceRigaNuovaTabella)

        ' The cell text is read later from StringaHardwareCorrente on this same Icone instance, so
        ' this call must stay ahead of that read.
        ListaIcone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware)

        ' Item takes the column index first and the row index second.
        Dim Cella As DataGridViewImageAndTextCell = GrigliaOggettiCompleta.Item(ColonnaDescrizioneOggetto_internal.Index, IndiceRigaNuovaTabella)

        ' Hardware icons come from ImageListIconeDinamiche_internal, indexed by the code returned
        ' for this Guid. The workstation and enterprise-service helpers use ImageListDinamica
        ' instead.
        Cella.Immagine = ListaIcone.ImageListIconeDinamiche_internal.Images.Item(ListaIcone.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware))

        Cella.Testo = ListaIcone.StringaHardwareCorrente

        ' The columns are resized only while the new row lies within the visible window, so a long
        ' list does not pay for a full-column measure on every row. For example, if the first
        ' displayed row is 0 and 12 rows are fully visible, rows 0 to 12 trigger a resize and row
        ' 13 onward does not. The <= also covers a partly visible last row.
        If IndiceRigaNuovaTabella <= GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompleta.DisplayedRowCount(False) Then

            GrigliaOggettiCompleta.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Workstation row: the icon code is looked up from the workstation Guid through
    ''' CodiceIconaDinamicaPerSIDTipoPostazione, and the text comes from LeggiDescrizionePostazione.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaPostazioniCompleta(ByVal SIDPostazione As Guid)

        Dim ListaIcone As New Icone

        Dim IndiceRigaNuovaTabella As Integer = GrigliaOggettiCompleta.Rows.Add()

        Dim RigaTabella As DataGridViewRow = GrigliaOggettiCompleta.Rows(IndiceRigaNuovaTabella)

        Dim Cella As DataGridViewImageAndTextCell = GrigliaOggettiCompleta.Item(ColonnaDescrizioneOggetto_internal.Index, IndiceRigaNuovaTabella)

        Cella.Immagine = ListaIcone.ImageListDinamica.Images.Item(ListaIcone.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione))

        Cella.Testo = ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione)

        If IndiceRigaNuovaTabella <= GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompleta.DisplayedRowCount(False) Then

            GrigliaOggettiCompleta.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Enterprise-service row: the icon and text are both looked up from the service Guid, and the
    ''' resize rule is the same as for the other rows.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaServiziEnterpriseCompleta(ByVal SIDServizioEnterprise As Guid)

        Dim ListaIcone As New Icone

        Dim IndiceRigaNuovaTabella As Integer = GrigliaOggettiCompleta.Rows.Add()

        Dim RigaTabella As DataGridViewRow = GrigliaOggettiCompleta.Rows(IndiceRigaNuovaTabella)

        Dim Cella As DataGridViewImageAndTextCell = GrigliaOggettiCompleta.Item(ColonnaDescrizioneOggetto_internal.Index, IndiceRigaNuovaTabella)

        Cella.Immagine = ListaIcone.ImageListDinamica.Images.Item(ListaIcone.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise))

        Cella.Testo = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise)

        If IndiceRigaNuovaTabella <= GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompleta.DisplayedRowCount(False) Then

            GrigliaOggettiCompleta.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Builds the compatibility grid for hardware. The counter is reset before the loop because
    ''' each row helper only increments it. The progress bar's Maximum equals the list size and
    ''' Value rises by one per object, so it ends exactly at Maximum. For example, 4 objects give
    ''' Maximum 4 and values 1 to 4. An empty list skips the loop and leaves the count at 0.
    ''' </summary>
    Public Sub Panel05_CaricaListaOggettiHardwareCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        NumeroOggettiCompatibiliConTipoProblema_internal = 0

        ProgressBarControlloCompatibilitàOggetti.Value = 0

        ProgressBarControlloCompatibilitàOggetti.Maximum = ListaSIDOggetti_internal.Count

        ProgressBarControlloCompatibilitàOggetti.Visible = True

        Dim SIDHardware As Guid

        'viene controllata la validita delle carteggiature del tipo/gruppo/modello
        'quindi vengono caricate le risorse dell'organizzazione che e' possibile selezionare 
        'e la loro validita

        For Each SIDHardware In ListaSIDOggetti_internal

            Panel05_AggiungiRigaTabellaOggettiHardwareCompatibiliConTipoProblemaSelezionato(SIDHardware)

            ProgressBarControlloCompatibilitàOggetti.Value += 1

        Next

        ProgressBarControlloCompatibilitàOggetti.Visible = False

        ' Runs only after every row is in place and the compatibility count is final.
        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Same sequence as the hardware version, with workstation rows and
    ''' TipoOggettoChiamata.POSTAZIONE in the check.
    ''' </summary>
    Public Sub Panel05_CaricaListaPostazioniCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        NumeroOggettiCompatibiliConTipoProblema_internal = 0

        ProgressBarControlloCompatibilitàOggetti.Value = 0

        ProgressBarControlloCompatibilitàOggetti.Maximum = ListaSIDOggetti_internal.Count

        ProgressBarControlloCompatibilitàOggetti.Visible = True

        Dim SIDPostazione As Guid

        'viene controllata la validita delle carteggiature del tipo/gruppo/modello
        'quindi vengono caricate le risorse dell'organizzazione che e' possibile selezionare 
        'e la loro validita
        For Each SIDPostazione In Me.ListaSIDOggetti_internal

            Me.Panel05_AggiungiRigaTabellaPostazioniCompatibiliConTipoProblemaSelezionato(SIDPostazione)

            ProgressBarControlloCompatibilitàOggetti.Value += 1

        Next

        ProgressBarControlloCompatibilitàOggetti.Visible = False

        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Same sequence, with enterprise-service rows and TipoOggettoChiamata.SERVIZIO_ENTERPRISE in
    ''' the check.
    ''' </summary>
    Public Sub Panel05_CaricaListaServiziEnterpriseCompatibiliConTipoProblemaSelezionato()

        Me.Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        NumeroOggettiCompatibiliConTipoProblema_internal = 0

        ProgressBarControlloCompatibilitàOggetti.Value = 0

        ProgressBarControlloCompatibilitàOggetti.Maximum = ListaSIDOggetti_internal.Count

        ProgressBarControlloCompatibilitàOggetti.Visible = True

        Dim SIDServizioEnterprise As Guid

        'viene controllata la validita delle carteggiature del tipo/gruppo/modello
        'quindi vengono caricate le risorse dell'organizzazione che e' possibile selezionare 
        'e la loro validita
        For Each SIDServizioEnterprise In Me.ListaSIDOggetti_internal

            Me.Panel05_AggiungiRigaTabellaServiziEnterpriseCompatibiliConTipoProblemaSelezionato(SIDServizioEnterprise)

            ProgressBarControlloCompatibilitàOggetti.Value += 1

        Next

        ProgressBarControlloCompatibilitàOggetti.Visible = False

        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Builds two columns: the object description at index 0 and the compatibility result at index
    ''' 1. The row helpers find both by the Index of the fields set here.
    ''' </summary>
    Public Sub Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn()

        ColonnaErroreCompatibilità_internal = New DataGridViewImageAndTextColumn()

        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Clear()

        ColonnaDescrizioneOggetto_internal.ValueType = New String("").GetType()
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font, GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font.Style Or Drawing.FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Descrizione_oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaDescrizioneOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Add(ColonnaDescrizioneOggetto_internal)


        ColonnaErroreCompatibilità_internal.ValueType = New String("").GetType()
        ColonnaErroreCompatibilità_internal.DefaultCellStyle.Font = New Font(GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font, GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font.Style Or Drawing.FontStyle.Regular)
        ColonnaErroreCompatibilità_internal.DefaultCellStyle.Format = ""
        ColonnaErroreCompatibilità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' This column holds the OK or incompatible result for each row, and its header uses the
        ' Tipo_problema resource text.
        ColonnaErroreCompatibilità_internal.HeaderText = My.Resources.Tipo_problema
        ColonnaErroreCompatibilità_internal.Name = "ColonnaErroreCompatibilità"
        ColonnaErroreCompatibilità_internal.Visible = True
        ColonnaErroreCompatibilità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaErroreCompatibilità_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Add(ColonnaErroreCompatibilità_internal)

    End Sub

    ''' <summary>
    ''' Adds one hardware row and fills its compatibility cell. The description cell is filled as in
    ''' the complete-objects grid.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaOggettiHardwareCompatibiliConTipoProblemaSelezionato(ByVal SIDHardware As Guid)

        Dim ListaIcone As New Icone

        Dim IndiceRigaNuovaTabella As Integer = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add()
        Dim RigaTabella As DataGridViewRow = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows(IndiceRigaNuovaTabella)

        ListaIcone.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware)

        Dim Cella As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(ColonnaDescrizioneOggetto_internal.Index, IndiceRigaNuovaTabella)

        Cella.Immagine = ListaIcone.ImageListIconeDinamiche_internal.Images.Item(ListaIcone.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware))

        Cella.Testo = ListaIcone.StringaHardwareCorrente

        'caratteristiche da mettere nella riga
        Dim CellaCompatibilità As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(ColonnaErroreCompatibilità_internal.Index, IndiceRigaNuovaTabella)

        ' Compatibility is checked against the three problem types currently selected in
        ' ControlloSelezioneTipoProblema, for a hardware object.
        If LeggiOggettoCompatibileConTipoProblema(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardware) Then

            ' This counter is the only record of how many objects passed. The caller resets it
            ' before each rebuild.
            NumeroOggettiCompatibiliConTipoProblema_internal = NumeroOggettiCompatibiliConTipoProblema_internal + 1

            CellaCompatibilità.Immagine = ListaIcone.ImageListDinamica.Images(ListaIcone.IMMAGINE_TIPO_PROBLEMA3)

            CellaCompatibilità.Testo = My.Resources.OK

        Else

            CellaCompatibilità.Immagine = ListaIcone.ImageListDinamica.Images(ListaIcone.IMMAGINE_TIPO_PROBLEMA3_VIETATO)

            CellaCompatibilità.Testo = My.Resources.Non_compatibile

            ' Red text is set only on the incompatible branch, so OK rows keep the cell's default
            ' color.
            CellaCompatibilità.ColoreTesto = Brushes.Red

        End If

        ' Same visible-window resize rule as in the complete-objects grid.
        If IndiceRigaNuovaTabella <= GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False) Then

            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Workstation version of the compatibility row. The description comes from
    ''' LeggiDescrizionePostazione, and the check uses TipoOggettoChiamata.POSTAZIONE.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaPostazioniCompatibiliConTipoProblemaSelezionato(ByVal SIDPostazione As Guid)

        Dim ListaIcone As New Icone

        Dim IndiceRigaNuovaTabella As Integer = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add()
        Dim RigaTabella As DataGridViewRow = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows(IndiceRigaNuovaTabella)

        Dim Cella As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(ColonnaDescrizioneOggetto_internal.Index, IndiceRigaNuovaTabella)

        Cella.Immagine = ListaIcone.ImageListDinamica.Images.Item(ListaIcone.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione))

        Cella.Testo = ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione)

        'caratteristiche da mettere nella riga
        Dim CellaCompatibilità As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(ColonnaErroreCompatibilità_internal.Index, IndiceRigaNuovaTabella)

        If LeggiOggettoCompatibileConTipoProblema(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamata.POSTAZIONE, SIDPostazione) Then

            NumeroOggettiCompatibiliConTipoProblema_internal = NumeroOggettiCompatibiliConTipoProblema_internal + 1

            CellaCompatibilità.Immagine = ListaIcone.ImageListDinamica.Images(ListaIcone.IMMAGINE_TIPO_PROBLEMA3)

            CellaCompatibilità.Testo = My.Resources.OK

        Else

            CellaCompatibilità.Immagine = ListaIcone.ImageListDinamica.Images(ListaIcone.IMMAGINE_TIPO_PROBLEMA3_VIETATO)

            CellaCompatibilità.Testo = My.Resources.Non_compatibile

            CellaCompatibilità.ColoreTesto = Brushes.Red

        End If

        If IndiceRigaNuovaTabella <= GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False) Then

            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Enterprise-service version of the compatibility row, with the check made for
    ''' TipoOggettoChiamata.SERVIZIO_ENTERPRISE.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaServiziEnterpriseCompatibiliConTipoProblemaSelezionato(ByVal SIDServizioEnterprise As Guid)

        Dim ListaIcone As New Icone

        Dim IndiceRigaNuovaTabella As Integer = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add()
        Dim RigaTabella As DataGridViewRow = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows(IndiceRigaNuovaTabella)

        Dim Cella As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(ColonnaDescrizioneOggetto_internal.Index, IndiceRigaNuovaTabella)

        Cella.Immagine = ListaIcone.ImageListDinamica.Images.Item(ListaIcone.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise))

        Cella.Testo = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise)

        'caratteristiche da mettere nella riga
        Dim CellaCompatibilità As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(ColonnaErroreCompatibilità_internal.Index, IndiceRigaNuovaTabella)

        If LeggiOggettoCompatibileConTipoProblema(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamata.SERVIZIO_ENTERPRISE, SIDServizioEnterprise) Then

            NumeroOggettiCompatibiliConTipoProblema_internal = NumeroOggettiCompatibiliConTipoProblema_internal + 1

            CellaCompatibilità.Immagine = ListaIcone.ImageListDinamica.Images(ListaIcone.IMMAGINE_TIPO_PROBLEMA3)

            CellaCompatibilità.Testo = My.Resources.OK

        Else

            CellaCompatibilità.Immagine = ListaIcone.ImageListDinamica.Images(ListaIcone.IMMAGINE_TIPO_PROBLEMA3_VIETATO)

            CellaCompatibilità.Testo = My.Resources.Non_compatibile

            CellaCompatibilità.ColoreTesto = Brushes.Red

        End If

        If IndiceRigaNuovaTabella <= GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False) Then

            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Sets up the external-support radio buttons and returns whether the authorization read
    ''' succeeded. It uses the class fields SIDTipoProblema1Selezionato_internal to
    ''' SIDTipoProblema3Selezionato_internal rather than ControlloSelezioneTipoProblema, so the
    ''' result depends on those fields being current.
    ''' </summary>
    Public Function Panel06_CaricaAutorizzazioniSupportoEsterno() As Boolean

        ' All three flags start False and are read after the authorization call to decide which
        ' options are enabled.
        Dim SwAssegnazioneNullaPredefinita As Boolean = False
        Dim SwAssegnazioneDiversaDaNullaPredefinita As Boolean = False
        Dim SwCaricoPredefinito As Boolean = False

        If ModuliComuni_internal.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal, SwAssegnazioneNullaPredefinita, SwAssegnazioneDiversaDaNullaPredefinita, SwCaricoPredefinito) Then

            If SwAssegnazioneNullaPredefinita Then
                RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = True
            Else
                RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = False
            End If

            If SwAssegnazioneDiversaDaNullaPredefinita Then
                RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = True

                ' The predefined option is enabled only when both
                ' SwAssegnazioneDiversaDaNullaPredefinita and SwCaricoPredefinito are True.
                If SwCaricoPredefinito Then
                    RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = True
                Else
                    RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
                End If

            Else
                RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
                RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False
            End If

            ' The first enabled option in the order predefined, specify, none is checked. If no
            ' option is enabled, the checked states are left unchanged. For example, with only
            ' SwAssegnazioneNullaPredefinita True, only the none option is enabled and checked.
            If RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled Then
                RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True
            ElseIf RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled Then
                RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True
            ElseIf RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled Then
                RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True
            End If

            ' Taken together, the two checks hide the supplier and contract selector whenever the
            ' specify option is disabled. Nothing here makes it visible again. For example, with
            ' Diversa True and Carico False, the specify option is enabled and checked, and the
            ' selector's visibility is left as it was.
            If Not RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled And Not RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled Then
                ControlloSelezioneFornitoreEContratto.Visible = False
            End If

            If Not RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled Then
                ControlloSelezioneFornitoreEContratto.Visible = False
            End If

            Return True

        Else
            ' When the read fails, every option is disabled and the selector is hidden. Checked
            ' states are not cleared, and False is returned so the caller can react.
            RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = False
            RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
            RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False
            ControlloSelezioneFornitoreEContratto.Visible = False
            Return False
        End If

    End Function

End Class
