' Shows and edits the dependency links of one ticket in two grids. The principal grid lists the
' tickets the current ticket depends on, and the dependent grid lists the tickets that depend on
' it. Both are read from StoricoChiamateChiamateDipendenti using the same key of organization,
' ticket type, year and number. CaricaDati stores that key and three problem-type ids, builds the
' grid columns once and asks RenderizzaControllo to load, which happens only while the control is
' visible and flagged for update. Adding opens FormAggiungiChiamataDipendente and then reloads one
' grid. Removing asks for confirmation and a workinfo, calls the removal procedure with the
' principal ticket first and the dependent second, and then drops the row locally.
Option Explicit On
Option Strict On

Imports System
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

''' <summary>
''' User control built on a base class that supplies the connection settings, the current ticket key
''' (the _inherited fields), the state flags and the two events raised after changes; every method
''' here reads its key from those inherited fields, so CaricaDati must have run first.
''' </summary>
Public Class ControlloChiamataEreditatoCollegamentiTraChiamate350

#Region " Variabili relative ai tipi di problema "
    '-------------------------------
    Private SIDTipoProblema1_internal As Guid
    ''' <summary>
    ''' The three problem-type ids are only stored by CaricaDati and handed unchanged to
    ''' FormAggiungiChiamataDipendente by both add paths; nothing else in this class reads them.
    ''' </summary>
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid
    '-------------------------------

#End Region

#Region " Dichiarazione costanti relative alle colonne delle due tabelle "
    ''' <summary>
    ''' Column names are shared by both grids, so the same constant finds the same logical column in
    ''' either table; every cell write goes through Columns(name).Index or Cells(name), which keeps
    ''' the code independent of the order in which columns are added.
    ''' </summary>
    Private COLONNA_CODICE_TIPO_CHIAMATA As String = "ColonnaCodiceTipoChiamata"
    Private COLONNA_ANNO_RIFERIMENTO As String = "ColonnaAnnoRiferimento"
    Private COLONNA_NUMERO_CHIAMATA As String = "ColonnaNumeroChiamata"
    Private COLONNA_DATA_MODIFICA As String = "ColonnaDataModifica"
    Private COLONNA_LOGIN_OPERATORE_MODIFICA As String = "ColonnaLoginOperatoreModifica"
#End Region

#Region " Attributi delle colonne di chiamata "

    ''' <summary>
    ''' Column objects of the principal grid, created in CaricaIntestazioneTabellaChiamatePrincipali
    ''' and kept only as the source of the grid's columns.
    ''' </summary>
    Private TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal As DataGridViewTextBoxColumn
    Private TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal As DataGridViewTextBoxColumn
    Private TabellaChiamatePrincipaliColonnaNumeroChiamata_internal As DataGridViewTextBoxColumn
    Private TabellaChiamatePrincipaliColonnaDataModifica_internal As DataGridViewTextBoxColumn
    Private TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Column objects of the dependent grid, built the same way by
    ''' CaricaIntestazioneTabellaChiamateDipendenti.
    ''' </summary>
    Private TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal As DataGridViewTextBoxColumn
    Private TabellaChiamateDipendentiColonnaAnnoRiferimento_internal As DataGridViewTextBoxColumn
    Private TabellaChiamateDipendentiColonnaNumeroChiamata_internal As DataGridViewTextBoxColumn
    Private TabellaChiamateDipendentiColonnaDataModifica_internal As DataGridViewTextBoxColumn
    Private TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal As DataGridViewTextBoxColumn

#End Region


#Region " Metodi di impostazione del form "


    ''' <summary>
    ''' Entry point: records the whole ticket context, then renders. Calling it again with another
    ''' ticket replaces the key and forces a reload, because the update flag is set before
    ''' RenderizzaControllo runs.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatusChiamata As StatusChiamata, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

        'Chiamata al metodo della classe base:
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Setting the flag before rendering ensures the tables are re-read even if the control was
        ' already loaded; if the control is hidden the flag stays True and the load happens on the
        ' first RenderizzaControllo call made while it is visible.
        SwControlloDaAggiornare_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' Columns are built only when a grid has none, so repeated CaricaDati calls do not add a
        ' second set of five columns; the loaders rely on these columns existing before any row is
        ' written.
        If DataGridViewChiamatePrincipali.Columns.Count = 0 Then CaricaIntestazioneTabellaChiamatePrincipali()
        If DataGridViewChiamateDipendenti.Columns.Count = 0 Then CaricaIntestazioneTabellaChiamateDipendenti()

        RenderizzaControllo()

    End Sub


    ''' <summary>
    ''' Loads both grids only when three conditions hold: the control is visible, it is initialized,
    ''' and the update flag is set. An uninitialized control just shows the warning label.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo() 'Chiamata al metodo della classe base

        If SwControlloVisibile_inherited Then

            ' The loading flag brackets the whole render so other code of the base class can tell
            ' a load is in progress; it is reset at the end whether or not anything was loaded.
            SwControlloInCaricamento_inherited = True

            If Not SwControlloInizializzato_inherited Then
                LabelControlloNonInizializzato.Visible = True
            Else
                LabelControlloNonInizializzato.Visible = False
                If SwControlloDaAggiornare_inherited Then
                    If SwDebug_inherited Then MsgBox("Render! " & Me.Name)

                    ' Principal grid first, then dependent grid; each opens its own connection, so
                    ' a failure in one does not stop the other from loading.
                    CaricaTabellaChiamatePrincipali()
                    CaricaTabellaChiamateDipendenti()

                    ' Buttons and grids are enabled only for the six statuses listed; every other
                    ' StatusChiamata value leaves the links visible but read-only, including the
                    ' context menu actions that depend on the grid being enabled.
                    Select Case StatusChiamata_inherited
                        Case StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.APERTA_APPROVATA
                            'Se aperta, lavorata, sospesa, accettata, conclusa o rifiutata:
                            'Abilito tutti i bottoni

                            DataGridViewChiamatePrincipali.Enabled = True
                            ButtonAggiungiChiamataPrincipale.Enabled = True
                            ButtonRimuoviChiamataPrincipale.Enabled = True

                            DataGridViewChiamateDipendenti.Enabled = True
                            ButtonAggiungiChiamataDipendente.Enabled = True
                            ButtonRimuoviChiamataDipendente.Enabled = True

                        Case Else
                            'Tutti gli altri casi:
                            'disabilito i bottoni

                            DataGridViewChiamatePrincipali.Enabled = False
                            ButtonAggiungiChiamataPrincipale.Enabled = False
                            ButtonRimuoviChiamataPrincipale.Enabled = False

                            DataGridViewChiamateDipendenti.Enabled = False
                            ButtonAggiungiChiamataDipendente.Enabled = False
                            ButtonRimuoviChiamataDipendente.Enabled = False

                    End Select

                    ' The flag is cleared only after a completed load, so a render that finds the
                    ' control hidden or uninitialized leaves the reload pending.
                    SwControlloDaAggiornare_inherited = False

                End If
            End If

            SwControlloInCaricamento_inherited = False

        End If

    End Sub

    ''' <summary>
    ''' On load, the labels are localized and a tab order is assigned in layout order. The counter
    ''' gives 0 to the principal table layout, 1 to the principal grid, and so on up to 9 for the
    ''' map button.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoGenealogia350_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()

        LabelElencoChiamatePrincipali.BackColor = Color.Transparent
        LabelElencoChiamateDipendenti.BackColor = Color.Transparent

        Dim i As Integer = 0

        TableLayoutTabellaPrincipale.TabIndex = i : i += 1
        DataGridViewChiamatePrincipali.TabIndex = i : i += 1
        ControlloTabellaBottoniChiamatePrincipali.TabIndex = i : i += 1
        ButtonAggiungiChiamataPrincipale.TabIndex = i : i += 1
        ButtonRimuoviChiamataPrincipale.TabIndex = i : i += 1
        DataGridViewChiamateDipendenti.TabIndex = i : i += 1
        ControlloTabellaBottoniChiamateDipendenti.TabIndex = i : i += 1
        ButtonAggiungiChiamataDipendente.TabIndex = i : i += 1
        ButtonRimuoviChiamataDipendente.TabIndex = i : i += 1
        ButtonMostraMappa.TabIndex = i
    End Sub

#End Region

#Region " Funzione di globalizzazione delle stringhe "

    ''' <summary>
    ''' Fills the visible texts from the resource strings; the add and remove menu items of both
    ''' grids share the same two resources.
    ''' </summary>
    Sub GlobalizzaControlli()
        LabelElencoChiamatePrincipali.Text = My.Resources.Lista_dei_ticket_principali
        LabelElencoChiamateDipendenti.Text = My.Resources.Lista_dei_ticket_dipendenti

        ToolStripMenuItemChiamatePrincipaliAggiungi.Text = My.Resources.Aggiungi
        ToolStripMenuItemChiamatePrincipaliRimuovi.Text = My.Resources.Rimuovi

        ToolStripMenuItemChiamateDipendentiAggiungi.Text = My.Resources.Aggiungi
        ToolStripMenuItemChiamateDipendentiRimuovi.Text = My.Resources.Rimuovi
    End Sub
#End Region

#Region " Gestione dei bottoni e dei menu contestuali "


    ''' <summary>
    ''' The button and context-menu handlers of each grid all delegate to the same four methods, so
    ''' behaviour is changed in one place per action.
    ''' </summary>
    Private Sub ButtonAggiungiChiamataPrincipale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiChiamataPrincipale.Click
        AggiungiChiamataPrincipale()
    End Sub

    Private Sub ButtonRimuoviChiamataPrincipale_Click(sender As Object, e As EventArgs) Handles ButtonRimuoviChiamataPrincipale.Click
        RimuoviChiamataPrincipale()
    End Sub


    Private Sub ToolStripMenuItemChiamatePrincipaliAggiungi_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemChiamatePrincipaliAggiungi.Click
        AggiungiChiamataPrincipale()
    End Sub

    Private Sub ToolStripMenuItemChiamatePrincipaliRimuovi_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemChiamatePrincipaliRimuovi.Click
        RimuoviChiamataPrincipale()
    End Sub

    Private Sub ButtonAggiungiChiamataDipendente_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiChiamataDipendente.Click
        AggiungiChiamataDipendente()
    End Sub

    Private Sub ButtonRimuoviChiamataDipendente_Click(sender As Object, e As EventArgs) Handles ButtonRimuoviChiamataDipendente.Click
        RimuoviChiamataDipendente()
    End Sub

    ''' <summary>
    ''' Opens the flow diagram with the current ticket context and its status; nothing is reloaded
    ''' after the dialog closes.
    ''' </summary>
    Private Sub ButtonMostraMappa_Click(sender As Object, e As EventArgs) Handles ButtonMostraMappa.Click
        Dim Dlg As New FormDiagrammaDiFlussoChiamateDipendenti()
        Dlg.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, StatusChiamata_inherited)
    End Sub

    Private Sub ToolStripMenuItemChiamateDipendentiAggiungi_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemChiamateDipendentiAggiungi.Click
        AggiungiChiamataDipendente()
    End Sub

    Private Sub ToolStripMenuItemChiamateDipendentiRimuovi_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemChiamateDipendentiRimuovi.Click
        RimuoviChiamataDipendente()
    End Sub

    ''' <summary>
    ''' Uses the same dialog as AggiungiChiamataDipendente; the only difference in the call is the
    ''' last argument, False here and True there.
    ''' </summary>
    Private Sub AggiungiChiamataPrincipale()
        Dim DlgFormAggiungiChiamataDipendente As New FormAggiungiChiamataDipendente()

        DlgFormAggiungiChiamataDipendente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, False)

        ' The dialog's outcome is not checked: the principal grid is always re-read from the
        ' database and both base events are always raised, even if the user cancelled.
        CaricaTabellaChiamatePrincipali()
        'Reimposto lo status della chiamata:
        EseguiEventoClasseBaseCambiaStatoChiamata()
        'Forzo la generazione dell'evento in modo da far aggiornare la lista delle note e scritture:
        EseguiEventoClasseBaseListaNoteModificata()

    End Sub

    ''' <summary>
    ''' Removes the link where the selected row is the principal ticket and the current ticket is
    ''' the dependent.
    ''' </summary>
    Private Sub RimuoviChiamataPrincipale()
        Dim Dlg As New FormInserimentoWorkinfo350

        Dim _Err As Boolean = False
        Dim _WorkinfoAperto As String
        Dim _SwAddebito As Boolean

        Dim ChiamataPrincipale As OggettoChiamata350

        ' With no current row, CurrentRow is Nothing and the cast throws; the exception is caught
        ' and turned into _Err, so the method silently does nothing.
        Try
            ChiamataPrincipale = DirectCast(DataGridViewChiamatePrincipali.CurrentRow.Tag, OggettoChiamata350)
        Catch ex As Exception
            _Err = True
        End Try

        ' A row without a Tag makes ChiamataPrincipale Nothing and stops the removal. For example,
        ' the single ACCESSO_NEGATO row shown after a failed query carries no Tag and therefore
        ' cannot be removed.
        If (Not _Err) AndAlso DataGridViewChiamatePrincipali.CurrentRow.Index >= 0 AndAlso ChiamataPrincipale IsNot Nothing Then

            ' AndAlso makes the workinfo dialog appear only after the user answers Yes; the two
            ' variables handed to that dialog are the ones then passed to the removal procedure,
            ' and a False result from the dialog cancels everything.
            If MsgBox(My.Resources.Confermi_la_rimozione_del_collegamento, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes AndAlso Dlg.ShowDialogConDati(_WorkinfoAperto, _SwAddebito, False) Then

                ' The procedure takes the principal key first and the dependent key second, so
                ' here the selected row's key comes before the current ticket's key;
                ' RimuoviChiamataDipendente passes the same two keys in the opposite order.
                LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataRimuoviChiamataDipendente_ASYNC(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited,
                                                                                                    ChiamataPrincipale.SIDTipoChiamata, ChiamataPrincipale.AnnoRiferimento, ChiamataPrincipale.NumeroChiamata,
                                                                                                    SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited,
                                                                                                    _WorkinfoAperto, _SwAddebito)

                ' ErroreProcedura and DescrizioneErrore are read from LogiXSP_inherited right
                ' after the call, so they reflect this removal only if nothing else uses that
                ' object in between.
                If Not LogiXSP_inherited.ErroreProcedura Then
                    ' On success the row is removed from the grid directly instead of reloading
                    ' the table, so the grid changes only by that one row.
                    DataGridViewChiamatePrincipali.Rows.Remove(DataGridViewChiamatePrincipali.CurrentRow)
                    'Reimposto lo status della chiamata:
                    EseguiEventoClasseBaseCambiaStatoChiamata()
                    'Forzo la generazione dell'evento in modo da far aggiornare la lista delle note e scritture:
                    EseguiEventoClasseBaseListaNoteModificata()
                    MsgBox(My.Resources.La_relazione_di_dipendenza_tra_ticket_è_stata_rimossa_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Else
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirror of AggiungiChiamataPrincipale with True as the last argument; only the dependent grid
    ''' is reloaded afterwards, and the events are raised regardless of what the dialog did.
    ''' </summary>
    Private Sub AggiungiChiamataDipendente()
        Dim DlgFormAggiungiChiamataDipendente As New FormAggiungiChiamataDipendente()

        DlgFormAggiungiChiamataDipendente.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, True)

        CaricaTabellaChiamateDipendenti()
        'Reimposto lo status della chiamata:
        EseguiEventoClasseBaseCambiaStatoChiamata()
        'Forzo la generazione dell'evento in modo da far aggiornare la lista delle note e scritture:
        EseguiEventoClasseBaseListaNoteModificata()
    End Sub


    ''' <summary>
    ''' Removes the link where the current ticket is the principal and the selected row is the
    ''' dependent; the checks and dialogs are the same as in RimuoviChiamataPrincipale.
    ''' </summary>
    Private Sub RimuoviChiamataDipendente()
        Dim Dlg As New FormInserimentoWorkinfo350

        Dim _Err As Boolean = False
        Dim _WorkinfoAperto As String
        Dim _SwAddebito As Boolean

        Dim ChiamataDipendente As OggettoChiamata350

        Try
            ChiamataDipendente = DirectCast(DataGridViewChiamateDipendenti.CurrentRow.Tag, OggettoChiamata350)
        Catch ex As Exception
            _Err = True
        End Try

        ' CurrentRow.Index is evaluated only when the cast succeeded, which already proves
        ' CurrentRow is not Nothing.
        If (Not _Err) AndAlso DataGridViewChiamateDipendenti.CurrentRow.Index >= 0 AndAlso ChiamataDipendente IsNot Nothing Then

            If MsgBox(My.Resources.Confermi_la_rimozione_del_collegamento, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes AndAlso Dlg.ShowDialogConDati(_WorkinfoAperto, _SwAddebito, False) Then

                ' Current ticket key first as principal, selected row's key second as dependent,
                ' matching the direction of the rows shown in the dependent grid.
                LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataRimuoviChiamataDipendente_ASYNC(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited,
                                                                                                    SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited,
                                                                                                    ChiamataDipendente.SIDTipoChiamata, ChiamataDipendente.AnnoRiferimento, ChiamataDipendente.NumeroChiamata,
                                                                                                    _WorkinfoAperto, _SwAddebito)

                If Not LogiXSP_inherited.ErroreProcedura Then
                    ' The same success path as the principal removal: drop the row, raise the
                    ' status and notes events, confirm to the user.
                    DataGridViewChiamateDipendenti.Rows.Remove(DataGridViewChiamateDipendenti.CurrentRow)
                    'Reimposto lo status della chiamata:
                    EseguiEventoClasseBaseCambiaStatoChiamata()
                    'Forzo la generazione dell'evento in modo da far aggiornare la lista delle note e scritture:
                    EseguiEventoClasseBaseListaNoteModificata()
                    MsgBox(My.Resources.La_relazione_di_dipendenza_tra_ticket_è_stata_rimossa_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Else
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If

        End If

    End Sub


#End Region

#Region " Gestione della tabella principale "

    ''' <summary>
    ''' Builds the five text columns of the principal grid in display order: type, year, number,
    ''' modification date, operator. Every column sizes to all its cells.
    ''' </summary>
    Private Sub CaricaIntestazioneTabellaChiamatePrincipali()

        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal = New DataGridViewTextBoxColumn()
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal = New DataGridViewTextBoxColumn()
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal = New DataGridViewTextBoxColumn()
        TabellaChiamatePrincipaliColonnaDataModifica_internal = New DataGridViewTextBoxColumn()
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn()

        ' Selection colours are set here from system colours; the loader switches
        ' SelectionBackColor to white for the error row and back to Highlight on the next
        ' successful query.
        DataGridViewChiamatePrincipali.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
        DataGridViewChiamatePrincipali.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText

        '###
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.ValueType = "".GetType()
        ' Font.Style Or FontStyle.Regular leaves the grid's style unchanged because Regular is 0.
        ' For example, a Bold grid font gives Bold Or Regular, which is still Bold.
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamatePrincipali.Font, DataGridViewChiamatePrincipali.Font.Style Or FontStyle.Regular)
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Format = ""
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.HeaderText = My.Resources.Tipo
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.Name = COLONNA_CODICE_TIPO_CHIAMATA
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.Visible = True
        TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamatePrincipali.Columns.Add(TabellaChiamatePrincipaliColonnaCodiceTipoChiamata_internal)

        '###
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.ValueType = "".GetType()
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamatePrincipali.Font, DataGridViewChiamatePrincipali.Font.Style Or FontStyle.Regular)
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.DefaultCellStyle.Format = ""
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.HeaderText = My.Resources.Anno
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.Name = COLONNA_ANNO_RIFERIMENTO
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.Visible = True
        TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamatePrincipali.Columns.Add(TabellaChiamatePrincipaliColonnaAnnoRiferimento_internal)

        '###
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.ValueType = "".GetType()
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamatePrincipali.Font, DataGridViewChiamatePrincipali.Font.Style Or FontStyle.Regular)
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.DefaultCellStyle.Format = ""
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.HeaderText = My.Resources.Numero
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.Name = COLONNA_NUMERO_CHIAMATA
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.Visible = True
        TabellaChiamatePrincipaliColonnaNumeroChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamatePrincipali.Columns.Add(TabellaChiamatePrincipaliColonnaNumeroChiamata_internal)

        '###
        TabellaChiamatePrincipaliColonnaDataModifica_internal.ValueType = "".GetType()
        TabellaChiamatePrincipaliColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamatePrincipali.Font, DataGridViewChiamatePrincipali.Font.Style Or FontStyle.Regular)
        ' The date column is the only one with a format string, taken from the registry settings
        ' exposed by the base class; all other columns use an empty format.
        TabellaChiamatePrincipaliColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_inherited.FormatoDataOraLunga
        TabellaChiamatePrincipaliColonnaDataModifica_internal.HeaderText = My.Resources.Data
        TabellaChiamatePrincipaliColonnaDataModifica_internal.Name = COLONNA_DATA_MODIFICA
        TabellaChiamatePrincipaliColonnaDataModifica_internal.Visible = True
        TabellaChiamatePrincipaliColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamatePrincipali.Columns.Add(TabellaChiamatePrincipaliColonnaDataModifica_internal)

        '###
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.ValueType = "".GetType()
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamatePrincipali.Font, DataGridViewChiamatePrincipali.Font.Style Or FontStyle.Regular)
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.HeaderText = My.Resources.Operatore
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.Name = COLONNA_LOGIN_OPERATORE_MODIFICA
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.Visible = True
        TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamatePrincipali.Columns.Add(TabellaChiamatePrincipaliColonnaLoginOperatoreModifica_internal)

    End Sub

    ''' <summary>
    ''' Fills the principal grid with the tickets on which the current ticket depends. The query
    ''' matches the current key against the ChiamataDipendente columns and returns the other side of
    ''' each link.
    ''' </summary>
    Private Sub CaricaTabellaChiamatePrincipali()

        Dim _SQLConnection As SqlConnection
        Dim _SQLCmd As SqlCommand
        Dim _SQLRead As SqlDataReader
        Dim _Err As Boolean = False
        Dim _MsgErr As String = ""

        Dim _SQLQuery As String
        Dim _SQLQueryErr As String = ""
        Dim _Riga As Integer = 0

        ' A new connection is opened on every load and closed at the end of the method.
        _SQLConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            _SQLConnection.Open()
        Catch ex As Exception
            _Err = True
            _MsgErr = ex.Message
            ' If the connection fails, the grid is left empty and the user sees the exception
            ' text; the rest of the method is skipped.
            DataGridViewChiamatePrincipali.Rows.Clear()
            MsgBox(_MsgErr, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not _Err Then

            ' Rows are cleared here after the connection opens. If Open fails, the grid is
            ' cleared and the error is shown in a message.
            DataGridViewChiamatePrincipali.Rows.Clear()
            ' This resets the selection colour that the error branch below may have set to white
            ' on an earlier load.
            DataGridViewChiamatePrincipali.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight

            ' The five selected columns must stay in this order: the reader loop reads them by
            ' position as Guid, Int16, Int32, DateTime and String.
            _SQLQueryErr = "Select SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, DataModifica, suser_sname(SIDOperatoreModifica)"
            _SQLQueryErr &= " from StoricoChiamateChiamateDipendenti"
            _SQLQueryErr &= " where SIDOrganizzazione = @SIDOrganizzazione"
            _SQLQueryErr &= "   and SIDTipoChiamataChiamataDipendente = @SIDTipoChiamata"
            _SQLQueryErr &= "   and AnnoRiferimentoChiamataDipendente = @AnnoRiferimento"
            _SQLQueryErr &= "   and NumeroChiamataChiamataDipendente = @NumeroChiamata"

            _SQLQuery = _SQLQueryErr

            _SQLCmd = New SqlCommand(_SQLQuery, _SQLConnection)
            ' Parameter types follow the key fields: a uniqueidentifier for the two ids, a
            ' smallint for the year (a Short) and an int for the number.
            _SQLCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_inherited
            _SQLCmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier).Value = SIDTipoChiamata_inherited
            _SQLCmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = AnnoRiferimento_inherited
            _SQLCmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = NumeroChiamata_inherited

            Try

                ' A failure here is not shown in a message box. It is shown in the grid by the
                ' Else branch below, which fills one row with ACCESSO_NEGATO and the error text.
                _SQLRead = _SQLCmd.ExecuteReader()

            Catch ex As Exception

                _MsgErr = ex.Message
                _Err = True

            End Try

            If Not _Err Then

                With _SQLRead

                    ' With no rows, the grid stays empty after the clear above and only the reader
                    ' is closed.
                    If .HasRows Then

                        Dim _SIDTipoChiamata As Guid
                        Dim _AnnoRiferimento As Short
                        Dim _NumeroChiamata As Integer
                        Dim _DataModifica As DateTime
                        Dim _LoginOperatoreModifica As String


                        Dim _NColonna As Integer

                        While .Read()

                            ' The column counter restarts at zero for each record, so positions 0
                            ' to 4 map onto the five selected columns.
                            _NColonna = 0

                            _SIDTipoChiamata = .GetGuid(_NColonna) : _NColonna += 1
                            _AnnoRiferimento = .GetInt16(_NColonna) : _NColonna += 1
                            _NumeroChiamata = .GetInt32(_NColonna) : _NColonna += 1
                            _DataModifica = .GetDateTime(_NColonna) : _NColonna += 1
                            ' suser_sname may yield NULL, and GetString throws on a NULL value;
                            ' the catch turns that, or any other read failure, into an empty
                            ' operator name.
                            Try
                                _LoginOperatoreModifica = .GetString(_NColonna).Trim()
                            Catch ex As System.Exception
                                _LoginOperatoreModifica = ""
                            End Try

                            ' Rows.Add returns the index of the new row, which is used both for
                            ' the Tag and for every cell write below.
                            _Riga = DataGridViewChiamatePrincipali.Rows.Add()

                            'Assegno come Tag della riga una copia dell'oggetto dati:
                            DataGridViewChiamatePrincipali.Rows(_Riga).Tag = New OggettoChiamata350(SIDOrganizzazione_inherited, _SIDTipoChiamata, _AnnoRiferimento, _NumeroChiamata)

                            ' The type code is looked up once for each row read, using the
                            ' connection settings and the type id of that row.
                            DataGridViewChiamatePrincipali.Item(DataGridViewChiamatePrincipali.Columns(COLONNA_CODICE_TIPO_CHIAMATA).Index, _Riga).Value = ModuliComuni_inherited.LeggiCodiceTipoChiamata(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, _SIDTipoChiamata)
                            DataGridViewChiamatePrincipali.Item(DataGridViewChiamatePrincipali.Columns(COLONNA_ANNO_RIFERIMENTO).Index, _Riga).Value = _AnnoRiferimento
                            DataGridViewChiamatePrincipali.Item(DataGridViewChiamatePrincipali.Columns(COLONNA_NUMERO_CHIAMATA).Index, _Riga).Value = _NumeroChiamata
                            DataGridViewChiamatePrincipali.Item(DataGridViewChiamatePrincipali.Columns(COLONNA_DATA_MODIFICA).Index, _Riga).Value = _DataModifica
                            DataGridViewChiamatePrincipali.Item(DataGridViewChiamatePrincipali.Columns(COLONNA_LOGIN_OPERATORE_MODIFICA).Index, _Riga).Value = _LoginOperatoreModifica

                        End While

                    End If

                    .Close()

                End With

            Else

                ' Error display: a single row with no Tag, with ACCESSO_NEGATO in the type and
                ' year cells and the exception message in the number cell. The white selection
                ' background keeps the row from looking selected.
                DataGridViewChiamatePrincipali.Rows.Clear()

                DataGridViewChiamatePrincipali.DefaultCellStyle.SelectionBackColor = Color.White

                _Riga = DataGridViewChiamatePrincipali.Rows.Add()

                With DataGridViewChiamatePrincipali.Rows(_Riga)

                    With .Cells(COLONNA_CODICE_TIPO_CHIAMATA)
                        .Value = My.Resources.ACCESSO_NEGATO
                        .Style.Font = New Font(DataGridViewChiamatePrincipali.Font, FontStyle.Bold)
                        .Style.SelectionForeColor = Color.Red
                    End With

                    With .Cells(COLONNA_ANNO_RIFERIMENTO)
                        .Value = My.Resources.ACCESSO_NEGATO
                        .Style.Font = New Font(DataGridViewChiamatePrincipali.Font, FontStyle.Bold)
                        .Style.SelectionForeColor = Color.Red
                    End With

                    With .Cells(COLONNA_NUMERO_CHIAMATA)
                        .Value = _MsgErr
                        .Style.SelectionForeColor = Color.Black
                    End With

                End With

            End If
        End If
        ' Reached on every path, including a failed Open; the reader was already closed in the
        ' success branch.
        _SQLConnection.Close()
    End Sub

    ''' <summary>
    ''' Same five columns as the principal grid, with the same names, fonts, formats and header
    ''' resources, built for the dependent grid.
    ''' </summary>
    Private Sub CaricaIntestazioneTabellaChiamateDipendenti()
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal = New DataGridViewTextBoxColumn()
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal = New DataGridViewTextBoxColumn()
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal = New DataGridViewTextBoxColumn()
        TabellaChiamateDipendentiColonnaDataModifica_internal = New DataGridViewTextBoxColumn()
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn()

        DataGridViewChiamateDipendenti.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
        DataGridViewChiamateDipendenti.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText

        '###
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.ValueType = "".GetType()
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamateDipendenti.Font, DataGridViewChiamateDipendenti.Font.Style Or FontStyle.Regular)
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.DefaultCellStyle.Format = ""
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.HeaderText = My.Resources.Tipo
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.Name = COLONNA_CODICE_TIPO_CHIAMATA
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.Visible = True
        TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamateDipendenti.Columns.Add(TabellaChiamateDipendentiColonnaCodiceTipoChiamata_internal)

        '###
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.ValueType = "".GetType()
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamateDipendenti.Font, DataGridViewChiamateDipendenti.Font.Style Or FontStyle.Regular)
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.DefaultCellStyle.Format = ""
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.HeaderText = My.Resources.Anno
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.Name = COLONNA_ANNO_RIFERIMENTO
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.Visible = True
        TabellaChiamateDipendentiColonnaAnnoRiferimento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamateDipendenti.Columns.Add(TabellaChiamateDipendentiColonnaAnnoRiferimento_internal)

        '###
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.ValueType = "".GetType()
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamateDipendenti.Font, DataGridViewChiamateDipendenti.Font.Style Or FontStyle.Regular)
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.DefaultCellStyle.Format = ""
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.HeaderText = My.Resources.Numero
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.Name = COLONNA_NUMERO_CHIAMATA
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.Visible = True
        TabellaChiamateDipendentiColonnaNumeroChiamata_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamateDipendenti.Columns.Add(TabellaChiamateDipendentiColonnaNumeroChiamata_internal)

        '###
        TabellaChiamateDipendentiColonnaDataModifica_internal.ValueType = "".GetType()
        TabellaChiamateDipendentiColonnaDataModifica_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamateDipendenti.Font, DataGridViewChiamateDipendenti.Font.Style Or FontStyle.Regular)
        TabellaChiamateDipendentiColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_inherited.FormatoDataOraLunga
        TabellaChiamateDipendentiColonnaDataModifica_internal.HeaderText = My.Resources.Data
        TabellaChiamateDipendentiColonnaDataModifica_internal.Name = COLONNA_DATA_MODIFICA
        TabellaChiamateDipendentiColonnaDataModifica_internal.Visible = True
        TabellaChiamateDipendentiColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamateDipendenti.Columns.Add(TabellaChiamateDipendentiColonnaDataModifica_internal)

        '###
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.ValueType = "".GetType()
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New Font(DataGridViewChiamateDipendenti.Font, DataGridViewChiamateDipendenti.Font.Style Or FontStyle.Regular)
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.HeaderText = My.Resources.Operatore
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.Name = COLONNA_LOGIN_OPERATORE_MODIFICA
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.Visible = True
        TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewChiamateDipendenti.Columns.Add(TabellaChiamateDipendentiColonnaLoginOperatoreModifica_internal)

    End Sub

    ''' <summary>
    ''' Fills the dependent grid with the tickets that depend on the current ticket. The query
    ''' matches the current key against the principal columns and returns the ChiamataDipendente
    ''' side of each link.
    ''' </summary>
    Private Sub CaricaTabellaChiamateDipendenti()
        Dim _SQLConnection As SqlConnection
        Dim _SQLCmd As SqlCommand
        Dim _SQLRead As SqlDataReader
        Dim _Err As Boolean = False
        Dim _MsgErr As String = ""

        Dim _SQLQuery As String
        Dim _SQLQueryErr As String = ""
        Dim _Riga As Integer = 0

        _SQLConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            _SQLConnection.Open()
        Catch ex As Exception
            _Err = True
            _MsgErr = ex.Message
            DataGridViewChiamateDipendenti.Rows.Clear()
            ' Same handling as the principal loader: the grid stays empty, the message is shown
            ' and the query is skipped.
            MsgBox(_MsgErr, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not _Err Then

            ' The rows are cleared here after a successful Open, as in the principal loader.
            DataGridViewChiamateDipendenti.Rows.Clear()
            DataGridViewChiamateDipendenti.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight

            ' Column order again must match the positional reads in the loop below; here the first
            ' three columns are the dependent ticket's key.
            _SQLQueryErr = "Select SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente, DataModifica, suser_sname(SIDOperatoreModifica)"
            _SQLQueryErr &= " from StoricoChiamateChiamateDipendenti"
            _SQLQueryErr &= " where SIDOrganizzazione = @SIDOrganizzazione"
            _SQLQueryErr &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            _SQLQueryErr &= "   and AnnoRiferimento = @AnnoRiferimento"
            _SQLQueryErr &= "   and NumeroChiamata = @NumeroChiamata"

            _SQLQuery = _SQLQueryErr

            _SQLCmd = New SqlCommand(_SQLQuery, _SQLConnection)
            _SQLCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_inherited
            _SQLCmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier).Value = SIDTipoChiamata_inherited
            _SQLCmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = AnnoRiferimento_inherited
            _SQLCmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = NumeroChiamata_inherited

            Try

                _SQLRead = _SQLCmd.ExecuteReader()

            Catch ex As Exception

                _MsgErr = ex.Message
                _Err = True

            End Try

            If Not _Err Then

                With _SQLRead

                    ' Each record becomes one row whose Tag holds the dependent ticket's key,
                    ' which is later read by RimuoviChiamataDipendente.
                    If .HasRows Then

                        Dim _SIDTipoChiamataDipendente As Guid
                        Dim _AnnoRiferimentoDipendente As Short
                        Dim _NumeroChiamataDipendente As Integer
                        Dim _DataModifica As DateTime
                        Dim _LoginOperatoreModifica As String


                        Dim _NColonna As Integer

                        While .Read()

                            _NColonna = 0

                            _SIDTipoChiamataDipendente = .GetGuid(_NColonna) : _NColonna += 1
                            _AnnoRiferimentoDipendente = .GetInt16(_NColonna) : _NColonna += 1
                            _NumeroChiamataDipendente = .GetInt32(_NColonna) : _NColonna += 1
                            _DataModifica = .GetDateTime(_NColonna) : _NColonna += 1
                            ' A NULL operator name from suser_sname becomes an empty string, as in
                            ' the principal loader.
                            Try
                                _LoginOperatoreModifica = .GetString(_NColonna).Trim()
                            Catch ex As System.Exception
                                _LoginOperatoreModifica = ""
                            End Try

                            _Riga = DataGridViewChiamateDipendenti.Rows.Add()

                            'Assegno come Tag della riga una copia dell'oggetto dati:
                            DataGridViewChiamateDipendenti.Rows(_Riga).Tag = New OggettoChiamata350(SIDOrganizzazione_inherited, _SIDTipoChiamataDipendente, _AnnoRiferimentoDipendente, _NumeroChiamataDipendente)

                            DataGridViewChiamateDipendenti.Item(DataGridViewChiamateDipendenti.Columns(COLONNA_CODICE_TIPO_CHIAMATA).Index, _Riga).Value = ModuliComuni_inherited.LeggiCodiceTipoChiamata(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, _SIDTipoChiamataDipendente)
                            DataGridViewChiamateDipendenti.Item(DataGridViewChiamateDipendenti.Columns(COLONNA_ANNO_RIFERIMENTO).Index, _Riga).Value = _AnnoRiferimentoDipendente
                            DataGridViewChiamateDipendenti.Item(DataGridViewChiamateDipendenti.Columns(COLONNA_NUMERO_CHIAMATA).Index, _Riga).Value = _NumeroChiamataDipendente
                            DataGridViewChiamateDipendenti.Item(DataGridViewChiamateDipendenti.Columns(COLONNA_DATA_MODIFICA).Index, _Riga).Value = _DataModifica
                            DataGridViewChiamateDipendenti.Item(DataGridViewChiamateDipendenti.Columns(COLONNA_LOGIN_OPERATORE_MODIFICA).Index, _Riga).Value = _LoginOperatoreModifica

                        End While

                    End If

                    .Close()

                End With

            Else

                ' Error row for the dependent grid: here only the year cell gets ACCESSO_NEGATO in
                ' bold, and the number cell gets the exception message, so the type cell stays
                ' empty.
                DataGridViewChiamateDipendenti.Rows.Clear()

                DataGridViewChiamateDipendenti.DefaultCellStyle.SelectionBackColor = Color.White

                _Riga = DataGridViewChiamateDipendenti.Rows.Add()

                With DataGridViewChiamateDipendenti.Rows(_Riga)

                    With .Cells(COLONNA_ANNO_RIFERIMENTO)
                        .Value = My.Resources.ACCESSO_NEGATO
                        .Style.Font = New Font(DataGridViewChiamateDipendenti.Font, FontStyle.Bold)
                        .Style.SelectionForeColor = Color.Red
                    End With

                    With .Cells(COLONNA_NUMERO_CHIAMATA)
                        .Value = _MsgErr
                        .Style.SelectionForeColor = Color.Black
                    End With

                End With

            End If

        End If

        ' The connection is closed on every path through the method, as in the principal loader.
        _SQLConnection.Close()

    End Sub

#End Region

End Class
