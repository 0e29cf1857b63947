' Shows suppliers from one SQL Server database in a grid inside an MDI window. The list comes from
' FROM, JOIN and WHERE fragments given by the caller, plus the columns currently marked as shown
' in a TabellaFornitori column table. A caller opens the form with ShowNoDialogConDati and must
' then call CaricaTabellaFornitoriAsincrona. That load builds the SELECT through
' CaricaStringheSQLTabellaFornitori, rebuilds the grid columns, runs a count query and then the
' list query while pumping the message loop, and writes every row through
' AggiungiOModificaRigaTabellaFornitori. The select list, the bulk reader and
' LeggiRigaTabellaFornitori all walk the same column table in the same order, so their column
' positions must change together. Context menu handlers work from the PuntatoreOggettoFornitore
' tags of the selected rows, and a busy flag and a close-request flag shared by these methods keep
' loads from overlapping or outliving the form.
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.ModuloInizio
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP

''' <summary>
''' Each instance keeps its own query fragments, column table and flags, so several supplier lists
''' can be open side by side. Estrai and Unisci con open further instances of this same class
''' instead of reloading this one.
''' </summary>
Public Class FormElencoFornitoriEreditato350

    '***********************************************************************************************
    'Dichiarazioni private
    '***********************************************************************************************
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Created once with the caller's timeout. It provides the asynchronous connection string used
    ''' by the bulk load, the plain one used by LeggiRigaTabellaFornitori, and the configuration
    ''' read at start.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Source of the organization and supplier images drawn beside the text cells. It is replaced
    ''' at the start of every bulk load.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Shared helper for the administrator check and the XML exports of a supplier or of the list
    ''' query. It is built with the same timeout as the other helpers.
    ''' </summary>
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Read once during initialization and handed only to the column management dialog, together
    ''' with the query type and the grid.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' Caller's title. After a finished load it is shown with the row count appended, and it is
    ''' passed as the title of saved or mailed queries.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Structure tree supplied by the caller. Trova uses it to locate a supplier, and it is handed
    ''' on to the editor and to every list opened from this one.
    ''' </summary>
    Private PuntatoreStruttura_internal As LanleRix.Struttura.Asset
    ''' <summary>
    ''' The count and list strings are reassigned, not appended to, at the start of each
    ''' CaricaStringheSQLTabellaFornitori call. The later appends therefore never pile up across
    ''' reloads.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    ''' <summary>
    ''' The caller's FROM, JOIN and WHERE fragments are concatenated verbatim after the select list.
    ''' Each fragment must carry its own leading space and keyword to form valid SQL.
    ''' </summary>
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    ''' <summary>
    ''' Applied only to the list query; the count query never receives it.
    ''' </summary>
    Private StringaOrderSQL_internal As String = ""
    ''' <summary>
    ''' When set, the list query becomes SELECT DISTINCT and the count becomes count(distinct
    ''' Fornitori.SIDFornitore). Lists opened through Estrai or Unisci con always pass False.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False
    '
    Private ColonnaDescrizioneOrganizzazione_internal As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' These fields are replaced each time the header is rebuilt. Cells are later located by column
    ''' name through the grid, not through these references.
    ''' </summary>
    Private ColonnaDescrizioneFornitore_internal As DataGridViewImageAndTextColumn
    Private ColonnaSwDisabled_internal As DataGridViewTextBoxColumn
    Private ColonnaIndirizzo_internal As DataGridViewTextBoxColumn
    Private ColonnaTelefono_internal As DataGridViewTextBoxColumn
    Private ColonnaEMail_internal As DataGridViewTextBoxColumn
    Private ColonnaSitoWeb_internal As DataGridViewTextBoxColumn
    Private ColonnaNoteFornitore_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica_internal As DataGridViewTextBoxColumn
    Private ColonnaDataModifica_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreCreazione_internal As DataGridViewTextBoxColumn
    Private ColonnaDataCreazione_internal As DataGridViewTextBoxColumn
    '
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Total returned by the count query, kept apart from the bar's Maximum so each row of this
    ''' load can put it back after another form sharing the bar has changed it.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    '
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    ''' <summary>
    ''' When set, a load that ends with exactly one row opens that supplier's editor, and any other
    ''' row count closes the form with a warning. It is cleared after that first load.
    ''' </summary>
    Private SwMostraSchedaAutomatica_internal As Boolean = False
    '
    Private TabellaFornitori_internal As TabellaFornitori

    '***********************************************************************************************
    'Creatore
    '***********************************************************************************************
    Public Sub New()
        '
        ' Chiamata richiesta da Progettazione Windows Form.
        '
        InitializeComponent()
        '
        ' Aggiungere le eventuali istruzioni del costruttore dopo la chiamata a InitializeComponent().
        '
    End Sub

    ''' <summary>
    ''' The body runs only on the first call for an instance, so a later ShowNoDialogConDati on the
    ''' same form keeps the server, database and timeout of the first. The flag is raised before any
    ''' work, so an exception further down still leaves the form marked as initialised.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal Then
            Exit Sub
        Else
            'NB impostare sempre a true dopo SwControlloInizializzato_internal
            SwControlloInizializzato_internal = True
        End If
        '
        TipoQuerySQL_internal = ModuliComuni.TipoQuerySQL.ELENCO_FORNITORI
        '
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ' h takes the same timeout value and is later passed, as it stands, to the editor and to
        ' the multiple-processing log dialog.
        h = ConnectionTimeOut
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Icone_internal = New LanleRix.IconeHardware.Icone
        ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        ' This runs synchronously while the form is being prepared, using the server and database
        ' names just stored.
        ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        '
    End Sub

    ''' <summary>
    ''' Prepares and shows the form modelessly but loads no rows. After a True return, callers must
    ''' call CaricaTabellaFornitoriAsincrona, as Estrai and Unisci con do. It returns False, storing
    ''' nothing new, while this form is still loading, so a running load keeps its fragments.
    ''' Initialization runs before that check, so even a rejected first call fixes the connection
    ''' data.
    ''' </summary>
    Public Overloads Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SwQueryWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByRef ProgressBarCaricamentoDati As ProgressBar, ByVal Titolo As String, ByRef PuntatoreStruttura As LanleRix.Struttura.Asset, ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        '
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        '
        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' Re-entry through the message pump is possible during a load, so this guard protects
            ' the fragments that load is still using.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
        '
        VersioneDataBase_internal = New Version(3, 5, 0)
        '
        TabellaFornitori_internal = New TabellaFornitori
        '
        SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
        SwSelectWithDistinct_internal = SwQueryWithDistinct
        StringaFromSQL_internal = StringaFromSQL
        StringaJoinSQL_internal = StringaJoinSQL
        StringaWhereSQL_internal = StringaWhereSQL
        SwQuerySQLCollegata_internal = True
        ' Only the reference is stored. EseguiClosing later zeroes and hides this same control,
        ' and Estrai and Unisci con hand it to their new lists.
        ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
        TitoloFinestra_internal = Titolo
        PuntatoreStruttura_internal = PuntatoreStruttura
        '
        Me.Show()
        Return True
        '
    End Function

    ''' <summary>
    ''' Sets every visible caption from the resource file, so the window and menus follow the
    ''' resources of the running culture. EseguiLoad calls it after the window has been sized, once
    ''' the designer has created the menu items.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        '
        Me.Text = My.Resources.Elenco_fornitori
        MenuStripFornitoriProprietà.Text = My.Resources.Proprietà
        MenuStripFornitoriTrova.Text = My.Resources.Trova
        MenuStripFornitoriEsporta.Text = My.Resources.Esporta
        MenuStripFornitoriEsportaOggetto.Text = My.Resources.Oggetto
        ' Resource text is followed by a literal suffix, so the same resource string serves all
        ' the "save as" and "send to" entries.
        MenuStripFornitoriEsportaOggettoSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripFornitoriEsportaOggettoInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripFornitoriEsportaQuery.Text = My.Resources.Query
        MenuStripFornitoriEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        MenuStripFornitoriEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripFornitoriEstrai.Text = My.Resources.Estrai
        MenuStripFornitoriUnisciCon.Text = My.Resources.Unisci_con & " ..."
        MenuStripFornitoriAggiorna.Text = My.Resources.Aggiorna
        MenuStripFornitoriColonne.Text = My.Resources.Colonne
        MenuStripFornitoriColonneGestisci.Text = My.Resources.Gestisci
        MenuStripFornitoriColonneLayout.Text = My.Resources.Layout
        MenuStripFornitoriColonneLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripFornitoriColonneLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripFornitoriColonneLayoutElimina.Text = My.Resources.Elimina_layout
        MenuStripFornitoriElimina.Text = My.Resources.Elimina
        '
    End Sub

#Region " Gestione eventi form "

    ''' <summary>
    ''' Nothing happens here; the form's setup is done in the EseguiLoad override.
    ''' </summary>
    Private Sub FormElencoFornitoriEreditato350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

#Region " Funzioni di gestione del form "

    ''' <summary>
    ''' Runs the base EseguiLoad first, then tags the form with its MDI child kind, sizes and
    ''' localizes it, and prepares the grid. The grid is set up for full-row selection of several
    ''' rows with user column reordering, which the selection-based menus and the display-index
    ''' handler rely on.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        '
        Me.Tag = TipoMDIChild.ELENCO_FORNITORI
        CalcolaDimensioniInizialiFinestra()
        GlobalizzaControlli()
        '
        GrigliaDatiVB.Visible = True
        ' The context menu attached here is the one whose item states the mouse-down handlers set
        ' and whose Opening handler refreshes the submenus.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripFornitori
        GrigliaDatiVB.AllowUserToOrderColumns = True
        GrigliaDatiVB.MultiSelect = True
        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' The grid starts empty; rows only appear after CaricaTabellaFornitoriAsincrona.
        GrigliaDatiVB.Rows.Clear()
        '
    End Sub

    ''' <summary>
    ''' Raising the close flag makes any running load, which keeps pumping messages, leave its loops
    ''' at the next check. The bar is the caller's shared control, so it is zeroed and hidden here
    ''' rather than left part-filled.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        '
        MyBase.EseguiClosing(sender, e)
        '
        SwRichiestaChiusuraForm_internal = True
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
        '
    End Sub

    ''' <summary>
    ''' A row index of -1 means the header was double-clicked, which opens nothing. Otherwise the
    ''' supplier comes from the tag of the first selected row, not from e.RowIndex.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        '
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        '
        If e.RowIndex >= 0 Then
            Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
            MostraOggettoFornitore(PuntatoreOggettoFornitore.SIDOrganizzazione, PuntatoreOggettoFornitore.SIDFornitore)
        End If
        '
    End Sub

    ''' <summary>
    ''' When the right-click lands where the grid has no child control, only list-wide commands stay
    ''' enabled: refresh, column management and the layout items. Every command that needs a
    ''' selected supplier is switched off before the menu appears.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        '
        Dim Punto As System.Drawing.Point
        '
        Punto.X = e.X
        Punto.Y = e.Y
        '
        'se non sono nella griglia
        If GrigliaDatiVB.GetChildAtPoint(Punto) Is Nothing Then
            '
            MenuStripFornitoriProprietà.Enabled = False
            MenuStripFornitoriTrova.Enabled = False
            MenuStripFornitoriEstrai.Enabled = False
            MenuStripFornitoriEsporta.Enabled = False
            MenuStripFornitoriEsportaOggetto.Enabled = False
            MenuStripFornitoriEsportaOggettoSalva.Enabled = False
            MenuStripFornitoriEsportaOggettoInviaA.Enabled = False
            MenuStripFornitoriEsportaQuery.Enabled = False
            MenuStripFornitoriEsportaQuerySalva.Enabled = False
            MenuStripFornitoriEsportaQueryInviaA.Enabled = False
            MenuStripFornitoriAggiorna.Enabled = True
            MenuStripFornitoriColonne.Enabled = True
            MenuStripFornitoriColonneGestisci.Enabled = True
            MenuStripFornitoriColonneLayout.Enabled = True
            MenuStripFornitoriColonneLayoutSalva.Enabled = True
            MenuStripFornitoriColonneLayoutApplica.Enabled = True
            MenuStripFornitoriColonneLayoutElimina.Enabled = True
            MenuStripFornitoriElimina.Enabled = False
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Sets the context menu's item states for a click on a cell or on a header. It runs before
    ''' ContextMenuStripFornitori_Opening, which then writes the selection count into the Estrai
    ''' caption.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim i As Integer
        '
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        '
        If e.RowIndex >= 0 Then
            '
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                '
                If GrigliaDatiVB.Rows(e.RowIndex).Selected = False AndAlso System.Windows.Forms.Control.ModifierKeys <> Keys.Control Then
                    '
                    For i = 0 To GrigliaDatiVB.Rows.Count - 1
                        GrigliaDatiVB.Rows(i).Selected = False
                    Next
                    '
                End If
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
                '
            End If
            '
            Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, PuntatoreOggettoFornitore)
            '
            If GrigliaDatiVB.SelectedRows.Count = 1 Then
                '
                MenuStripFornitoriProprietà.Enabled = True
                MenuStripFornitoriTrova.Enabled = True
                MenuStripFornitoriEstrai.Enabled = True
                MenuStripFornitoriEsporta.Enabled = True
                MenuStripFornitoriEsportaOggetto.Enabled = True
                MenuStripFornitoriEsportaOggettoSalva.Enabled = True
                MenuStripFornitoriEsportaOggettoInviaA.Enabled = True
                MenuStripFornitoriEsportaQuery.Enabled = True
                MenuStripFornitoriEsportaQuerySalva.Enabled = True
                MenuStripFornitoriEsportaQueryInviaA.Enabled = True
                MenuStripFornitoriAggiorna.Enabled = True
                MenuStripFornitoriColonne.Enabled = True
                MenuStripFornitoriColonneGestisci.Enabled = True
                MenuStripFornitoriColonneLayout.Enabled = True
                MenuStripFornitoriColonneLayoutSalva.Enabled = True
                MenuStripFornitoriColonneLayoutApplica.Enabled = True
                MenuStripFornitoriColonneLayoutElimina.Enabled = True
                MenuStripFornitoriElimina.Enabled = True
                '
            Else
                '
                MenuStripFornitoriProprietà.Enabled = False
                MenuStripFornitoriTrova.Enabled = False
                MenuStripFornitoriEstrai.Enabled = True
                MenuStripFornitoriEsporta.Enabled = False
                MenuStripFornitoriEsportaOggetto.Enabled = False
                MenuStripFornitoriEsportaOggettoSalva.Enabled = False
                MenuStripFornitoriEsportaOggettoInviaA.Enabled = False
                MenuStripFornitoriEsportaQuery.Enabled = False
                MenuStripFornitoriEsportaQuerySalva.Enabled = False
                MenuStripFornitoriEsportaQueryInviaA.Enabled = False
                MenuStripFornitoriAggiorna.Enabled = True
                MenuStripFornitoriColonne.Enabled = True
                MenuStripFornitoriColonneGestisci.Enabled = True
                MenuStripFornitoriColonneLayout.Enabled = True
                MenuStripFornitoriColonneLayoutSalva.Enabled = True
                MenuStripFornitoriColonneLayoutApplica.Enabled = True
                MenuStripFornitoriColonneLayoutElimina.Enabled = True
                MenuStripFornitoriElimina.Enabled = True
                '
            End If
            '
        Else
            '
            MenuStripFornitoriProprietà.Enabled = False
            MenuStripFornitoriTrova.Enabled = False
            MenuStripFornitoriEstrai.Enabled = False
            MenuStripFornitoriEsporta.Enabled = False
            MenuStripFornitoriEsportaOggetto.Enabled = False
            MenuStripFornitoriEsportaOggettoSalva.Enabled = False
            MenuStripFornitoriEsportaOggettoInviaA.Enabled = False
            MenuStripFornitoriEsportaQuery.Enabled = False
            MenuStripFornitoriEsportaQuerySalva.Enabled = False
            MenuStripFornitoriEsportaQueryInviaA.Enabled = False
            MenuStripFornitoriAggiorna.Enabled = True
            MenuStripFornitoriColonne.Enabled = True
            MenuStripFornitoriColonneGestisci.Enabled = True
            MenuStripFornitoriColonneLayout.Enabled = True
            MenuStripFornitoriColonneLayoutSalva.Enabled = True
            MenuStripFornitoriColonneLayoutApplica.Enabled = True
            MenuStripFornitoriColonneLayoutElimina.Enabled = True
            MenuStripFornitoriElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' For each column, the current position is copied into the column table by name, and the full
    ''' order is then saved. Since every column is copied, a drag that shifts several columns ends
    ''' with a complete snapshot. The empty layout name is the same one
    ''' MenuStripFornitoriColonneGestisci_Click uses when it saves visibility.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        '
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        '
        For i As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaFornitori_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(i).Name, GrigliaDatiVB.Columns(i).DisplayIndex)
        Next
        TabellaFornitori_internal.ScriviChiaveOrdineColonne("")
        '
    End Sub

    ''' <summary>
    ''' Builds only the SELECT part of the count and list queries; callers append FROM, JOIN, WHERE
    ''' and ORDER BY. The first three list columns are fixed and are read by position 0 to 2. The
    ''' rest follow the column table's display order, skipping entries that are Nothing or hidden.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaFornitori()
        '
        Dim i As Integer
        ' These flags make each login and date pair add its two SQL columns once per build, at the
        ' position of whichever member of the pair comes first in display order.
        Dim SwPrimaVoltaTestData As Boolean = True
        Dim SwPrimaVoltaDataModifica As Boolean = True
        '
        If SwSelectWithDistinct_internal Then
            StringaCountSQL_internal = "Select count(distinct Fornitori.SIDFornitore) as NumeroRecord"
            StringaQuerySQL_internal = "select distinct Fornitori.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Fornitori.SIDFornitore"
        Else
            StringaCountSQL_internal = "Select count(*) as NumeroRecord"
            StringaQuerySQL_internal = "select Fornitori.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Fornitori.SIDFornitore"
        End If
        ' ORDER BY is kept apart from the count query, which selects only an aggregate with no
        ' GROUP BY. SQL Server rejects ordering such a query by a plain column.
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione"
        '
        For i = TabellaFornitori_internal.PRIMA_COLONNA To TabellaFornitori_internal.ULTIMA_COLONNA
            If TabellaFornitori_internal.ColonnaPerOrdine(i) Is Nothing Then
            ElseIf TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna = False Then
            Else
                Select Case TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ' The organization description is already fixed at position 1, so this entry
                    ' adds no column.
                    Case IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE
                    Case IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE
                        StringaQuerySQL_internal &= ", Fornitori.DescrizioneFornitore"
                    Case IndiceColonnaTabellaFornitori.SW_DISABLED
                        StringaQuerySQL_internal &= ", Fornitori.SwDisabled"
                    Case IndiceColonnaTabellaFornitori.INDIRIZZO
                        StringaQuerySQL_internal &= ", Fornitori.Indirizzo"
                    Case IndiceColonnaTabellaFornitori.TELEFONO
                        StringaQuerySQL_internal &= ", Fornitori.Telefono"
                    Case IndiceColonnaTabellaFornitori.EMAIL
                        StringaQuerySQL_internal &= ", Fornitori.eMail"
                    Case IndiceColonnaTabellaFornitori.SITO_WEB
                        StringaQuerySQL_internal &= ", Fornitori.SitoWeb"
                    Case IndiceColonnaTabellaFornitori.NOTE_FORNITORE
                        StringaQuerySQL_internal &= ", Fornitori.NoteFornitore"
                    ' Whichever member of the pair is met first, the date always comes before the
                    ' login in the select list. Readers must take the date first and then the
                    ' login.
                    Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA, _
                         IndiceColonnaTabellaFornitori.DATA_MODIFICA
                        If SwPrimaVoltaDataModifica = True Then
                            SwPrimaVoltaDataModifica = False
                            StringaQuerySQL_internal &= ", Fornitori.DataModifica"
                            ' suser_sname converts the stored security identifier into a login
                            ' name on the server. The alias gives the column a name in the result.
                            StringaQuerySQL_internal &= ", suser_sname(Fornitori.SIDOperatoreModifica) as LoginOperatoreModifica"
                        End If
                    Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE, _
                         IndiceColonnaTabellaFornitori.DATA_CREAZIONE
                        If SwPrimaVoltaTestData = True Then
                            SwPrimaVoltaTestData = False
                            StringaQuerySQL_internal &= ", Fornitori.DataCreazione"
                            StringaQuerySQL_internal &= ", suser_sname(Fornitori.SIDOperatoreCreazione) as LoginOperatoreCreazione"
                        End If
                    Case Else
                End Select
                '
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs a full reload in this order: busy check, clear rows, build the SELECT, rebuild the
    ''' header, count query, list query, then a read of each row. The message loop is pumped
    ''' throughout so the window stays responsive. That is why the busy and close flags are checked
    ''' at each stage. Errors from opening the connection or from starting or ending a query are
    ''' reported in a message box.
    ''' </summary>
    Public Overrides Sub CaricaTabellaFornitoriAsincrona()
        '
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader = Nothing
        Dim swErrore As Boolean
        Dim StringaErrore As String = ""
        Dim asynch As IAsyncResult
        Dim Conteggio As Long = 0
        Dim ConteggioTemp As Long
        Dim i As Int16
        Dim Stopwatch As New Stopwatch
        Dim TestoTempoCaricamento As String = ""
        Dim IndiceColonna As Integer = 0
        Dim SwPrimaVoltaTestData As Boolean = True
        Dim SwPrimaVoltaDataModifica As Boolean = True
        ' This variable is reused for every row without being reset. Only the fields of shown
        ' columns are read and then written to cells, so the other fields never reach the grid.
        Dim DatiOggettoFornitore As OggettoFornitore350
        '
        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
        End If
        '
        Icone_internal = New LanleRix.IconeHardware.Icone
        '
        GrigliaDatiVB.Rows.Clear()
        ' Rebuilding resets both strings, so appending the fragments below gives one complete
        ' statement per load. The header is built from the same column table, so cells and select
        ' positions line up.
        CaricaStringheSQLTabellaFornitori()
        AggiungiTestataTabellaFornitori()
        ' The count and the list share FROM, JOIN and WHERE so the count matches the rows that
        ' will arrive. Only the list gets ORDER BY.
        StringaCountSQL_internal &= StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
        StringaQuerySQL_internal &= StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaOrderSQL_internal
        '
        cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        '
        Try
            cn.Open()
        Catch ex As Exception
            swErrore = True
            StringaErrore = ex.Message
        End Try
        If swErrore = False Then
            '
            cmd = New SqlClient.SqlCommand(StringaCountSQL_internal, cn)
            ' A CommandTimeout of 0 removes the client-side time limit, so a slow query is never
            ' cut off by ADO.NET. The waits below depend on completion alone, or on the close
            ' flag.
            cmd.CommandTimeout = 0
            'leggo il conteggio
            asynch = cmd.BeginExecuteReader()
            System.Windows.Forms.Application.DoEvents()
            '
            While asynch.IsCompleted = False
                System.Windows.Forms.Application.DoEvents()
            End While
            '
            Try
                rd = cmd.EndExecuteReader(asynch)
            Catch ex As Exception
                swErrore = True
                StringaErrore = ex.Message
            End Try
            If swErrore = False Then
                With rd
                    If .HasRows Then
                        .Read()
                        ' Example: 250 matching suppliers set both the bar Maximum and the saved
                        ' total to 250. Without a result row, both stay at zero.
                        Conteggio = .GetInt32(0)
                        ProgressBarCaricamentoDati_internal.Maximum = Conteggio
                        ProgressBarMaximumSalvato_internal = Conteggio
                    Else
                        Conteggio = 0
                        ProgressBarCaricamentoDati_internal.Maximum = 0
                        ProgressBarMaximumSalvato_internal = 0
                    End If
                    ' The count reader must be closed before the next command can run on the same
                    ' connection.
                    .Close()
                End With
                '
                cmd = New SqlClient.SqlCommand(StringaQuerySQL_internal, cn)
                cmd.CommandTimeout = 0

                Try
                    ' BeginExecuteReader can throw at once, so it has its own guard separate from
                    ' the later EndExecuteReader.
                    asynch = cmd.BeginExecuteReader()
                Catch ex As Exception
                    swErrore = True
                    StringaErrore = ex.Message
                End Try
                '
                If swErrore = False Then
                    System.Windows.Forms.Application.DoEvents()
                    Me.Text = My.Resources.Elenco_fornitori & " - " & My.Resources.Caricamento_in_corso
                    Stopwatch.Start()
                    ' Busy-waits until the list query completes or closing is requested. The title
                    ' and DoEvents run only when ElapsedMilliseconds is an exact multiple of 500
                    ' at the moment of the check. For example, 1000 qualifies but 1001 does not.
                    While asynch.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                        If Stopwatch.ElapsedMilliseconds Mod 500 = 0 Then
                            ' Minutes and Seconds are TimeSpan components padded to two digits, so
                            ' 67 seconds shows as 01:07. Past an hour, the minutes start again
                            ' from 00.
                            TestoTempoCaricamento = Strings.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                            TestoTempoCaricamento &= ":" & Strings.Right("00" & Stopwatch.Elapsed.Seconds, 2)
                            Me.Text = My.Resources.Elenco_fornitori & " - " & My.Resources.Caricamento_in_corso & " (" & TestoTempoCaricamento & ")"
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End While
                    ' If closing was requested, the reader is never ended and the connection is
                    ' simply closed further down.
                    If SwRichiestaChiusuraForm_internal = False Then
                        '
                        Try
                            rd = cmd.EndExecuteReader(asynch)
                        Catch ex As Exception
                            swErrore = True
                            StringaErrore = ex.Message
                        End Try
                        '
                        If swErrore = False Then

                            Me.Cursor = Cursors.WaitCursor
                            With rd
                                If .HasRows Then
                                    ' ConteggioTemp counts the rows actually read. It drives the
                                    ' bar, the pumping interval and the final title.
                                    ConteggioTemp = 0
                                    ProgressBarCaricamentoDati_internal.Value = ConteggioTemp
                                    ProgressBarCaricamentoDati_internal.Visible = True
                                    Try
                                        '
                                        While .Read() And SwRichiestaChiusuraForm_internal = False

                                            SwPrimaVoltaTestData = True
                                            SwPrimaVoltaDataModifica = True
                                            '
                                            If ConteggioTemp Mod 30 = 0 Then System.Windows.Forms.Application.DoEvents()
                                            If SwRichiestaChiusuraForm_internal = False Then
                                                ' The shared bar may have been given another Maximum
                                                ' by a list opened from here, so this load's own
                                                ' total is put back before it sets Value.
                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                            End If
                                            '
                                            IndiceColonna = 0
                                            DatiOggettoFornitore.SIDOrganizzazione = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1
                                            ' GetString throws on a NULL value, and the text
                                            ' columns have no local catch. Such a row ends the
                                            ' whole load through the outer Catch, which shows the
                                            ' error, and the rows read so far stay in the grid.
                                            DatiOggettoFornitore.DescrizioneOrganizzazione = .GetString(IndiceColonna).Trim
                                            IndiceColonna += 1
                                            DatiOggettoFornitore.SIDFornitore = .GetGuid(IndiceColonna)
                                            '
                                            For i = TabellaFornitori_internal.PRIMA_COLONNA To TabellaFornitori_internal.ULTIMA_COLONNA
                                                If TabellaFornitori_internal.ColonnaPerOrdine(i) Is Nothing Then
                                                ElseIf TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna = False Then
                                                Else
                                                    Select Case TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                                                        Case IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE
                                                        Case IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.DescrizioneFornitore = .GetString(IndiceColonna).Trim
                                                        Case IndiceColonnaTabellaFornitori.SW_DISABLED
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.SwDisabled = .GetBoolean(IndiceColonna)
                                                        Case IndiceColonnaTabellaFornitori.INDIRIZZO
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.Indirizzo = .GetString(IndiceColonna).Trim
                                                        Case IndiceColonnaTabellaFornitori.TELEFONO
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.Telefono = .GetString(IndiceColonna).Trim
                                                        Case IndiceColonnaTabellaFornitori.EMAIL
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.eMail = .GetString(IndiceColonna).Trim
                                                        Case IndiceColonnaTabellaFornitori.SITO_WEB
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.SitoWeb = .GetString(IndiceColonna).Trim
                                                        Case IndiceColonnaTabellaFornitori.NOTE_FORNITORE
                                                            IndiceColonna += 1
                                                            DatiOggettoFornitore.NoteFornitore = .GetString(IndiceColonna).Trim
                                                        Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA, _
                                                             IndiceColonnaTabellaFornitori.DATA_MODIFICA
                                                            ' The flags are reset at the start of each row, so
                                                            ' the date and login are read once per row, matching
                                                            ' the single pair in the select list.
                                                            If SwPrimaVoltaDataModifica = True Then
                                                                SwPrimaVoltaDataModifica = False
                                                                IndiceColonna += 1
                                                                ' A date that cannot be read, such as a NULL,
                                                                ' becomes DATA_DUMMY.
                                                                ' AggiungiOModificaRigaTabellaFornitori treats that
                                                                ' value as no date and leaves the cell unset.
                                                                Try
                                                                    DatiOggettoFornitore.DataModifica = .GetDateTime(IndiceColonna)
                                                                Catch ex As Exception
                                                                    DatiOggettoFornitore.DataModifica = DATA_DUMMY
                                                                End Try
                                                                IndiceColonna += 1
                                                                Try
                                                                    DatiOggettoFornitore.LoginOperatoreModifica = .GetString(IndiceColonna).Trim
                                                                Catch ex As Exception
                                                                    If DatiOggettoFornitore.DataModifica <> DATA_DUMMY Then
                                                                        DatiOggettoFornitore.LoginOperatoreModifica = "---\---"
                                                                    Else
                                                                        DatiOggettoFornitore.LoginOperatoreModifica = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE, _
                                                             IndiceColonnaTabellaFornitori.DATA_CREAZIONE
                                                            ' The creation pair follows the same rules as the
                                                            ' modification pair: one read per row, date before
                                                            ' login, and the same fallbacks.
                                                            If SwPrimaVoltaTestData = True Then
                                                                SwPrimaVoltaTestData = False
                                                                IndiceColonna += 1
                                                                Try
                                                                    DatiOggettoFornitore.DataCreazione = .GetDateTime(IndiceColonna)
                                                                Catch ex As Exception
                                                                    DatiOggettoFornitore.DataCreazione = DATA_DUMMY
                                                                End Try
                                                                IndiceColonna += 1
                                                                Try
                                                                    DatiOggettoFornitore.LoginOperatoreCreazione = .GetString(IndiceColonna).Trim
                                                                Catch ex As Exception
                                                                    If DatiOggettoFornitore.DataCreazione <> DATA_DUMMY Then
                                                                        DatiOggettoFornitore.LoginOperatoreCreazione = "---\---"
                                                                    Else
                                                                        DatiOggettoFornitore.LoginOperatoreCreazione = ""
                                                                    End If
                                                                End Try
                                                            End If
                                                        Case Else
                                                    End Select
                                                End If
                                            Next
                                            '
                                            AggiungiOModificaRigaTabellaFornitori(-1, DatiOggettoFornitore)
                                            '
                                            ConteggioTemp += 1
                                            ' Setting Value above Maximum would raise an
                                            ' exception. Rows beyond the counted total, for
                                            ' example row 251 after a count of 250, leave the bar
                                            ' full and the title unchanged.
                                            If SwRichiestaChiusuraForm_internal = False AndAlso ConteggioTemp <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                ProgressBarCaricamentoDati_internal.Value = ConteggioTemp
                                                TestoTempoCaricamento = Strings.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                                                TestoTempoCaricamento &= ":" & Strings.Right("00" & Stopwatch.Elapsed.Seconds, 2)
                                                Me.Text = My.Resources.Elenco_fornitori & " - " & My.Resources.Caricamento_in_corso & " (" & TestoTempoCaricamento & ")"
                                            End If
                                            '
                                        End While
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                End If
                                '
                                Try
                                    ' Errors while closing the reader are ignored so that the
                                    ' cursor and the connection are still restored.
                                    .Close()
                                Catch ex As Exception

                                End Try
                            End With
                            Me.Cursor = Cursors.Default
                        Else
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Else
                    MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Reached on every path after a successful open, including a close request during the
            ' wait.
            cn.Close()
            If SwRichiestaChiusuraForm_internal = False Then
                GrigliaDatiVB.AutoResizeColumns()
                ' Example: 42 rows produce the caller's title followed by "(42 elementi)", with
                ' the resource word in lower case.
                Me.Text = TitoloFinestra_internal & " (" & ConteggioTemp & " " & My.Resources.Elementi.ToLower & ")"
                ProgressBarCaricamentoDati_internal.Visible = False
            End If
            Stopwatch.Stop()
            '
            If SwMostraSchedaAutomatica_internal Then
                If GrigliaDatiVB.Rows.Count = 1 Then
                    System.Windows.Forms.Application.DoEvents()
                    Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
                    ' The supplier shown is taken from the first selected row's tag.
                    MostraOggettoFornitore(PuntatoreOggettoFornitore.SIDOrganizzazione, PuntatoreOggettoFornitore.SIDFornitore)
                Else
                    ' Zero or several rows close this form first, and then the warning that the
                    ' supplier does not exist is shown.
                    Me.Close()
                    MsgBox(My.Resources.Il_fornitore_specificato_non_esiste, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
                ' Cleared so that a later Aggiorna never opens or closes anything automatically.
                SwMostraSchedaAutomatica_internal = False
            End If
            '
        Else
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        '
    End Sub

    ''' <summary>
    ''' Rebuilds every grid column from the column table in display order. Unlike the SQL builder,
    ''' it also adds hidden entries, marked invisible, so the column dialog and the visibility
    ''' copy-back can still find them by name. Tag holds IndiceColonna and Name is NomeColonna in
    ''' upper case, the key that AggiungiOModificaRigaTabellaFornitori uses to find cells.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaFornitori()

        Dim i As Integer

        GrigliaDatiVB.Columns.Clear()
        '
        For i = TabellaFornitori_internal.PRIMA_COLONNA To TabellaFornitori_internal.ULTIMA_COLONNA
            '
            If TabellaFornitori_internal.ColonnaPerOrdine(i) Is Nothing Then Continue For
            '
            Select Case TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                Case IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE
                    ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneOrganizzazione_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
                    ' The organization column is bold, on top of the grid's own font style, and
                    ' uses an image-and-text column so the organization icon appears beside the
                    ' name.
                    ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Bold)
                    ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneOrganizzazione_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaDescrizioneOrganizzazione_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaDescrizioneOrganizzazione_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ' With automatic sorting, rows move together with their Tag, so handlers that
                    ' read the tag still reach the right supplier after a header sort.
                    ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    ' A failure to add a column is swallowed, and the loop goes on with the next
                    ' entry.
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE
                    ColonnaDescrizioneFornitore_internal = New DataGridViewImageAndTextColumn()
                    ColonnaDescrizioneFornitore_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaDescrizioneFornitore_internal.ValueType = GetType(Boolean)
                    ColonnaDescrizioneFornitore_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaDescrizioneFornitore_internal.DefaultCellStyle.Format = ""
                    ColonnaDescrizioneFornitore_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaDescrizioneFornitore_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaDescrizioneFornitore_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaDescrizioneFornitore_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaDescrizioneFornitore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDescrizioneFornitore_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.SW_DISABLED
                    ColonnaSwDisabled_internal = New DataGridViewTextBoxColumn()
                    ColonnaSwDisabled_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaSwDisabled_internal.ValueType = GetType(Boolean)
                    ColonnaSwDisabled_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaSwDisabled_internal.DefaultCellStyle.Format = ""
                    ' The disabled flag is centred; the text columns are left-aligned.
                    ColonnaSwDisabled_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ColonnaSwDisabled_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaSwDisabled_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaSwDisabled_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaSwDisabled_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaSwDisabled_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaSwDisabled_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.INDIRIZZO
                    ColonnaIndirizzo_internal = New DataGridViewTextBoxColumn()
                    ColonnaIndirizzo_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaIndirizzo_internal.ValueType = "".GetType
                    ColonnaIndirizzo_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaIndirizzo_internal.DefaultCellStyle.Format = ""
                    ColonnaIndirizzo_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaIndirizzo_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaIndirizzo_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaIndirizzo_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaIndirizzo_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaIndirizzo_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaIndirizzo_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.TELEFONO
                    ColonnaTelefono_internal = New DataGridViewTextBoxColumn()
                    ColonnaTelefono_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaTelefono_internal.ValueType = "".GetType
                    ColonnaTelefono_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaTelefono_internal.DefaultCellStyle.Format = ""
                    ColonnaTelefono_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaTelefono_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaTelefono_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaTelefono_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaTelefono_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaTelefono_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaTelefono_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.EMAIL
                    ColonnaEMail_internal = New DataGridViewTextBoxColumn()
                    ColonnaEMail_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaEMail_internal.ValueType = "".GetType
                    ColonnaEMail_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaEMail_internal.DefaultCellStyle.Format = ""
                    ColonnaEMail_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaEMail_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaEMail_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaEMail_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaEMail_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaEMail_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaEMail_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.SITO_WEB
                    ColonnaSitoWeb_internal = New DataGridViewTextBoxColumn()
                    ColonnaSitoWeb_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaSitoWeb_internal.ValueType = "".GetType
                    ColonnaSitoWeb_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaSitoWeb_internal.DefaultCellStyle.Format = ""
                    ColonnaSitoWeb_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaSitoWeb_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaSitoWeb_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaSitoWeb_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaSitoWeb_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaSitoWeb_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaSitoWeb_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.NOTE_FORNITORE
                    ColonnaNoteFornitore_internal = New DataGridViewTextBoxColumn()
                    ColonnaNoteFornitore_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaNoteFornitore_internal.ValueType = "".GetType
                    ColonnaNoteFornitore_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaNoteFornitore_internal.DefaultCellStyle.Format = ""
                    ColonnaNoteFornitore_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaNoteFornitore_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaNoteFornitore_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaNoteFornitore_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaNoteFornitore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaNoteFornitore_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaNoteFornitore_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA
                    ColonnaLoginOperatoreModifica_internal = New DataGridViewTextBoxColumn()
                    ColonnaLoginOperatoreModifica_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaLoginOperatoreModifica_internal.ValueType = "".GetType
                    ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Format = ""
                    ColonnaLoginOperatoreModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaLoginOperatoreModifica_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaLoginOperatoreModifica_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaLoginOperatoreModifica_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaLoginOperatoreModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaLoginOperatoreModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.DATA_MODIFICA
                    ColonnaDataModifica_internal = New DataGridViewTextBoxColumn()
                    ColonnaDataModifica_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ' Date columns hold DateTime values, so automatic sorting compares them as
                    ' dates. They are shown in ChiaviRegistro_public's short date-time format and
                    ' aligned to the right.
                    ColonnaDataModifica_internal.ValueType = (New DateTime).GetType
                    ColonnaDataModifica_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaDataModifica_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    ColonnaDataModifica_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ColonnaDataModifica_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaDataModifica_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaDataModifica_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaDataModifica_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDataModifica_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaDataModifica_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE
                    ColonnaLoginOperatoreCreazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaLoginOperatoreCreazione_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaLoginOperatoreCreazione_internal.ValueType = "".GetType
                    ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Format = ""
                    ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ColonnaLoginOperatoreCreazione_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaLoginOperatoreCreazione_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaLoginOperatoreCreazione_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaLoginOperatoreCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaLoginOperatoreCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreCreazione_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case IndiceColonnaTabellaFornitori.DATA_CREAZIONE
                    ColonnaDataCreazione_internal = New DataGridViewTextBoxColumn()
                    ColonnaDataCreazione_internal.Tag = TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                    ColonnaDataCreazione_internal.ValueType = (New DateTime).GetType
                    ColonnaDataCreazione_internal.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular)
                    ColonnaDataCreazione_internal.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                    ColonnaDataCreazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ColonnaDataCreazione_internal.HeaderText = TabellaFornitori_internal.ColonnaPerOrdine(i).IntestazioneColonna
                    ColonnaDataCreazione_internal.Name = TabellaFornitori_internal.ColonnaPerOrdine(i).NomeColonna.ToUpper
                    ColonnaDataCreazione_internal.Visible = TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna
                    ColonnaDataCreazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    ColonnaDataCreazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
                    Try
                        GrigliaDatiVB.Columns.Add(ColonnaDataCreazione_internal)
                    Catch ex As Exception
                    End Try
                    '
                Case Else
                    '
            End Select
            '
        Next i
    End Sub

    ''' <summary>
    ''' Re-reads one supplier and rewrites its grid row in place. It builds the select list from the
    ''' current column table, appends the caller's FROM and JOIN but not WHERE, and filters by the
    ''' row's two GUIDs sent as parameters. The row is therefore refreshed even if the supplier no
    ''' longer matches the list's filter. As a side effect, it overwrites the shared query strings,
    ''' which the next full load rebuilds.
    ''' </summary>
    Public Sub LeggiRigaTabellaFornitori(ByVal NumeroRiga As Integer)
        '
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader = Nothing
        Dim swErrore As Boolean = False
        Dim StringaErrore As String
        Dim IndiceColonna As Integer = 0
        Dim SwPrimaVoltaTestData As Boolean = True
        Dim SwPrimaVoltaDataModifica As Boolean = True
        '
        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore
        Dim OggettoFornitore As OggettoFornitore350

        ' An index outside the grid does nothing. With 10 rows, for example, -1 and 10 are both
        ' ignored.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then
            PuntatoreOggettoFornitore = CType(GrigliaDatiVB.Rows.Item(NumeroRiga).Tag, PuntatoreOggettoFornitore)
            OggettoFornitore.SIDOrganizzazione = PuntatoreOggettoFornitore.SIDOrganizzazione
            OggettoFornitore.SIDFornitore = PuntatoreOggettoFornitore.SIDFornitore
            CaricaStringheSQLTabellaFornitori()
            StringaQuerySQL_internal &= StringaFromSQL_internal & StringaJoinSQL_internal
            StringaQuerySQL_internal &= " where Fornitori.SIDOrganizzazione = @SIDOrganizzazione"
            StringaQuerySQL_internal &= "   and Fornitori.SIDFornitore = @SIDFornitore"
            ' This uses the plain connection string and a synchronous ExecuteReader, because a
            ' single row is fetched while the user waits.
            cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            '
            Try
                cn.Open()
            Catch ex As Exception
                swErrore = True
                StringaErrore = ex.Message
            End Try
            If swErrore = False Then
                '
                cmd = New SqlClient.SqlCommand(StringaQuerySQL_internal, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", OggettoFornitore.SIDOrganizzazione)
                cmd.Parameters.AddWithValue("@SIDFornitore", OggettoFornitore.SIDFornitore)
                '
                Try
                    rd = cmd.ExecuteReader()
                Catch ex As Exception
                    swErrore = True
                    StringaErrore = ex.Message
                End Try
                If swErrore = False Then
                    With rd
                        ' If no row comes back, for example because the supplier has been deleted,
                        ' the grid row is left as it was.
                        If .HasRows Then
                            .Read()
                            SwPrimaVoltaTestData = True
                            SwPrimaVoltaDataModifica = True
                            ' Column positions follow the same rules as the bulk reader, including
                            ' the single date and login pair per row.
                            IndiceColonna = 0
                            OggettoFornitore.SIDOrganizzazione = .GetGuid(IndiceColonna)
                            IndiceColonna += 1
                            OggettoFornitore.DescrizioneOrganizzazione = .GetString(IndiceColonna).Trim
                            IndiceColonna += 1
                            OggettoFornitore.SIDFornitore = .GetGuid(IndiceColonna)
                            For i As Int16 = TabellaFornitori_internal.PRIMA_COLONNA To TabellaFornitori_internal.ULTIMA_COLONNA
                                If TabellaFornitori_internal.ColonnaPerOrdine(i) Is Nothing Then
                                ElseIf TabellaFornitori_internal.ColonnaPerOrdine(i).SwMostraColonna = False Then
                                Else
                                    Select Case TabellaFornitori_internal.ColonnaPerOrdine(i).IndiceColonna
                                        Case IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE

                                        Case IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE
                                            IndiceColonna += 1
                                            OggettoFornitore.DescrizioneFornitore = .GetString(IndiceColonna).Trim
                                        Case IndiceColonnaTabellaFornitori.SW_DISABLED
                                            IndiceColonna += 1
                                            OggettoFornitore.SwDisabled = .GetBoolean(IndiceColonna)
                                        Case IndiceColonnaTabellaFornitori.INDIRIZZO
                                            IndiceColonna += 1
                                            OggettoFornitore.Indirizzo = .GetString(IndiceColonna).Trim
                                        Case IndiceColonnaTabellaFornitori.TELEFONO
                                            IndiceColonna += 1
                                            OggettoFornitore.Telefono = .GetString(IndiceColonna).Trim
                                        Case IndiceColonnaTabellaFornitori.EMAIL
                                            IndiceColonna += 1
                                            OggettoFornitore.eMail = .GetString(IndiceColonna).Trim
                                        Case IndiceColonnaTabellaFornitori.SITO_WEB
                                            IndiceColonna += 1
                                            OggettoFornitore.SitoWeb = .GetString(IndiceColonna).Trim
                                        Case IndiceColonnaTabellaFornitori.NOTE_FORNITORE
                                            IndiceColonna += 1
                                            OggettoFornitore.NoteFornitore = .GetString(IndiceColonna).Trim
                                        Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA, _
                                             IndiceColonnaTabellaFornitori.DATA_MODIFICA
                                            If SwPrimaVoltaDataModifica = True Then
                                                SwPrimaVoltaDataModifica = False
                                                IndiceColonna += 1
                                                Try
                                                    OggettoFornitore.DataModifica = .GetDateTime(IndiceColonna)
                                                Catch ex As Exception
                                                    OggettoFornitore.DataModifica = DATA_DUMMY
                                                End Try
                                                IndiceColonna += 1
                                                Try
                                                    OggettoFornitore.LoginOperatoreModifica = .GetString(IndiceColonna).Trim
                                                Catch ex As Exception
                                                    If OggettoFornitore.DataModifica <> DATA_DUMMY Then
                                                        OggettoFornitore.LoginOperatoreModifica = "---\---"
                                                    Else
                                                        OggettoFornitore.LoginOperatoreModifica = ""
                                                    End If
                                                End Try
                                            End If
                                        Case IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE, _
                                             IndiceColonnaTabellaFornitori.DATA_CREAZIONE
                                            If SwPrimaVoltaTestData = True Then
                                                SwPrimaVoltaTestData = False
                                                IndiceColonna += 1
                                                Try
                                                    OggettoFornitore.DataCreazione = .GetDateTime(IndiceColonna)
                                                Catch ex As Exception
                                                    OggettoFornitore.DataCreazione = DATA_DUMMY
                                                End Try
                                                IndiceColonna += 1
                                                Try
                                                    OggettoFornitore.LoginOperatoreCreazione = .GetString(IndiceColonna).Trim
                                                Catch ex As Exception
                                                    If OggettoFornitore.DataCreazione <> DATA_DUMMY Then
                                                        OggettoFornitore.LoginOperatoreCreazione = "---\---"
                                                    Else
                                                        OggettoFornitore.LoginOperatoreCreazione = ""
                                                    End If
                                                End Try
                                            End If
                                        Case Else
                                            '
                                    End Select
                                End If
                            Next
                            '
                            AggiungiOModificaRigaTabellaFornitori(NumeroRiga, OggettoFornitore)
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                cn.Close()
            Else
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one supplier into the grid. NumeroRiga -1 appends a row tagged with the supplier's
    ''' two GUIDs; any other value overwrites that existing row and keeps its tag. Each cell is
    ''' found by its upper-cased column name, and only columns marked as shown are written, which
    ''' are exactly the columns the query selected.
    ''' </summary>
    Public Sub AggiungiOModificaRigaTabellaFornitori(ByVal NumeroRiga As Integer, ByRef OggettoFornitoreCorrente As OggettoFornitore350)
        '
        If SwRichiestaChiusuraForm_internal Then Exit Sub
        '
        If NumeroRiga = -1 Then
            NumeroRiga = GrigliaDatiVB.Rows.Add
            With GrigliaDatiVB.Rows(NumeroRiga)
                ' The tag holds only the two GUIDs. Every menu handler finds its supplier through
                ' this tag, not through cell values.
                Dim PuntatoreOggettoFornitore As New PuntatoreOggettoFornitore(OggettoFornitoreCorrente.SIDOrganizzazione, OggettoFornitoreCorrente.SIDFornitore)
                .Tag = PuntatoreOggettoFornitore
            End With
        End If
        ' The default indexer takes an IndiceColonna value, not a display position, so these
        ' checks hold whatever order the user has chosen.
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
            With CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna.ToUpper).Index, NumeroRiga), DataGridViewImageAndTextCell)
                ' Both image cells take their icon from Icone_internal's image list and draw it
                ' beside the text.
                .Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                .Testo = OggettoFornitoreCorrente.DescrizioneOrganizzazione
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE).SwMostraColonna Then
            With CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DESCRIZIONE_FORNITORE).NomeColonna.ToUpper).Index, NumeroRiga), DataGridViewImageAndTextCell)
                .Testo = OggettoFornitoreCorrente.DescrizioneFornitore
                .Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE)
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.SW_DISABLED).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.SW_DISABLED).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.SwDisabled
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.INDIRIZZO).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.INDIRIZZO).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.Indirizzo
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.TELEFONO).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.TELEFONO).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.Telefono
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.EMAIL).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.EMAIL).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.eMail
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.SITO_WEB).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.SITO_WEB).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.SitoWeb
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.NOTE_FORNITORE).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.NOTE_FORNITORE).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.NoteFornitore
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_MODIFICA).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.LoginOperatoreModifica
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DATA_MODIFICA).SwMostraColonna Then
            ' DATA_DUMMY means no modification date, so the cell is not set. A new row keeps an
            ' empty cell, and a refreshed row keeps its earlier value.
            If OggettoFornitoreCorrente.DataModifica <> DATA_DUMMY Then
                With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DATA_MODIFICA).NomeColonna.ToUpper).Index, NumeroRiga)
                    .Value = OggettoFornitoreCorrente.DataModifica
                End With
            End If
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.LOGIN_OPERATORE_CREAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
                .Value = OggettoFornitoreCorrente.LoginOperatoreCreazione
            End With
        End If
        If TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DATA_CREAZIONE).SwMostraColonna Then
            With GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaFornitori_internal(IndiceColonnaTabellaFornitori.DATA_CREAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
                ' The creation date is written unless it equals SqlDateTime.MinValue.
                If OggettoFornitoreCorrente.DataCreazione <> SqlTypes.SqlDateTime.MinValue Then
                    .Value = OggettoFornitoreCorrente.DataCreazione
                End If
            End With
        End If
        '
        If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then GrigliaDatiVB.AutoResizeColumns()
        '
    End Sub

    ''' <summary>
    ''' Runs as the context menu opens, and only when the grid has rows. The Estrai caption gets the
    ''' selection count, for example "Estrai 3 elementi" or "Estrai 1 elemento" in the resource
    ''' language. Then both submenus are rebuilt. On an empty grid, the captions and submenus keep
    ''' their earlier state.
    ''' </summary>
    Private Sub ContextMenuStripFornitori_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripFornitori.Opening

        If GrigliaDatiVB.RowCount > 0 Then
            If GrigliaDatiVB.SelectedRows.Count > 0 Then

                Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)

                MenuStripFornitoriEstrai.Text = My.Resources.Estrai
                MenuStripFornitoriEstrai.Text = MenuStripFornitoriEstrai.Text & " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripFornitoriEstrai.Text = MenuStripFornitoriEstrai.Text & My.Resources.Elementi.ToLower
                Else
                    MenuStripFornitoriEstrai.Text = MenuStripFornitoriEstrai.Text & My.Resources.Elemento.ToLower
                End If
            End If
            CaricaSottomenuUnisciCon()
            CaricaSottomenuLayouts()
        End If
    End Sub

    ''' <summary>
    ''' Offers as merge targets the other MDI windows that use the same server and database,
    ''' compared after trimming and ignoring case, and that show the same query type. Each entry's
    ''' Tag holds that window's handle, which MenuUnisciCon_Click matches. The menu starts disabled
    ''' and is enabled at the first match.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuUnisciCon()
        '
        Dim SubMenuUnisciConItem As ToolStripMenuItem
        Dim SwPrimoGiro As Boolean = False
        '
        MenuStripFornitoriUnisciCon.Enabled = False
        '
        For Each FinestraMDI As FormMDIChildGenerico In FinestraMDIMain_global.MdiChildren
            ' The window's own handle is skipped, so a list is never offered a merge with itself.
            If FinestraMDI.Handle <> Me.Handle Then
                If FinestraMDI.NomeServer.Trim.ToUpper = NomeServer_internal.Trim.ToUpper And _
                   FinestraMDI.NomeDatabase.Trim.ToUpper = NomeDataBase_internal.Trim.ToUpper And _
                   FinestraMDI.TipoQuery = TipoQuerySQL_internal Then
                    If Not SwPrimoGiro Then
                        SwPrimoGiro = True
                        MenuStripFornitoriUnisciCon.Enabled = True
                        ' The old entries are cleared once, at the first match, before the current
                        ' windows are added.
                        MenuStripFornitoriUnisciCon.DropDownItems.Clear()
                    End If
                    SubMenuUnisciConItem = MenuStripFornitoriUnisciCon.DropDownItems.Add(FinestraMDI.Text)
                    SubMenuUnisciConItem.Tag = FinestraMDI.Handle
                    ' Each entry is newly created, so it gets exactly one Click handler.
                    AddHandler SubMenuUnisciConItem.Click, AddressOf MenuUnisciCon_Click
                End If
            End If
        Next
        '
    End Sub

    ''' <summary>
    ''' Each subkey under the current user's layouts key is one saved layout. Its name becomes an
    ''' entry in both the Applica and Elimina submenus, whose click handlers read the name back from
    ''' the entry's text. If the key is missing or has no subkeys, both submenus are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        '
        Dim RegistryKeyLayoutTabellaFornitori As RegistryKey
        Dim RegistryKeyLayoutTabellaFornitoriSubKeyNames() As String
        Dim RegistryKeyLayoutTabellaFornitoriSubKeyName As String
        Dim MenuItem As ToolStripMenuItem
        '
        RegistryKeyLayoutTabellaFornitori = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaFornitori\Layouts", True)
        '
        If RegistryKeyLayoutTabellaFornitori IsNot Nothing Then
            RegistryKeyLayoutTabellaFornitoriSubKeyNames = RegistryKeyLayoutTabellaFornitori.GetSubKeyNames()
            If RegistryKeyLayoutTabellaFornitoriSubKeyNames.Length > 0 Then
                MenuStripFornitoriColonneLayoutApplica.Enabled = True
                MenuStripFornitoriColonneLayoutElimina.Enabled = True
                MenuStripFornitoriColonneLayoutApplica.DropDownItems.Clear()
                For Each RegistryKeyLayoutTabellaFornitoriSubKeyName In RegistryKeyLayoutTabellaFornitoriSubKeyNames
                    MenuItem = MenuStripFornitoriColonneLayoutApplica.DropDownItems.Add(RegistryKeyLayoutTabellaFornitoriSubKeyName)
                    AddHandler MenuItem.Click, AddressOf MenuLayoutApplica_Click
                Next
                MenuStripFornitoriColonneLayoutElimina.DropDownItems.Clear()
                For Each RegistryKeyLayoutTabellaFornitoriSubKeyName In RegistryKeyLayoutTabellaFornitoriSubKeyNames
                    MenuItem = MenuStripFornitoriColonneLayoutElimina.DropDownItems.Add(RegistryKeyLayoutTabellaFornitoriSubKeyName)
                    AddHandler MenuItem.Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                MenuStripFornitoriColonneLayoutApplica.Enabled = False
                MenuStripFornitoriColonneLayoutElimina.Enabled = False
            End If
            ' The key is closed once the names have been copied into the menus.
            RegistryKeyLayoutTabellaFornitori.Close()
        Else
            MenuStripFornitoriColonneLayoutApplica.Enabled = False
            MenuStripFornitoriColonneLayoutElimina.Enabled = False
        End If
        '
    End Sub

    ''' <summary>
    ''' Asks for a layout name. If the column table already holds a layout by that name, the user
    ''' must confirm overwriting it. Visibility and order are then both saved under that name.
    ''' </summary>
    Private Sub MenuStripFornitoriLayoutSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriColonneLayoutSalva.Click
        '
        Dim FormInserimentoNomeLayout As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        Dim DialogResult As DialogResult
        '
        If FormInserimentoNomeLayout.ShowDialogConDati(NomeLayout) = Windows.Forms.DialogResult.OK Then
            If TabellaFornitori_internal.LayoutGiàPresente(NomeLayout) Then
                DialogResult = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                ' A new name counts as confirmed without asking.
                DialogResult = Windows.Forms.DialogResult.Yes
            End If
            If DialogResult = Windows.Forms.DialogResult.Yes Then
                TabellaFornitori_internal.ScriviChiaveMostraColonne(NomeLayout)
                TabellaFornitori_internal.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
        '
    End Sub

    ''' <summary>
    ''' Applies a saved layout: visibility and order are read into the column table, the header is
    ''' rebuilt, and the list is reloaded, because the select list depends on which columns are
    ''' shown. It is refused during a load, because the read loop looks up column positions from
    ''' this table on every row.
    ''' </summary>
    Private Sub MenuLayoutApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' sender is late-bound, and its text is the layout name written by CaricaSottomenuLayouts.
        Dim NomeLayout As String = sender.text

        If SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            TabellaFornitori_internal.LeggiChiaveMostraColonne(NomeLayout)
            TabellaFornitori_internal.LeggiChiaveOrdineColonne(NomeLayout)
            AggiungiTestataTabellaFornitori()
            CaricaTabellaFornitoriAsincrona()
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the layout's whole subkey tree and rebuilds the submenus so the
    ''' removed name disappears. If deletion throws, the error is shown and the refresh is skipped.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NomeLayout As String = sender.text
        Dim RegistryKeyLayoutTabellaFornitori As RegistryKey
        Dim swErrore As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            RegistryKeyLayoutTabellaFornitori = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaFornitori\Layouts", True)
            If RegistryKeyLayoutTabellaFornitori IsNot Nothing Then
                Try
                    RegistryKeyLayoutTabellaFornitori.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    swErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If
            If swErrore = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                CaricaSottomenuLayouts()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the editor for the first selected row. CellMouseDown enables this command only when
    ''' exactly one row is selected.
    ''' </summary>
    Private Sub MenuStripFornitoriProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriProprietà.Click
        '
        Dim PuntatoreOggetto As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
        MostraOggettoFornitore(PuntatoreOggetto.SIDOrganizzazione, PuntatoreOggetto.SIDFornitore)
        '
    End Sub

    ''' <summary>
    ''' Shows the supplier editor modally, passing the connection data, the two GUIDs, the grid, the
    ''' structure tree and this form. The main window shows a wait cursor until the editor closes.
    ''' </summary>
    Private Sub MostraOggettoFornitore(ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid)
        '
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        With New FormModificaFornitore350
            .ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, SIDOrganizzazione, SIDFornitore, GrigliaDatiVB, PuntatoreStruttura_internal, Me)
        End With
        FinestraMDIMain_global.Cursor = Cursors.Default
        '
    End Sub

    ''' <summary>
    ''' Locates the supplier in the structure tree. An empty tree makes Nodes(0) throw; that is
    ''' caught, the node becomes Nothing, and a no-connection message is shown. Otherwise a root
    ''' node whose late-bound Tag has a matching server and database, compared in upper case, must
    ''' exist before MostraFornitore is called.
    ''' </summary>
    Private Sub MenuStripFornitoriTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriTrova.Click

        Dim swConnessioneCorretta As Boolean = False
        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
        Dim Exception As Exception
        Dim SingoloNodoStruttura As TreeNode

        Try
            SingoloNodoStruttura = PuntatoreStruttura_internal.Albero.Nodes(0)
        Catch ex As Exception
            Exception = ex
            SingoloNodoStruttura = Nothing
        End Try

        ' The structure pane is brought up before the checks, so it appears even when the search
        ' below fails.
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()

        PuntatoreStruttura_internal.Focus()
        If SingoloNodoStruttura Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            ' The loop keeps scanning after a match; a single matching root node is enough.
            For Each SingoloNodoStruttura In PuntatoreStruttura_internal.Albero.Nodes
                If SingoloNodoStruttura.Tag.NomeServer.toupper = NomeServer_internal.ToUpper And SingoloNodoStruttura.Tag.NomeDatabase.toupper = NomeDataBase_internal.ToUpper Then
                    swConnessioneCorretta = True
                End If
            Next
            If swConnessioneCorretta = True Then
                Me.MdiParent.Cursor = Cursors.WaitCursor
                PuntatoreStruttura_internal.MostraFornitore(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoFornitore.SIDOrganizzazione, PuntatoreOggettoFornitore.SIDFornitore)
                Me.MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exports the selected supplier to XML through the shared helper, identified by its two GUIDs.
    ''' </summary>
    Private Sub MenuStripFornitoriSalvaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriEsportaOggettoSalva.Click
        '
        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
        ModuliComuni_internal.SalvaOggettoFornitoreXML(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoFornitore.SIDOrganizzazione, PuntatoreOggettoFornitore.SIDFornitore)
        '
    End Sub

    ''' <summary>
    ''' Writes the selected supplier to an XML file and opens a new mail message with that file
    ''' attached, which the user completes. The code calls Display, not Send, so nothing is sent
    ''' automatically. The command is refused when the process runs with administrative rights.
    ''' </summary>
    Private Sub MenuStripFornitoriInviaOggettoA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriEsportaOggettoInviaA.Click

        Dim ApplicazionePosta As Object
        Dim MessaggioPosta As Object
        Dim NomeAllegato As String = ""
        Dim NomeFileXML As String = ""
        Dim Exception As Exception
        Dim VersioneOutlook As Short

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
        ' The subject below uses NomeFileXML as it stands after this export call.
        NomeAllegato = ModuliComuni_internal.SalvaOggettoFornitoreXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoFornitore.SIDOrganizzazione, PuntatoreOggettoFornitore.SIDFornitore, NomeFileXML)

        Try
            ' The mail client is driven through late-bound COM. Any failure while creating,
            ' filling or showing the message falls into the Catch and is shown with the system's
            ' message.
            ApplicazionePosta = CreateObject("Outlook.application")
            VersioneOutlook = Val(ApplicazionePosta.GetNameSpace("MAPI").Application.Version)
            MessaggioPosta = ApplicazionePosta.createitem(0)
            MessaggioPosta.Subject = My.Resources.Fornitore & ": " & NomeFileXML

            MessaggioPosta.Attachments.Add(NomeAllegato, 1)
            MessaggioPosta.Display

        Catch ex As Exception
            Exception = ex
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & Exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the selected row first, then saves the query that defines this list to XML through
    ''' a save dialog. It sends the database version, the query type, the distinct flag, the three
    ''' fragments and the title twice, with the remaining arguments left empty, False or GUID_NULLO.
    ''' A selected row is required, since SelectedRows(0) is read.
    ''' </summary>
    Private Sub MenuStripFornitoriSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriEsportaQuerySalva.Click
        '
        LeggiRigaTabellaFornitori(GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni_internal.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_FORNITORI, SwSelectWithDistinct_internal, StringaFromSQL_internal, _
                                                        StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", _
                                                        "", "", "", _
                                                        "", "", "", False, False, GUID_NULLO, GUID_NULLO, _
                                                        TitoloFinestra_internal, TitoloFinestra_internal)
        '
    End Sub

    ''' <summary>
    ''' Same export as the save command, but the XML becomes a mail attachment, with the window
    ''' title in the subject. It is refused under administrative rights, as the object mail is.
    ''' </summary>
    Private Sub MenuStripFornitoriInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriEsportaQueryInviaA.Click

        Dim ApplicazionePosta As Object
        Dim MessaggioPosta As Object
        Dim NomeAllegato As String = ""
        Dim Exception As Exception
        Dim VersioneOutlook As Short

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        LeggiRigaTabellaFornitori(GrigliaDatiVB.SelectedRows(0).Index)
        NomeAllegato = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_FORNITORI, SwSelectWithDistinct_internal, StringaFromSQL_internal, _
                                                                          StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", _
                                                                          "", "", "", _
                                                                          "", "", "", False, False, GUID_NULLO, GUID_NULLO, _
                                                                          TitoloFinestra_internal, TitoloFinestra_internal)


        Try
            ApplicazionePosta = CreateObject("Outlook.application")
            VersioneOutlook = Val(ApplicazionePosta.GetNameSpace("MAPI").Application.Version)
            MessaggioPosta = ApplicazionePosta.createitem(0)
            MessaggioPosta.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal

            MessaggioPosta.Attachments.Add(NomeAllegato, 1)
            MessaggioPosta.Display

        Catch ex As Exception
            Exception = ex
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & Exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a new list limited to the selected suppliers. Each row adds one clause of the form
    ''' "(organization and supplier)", joined by "or". Two rows give " where (… and …) or (… and
    ''' …)". The child reuses this list's FROM and JOIN, server, database, bar and structure tree,
    ''' with distinct and auto-open off and the timeout taken from ChiaviRegistro_public.
    ''' </summary>
    Private Sub MenuStripFornitoriEstrai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriEstrai.Click
        '
        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore
        Dim Righe As Integer
        Dim RigheSelezionate As Integer
        Dim StringaWhere As String = ""
        ' The child form is created before the selection is checked. With nothing selected, it is
        ' dropped without ever being shown.
        Dim FormElencoFornitoriFiglio As New FormElencoFornitoriEreditato350
        '
        FormElencoFornitoriFiglio.MdiParent = FinestraMDIMain_global
        '
        RigheSelezionate = GrigliaDatiVB.SelectedRows.Count
        If RigheSelezionate = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf RigheSelezionate = 1 Then
            PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
            StringaWhere = " where (Fornitori.SIDOrganizzazione = '" & PuntatoreOggettoFornitore.SIDOrganizzazione.ToString & "'"
            StringaWhere &= "         and Fornitori.SIDFornitore = '" & PuntatoreOggettoFornitore.SIDFornitore.ToString & "')"
        Else
            ' The loop starts again from row 0, so this first assignment is overwritten and each
            ' selected row appears in the filter exactly once.
            PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoFornitore)
            For Righe = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(Righe).Tag, PuntatoreOggettoFornitore)
                If Righe = 0 Then
                    StringaWhere = " where (Fornitori.SIDOrganizzazione = '" & PuntatoreOggettoFornitore.SIDOrganizzazione.ToString & "'"
                    StringaWhere &= "         and Fornitori.SIDFornitore = '" & PuntatoreOggettoFornitore.SIDFornitore.ToString & "')"
                Else
                    StringaWhere &= " or (Fornitori.SIDOrganizzazione = '" & PuntatoreOggettoFornitore.SIDOrganizzazione.ToString & "'"
                    StringaWhere &= "       and Fornitori.SIDFornitore = '" & PuntatoreOggettoFornitore.SIDFornitore.ToString & "')"
                End If
            Next
        End If
        '
        If FormElencoFornitoriFiglio.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False, _
                                                         StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhere, ProgressBarCaricamentoDati_internal, _
                                                         My.Resources.Elenco_fornitori & " (" & My.Resources.Selezione.ToLower & ")", _
                                                         PuntatoreStruttura_internal, False) Then
            ' Lets the new window paint before its load starts.
            Application.DoEvents()
            FormElencoFornitoriFiglio.CaricaTabellaFornitoriAsincrona()
            FormElencoFornitoriFiglio.Focus()
        End If
        '
    End Sub

    ''' <summary>
    ''' Opens a new list covering every row of this grid, followed by every row of the window whose
    ''' handle is in the clicked entry's Tag. A supplier present in both lists only repeats an OR
    ''' clause; each result row still passes the filter once. The child gets the same inherited
    ''' settings as in Estrai.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore
        Dim Righe As Integer
        Dim StringaWhere As String = ""
        Dim FormElencoFornitoriFiglio As New FormElencoFornitoriEreditato350
        '
        FormElencoFornitoriFiglio.MdiParent = FinestraMDIMain_global
        '
        For Righe = 0 To GrigliaDatiVB.Rows.Count - 1
            PuntatoreOggettoFornitore = CType(GrigliaDatiVB.Rows.Item(Righe).Tag, PuntatoreOggettoFornitore)
            If Righe = 0 Then
                StringaWhere = " where (Fornitori.SIDOrganizzazione = '" & PuntatoreOggettoFornitore.SIDOrganizzazione.ToString & "'"
                StringaWhere &= "         and Fornitori.SIDFornitore = '" & PuntatoreOggettoFornitore.SIDFornitore.ToString & "')"
            Else
                StringaWhere &= " or (Fornitori.SIDOrganizzazione = '" & PuntatoreOggettoFornitore.SIDOrganizzazione.ToString & "'"
                StringaWhere &= "       and Fornitori.SIDFornitore = '" & PuntatoreOggettoFornitore.SIDFornitore.ToString & "')"
            End If
        Next
        '
        For Each FinestraMDI As FormMDIChildGenerico In FinestraMDIMain_global.MdiChildren
            ' sender is late-bound, and its Tag is the handle stored by CaricaSottomenuUnisciCon,
            ' which picks out the target window among the MDI children.
            If FinestraMDI.Handle = CType(sender.tag, IntPtr) Then
                For Righe = 0 To FinestraMDI.GrigliaDatiVB.Rows.Count - 1
                    PuntatoreOggettoFornitore = CType(FinestraMDI.GrigliaDatiVB.Rows.Item(Righe).Tag, PuntatoreOggettoFornitore)
                    StringaWhere &= " or (Fornitori.SIDOrganizzazione = '" & PuntatoreOggettoFornitore.SIDOrganizzazione.ToString & "'"
                    StringaWhere &= "       and Fornitori.SIDFornitore = '" & PuntatoreOggettoFornitore.SIDFornitore.ToString & "')"
                Next
            End If
        Next
        '
        If FormElencoFornitoriFiglio.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False, _
                                                         StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhere, ProgressBarCaricamentoDati_internal, _
                                                         My.Resources.Elenco_fornitori & " (" & My.Resources.Unione.ToLower & ")", _
                                                         PuntatoreStruttura_internal, False) Then
            Application.DoEvents()
            FormElencoFornitoriFiglio.CaricaTabellaFornitoriAsincrona()
            FormElencoFornitoriFiglio.Focus()
        End If
        '
    End Sub

    ''' <summary>
    ''' Reruns the full load with the same fragments and the column table's current state.
    ''' </summary>
    Private Sub MenuStripFornitoriAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriAggiorna.Click
        '
        CaricaTabellaFornitoriAsincrona()
        '
    End Sub

    ''' <summary>
    ''' Collects the selected rows in a SortedList keyed by the SIDFornitore text. Add throws
    ''' ArgumentException if two selected rows share a SIDFornitore. After a confirmation worded for
    ''' one or several suppliers, the list is handed, with LOG_ELIMINAZIONE, to the
    ''' multiple-processing log dialog, and the grid is reloaded.
    ''' </summary>
    Private Sub MenuStripFornitoriElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriElimina.Click
        '
        Dim PuntatoreOggettoFornitore As PuntatoreOggettoFornitore
        Dim FormFornitoriElaborazioneMultiplaLog As New FormFornitoriElaborazioneMultiplaLog350
        Dim DialogResultMessageBox As DialogResult
        Dim NumeroElementiSelezionati As Integer
        Dim i As Integer
        Dim SortedListFornitori As New SortedList(Of String, PuntatoreOggettoFornitore)
        '
        NumeroElementiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ' The list is filled before the zero-selection check. With no rows selected, it simply
        ' stays empty and is not used.
        SortedListFornitori.Clear()
        For i = 0 To NumeroElementiSelezionati - 1
            PuntatoreOggettoFornitore = CType(GrigliaDatiVB.SelectedRows(i).Tag, PuntatoreOggettoFornitore)
            SortedListFornitori.Add(PuntatoreOggettoFornitore.SIDFornitore.ToString, PuntatoreOggettoFornitore)
        Next i
        '
        If NumeroElementiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            If NumeroElementiSelezionati = 1 Then
                DialogResultMessageBox = MsgBox(My.Resources.Il_fornitore_selezionato_sarà_eliminato & ". " & My.Resources.L_eliminazione_di_un_fornitore_è_un_azione_irreversibile & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            Else
                DialogResultMessageBox = MsgBox(My.Resources.Tutti_i_fornitori_selezionati_saranno_eliminati & ". " & My.Resources.L_eliminazione_di_un_fornitore_è_un_azione_irreversibile & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            End If
            If DialogResultMessageBox = Windows.Forms.DialogResult.Yes Then
                FormFornitoriElaborazioneMultiplaLog.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, TipoLogElaborazioneMultiplaFornitori.LOG_ELIMINAZIONE, SortedListFornitori)
                CaricaTabellaFornitoriAsincrona()
            End If
        End If
        '
    End Sub

    ''' <summary>
    ''' The column dialog changes the Visible state of the grid's columns. When it returns True,
    ''' each column's visibility is copied into the column table by name and saved, and the list is
    ''' reloaded, because the select list depends on which columns are shown.
    ''' </summary>
    Private Sub MenuStripFornitoriColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripFornitoriColonneGestisci.Click
        '
        Dim i As Integer
        With New FormElencoGestioneColonne
            If .ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
                For i = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaFornitori_internal.ColonnaPerNome(GrigliaDatiVB.Columns(i).Name).SwMostraColonna = GrigliaDatiVB.Columns(i).Visible
                Next
                TabellaFornitori_internal.ScriviChiaveMostraColonne("")
                CaricaTabellaFornitoriAsincrona()
            End If
        End With
        '
    End Sub
    '
#End Region

End Class
