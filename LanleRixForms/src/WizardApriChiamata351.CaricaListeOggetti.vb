' Fills two object grids and sets the support-choice radio buttons from server permissions. The
' Panel02 row methods list the selected hardware, workstation or enterprise-service objects by
' icon and description only. The Panel05 loaders rebuild a second grid with a compatibility
' column, walk ListaSIDOggetti_internal under a progress bar, add one checked row per object and
' count the compatible ones in NumeroOggettiCompatibiliConTipoProblema_internal before calling the
' panel-advance check. Both header builders assign the shared column fields that every row method
' reads, so each grid's header must be built before its rows. The Panel06 and Panel07 functions
' read support permissions for the selected problem type, enable and pre-check radio buttons, and
' return whether the server read succeeded.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports System.Guid

Partial Public Class WizardApriChiamata351
    Inherits System.Windows.Forms.UserControl

#Region "Proprietà Private"

#End Region


#Region "Funzioni Public Panel02_AggiungiTestataTabellaOggettiCompleta"

    ''' <summary>
    ''' Rebuilds the single-column header of GrigliaOggettiCompleta and must run before any Panel02
    ''' row method, which finds its cell through ColonnaDescrizioneOggetto_internal.Index. The
    ''' Panel05 header builder reassigns that same field to a column of the other grid, but each of
    ''' those columns is added first to an emptied grid, so its Index is 0 in both.
    ''' </summary>
    Public Sub Panel02_AggiungiTestataTabellaOggettiCompleta()
        'definisce tutte le colonne della tabella

        '*** Colonna contenente la descrizione degli oggetti di configurazione
        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn()

        ' Clearing the columns also drops the grid's unbound rows, so a second call starts from an
        ' empty table instead of appending a duplicate description column.
        GrigliaOggettiCompleta.Columns.Clear()
        With ColonnaDescrizioneOggetto_internal
            ' The column holds strings, since the empty literal's type is String.
            .ValueType = "".GetType()
            ' FontStyle.Regular is zero, so the Or keeps the grid's own style and the cell font
            ' copies the grid font.
            .DefaultCellStyle.Font = New Font(GrigliaOggettiCompleta.Font, (GrigliaOggettiCompleta.Font.Style Or FontStyle.Regular))
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Descrizione_oggetto
            .Name = "ColonnaDescrizioneOggetto"
            .Visible = True
            ' NotSet lets the column follow the grid-wide autosize mode; each added row also calls
            ' AutoResizeColumns itself when it is near the visible area.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaOggettiCompleta.Columns.Add(ColonnaDescrizioneOggetto_internal)
        End With

    End Sub

#End Region

#Region "Funzioni Public Panel02_AggiungiRigaTabellaOggetti"


    ''' <summary>
    ''' Adds one hardware row to GrigliaOggettiCompleta with icon and extended description only;
    ''' compatibility is not judged here. The SID goes to a fresh Icone helper both for the
    ''' description and for the icon index in its dynamic image list.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaOggettiHardwareCompleta(ByVal SIDHardware As Guid)

        Dim Icona As New Icone()
        Dim rowIndex As Integer

        'Imposta solo icona e descrizione, perché il resto comparirà dopo aver selezionato il tipo di problema.
        Dim row As DataGridViewRow
        ' Rows.Add with no arguments appends an empty row and returns its index, which is used to
        ' reach the description cell.
        rowIndex = GrigliaOggettiCompleta.Rows.Add()
        row = GrigliaOggettiCompleta.Rows(rowIndex)

        ' This is called on the same Icone instance before its StringaHardwareCorrente is read for
        ' the cell text, so the two steps must keep this order.
        Icona.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware)

        ' The cell is taken as the custom image-and-text type, which relies on the header having
        ' made that column a DataGridViewImageAndTextColumn.
        Dim cell3 As DataGridViewImageAndTextCell = GrigliaOggettiCompleta(ColonnaDescrizioneOggetto_internal.Index, rowIndex)

        ' Hardware icons come from ImageListIconeDinamiche_internal, while the workstation and
        ' enterprise-service rows take theirs from ImageListDinamica.
        cell3.Immagine = Icona.ImageListIconeDinamiche_internal.Images(Icona.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware))
        cell3.Testo = Icona.StringaHardwareCorrente

        ' Resizes columns only when the new row lies inside, or just below, the visible window, so
        ' long lists do not recompute widths for every off-screen row. Example: with the first
        ' visible row at 0 and 10 rows fully shown, rows 0 to 10 trigger a resize and row 11
        ' onward does not.
        If rowIndex <= GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompleta.DisplayedRowCount(False) Then
            GrigliaOggettiCompleta.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Same as the hardware row but for a workstation: the icon index comes from the workstation
    ''' type and the text from LeggiDescrizionePostazione, with no description-building call on
    ''' Icone beforehand.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaPostazioniCompleta(ByVal SIDPostazione As Guid)

        Dim Icona As New Icone()
        Dim rowIndex As Integer

        'Imposta solo icona e descrizione, perché il resto comparirà dopo aver selezionato il tipo di problema.
        Dim row As DataGridViewRow
        rowIndex = GrigliaOggettiCompleta.Rows.Add()
        row = GrigliaOggettiCompleta.Rows(rowIndex)

        Dim cell3 As DataGridViewImageAndTextCell = GrigliaOggettiCompleta(ColonnaDescrizioneOggetto_internal.Index, rowIndex)

        cell3.Immagine = Icona.ImageListDinamica.Images(Icona.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione))
        cell3.Testo = ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione)

        If rowIndex <= GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompleta.DisplayedRowCount(False) Then
            GrigliaOggettiCompleta.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Enterprise-service variant of the same row builder, with both icon and description looked up
    ''' by SIDServizioEnterprise.
    ''' </summary>
    Public Sub Panel02_AggiungiRigaTabellaServiziEnterpriseCompleta(ByVal SIDServizioEnterprise As Guid)

        Dim Icona As New Icone()
        Dim rowIndex As Integer

        'Imposta solo icona e descrizione, perché il resto comparirà dopo aver selezionato il tipo di problema.
        Dim row As DataGridViewRow
        rowIndex = GrigliaOggettiCompleta.Rows.Add()
        row = GrigliaOggettiCompleta.Rows(rowIndex)

        Dim cell3 As DataGridViewImageAndTextCell = GrigliaOggettiCompleta(ColonnaDescrizioneOggetto_internal.Index, rowIndex)

        cell3.Immagine = Icona.ImageListDinamica.Images(Icona.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise))
        cell3.Testo = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise)

        If rowIndex <= GrigliaOggettiCompleta.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompleta.DisplayedRowCount(False) Then
            GrigliaOggettiCompleta.AutoResizeColumns()
        End If

    End Sub

#End Region

#Region "Funzioni Public Panel05_CaricaOggettiCompatibili"


    ''' <summary>
    ''' Rebuilds the compatibility grid for the hardware list and checks each SID against the three
    ''' selected problem-type levels, one query per object. The counter is reset first because the
    ''' row methods only ever increment it.
    ''' </summary>
    Public Sub Panel05_CaricaListaOggettiHardwareCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        NumeroOggettiCompatibiliConTipoProblema_internal = 0

        '*** Inizializza ProgressBar a zero e con il valore massimo corrispondente al numero di oggetti totali
        ProgressBarControlloCompatibilitàOggetti.Value = 0
        ' Maximum equals the number of SIDs and the loop adds one per SID, so Value ends exactly
        ' at Maximum and never passes it. With an empty list, Maximum is 0, no row is added and
        ' the bar is shown and hidden at once.
        ProgressBarControlloCompatibilitàOggetti.Maximum = ListaSIDOggetti_internal.Count
        ProgressBarControlloCompatibilitàOggetti.Visible = True
        For Each SIDHardware As Guid In ListaSIDOggetti_internal
            Panel05_AggiungiRigaTabellaOggettiHardwareCompatibiliConTipoProblemaSelezionato(SIDHardware)
            ProgressBarControlloCompatibilitàOggetti.Value = ProgressBarControlloCompatibilitàOggetti.Value + 1
        Next
        ' The bar is hidden before the advance check, which runs only after every row has been
        ' added and the compatible count is final.
        ProgressBarControlloCompatibilitàOggetti.Visible = False

        'A questo punto viene verificato se si può procedere al secondo tab
        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Workstation variant of the compatibility load, with the same reset, progress steps and final
    ''' advance check, and rows built by the workstation row method.
    ''' </summary>
    Public Sub Panel05_CaricaListaPostazioniCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        NumeroOggettiCompatibiliConTipoProblema_internal = 0

        '*** Inizializza ProgressBar a zero e con il valore massimo corrispondente al numero di oggetti totali
        ProgressBarControlloCompatibilitàOggetti.Value = 0
        ProgressBarControlloCompatibilitàOggetti.Maximum = ListaSIDOggetti_internal.Count
        ProgressBarControlloCompatibilitàOggetti.Visible = True
        For Each SIDPostazione As Guid In ListaSIDOggetti_internal
            Panel05_AggiungiRigaTabellaPostazioniCompatibiliConTipoProblemaSelezionato(SIDPostazione)
            ProgressBarControlloCompatibilitàOggetti.Value = ProgressBarControlloCompatibilitàOggetti.Value + 1
        Next
        ProgressBarControlloCompatibilitàOggetti.Visible = False

        'A questo punto viene verificato se si può procedere al secondo tab
        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

    ''' <summary>
    ''' Enterprise-service variant of the compatibility load, following the hardware version step
    ''' for step.
    ''' </summary>
    Public Sub Panel05_CaricaListaServiziEnterpriseCompatibiliConTipoProblemaSelezionato()

        Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()

        NumeroOggettiCompatibiliConTipoProblema_internal = 0

        '*** Inizializza ProgressBar a zero e con il valore massimo corrispondente al numero di oggetti totali
        ProgressBarControlloCompatibilitàOggetti.Value = 0
        ProgressBarControlloCompatibilitàOggetti.Maximum = ListaSIDOggetti_internal.Count
        ProgressBarControlloCompatibilitàOggetti.Visible = True
        For Each SIDServizioEnterprise As Guid In ListaSIDOggetti_internal
            Panel05_AggiungiRigaTabellaServiziEnterpriseCompatibiliConTipoProblemaSelezionato(SIDServizioEnterprise)
            ProgressBarControlloCompatibilitàOggetti.Value = ProgressBarControlloCompatibilitàOggetti.Value + 1
        Next
        ProgressBarControlloCompatibilitàOggetti.Visible = False

        'A questo punto viene verificato se si può procedere al secondo tab
        ControlloNullaOstaPerAvanzareAlPannello06_SupportoEsterno()

    End Sub

#End Region

#Region "Funzioni Public Panel05_AggiungiOggettiCompatibili"


    ''' <summary>
    ''' Builds the two-column header of the compatibility grid: description, then compatibility
    ''' verdict. It reassigns the shared ColonnaDescrizioneOggetto_internal and sets
    ''' ColonnaErroreCompatibilità_internal, so the Panel05 row methods must follow it.
    ''' </summary>
    Public Sub Panel05_AggiungiTestataTabellaOggettiCompatibiliConTipoProblemaSelezionato()
        'definisce tutte le colonne della tabella

        '*** Colonna contenente la descrizione degli oggetti di configurazione
        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn()

        '*** Colonna contenente l'eventuale errore nella compatibilità dell'oggetto
        ColonnaErroreCompatibilità_internal = New DataGridViewImageAndTextColumn()

        ' Clearing before adding keeps the grid at exactly two columns across repeated loads.
        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Clear()
        With ColonnaDescrizioneOggetto_internal
            .ValueType = "".GetType()
            .DefaultCellStyle.Font = New Font(GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font, (GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font.Style Or FontStyle.Regular))
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Descrizione_oggetto
            .Name = "ColonnaDescrizioneOggetto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Add(ColonnaDescrizioneOggetto_internal)
        End With

        ' The second column's header uses the problem-type resource string; its cells receive the
        ' OK or not-compatible verdict from the row methods.
        With ColonnaErroreCompatibilità_internal
            .ValueType = "".GetType()
            .DefaultCellStyle.Font = New Font(GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font, (GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Font.Style Or FontStyle.Regular))
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Tipo_problema
            .Name = "ColonnaErroreCompatibilità"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Columns.Add(ColonnaErroreCompatibilità_internal)
        End With

    End Sub

    ''' <summary>
    ''' Adds one hardware row with its description and a verdict from
    ''' LeggiOggettoCompatibileConTipoProblema for the three problem-type SIDs held by
    ''' ControlloSelezioneTipoProblema. A True result increments the shared compatible counter and
    ''' shows the OK image; otherwise the cell gets the forbidden image with red text.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaOggettiHardwareCompatibiliConTipoProblemaSelezionato(ByVal SIDHardware As Guid)

        Dim Icona As New Icone()
        Dim rowIndex As Integer
        Dim cell As DataGridViewImageAndTextCell

        '*** Aggiunge la riga all'interno della griglia
        Dim row As DataGridViewRow
        rowIndex = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add()
        row = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows(rowIndex)

        ' Builds the description on this Icone instance before StringaHardwareCorrente is read
        ' from it for the cell text.
        Icona.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware)

        Dim cell3 As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato(ColonnaDescrizioneOggetto_internal.Index, rowIndex)

        cell3.Immagine = Icona.ImageListIconeDinamiche_internal.Images(Icona.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware))
        cell3.Testo = Icona.StringaHardwareCorrente
        ' The verdict cell is reached through ColonnaErroreCompatibilità_internal, which only the
        ' Panel05 header method sets, so this row needs that header built first.
        cell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato(ColonnaErroreCompatibilità_internal.Index, rowIndex)
        ' CShort converts the connection timeout and throws OverflowException if it is outside the
        ' Short range; the object-type constant tells the query which kind of SID follows.
        If LeggiOggettoCompatibileConTipoProblema(NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardware) Then
            ' Only compatible rows are counted, so after a full load the counter lies between 0
            ' and the list size.
            NumeroOggettiCompatibiliConTipoProblema_internal = NumeroOggettiCompatibiliConTipoProblema_internal + 1
            cell.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_TIPO_PROBLEMA3)
            cell.Testo = My.Resources.OK
        Else
            cell.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            cell.Testo = My.Resources.Non_compatibile
            ' The text colour is set only on the failing branch; OK cells keep whatever colour the
            ' cell has by default.
            cell.ColoreTesto = Brushes.Red
        End If

        ' Same visible-window test as in the full grid, applied to the compatibility grid.
        If rowIndex <= GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False) Then
            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Workstation row for the compatibility grid; the query receives
    ''' TipoOggettoChiamata.Postazione so the SID is read as a workstation.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaPostazioniCompatibiliConTipoProblemaSelezionato(ByVal SIDPostazione As Guid)

        Dim Icona As New Icone()
        Dim rowIndex As Integer
        Dim cell As DataGridViewImageAndTextCell

        '*** Aggiunge la riga all'interno della griglia
        Dim row As DataGridViewRow
        rowIndex = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add()
        row = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows(rowIndex)

        Dim cell3 As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato(ColonnaDescrizioneOggetto_internal.Index, rowIndex)

        cell3.Immagine = Icona.ImageListDinamica.Images(Icona.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione))
        cell3.Testo = ModuliComuni_internal.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione)
        cell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato(ColonnaErroreCompatibilità_internal.Index, rowIndex)
        If LeggiOggettoCompatibileConTipoProblema(NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamata.Postazione, SIDPostazione) Then
            NumeroOggettiCompatibiliConTipoProblema_internal = NumeroOggettiCompatibiliConTipoProblema_internal + 1
            cell.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_TIPO_PROBLEMA3)
            cell.Testo = My.Resources.OK
        Else
            cell.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            cell.Testo = My.Resources.Non_compatibile
            cell.ColoreTesto = Brushes.Red
        End If

        If rowIndex <= GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False) Then
            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Enterprise-service row for the compatibility grid, queried with
    ''' TipoOggettoChiamata.SERVIZIO_ENTERPRISE.
    ''' </summary>
    Public Sub Panel05_AggiungiRigaTabellaServiziEnterpriseCompatibiliConTipoProblemaSelezionato(ByVal SIDServizioEnterprise As Guid)

        Dim Icona As New Icone()
        Dim rowIndex As Integer
        Dim cell As DataGridViewImageAndTextCell

        '*** Aggiunge la riga all'interno della griglia
        Dim row As DataGridViewRow
        rowIndex = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows.Add()
        row = GrigliaOggettiCompatibiliConTipoProblemaSelezionato.Rows(rowIndex)

        Dim cell3 As DataGridViewImageAndTextCell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato(ColonnaDescrizioneOggetto_internal.Index, rowIndex)

        cell3.Immagine = Icona.ImageListDinamica.Images(Icona.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise))
        cell3.Testo = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise)
        cell = GrigliaOggettiCompatibiliConTipoProblemaSelezionato(ColonnaErroreCompatibilità_internal.Index, rowIndex)
        If LeggiOggettoCompatibileConTipoProblema(NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamata.SERVIZIO_ENTERPRISE, SIDServizioEnterprise) Then
            NumeroOggettiCompatibiliConTipoProblema_internal = NumeroOggettiCompatibiliConTipoProblema_internal + 1
            cell.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_TIPO_PROBLEMA3)
            cell.Testo = My.Resources.OK
        Else
            cell.Immagine = Icona.ImageListDinamica.Images(Icona.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
            cell.Testo = My.Resources.Non_compatibile
            cell.ColoreTesto = Brushes.Red
        End If

        If rowIndex <= GrigliaOggettiCompatibiliConTipoProblemaSelezionato.FirstDisplayedScrollingRowIndex + GrigliaOggettiCompatibiliConTipoProblemaSelezionato.DisplayedRowCount(False) Then
            GrigliaOggettiCompatibiliConTipoProblemaSelezionato.AutoResizeColumns()
        End If

    End Sub


#End Region


#Region "Funzioni Public Panel06_CaricaAutorizzazioniSupportoEsterno"


    ''' <summary>
    ''' Reads which external-support choices the selected problem type allows, enables the three
    ''' radio buttons to match and pre-checks one. Returns True when the permission read succeeded;
    ''' on False all three options are disabled and the supplier selector is hidden.
    ''' </summary>
    Public Function Panel06_CaricaAutorizzazioniSupportoEsterno() As Boolean

        ' The three flags start False and are handed to the server read, so any flag it does not
        ' set to True counts as denied.
        Dim PermessoNessunFornitoreEContrattoTipoProblema As Boolean = False
        Dim PermessoAltroFornitoreEContrattoTipoProblema As Boolean = False
        Dim PermessoFornitoreEContrattoPredefinitoOggettoTipoProblema As Boolean = False
        ' The problem-type SIDs here come from the _internal fields, not from
        ' ControlloSelezioneTipoProblema as in the Panel05 checks.
        Panel06_CaricaAutorizzazioniSupportoEsterno = ModuliComuni_internal.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal, PermessoNessunFornitoreEContrattoTipoProblema, PermessoAltroFornitoreEContrattoTipoProblema, PermessoFornitoreEContrattoPredefinitoOggettoTipoProblema)

        If Panel06_CaricaAutorizzazioniSupportoEsterno Then
            'autorizzazioni sono state correttamente verificate sul server

            If PermessoNessunFornitoreEContrattoTipoProblema Then
                'l'utente possiede il permesso per il supporto interno
                RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = True
            Else
                RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = False
            End If

            ' The predefined-object option needs both the other-supplier flag and its own flag, so
            ' it can be enabled only when the specify-supplier option is. Example: flags none
            ' True, other False, predefined True leave "none" enabled and both supplier options
            ' disabled.
            If PermessoAltroFornitoreEContrattoTipoProblema Then
                RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = True
                If PermessoFornitoreEContrattoPredefinitoOggettoTipoProblema Then
                    RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = True
                Else
                    RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
                End If
            Else
                RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
                RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False
            End If

            ' Checks the first enabled option in the order predefined, specify, none; if no option
            ' is enabled, no Checked value changes here. In the example above only "none" is
            ' enabled, so it is checked and the supplier selector is hidden below.
            If RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled Then
                RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Checked = True
            ElseIf RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled Then
                RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Checked = True
            ElseIf RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled Then
                RadioButtonSupportoEsternoNessunFornitoreEContratto.Checked = True
            End If

            ' Hides the supplier and contract selector when neither supplier option is available;
            ' this function never makes it visible again.
            If Not RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled And Not RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled Then
                'nasconde inizialmente il controllo per la selezione dell'altro fornitore e contratto, almeno fino al passo successivo
                ControlloSelezioneFornitoreEContratto.Visible = False
            End If

            If Not RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled Then
                'nasconde inizialmente il pannello per la selezione dell'altro fornitore e contratto, almeno fino al passo successivo
                ControlloSelezioneFornitoreEContratto.Visible = False
                Exit Function
            End If
        Else
            'autorizzazioni non sono state correttamente verificate sul server
            RadioButtonSupportoEsternoNessunFornitoreEContratto.Enabled = False
            RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Enabled = False
            RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Enabled = False
            'nasconde inizialmente il controllo per la selezione dell'altro fornitore e contratto, almeno fino al passo successivo
            ControlloSelezioneFornitoreEContratto.Visible = False
        End If

    End Function

#End Region

#Region "Funzioni Public Panel07_CaricaAutorizzazioniSupportoInterno"


    ''' <summary>
    ''' Reads internal-support permissions for the selected problem type and sets up the
    ''' support-group radio buttons, returning whether the server read succeeded. When the read
    ''' fails, no radio button is touched.
    ''' </summary>
    Public Function Panel07_CaricaAutorizzazioniSupportoInterno() As Boolean

        ' All three flags start False, so any permission the server read does not set counts as
        ' denied.
        Dim PermessoGruppoSupportoTipoProblema As Boolean = False
        Dim PermessoAltroGruppoSupportoTipoProblema As Boolean = False
        Dim PermessoGruppoSupportoPredefinitoOggettoTipoProblema As Boolean = False
        Panel07_CaricaAutorizzazioniSupportoInterno = ModuliComuni_internal.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), SIDOrganizzazione_internal, SIDTipoProblema1Selezionato_internal, SIDTipoProblema2Selezionato_internal, SIDTipoProblema3Selezionato_internal, PermessoGruppoSupportoTipoProblema, PermessoAltroGruppoSupportoTipoProblema, PermessoGruppoSupportoPredefinitoOggettoTipoProblema)

        If Panel07_CaricaAutorizzazioniSupportoInterno Then
            'autorizzazioni sono state correttamente verificate sul server

            If PermessoGruppoSupportoTipoProblema Then
                'l'utente possiede il permesso per il supporto interno
                RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = True
            Else
                RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled = False
            End If

            ' Pre-checks the object's default group when it is allowed; otherwise falls back to
            ' the specify-a-group option, whose Enabled state is not set in this function and so
            ' is whatever it already was. If neither is enabled, nothing is checked.
            If RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Enabled Then
                RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Checked = True
                Exit Function
            ElseIf RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Enabled Then
                RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Checked = True
            End If

        End If

    End Function

#End Region

    Private Sub ControlloTipoProblema_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ControlloSelezioneTipoProblema.Load
    End Sub

End Class
