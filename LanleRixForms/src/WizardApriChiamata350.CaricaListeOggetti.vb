' Fills the wizard's object grids and sets up its support-option radio buttons for the selected
' problem type. The Panel02 methods build a one-column grid of objects (hardware, workstations or
' enterprise services). Each row shows an icon and a description read through the server, database
' and organization fields. The Panel05 methods rebuild a two-column grid and add one row per
' identifier in ListaSIDOggetti_internal. For each row they ask
' LeggiOggettoCompatibileConTipoProblema whether the object fits the three selected problem-type
' levels, count the compatible ones in NumeroOggettiCompatibiliConTipoProblema_internal, and
' finally call ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno. The Panel06 and Panel07
' functions read authorization flags for the selected problem type and enable, check or hide the
' external and internal support choices, and a header method must run before its row methods
' because rows find their cells through the column objects the header stores.
Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

#Region "Metodi pubblici"

    ''' <summary>
    ''' Rebuilds the full object grid with a single image-and-text description column. It must run
    ''' before any Panel02 row method, because those methods reach their cell through the Index of
    ''' the column stored here. ColonnaDescrizioneOggetto_internal is shared with the Panel05
    ''' header, so the header that ran last decides which column object the field holds.
    ''' </summary>
    Public Sub Panel02_AggiungiTestataTabellaOggettiCompleta()

        ' A new column object is created on every call, so settings from an earlier build of the
        ' grid are not carried over.
        Me.ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn

        Me.GrigliaOggettiCompleta.Columns.Clear()

        Me.ColonnaDescrizioneOggetto_internal.ValueType = "".GetType
        ' FontStyle.Regular is zero, so the Or keeps the grid's own style and the column gets a
        ' font matching the grid's.
        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaOggettiCompleta.Font, Me.GrigliaOggettiCompleta.Font.Style Or System.Drawing.FontStyle.Regular)
        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Resources.Descrizione_oggetto
        Me.ColonnaDescrizioneOggetto_internal.Name = "ColonnaDescrizioneOggetto"
        Me.ColonnaDescrizioneOggetto_internal.Visible = True
        Me.ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort mode lets the user reorder rows by clicking this column's header.
        Me.ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

        Me.GrigliaOggettiCompleta.Columns.Add(Me.ColonnaDescrizioneOggetto_internal)

    End Sub

    ''' <summary>
    ''' Appends one hardware row to the full grid. The icon comes from the Icone image list, indexed
    ''' by the dynamic icon code for this hardware identifier. The text is the extended description
    ''' produced by the same Icone instance.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaOggettiHardwareCompleta(ByVal SIDHardware As System.Guid)

        Dim Icone As New LanleRix.IconeHardware.Icone

        ' Rows.Add with no arguments appends one empty row and returns its index. That index is
        ' used both to reach the cell and for the resize test at the end.
        Dim NuovoIndice As Integer = Me.GrigliaOggettiCompleta.Rows.Add
        Dim Riga As DataGridViewRow = Me.GrigliaOggettiCompleta.Rows.Item(NuovoIndice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell

        ' Called before StringaHardwareCorrente is read below; the text placed in the cell comes
        ' from that property of this same Icone instance.
        Icone.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDHardware)

        ' The assignment to a DataGridViewImageAndTextCell variable relies on the stored column
        ' producing cells of that type. The cell is located by the column's Index rather than a
        ' fixed position.
        CellaDescrizioneOggetto = Me.GrigliaOggettiCompleta.Item(Me.ColonnaDescrizioneOggetto_internal.Index, NuovoIndice)

        ' Hardware icons come from ImageListIconeDinamiche_internal, while the workstation and
        ' enterprise-service rows use ImageListDinamica.
        CellaDescrizioneOggetto.Immagine = Icone.ImageListIconeDinamiche_internal.Images(Icone.CodiceIconaDinamicaPerSIDHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDHardware))
        CellaDescrizioneOggetto.Testo = Icone.StringaHardwareCorrente

        ' Column widths are recomputed only while the new row falls inside or just past the
        ' displayed window, so long lists do not pay for a full resize on every row. For example,
        ' with the first visible row at 10 and 8 rows displayed, rows up to index 18 trigger a
        ' resize and row 25 does not.
        If NuovoIndice <= (Me.GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + Me.GrigliaOggettiCompleta.DisplayedRowCount(False)) Then
            Me.GrigliaOggettiCompleta.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the hardware row, with two differences: the icon is chosen by workstation
    ''' type, and the text comes from ModuliComuni_internal's workstation description. There is no
    ''' Icone string-generation step.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaPostazioniCompleta(ByVal SIDPostazione As System.Guid)

        Dim Icone As New LanleRix.IconeHardware.Icone

        Dim NuovoIndice As Integer = Me.GrigliaOggettiCompleta.Rows.Add
        Dim Riga As DataGridViewRow = Me.GrigliaOggettiCompleta.Rows.Item(NuovoIndice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell

        CellaDescrizioneOggetto = Me.GrigliaOggettiCompleta.Item(Me.ColonnaDescrizioneOggetto_internal.Index, NuovoIndice)

        CellaDescrizioneOggetto.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaPerSIDTipoPostazione(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDPostazione))
        CellaDescrizioneOggetto.Testo = Me.ModuliComuni_internal.LeggiDescrizionePostazione(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDPostazione)

        ' Same displayed-window test as the hardware row: rows added beyond the visible range
        ' leave the column widths unchanged.
        If NuovoIndice <= (Me.GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + Me.GrigliaOggettiCompleta.DisplayedRowCount(False)) Then
            Me.GrigliaOggettiCompleta.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Enterprise-service variant: the icon is chosen by service identifier from ImageListDinamica,
    ''' and the description is read through ModuliComuni_internal.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaServiziEnterpriseCompleta(ByVal SIDServizioEnterprise As System.Guid)
        Dim Icone As New LanleRix.IconeHardware.Icone

        Dim NuovoIndice As Integer = Me.GrigliaOggettiCompleta.Rows.Add
        Dim Riga As DataGridViewRow = Me.GrigliaOggettiCompleta.Rows.Item(NuovoIndice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell


        CellaDescrizioneOggetto = Me.GrigliaOggettiCompleta.Item(Me.ColonnaDescrizioneOggetto_internal.Index, NuovoIndice)

        CellaDescrizioneOggetto.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaPerSIDServizioEnterprise(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDServizioEnterprise))
        CellaDescrizioneOggetto.Testo = Me.ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDServizioEnterprise)

        If NuovoIndice <= (Me.GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + Me.GrigliaOggettiCompleta.DisplayedRowCount(False)) Then
            Me.GrigliaOggettiCompleta.AutoResizeColumns()
        End If
    End Sub
    ''' <summary>
    ''' Loads the compatibility grid for hardware in a fixed order: rebuild the header, zero the
    ''' counter, step the progress bar across ListaSIDOggetti_internal, then run the advance check.
    ''' The counter must be reset here because each row method only ever increments it.
    ''' </summary>
    Public Sub Panel05_CaricaListaOggettiHardwareCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()
        Me.NumeroOggettiCompatibiliConTipoProblema_internal = 0

        ' Value starts at 0 and Maximum equals the list count, so one step per identifier leaves
        ' the bar exactly full; for example, 40 identifiers give Maximum 40 and 40 increments. An
        ' empty list sets Maximum to 0 and adds no rows.
        Me.ProgressBarControlloCompatibilitàOggetti.Value = 0
        Me.ProgressBarControlloCompatibilitàOggetti.Maximum = Me.ListaSIDOggetti_internal.Count
        Me.ProgressBarControlloCompatibilitàOggetti.Visible = True

        For Each SIDHardware As System.Guid In Me.ListaSIDOggetti_internal
            Panel05_AggiungiRigaTabellaOggettiHardwareCompatibiliConTipoProblemaSelezionato(SIDHardware)
            ' The bar advances after each row has been added and checked, so its position counts
            ' identifiers already processed.
            Me.ProgressBarControlloCompatibilitàOggetti.Value += 1
        Next

        ' The bar is shown only while the loop runs.
        Me.ProgressBarControlloCompatibilitàOggetti.Visible = False

        ' Runs only after the loop, when NumeroOggettiCompatibiliConTipoProblema_internal holds
        ' the final count for the whole list.
        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Workstation counterpart of the hardware loader: same reset, progress and final-check
    ''' sequence, differing only in the row method called for each identifier.
    ''' </summary>
    Public Sub Panel05_CaricaListaPostazioniCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        Me.NumeroOggettiCompatibiliConTipoProblema_internal = 0

        Me.ProgressBarControlloCompatibilitàOggetti.Value = 0
        Me.ProgressBarControlloCompatibilitàOggetti.Maximum = Me.ListaSIDOggetti_internal.Count
        Me.ProgressBarControlloCompatibilitàOggetti.Visible = True

        ' The loop variable is named SIDHardware, but each value is passed on as a workstation
        ' identifier.
        For Each SIDHardware As System.Guid In Me.ListaSIDOggetti_internal
            Panel05_AggiungiRigaTabellaPostazioniCompatibiliConTipoProblemaSelezionato(SIDHardware)
            Me.ProgressBarControlloCompatibilitàOggetti.Value += 1
        Next

        Me.ProgressBarControlloCompatibilitàOggetti.Visible = False

        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Enterprise-service counterpart of the hardware loader, with the same reset, progress and
    ''' final-check sequence.
    ''' </summary>
    Public Sub Panel05_CaricaListaServiziEnterpriseCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        Me.NumeroOggettiCompatibiliConTipoProblema_internal = 0

        Me.ProgressBarControlloCompatibilitàOggetti.Value = 0
        Me.ProgressBarControlloCompatibilitàOggetti.Maximum = Me.ListaSIDOggetti_internal.Count
        Me.ProgressBarControlloCompatibilitàOggetti.Visible = True

        For Each SIDHardware As System.Guid In Me.ListaSIDOggetti_internal
            Panel05_AggiungiRigaTabellaServiziEnterpriseCompatibiliConTipoProblemaSelezionato(SIDHardware)
            Me.ProgressBarControlloCompatibilitàOggetti.Value += 1
        Next

        Me.ProgressBarControlloCompatibilitàOggetti.Visible = False

        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Rebuilds the compatibility grid with a description column followed by a result column,
    ''' replacing both shared column fields. The row methods must run after this, since they locate
    ''' their cells through the Index of these two objects.
    ''' </summary>
    Public Sub Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        Me.ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn
        Me.ColonnaErroreCompatibilità_internal = New DataGridViewImageAndTextColumn

        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Clear()

        Me.ColonnaDescrizioneOggetto_internal.ValueType = "".GetType
        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font, Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font.Style Or System.Drawing.FontStyle.Regular)
        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        Me.ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Resources.Descrizione_oggetto
        Me.ColonnaDescrizioneOggetto_internal.Name = "ColonnaDescrizioneOggetto"
        Me.ColonnaDescrizioneOggetto_internal.Visible = True
        Me.ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

        ' The description column is added first, so it sits to the left of the compatibility
        ' result.
        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Add(Me.ColonnaDescrizioneOggetto_internal)

        Me.ColonnaErroreCompatibilità_internal.ValueType = "".GetType
        Me.ColonnaErroreCompatibilità_internal.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font, Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font.Style Or System.Drawing.FontStyle.Regular)
        Me.ColonnaErroreCompatibilità_internal.DefaultCellStyle.Format = ""
        Me.ColonnaErroreCompatibilità_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The result column is headed with the problem-type label, and each row gets either an OK
        ' marker or a not-compatible marker in it.
        Me.ColonnaErroreCompatibilità_internal.HeaderText = My.Resources.Resources.Tipo_problema
        Me.ColonnaErroreCompatibilità_internal.Name = "ColonnaErroreCompatibilità"
        Me.ColonnaErroreCompatibilità_internal.Visible = True
        Me.ColonnaErroreCompatibilità_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        Me.ColonnaErroreCompatibilità_internal.SortMode = DataGridViewColumnSortMode.Automatic

        Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Add(Me.ColonnaErroreCompatibilità_internal)

    End Sub

    ''' <summary>
    ''' Adds one hardware row to the compatibility grid and fills its result cell by checking
    ''' compatibility against all three selected problem-type levels.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaOggettiHardwareCompatibiliConTipoProblemaSelezionato(ByVal SIDHardware As System.Guid)

        Dim Icone As New LanleRix.IconeHardware.Icone

        Dim CellaErroreCompatibilità As LanleRix.ImageControls.DataGridViewImageAndTextCell
        Dim NuovoIndice As Integer = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add
        Dim Riga As DataGridViewRow = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Item(NuovoIndice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell

        ' Must precede the read of StringaHardwareCorrente, which supplies this row's description
        ' text.
        Icone.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDHardware)

        CellaDescrizioneOggetto = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(Me.ColonnaDescrizioneOggetto_internal.Index, NuovoIndice)

        CellaDescrizioneOggetto.Immagine = Icone.ImageListIconeDinamiche_internal.Images(Icone.CodiceIconaDinamicaPerSIDHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDHardware))
        CellaDescrizioneOggetto.Testo = Icone.StringaHardwareCorrente

        CellaErroreCompatibilità = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(Me.ColonnaErroreCompatibilità_internal.Index, NuovoIndice)

        ' The three problem-type identifiers are read from ControlloSelezioneTipoProblema on every
        ' row, and the object kind passed is OGGETTO_HARDWARE. A True result marks the row as
        ' compatible.
        If LeggiOggettoCompatibileConTipoProblema(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardware) = True Then
            ' Only compatible rows increment the counter, so after a full load it equals the
            ' number of OK rows; for example, 12 identifiers with 9 passing leave it at 9.
            Me.NumeroOggettiCompatibiliConTipoProblema_internal += 1
            CellaErroreCompatibilità.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_PROBLEMA3)
            CellaErroreCompatibilità.Testo = My.Resources.Resources.OK
        Else
            CellaErroreCompatibilità.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            CellaErroreCompatibilità.Testo = My.Resources.Resources.Non_compatibile
            ' Red text is set only in the failure branch; compatible rows keep the cell's default
            ' text colour.
            CellaErroreCompatibilità.ColoreTesto = System.Drawing.Brushes.Red
        End If

        If NuovoIndice <= (Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False)) Then
            Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Workstation variant of the compatibility row: the description comes from
    ''' ModuliComuni_internal, and the query passes TipoOggettoChiamata.Postazione with the same
    ''' three problem-type selections.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaPostazioniCompatibiliConTipoProblemaSelezionato(ByVal SIDPostazione As System.Guid)

        Dim Icone As New LanleRix.IconeHardware.Icone

        Dim CellaErroreCompatibilità As LanleRix.ImageControls.DataGridViewImageAndTextCell
        Dim NuovoIndice As Integer = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add
        Dim Riga As DataGridViewRow = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Item(NuovoIndice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell

        CellaDescrizioneOggetto = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(Me.ColonnaDescrizioneOggetto_internal.Index, NuovoIndice)

        CellaDescrizioneOggetto.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaPerSIDTipoPostazione(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDPostazione))
        CellaDescrizioneOggetto.Testo = Me.ModuliComuni_internal.LeggiDescrizionePostazione(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDPostazione)

        CellaErroreCompatibilità = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(Me.ColonnaErroreCompatibilità_internal.Index, NuovoIndice)

        If LeggiOggettoCompatibileConTipoProblema(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, LanleRix.StoredProcedures.TipoOggettoChiamata.Postazione, SIDPostazione) = True Then
            ' Counted the same way as hardware rows, so mixed kinds never share one load; each
            ' Panel05 loader starts again from zero.
            Me.NumeroOggettiCompatibiliConTipoProblema_internal += 1
            CellaErroreCompatibilità.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_PROBLEMA3)
            CellaErroreCompatibilità.Testo = My.Resources.Resources.OK
        Else
            CellaErroreCompatibilità.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            CellaErroreCompatibilità.Testo = My.Resources.Resources.Non_compatibile
            CellaErroreCompatibilità.ColoreTesto = System.Drawing.Brushes.Red
        End If

        If NuovoIndice <= (Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False)) Then
            Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Enterprise-service variant of the compatibility row: the query passes
    ''' TipoOggettoChiamata.SERVIZIO_ENTERPRISE, and the text comes from the service description.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaServiziEnterpriseCompatibiliConTipoProblemaSelezionato(ByVal SIDServizioEnterprise As System.Guid)

        Dim Icone As New LanleRix.IconeHardware.Icone

        Dim CellaErroreCompatibilità As LanleRix.ImageControls.DataGridViewImageAndTextCell
        Dim NuovoIndice As Integer = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add
        Dim Riga As DataGridViewRow = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Item(NuovoIndice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell

        CellaDescrizioneOggetto = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(Me.ColonnaDescrizioneOggetto_internal.Index, NuovoIndice)

        CellaDescrizioneOggetto.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaPerSIDServizioEnterprise(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDServizioEnterprise))
        CellaDescrizioneOggetto.Testo = Me.ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDServizioEnterprise)

        CellaErroreCompatibilità = Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Item(Me.ColonnaErroreCompatibilità_internal.Index, NuovoIndice)

        If LeggiOggettoCompatibileConTipoProblema(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, Me.ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE, SIDServizioEnterprise) = True Then
            Me.NumeroOggettiCompatibiliConTipoProblema_internal += 1
            CellaErroreCompatibilità.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_PROBLEMA3)
            CellaErroreCompatibilità.Testo = My.Resources.Resources.OK
        Else
            CellaErroreCompatibilità.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            CellaErroreCompatibilità.Testo = My.Resources.Resources.Non_compatibile
            CellaErroreCompatibilità.ColoreTesto = System.Drawing.Brushes.Red
        End If

        If NuovoIndice <= (Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False)) Then
            Me.GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Reads the external-support permissions for the selected problem type and maps them onto the
    ''' three radio buttons, returning whether the permissions could be read. The problem-type
    ''' identifiers come from this control's own SIDTipoProblema fields, not from
    ''' ControlloSelezioneTipoProblema.
    ''' </summary>
    Public Function Panel06_CaricaAutorizzazioniSupportoEsterno() As Boolean

        Dim AttivaNessunaSelezioneFornitoreEContratto As Boolean = False
        Dim AttivaSpecificaUnFornitoreEUnContratto As Boolean = False
        Dim AttivaUsaFornitoreEContrattoPredefiniti As Boolean = False

        ' The three flags start False and are passed so the call can set them. If the call reports
        ' failure, the flags are not consulted and every option is disabled below.
        Dim AutorizzazioniCaricate As Boolean = ModuliComuni_internal.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoProblema1Selezionato_internal, Me.SIDTipoProblema2Selezionato_internal, Me.SIDTipoProblema3Selezionato_internal, AttivaNessunaSelezioneFornitoreEContratto, AttivaSpecificaUnFornitoreEUnContratto, AttivaUsaFornitoreEContrattoPredefiniti)

        If AutorizzazioniCaricate = True Then

            ' The no-supplier option follows its own flag directly, independent of the other two.
            If AttivaNessunaSelezioneFornitoreEContratto = True Then
                Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = True
            Else
                Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = False
            End If

            ' Use-predefined depends on two flags: it is enabled only when specifying a supplier
            ' and contract is also allowed. For example, specify False with predefined True still
            ' leaves it disabled.
            If AttivaSpecificaUnFornitoreEUnContratto = True Then
                Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = True
                If AttivaUsaFornitoreEContrattoPredefiniti = True Then
                    Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = True
                Else
                    Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
                End If
            Else
                Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
                Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False
            End If

            ' The default choice follows a fixed priority: predefined, then specify, then none. If
            ' no option is enabled, no button is checked here.
            If Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = True Then
                Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True
            ElseIf Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = True Then
                Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True
            ElseIf Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = True Then
                Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True
            End If

            ' The supplier and contract selector is hidden when neither option that could use it
            ' is enabled.
            If Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False And Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False Then
                Me.ControlloSelezioneFornitoreEContratto.Visible = False
            End If

            ' When specifying is not allowed, the selector is hidden before returning. When it is
            ' allowed, the selector's visibility is left as it was.
            If Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False Then
                Me.ControlloSelezioneFornitoreEContratto.Visible = False
                Return AutorizzazioniCaricate
            End If

        Else


            ' If the permissions cannot be read, all three choices are disabled and the selector
            ' is hidden, so no external support mode can be picked.
            Me.RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = False
            Me.RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
            Me.RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False
            Me.ControlloSelezioneFornitoreEContratto.Visible = False
        End If
        Return AutorizzazioniCaricate

    End Function

    ''' <summary>
    ''' Reads the internal-support permissions for the selected problem type and checks a default
    ''' radio button, returning whether the read succeeded. On failure no radio button is changed.
    ''' </summary>
    Public Function Panel07_CaricaAutorizzazioniSupportoInterno() As Boolean

        Dim AttivaSpecificaUnGruppoDiSupporto As Boolean = False
        Dim AttivaNessunGruppoDiSupporto As Boolean = False
        Dim AttivaUsaGruppoDiSupportoPredefinitoOggetto As Boolean = False

        Dim AutorizzazioniCaricate As Boolean = ModuliComuni_internal.LeggiAutorizzazioniGruppoSupportoTipoProblema350(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoProblema1Selezionato_internal, Me.SIDTipoProblema2Selezionato_internal, Me.SIDTipoProblema3Selezionato_internal, AttivaNessunGruppoDiSupporto, AttivaSpecificaUnGruppoDiSupporto, AttivaUsaGruppoDiSupportoPredefinitoOggetto)

        If AutorizzazioniCaricate = True Then

            If AttivaNessunGruppoDiSupporto = True Then
                Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True

            Else
                Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = False
            End If


            ' If the predefined-group option is enabled, it becomes the default and the method
            ' returns at once. Otherwise the specify-one option is checked only if it is already
            ' enabled, since this method never changes that button's Enabled state.
            If Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True Then
                Me.RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True
                Return AutorizzazioniCaricate
            ElseIf Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Enabled = True Then
                Me.RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True
            End If

        End If

        Return AutorizzazioniCaricate

    End Function

#End Region

#Region "Codice aggiuntivo per Partial ampliato WizardApriChiamata350"

    ''' <summary>
    ''' Handles the Load event of the problem-type control; the body is empty, so that event
    ''' triggers no work here.
    ''' </summary>
    Private Sub ControlloTipoProblema_Load(sender As Object, e As EventArgs) Handles ControlloSelezioneTipoProblema.Load

    End Sub

#End Region

End Class
