' Shows a non-modal list of enterprise service items in the inherited grid, with a right-click
' menu that the designer code builds and nests and whose texts come from resources. A caller
' passes connection settings, the SQL FROM, JOIN and WHERE parts, a title and its own progress bar
' to ShowNoDialogConDati. That method runs the one-time helper setup, stores everything in
' base-class fields and shows the form. The Esegui overrides each call the base implementation
' first, then add grid settings, menu enabling, row opening and column-order saving.
' ShowNoDialogConDati must run before the form closes, because closing resets the stored progress
' bar.
Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoServiziEnterpriseEreditato350))
        Me.ContextMenuStripServiziEnterprise = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripServiziEnterpriseProprietà = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseTrova = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEstrai = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsporta = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsportaOggetto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsportaOggettoSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsportaOggettoInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsportaQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseFiller1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripServiziEnterpriseAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseColonne = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseColonneGestisci = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseFiller2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripServiziEnterpriseColonneLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripoServiziEnterpriseFiller5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripServiziEnterpriseColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseFiller3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripServiziEnterpriseApriChiamata = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseFiller4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripServiziEnterpriseElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripServiziEnterpriseUnisciCon = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ContextMenuStripServiziEnterprise.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripServiziEnterprise
        '
        Me.ContextMenuStripServiziEnterprise.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziEnterpriseProprietà, Me.MenuStripServiziEnterpriseTrova, Me.MenuStripServiziEnterpriseEsporta, Me.ToolStripMenuItem1, Me.MenuStripServiziEnterpriseEstrai, Me.MenuStripServiziEnterpriseUnisciCon, Me.MenuStripServiziEnterpriseFiller1, Me.MenuStripServiziEnterpriseAggiorna, Me.MenuStripServiziEnterpriseColonne, Me.MenuStripServiziEnterpriseFiller3, Me.MenuStripServiziEnterpriseApriChiamata, Me.MenuStripServiziEnterpriseFiller4, Me.MenuStripServiziEnterpriseElimina})
        Me.ContextMenuStripServiziEnterprise.Name = "ContextMenuStripServiziEnterprise"
        resources.ApplyResources(Me.ContextMenuStripServiziEnterprise, "ContextMenuStripServiziEnterprise")
        '
        'MenuStripServiziEnterpriseProprietà
        '
        resources.ApplyResources(Me.MenuStripServiziEnterpriseProprietà, "MenuStripServiziEnterpriseProprietà")
        Me.MenuStripServiziEnterpriseProprietà.Image = My.Resources.ICONA_PROPRIETA
        Me.MenuStripServiziEnterpriseProprietà.Name = "MenuStripServiziEnterpriseProprietà"
        '
        'MenuStripServiziEnterpriseTrova
        '
        Me.MenuStripServiziEnterpriseTrova.Image = My.Resources.ICONA_TROVA
        Me.MenuStripServiziEnterpriseTrova.Name = "MenuStripServiziEnterpriseTrova"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseTrova, "MenuStripServiziEnterpriseTrova")
        '
        'MenuStripServiziEnterpriseEstrai
        '
        Me.MenuStripServiziEnterpriseEstrai.Name = "MenuStripServiziEnterpriseEstrai"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEstrai, "MenuStripServiziEnterpriseEstrai")
        '
        'MenuStripServiziEnterpriseEsporta
        '
        Me.MenuStripServiziEnterpriseEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziEnterpriseEsportaOggetto, Me.MenuStripServiziEnterpriseEsportaQuery})
        Me.MenuStripServiziEnterpriseEsporta.Name = "MenuStripServiziEnterpriseEsporta"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsporta, "MenuStripServiziEnterpriseEsporta")
        '
        'MenuStripServiziEnterpriseEsportaOggetto
        '
        Me.MenuStripServiziEnterpriseEsportaOggetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziEnterpriseEsportaOggettoSalva, Me.MenuStripServiziEnterpriseEsportaOggettoInviaA})
        Me.MenuStripServiziEnterpriseEsportaOggetto.Name = "MenuStripServiziEnterpriseEsportaOggetto"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsportaOggetto, "MenuStripServiziEnterpriseEsportaOggetto")
        '
        'MenuStripServiziEnterpriseEsportaOggettoSalva
        '
        Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Name = "MenuStripServiziEnterpriseEsportaOggettoSalva"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsportaOggettoSalva, "MenuStripServiziEnterpriseEsportaOggettoSalva")
        '
        'MenuStripServiziEnterpriseEsportaOggettoInviaA
        '
        Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Name = "MenuStripServiziEnterpriseEsportaOggettoInviaA"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsportaOggettoInviaA, "MenuStripServiziEnterpriseEsportaOggettoInviaA")
        '
        'MenuStripServiziEnterpriseEsportaQuery
        '
        Me.MenuStripServiziEnterpriseEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziEnterpriseEsportaQuerySalva, Me.MenuStripServiziEnterpriseEsportaQueryInviaA})
        Me.MenuStripServiziEnterpriseEsportaQuery.Name = "MenuStripServiziEnterpriseEsportaQuery"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsportaQuery, "MenuStripServiziEnterpriseEsportaQuery")
        '
        'MenuStripServiziEnterpriseEsportaQuerySalva
        '
        Me.MenuStripServiziEnterpriseEsportaQuerySalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripServiziEnterpriseEsportaQuerySalva.Name = "MenuStripServiziEnterpriseEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsportaQuerySalva, "MenuStripServiziEnterpriseEsportaQuerySalva")
        '
        'MenuStripServiziEnterpriseEsportaQueryInviaA
        '
        Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Name = "MenuStripServiziEnterpriseEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseEsportaQueryInviaA, "MenuStripServiziEnterpriseEsportaQueryInviaA")
        '
        'MenuStripServiziEnterpriseFiller1
        '
        Me.MenuStripServiziEnterpriseFiller1.Name = "MenuStripServiziEnterpriseFiller1"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseFiller1, "MenuStripServiziEnterpriseFiller1")
        '
        'MenuStripServiziEnterpriseAggiorna
        '
        Me.MenuStripServiziEnterpriseAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripServiziEnterpriseAggiorna.Name = "MenuStripServiziEnterpriseAggiorna"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseAggiorna, "MenuStripServiziEnterpriseAggiorna")
        '
        'MenuStripServiziEnterpriseColonne
        '
        Me.MenuStripServiziEnterpriseColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziEnterpriseColonneGestisci, Me.MenuStripServiziEnterpriseFiller2, Me.MenuStripServiziEnterpriseColonneLayout})
        Me.MenuStripServiziEnterpriseColonne.Image = My.Resources.ICONA_COLONNE
        Me.MenuStripServiziEnterpriseColonne.Name = "MenuStripServiziEnterpriseColonne"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseColonne, "MenuStripServiziEnterpriseColonne")
        '
        'MenuStripServiziEnterpriseColonneGestisci
        '
        Me.MenuStripServiziEnterpriseColonneGestisci.Image = My.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripServiziEnterpriseColonneGestisci.Name = "MenuStripServiziEnterpriseColonneGestisci"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseColonneGestisci, "MenuStripServiziEnterpriseColonneGestisci")
        '
        'MenuStripServiziEnterpriseFiller2
        '
        Me.MenuStripServiziEnterpriseFiller2.Name = "MenuStripServiziEnterpriseFiller2"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseFiller2, "MenuStripServiziEnterpriseFiller2")
        '
        'MenuStripServiziEnterpriseColonneLayout
        '
        Me.MenuStripServiziEnterpriseColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripServiziEnterpriseColonneLayoutSalva, Me.MenuStripoServiziEnterpriseFiller5, Me.MenuStripServiziEnterpriseColonneLayoutApplica, Me.MenuStripServiziEnterpriseColonneLayoutElimina})
        Me.MenuStripServiziEnterpriseColonneLayout.Name = "MenuStripServiziEnterpriseColonneLayout"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseColonneLayout, "MenuStripServiziEnterpriseColonneLayout")
        '
        'MenuStripServiziEnterpriseColonneLayoutSalva
        '
        Me.MenuStripServiziEnterpriseColonneLayoutSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripServiziEnterpriseColonneLayoutSalva.Name = "MenuStripServiziEnterpriseColonneLayoutSalva"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseColonneLayoutSalva, "MenuStripServiziEnterpriseColonneLayoutSalva")
        '
        'MenuStripoServiziEnterpriseFiller5
        '
        Me.MenuStripoServiziEnterpriseFiller5.Name = "MenuStripoServiziEnterpriseFiller5"
        resources.ApplyResources(Me.MenuStripoServiziEnterpriseFiller5, "MenuStripoServiziEnterpriseFiller5")
        '
        'MenuStripServiziEnterpriseColonneLayoutApplica
        '
        Me.MenuStripServiziEnterpriseColonneLayoutApplica.Name = "MenuStripServiziEnterpriseColonneLayoutApplica"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseColonneLayoutApplica, "MenuStripServiziEnterpriseColonneLayoutApplica")
        '
        'MenuStripServiziEnterpriseColonneLayoutElimina
        '
        Me.MenuStripServiziEnterpriseColonneLayoutElimina.Name = "MenuStripServiziEnterpriseColonneLayoutElimina"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseColonneLayoutElimina, "MenuStripServiziEnterpriseColonneLayoutElimina")
        '
        'MenuStripServiziEnterpriseFiller3
        '
        Me.MenuStripServiziEnterpriseFiller3.Name = "MenuStripServiziEnterpriseFiller3"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseFiller3, "MenuStripServiziEnterpriseFiller3")
        '
        'MenuStripServiziEnterpriseApriChiamata
        '
        Me.MenuStripServiziEnterpriseApriChiamata.Name = "MenuStripServiziEnterpriseApriChiamata"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseApriChiamata, "MenuStripServiziEnterpriseApriChiamata")
        '
        'MenuStripServiziEnterpriseFiller4
        '
        Me.MenuStripServiziEnterpriseFiller4.Name = "MenuStripServiziEnterpriseFiller4"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseFiller4, "MenuStripServiziEnterpriseFiller4")
        '
        'MenuStripServiziEnterpriseElimina
        '
        Me.MenuStripServiziEnterpriseElimina.Image = My.Resources.ICONA_ELIMINA
        Me.MenuStripServiziEnterpriseElimina.Name = "MenuStripServiziEnterpriseElimina"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseElimina, "MenuStripServiziEnterpriseElimina")
        '
        'MenuStripServiziEnterpriseUnisciCon
        '
        Me.MenuStripServiziEnterpriseUnisciCon.Name = "MenuStripServiziEnterpriseUnisciCon"
        resources.ApplyResources(Me.MenuStripServiziEnterpriseUnisciCon, "MenuStripServiziEnterpriseUnisciCon")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'FormElencoServiziEnterpriseEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoServiziEnterpriseEreditato350"
        Me.ContextMenuStripServiziEnterprise.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Sets the query type to the enterprise services list and builds the stored-procedure, icon
    ''' and common-module helpers, all with the same timeout. ShowNoDialogConDati calls it on every
    ''' request, so only the first request's connection values take effect.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Runs once per form instance. Later calls keep the server, database and timeout from the
        ' first call, even if different values are passed.
        If (Not SwControlloInizializzato_internal) Then
            ' The flag is raised before the helpers are built, so if a later step throws, the form
            ' still counts as initialized and a later call will not repeat the setup.
            SwControlloInizializzato_internal = True
            TipoQuerySQL_internal = ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_ENTERPRISE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The stored-procedure helper receives only the timeout. The server and database are
            ' passed again on each call to it, as the configuration read below shows.
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New IconeHardware.Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' The configuration is read once, at first initialization, from the server and
            ' database given then.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Stores the query parts and the caller's progress bar, then shows the form without blocking.
    ''' Returns False and shows a warning, changing nothing, while a grid load is already running;
    ''' the form must be closed before another query can be loaded.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SwQueryWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar, ByVal Titolo As String, ByRef PuntatoreStruttura As LanleRix.Struttura.Asset, ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        ' Runs before the busy check, so even a rejected request can perform the first-time
        ' initialization.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' Only read here. This method never sets the flag, so a second call while no load is
        ' marked as running replaces the stored query.
        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then
            ' The database version is fixed at 3.5.0 here and is not read from the server.
            VersioneDataBase_internal = New System.Version(3, 5, 0)
            ' Each accepted request gets a new table object, so column positions recorded on the
            ' previous one do not carry over to the new query.
            TabellaServiziEnterprise_internal = New TabellaServiziEnterprise
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
            SwSelectWithDistinct_internal = SwQueryWithDistinct
            StringaFromSQL_internal = StringaFromSQL
            StringaJoinSQL_internal = StringaJoinSQL
            StringaWhereSQL_internal = StringaWhereSQL
            ' Set to True on every accepted request, and nothing in this form clears it.
            SwQuerySQLCollegata_internal = True
            ' Stores a reference to the caller's own control, so EseguiClosing later resets and
            ' hides a progress bar in the caller's window, not a copy.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
            TitoloFinestra_internal = Titolo
            PuntatoreStruttura_internal = PuntatoreStruttura
            ' Every query field is assigned before Show, so code that runs when the form is shown
            ' already sees the new query.
            MyBase.Show()
            ' Show is non-modal, so True means the form was displayed, not that its data has
            ' finished loading.
            Return True
        Else
            ' The warning uses the Critical icon with only an OK button, and nothing stored is
            ' changed before the method returns False.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces the menu and window texts applied from the designer resources with strings from
    ''' My.Resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' Called from EseguiLoad after the window size is set. The " ..." suffix on several items
        ' is appended here in code, not taken from the resource strings. The separators get no
        ' text.
        Me.Text = My.Resources.Elenco_oggetti
        Me.MenuStripServiziEnterpriseProprietà.Text = My.Resources.Proprietà
        Me.MenuStripServiziEnterpriseTrova.Text = My.Resources.Trova
        Me.MenuStripServiziEnterpriseEsporta.Text = My.Resources.Esporta
        Me.MenuStripServiziEnterpriseEsportaOggetto.Text = My.Resources.Oggetto
        Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripServiziEnterpriseEsportaQuery.Text = My.Resources.Query
        Me.MenuStripServiziEnterpriseEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripServiziEnterpriseEstrai.Text = My.Resources.Estrai
        Me.MenuStripServiziEnterpriseUnisciCon.Text = My.Resources.Unisci_con & " ..."
        Me.MenuStripServiziEnterpriseAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripServiziEnterpriseColonne.Text = My.Resources.Colonne
        Me.MenuStripServiziEnterpriseColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripServiziEnterpriseColonneLayout.Text = My.Resources.Layout
        Me.MenuStripServiziEnterpriseColonneLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripServiziEnterpriseColonneLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripServiziEnterpriseColonneLayoutElimina.Text = My.Resources.Elimina_layout
        Me.MenuStripServiziEnterpriseApriChiamata.Text = My.Resources.Apri_ticket
        Me.MenuStripServiziEnterpriseElimina.Text = My.Resources.Elimina
    End Sub

    ''' <summary>
    ''' Left empty; this form's load-time setup is in the EseguiLoad override.
    ''' </summary>
    Private Sub FormElencoServiziEnterpriseEreditato350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' The base load runs first and this form's settings follow. Where both set the same grid or
    ''' form property, the value set here is the one that remains.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        ' Tag marks this window with the enterprise services list value of TipoMDIChild.
        Me.Tag = TipoMDIChild.ELENCO_SERVIZI_ENTERPRISE
        Call CalcolaDimensioniInizialiFinestra()
        Call GlobalizzaControlli()
        GrigliaDatiVB.Visible = True
        ' The grid opens this form's context menu, whose items are enabled or disabled by the
        ' mouse-down handlers below.
        GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripServiziEnterprise
        ' When the user drags columns, their DisplayIndex values change, and
        ' EseguiGrigliaDatiVBColumnDisplayIndexChanged writes those positions to the table.
        GrigliaDatiVB.AllowUserToOrderColumns = True
        ' Multiple full-row selection is what the selection count check in the cell mouse-down
        ' handler relies on.
        GrigliaDatiVB.MultiSelect = True
        ' SelectedRows, which the double-click handler reads, holds only rows that are fully
        ' selected. This mode makes every click select a whole row.
        GrigliaDatiVB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        ' Clears any rows already in the grid before a query fills it.
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' The close-request flag is set after the base closing logic has run. The caller's progress
    ''' bar is then reset to zero and hidden, whatever state the load was in.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        ' Nothing in this file clears the flag again, so it stays set for the rest of this
        ' instance's life.
        SwRichiestaChiusuraForm_internal = True
        ' Expects ShowNoDialogConDati to have run first, because the progress bar reference is
        ' only assigned there.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' The item opened comes from the first entry of SelectedRows, not from the row at e.RowIndex.
    ''' With several rows selected, that entry need not be the row that was double-clicked.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        ' A double-click on the header row has RowIndex -1 and is ignored.
        If (e.RowIndex >= 0) Then
            ' Each row's Tag is expected to hold a PuntatoreOggettoServizioEnterprise, and at
            ' least one row must be selected.
            Dim RigaPuntatore As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise = Me.GrigliaDatiVB.SelectedRows.Item(0).Tag
            ' Passes the two identifiers stored on the row's pointer object.
            MostraOggettoServizioEnterprise(RigaPuntatore.SIDOrganizzazione, RigaPuntatore.SIDServizioEnterprise)
        End If
    End Sub

    ''' <summary>
    ''' Reacts to any mouse button, not only the right one, and runs in addition to the cell handler
    ''' below.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        ' e.X and e.Y are in the grid's client coordinates, which GetChildAtPoint also uses.
        Dim RowPoint As System.Drawing.Point = New System.Drawing.Point
        RowPoint.X = e.X
        RowPoint.Y = e.Y
        ' GetChildAtPoint finds child controls such as scroll bars, not rows or cells. Nothing
        ' means the press hit the grid surface, and the item actions are disabled.
        If (GrigliaDatiVB.GetChildAtPoint(RowPoint) Is Nothing) Then
            Me.MenuStripServiziEnterpriseProprietà.Enabled = False
            Me.MenuStripServiziEnterpriseTrova.Enabled = False
            Me.MenuStripServiziEnterpriseEstrai.Enabled = False
            Me.MenuStripServiziEnterpriseEsporta.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaOggetto.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaQuery.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaQuerySalva.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Enabled = False
            ' Refresh and the column and layout actions need no selected item, so they stay
            ' available after a press on an empty area.
            Me.MenuStripServiziEnterpriseAggiorna.Enabled = True
            Me.MenuStripServiziEnterpriseColonne.Enabled = True
            Me.MenuStripServiziEnterpriseColonneGestisci.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayout.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayoutSalva.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = True
            ' Opening a ticket and deleting act on items, so both are disabled when no item was
            ' hit.
            Me.MenuStripServiziEnterpriseApriChiamata.Enabled = False
            Me.MenuStripServiziEnterpriseElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A right-click on a row that is not selected clears the other selected rows, so the menu acts
    ''' on the clicked row. With Ctrl held, that row is added to the selection instead. The test is
    ''' an exact match, so Ctrl+Shift still clears the selection.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' Right-click first adjusts the selection. Then, for any button on a data row, the menu
        ' items are enabled according to how many rows are selected.
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        Dim PuntatoreRiga As LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise
        If (e.RowIndex >= 0) Then
            ' Only the right button changes the selection here. Other buttons leave selection to
            ' the grid and reach the enabling logic below with whatever the grid currently holds.
            If (e.Button = Windows.Forms.MouseButtons.Right) Then
                If (Not GrigliaDatiVB.Rows(e.RowIndex).Selected) Then
                    If (System.Windows.Forms.Control.ModifierKeys <> System.Windows.Forms.Keys.Control) Then
                        Dim indice As Integer
                        ' Walks every row in the grid, including rows scrolled out of view, to
                        ' deselect them one by one.
                        For indice = 0 To GrigliaDatiVB.Rows.Count - 1
                            GrigliaDatiVB.Rows(indice).Selected = False
                        Next
                    End If
                End If
                ' Example: rows 2 and 5 are selected and row 7 is right-clicked. Without Ctrl,
                ' only row 7 ends up selected, so the count is 1 and the full menu is enabled.
                ' With Ctrl, rows 2, 5 and 7 are selected, so the count is 3 and the single-item
                ' actions are disabled.
                GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            End If
            PuntatoreRiga = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise)
            ' Properties, find and export handle a single item only. With several rows selected,
            ' extraction, refresh, columns, ticket and delete stay enabled.
            If (GrigliaDatiVB.SelectedRows.Count = 1) Then
                Me.MenuStripServiziEnterpriseProprietà.Enabled = True
                Me.MenuStripServiziEnterpriseTrova.Enabled = True
                Me.MenuStripServiziEnterpriseEstrai.Enabled = True
                Me.MenuStripServiziEnterpriseEsporta.Enabled = True
                Me.MenuStripServiziEnterpriseEsportaOggetto.Enabled = True
                Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Enabled = True
                Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Enabled = True
                Me.MenuStripServiziEnterpriseEsportaQuery.Enabled = True
                Me.MenuStripServiziEnterpriseEsportaQuerySalva.Enabled = True
                Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Enabled = True
                Me.MenuStripServiziEnterpriseAggiorna.Enabled = True
                Me.MenuStripServiziEnterpriseColonne.Enabled = True
                Me.MenuStripServiziEnterpriseColonneGestisci.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayout.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutSalva.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = True
                Me.MenuStripServiziEnterpriseApriChiamata.Enabled = True
                Me.MenuStripServiziEnterpriseElimina.Enabled = True
            Else
                Me.MenuStripServiziEnterpriseProprietà.Enabled = False
                Me.MenuStripServiziEnterpriseTrova.Enabled = False
                Me.MenuStripServiziEnterpriseEstrai.Enabled = True
                Me.MenuStripServiziEnterpriseEsporta.Enabled = False
                Me.MenuStripServiziEnterpriseEsportaOggetto.Enabled = False
                Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Enabled = False
                Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Enabled = False
                Me.MenuStripServiziEnterpriseEsportaQuery.Enabled = False
                Me.MenuStripServiziEnterpriseEsportaQuerySalva.Enabled = False
                Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Enabled = False
                Me.MenuStripServiziEnterpriseAggiorna.Enabled = True
                Me.MenuStripServiziEnterpriseColonne.Enabled = True
                Me.MenuStripServiziEnterpriseColonneGestisci.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayout.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutSalva.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = True
                Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = True
                Me.MenuStripServiziEnterpriseApriChiamata.Enabled = True
                Me.MenuStripServiziEnterpriseElimina.Enabled = True
            End If

        Else
            ' RowIndex is -1 for the header row, so a press there leaves only the actions that
            ' need no item, as on an empty area.
            Me.MenuStripServiziEnterpriseProprietà.Enabled = False
            Me.MenuStripServiziEnterpriseTrova.Enabled = False
            Me.MenuStripServiziEnterpriseEstrai.Enabled = False
            Me.MenuStripServiziEnterpriseEsporta.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaOggetto.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaOggettoSalva.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaOggettoInviaA.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaQuery.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaQuerySalva.Enabled = False
            Me.MenuStripServiziEnterpriseEsportaQueryInviaA.Enabled = False
            Me.MenuStripServiziEnterpriseAggiorna.Enabled = True
            Me.MenuStripServiziEnterpriseColonne.Enabled = True
            Me.MenuStripServiziEnterpriseColonneGestisci.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayout.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayoutSalva.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayoutApplica.Enabled = True
            Me.MenuStripServiziEnterpriseColonneLayoutElimina.Enabled = True
            Me.MenuStripServiziEnterpriseApriChiamata.Enabled = False
            Me.MenuStripServiziEnterpriseElimina.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Moving one column shifts the DisplayIndex of the others, so the position of every column is
    ''' written to the table again before the order is saved.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ' The event arrives for one column, but every column's position is written, because a move
        ' also shifts the DisplayIndex of its neighbours.
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        Dim Indice As Integer
        ' Each position is recorded under the column's Name, so the grid's column collection order
        ' does not have to match the table's.
        For Indice = 0 To Me.GrigliaDatiVB.Columns.Count - 1
            Me.TabellaServiziEnterprise_internal.ImpostaOrdineColonnaPerNome(Me.GrigliaDatiVB.Columns.Item(Indice).Name, Me.GrigliaDatiVB.Columns.Item(Indice).DisplayIndex)
        Next
        ' Called once after the loop, so the order is written only after every column's current
        ' position has been recorded.
        Me.TabellaServiziEnterprise_internal.ScriviChiaveOrdineColonne("")
    End Sub

End Class
