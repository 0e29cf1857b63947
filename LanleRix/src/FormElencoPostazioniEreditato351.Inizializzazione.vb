' Sets up a list form that runs one caller-supplied SQL query at a time and shows the rows in a
' grid with a right-click menu. ShowNoDialogConDati first calls InizializzaControllo, which fixes
' the connection settings and helper objects once per instance. If no load is running, it then
' stores the query parts, title, asset reference and the caller's progress bar, and shows the
' form. EseguiLoad sets up the grid and attaches the menu built by InitializeComponent.
' EseguiClosing later resets the progress bar stored at show time.
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.StoredProcedures.ConfigurazioneLanleRix
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.IconeHardware.Icone
Imports System.ComponentModel

Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

#Region " Campi Klasse "

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoPostazioniEreditato351))
        Me.ContextMenuStripPostazioni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripPostazioniProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaPostazioneInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniEstrai = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniUnisciCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniColonneLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniTrasferisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniUscita = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniApriChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripPostazioniFiller4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripPostazioniElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripPostazioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripPostazioni
        '
        Me.ContextMenuStripPostazioni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniProprietà, Me.MenuStripPostazioniTrova, Me.MenuStripPostazioniEsporta, Me.ToolStripMenuItem3, Me.MenuStripPostazioniEstrai, Me.MenuStripPostazioniUnisciCon, Me.MenuStripPostazioniFiller1, Me.MenuStripPostazioniAggiorna, Me.MenuStripPostazioniColonne, Me.MenuStripPostazioniFiller2, Me.MenuStripPostazioniTrasferisci, Me.MenuStripPostazioniUscita, Me.MenuStripPostazioniFiller3, Me.MenuStripPostazioniApriChiamata, Me.MenuStripPostazioniFiller4, Me.MenuStripPostazioniElimina})
        Me.ContextMenuStripPostazioni.Name = "ContextMenuStripPostazioni"
        resources.ApplyResources(Me.ContextMenuStripPostazioni, "ContextMenuStripPostazioni")
        '
        'MenuStripPostazioniProprietà
        '
        resources.ApplyResources(Me.MenuStripPostazioniProprietà, "MenuStripPostazioniProprietà")
        Me.MenuStripPostazioniProprietà.Image = My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripPostazioniProprietà.Name = "MenuStripPostazioniProprietà"
        '
        'MenuStripPostazioniTrova
        '
        Me.MenuStripPostazioniTrova.Image = My.Resources.Resources.ICONA_TROVA
        Me.MenuStripPostazioniTrova.Name = "MenuStripPostazioniTrova"
        resources.ApplyResources(Me.MenuStripPostazioniTrova, "MenuStripPostazioniTrova")
        '
        'MenuStripPostazioniEsporta
        '
        Me.MenuStripPostazioniEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaPostazione, Me.MenuStripPostazioniEsportaQuery})
        Me.MenuStripPostazioniEsporta.Name = "MenuStripPostazioniEsporta"
        resources.ApplyResources(Me.MenuStripPostazioniEsporta, "MenuStripPostazioniEsporta")
        '
        'MenuStripPostazioniEsportaPostazione
        '
        Me.MenuStripPostazioniEsportaPostazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaPostazioneSalva, Me.MenuStripPostazioniEsportaPostazioneInviaA})
        Me.MenuStripPostazioniEsportaPostazione.Name = "MenuStripPostazioniEsportaPostazione"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazione, "MenuStripPostazioniEsportaPostazione")
        '
        'MenuStripPostazioniEsportaPostazioneSalva
        '
        Me.MenuStripPostazioniEsportaPostazioneSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaPostazioneSalva.Name = "MenuStripPostazioniEsportaPostazioneSalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneSalva, "MenuStripPostazioniEsportaPostazioneSalva")
        '
        'MenuStripPostazioniEsportaPostazioneInviaA
        '
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Name = "MenuStripPostazioniEsportaPostazioneInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaPostazioneInviaA, "MenuStripPostazioniEsportaPostazioneInviaA")
        '
        'MenuStripPostazioniEsportaQuery
        '
        Me.MenuStripPostazioniEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniEsportaQuerySalva, Me.MenuStripPostazioniEsportaQueryInviaA})
        Me.MenuStripPostazioniEsportaQuery.Name = "MenuStripPostazioniEsportaQuery"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuery, "MenuStripPostazioniEsportaQuery")
        '
        'MenuStripPostazioniEsportaQuerySalva
        '
        Me.MenuStripPostazioniEsportaQuerySalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripPostazioniEsportaQuerySalva.Name = "MenuStripPostazioniEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQuerySalva, "MenuStripPostazioniEsportaQuerySalva")
        '
        'MenuStripPostazioniEsportaQueryInviaA
        '
        Me.MenuStripPostazioniEsportaQueryInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripPostazioniEsportaQueryInviaA.Name = "MenuStripPostazioniEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripPostazioniEsportaQueryInviaA, "MenuStripPostazioniEsportaQueryInviaA")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MenuStripPostazioniEstrai
        '
        Me.MenuStripPostazioniEstrai.Name = "MenuStripPostazioniEstrai"
        resources.ApplyResources(Me.MenuStripPostazioniEstrai, "MenuStripPostazioniEstrai")
        '
        'MenuStripPostazioniUnisciCon
        '
        Me.MenuStripPostazioniUnisciCon.Name = "MenuStripPostazioniUnisciCon"
        resources.ApplyResources(Me.MenuStripPostazioniUnisciCon, "MenuStripPostazioniUnisciCon")
        '
        'MenuStripPostazioniFiller1
        '
        Me.MenuStripPostazioniFiller1.Name = "MenuStripPostazioniFiller1"
        resources.ApplyResources(Me.MenuStripPostazioniFiller1, "MenuStripPostazioniFiller1")
        '
        'MenuStripPostazioniAggiorna
        '
        Me.MenuStripPostazioniAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripPostazioniAggiorna.Name = "MenuStripPostazioniAggiorna"
        resources.ApplyResources(Me.MenuStripPostazioniAggiorna, "MenuStripPostazioniAggiorna")
        '
        'MenuStripPostazioniColonne
        '
        Me.MenuStripPostazioniColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripPostazioniColonneLayout})
        Me.MenuStripPostazioniColonne.Image = My.Resources.Resources.ICONA_COLONNE
        Me.MenuStripPostazioniColonne.Name = "MenuStripPostazioniColonne"
        resources.ApplyResources(Me.MenuStripPostazioniColonne, "MenuStripPostazioniColonne")
        '
        'MenuStripPostazioniColonneGestisci
        '
        Me.MenuStripPostazioniColonneGestisci.Image = My.Resources.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripPostazioniColonneGestisci.Name = "MenuStripPostazioniColonneGestisci"
        resources.ApplyResources(Me.MenuStripPostazioniColonneGestisci, "MenuStripPostazioniColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripPostazioniColonneLayout
        '
        Me.MenuStripPostazioniColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripPostazioniColonneLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripPostazioniColonneLayoutApplica, Me.MenuStripPostazioniColonneLayoutElimina})
        Me.MenuStripPostazioniColonneLayout.Name = "MenuStripPostazioniColonneLayout"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayout, "MenuStripPostazioniColonneLayout")
        '
        'MenuStripPostazioniColonneLayoutSalva
        '
        Me.MenuStripPostazioniColonneLayoutSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripPostazioniColonneLayoutSalva.Name = "MenuStripPostazioniColonneLayoutSalva"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayoutSalva, "MenuStripPostazioniColonneLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripPostazioniColonneLayoutApplica
        '
        Me.MenuStripPostazioniColonneLayoutApplica.Name = "MenuStripPostazioniColonneLayoutApplica"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayoutApplica, "MenuStripPostazioniColonneLayoutApplica")
        '
        'MenuStripPostazioniColonneLayoutElimina
        '
        Me.MenuStripPostazioniColonneLayoutElimina.Name = "MenuStripPostazioniColonneLayoutElimina"
        resources.ApplyResources(Me.MenuStripPostazioniColonneLayoutElimina, "MenuStripPostazioniColonneLayoutElimina")
        '
        'MenuStripPostazioniFiller2
        '
        Me.MenuStripPostazioniFiller2.Name = "MenuStripPostazioniFiller2"
        resources.ApplyResources(Me.MenuStripPostazioniFiller2, "MenuStripPostazioniFiller2")
        '
        'MenuStripPostazioniTrasferisci
        '
        Me.MenuStripPostazioniTrasferisci.Name = "MenuStripPostazioniTrasferisci"
        resources.ApplyResources(Me.MenuStripPostazioniTrasferisci, "MenuStripPostazioniTrasferisci")
        '
        'MenuStripPostazioniUscita
        '
        Me.MenuStripPostazioniUscita.Image = My.Resources.Resources.ICONA_USCITA
        Me.MenuStripPostazioniUscita.Name = "MenuStripPostazioniUscita"
        resources.ApplyResources(Me.MenuStripPostazioniUscita, "MenuStripPostazioniUscita")
        '
        'MenuStripPostazioniFiller3
        '
        Me.MenuStripPostazioniFiller3.Name = "MenuStripPostazioniFiller3"
        resources.ApplyResources(Me.MenuStripPostazioniFiller3, "MenuStripPostazioniFiller3")
        '
        'MenuStripPostazioniApriChiamata
        '
        Me.MenuStripPostazioniApriChiamata.Name = "MenuStripPostazioniApriChiamata"
        resources.ApplyResources(Me.MenuStripPostazioniApriChiamata, "MenuStripPostazioniApriChiamata")
        '
        'MenuStripPostazioniFiller4
        '
        Me.MenuStripPostazioniFiller4.Name = "MenuStripPostazioniFiller4"
        resources.ApplyResources(Me.MenuStripPostazioniFiller4, "MenuStripPostazioniFiller4")
        '
        'MenuStripPostazioniElimina
        '
        Me.MenuStripPostazioniElimina.Image = My.Resources.Resources.ICONA_ELIMINA
        Me.MenuStripPostazioniElimina.Name = "MenuStripPostazioniElimina"
        resources.ApplyResources(Me.MenuStripPostazioniElimina, "MenuStripPostazioniElimina")
        '
        'FormElencoPostazioniEreditato351
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoPostazioniEreditato351"
        Me.ContextMenuStripPostazioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Campi Genetici "

#End Region

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Runs only on the first call, so a later call with a different server, database or
        ' timeout keeps the first connection settings.
        If Not SwControlloInizializzato_internal Then
            ' The flag is set before the database reads below, so if those reads throw, later
            ' calls still skip this block.
            SwControlloInizializzato_internal = True
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The stored-procedure helper must be created here, before the version and
            ' configuration reads that call it.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone()
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' Both reads use the arguments just passed in, which are the same values stored in the
            ' fields above.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Opens the form without a modal dialog for the given query parts and returns False if a load
    ''' is already running, in which case the current query and progress bar stay unchanged.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByRef ProgressBarCaricamentoDati As ProgressBar, ByVal Titolo As String, ByRef PuntaAsset As LanleRix.Struttura.Asset, ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        ' Called before the busy check so the connection settings exist even when the request is
        ' refused.
        InizializzaControllo(Server, DataBase, ConnTimeOut)
        Dim Risultato As Boolean
        ' While a load is in progress, nothing below is touched, so the running query keeps its
        ' own table, strings and progress bar.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' A new table per accepted request, so rows from an earlier query are not kept.
            TabellaPostazioni_internal = New TabellaPostazioni()
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
            SwSelectWithDistinct_internal = SwSelectWithDistinct
            StringaFromSQL_internal = StringaFromSQL
            StringaJoinSQL_internal = StringaJoinSQL
            StringaWhereSQL_internal = StringaWhereSQL
            SwQuerySQLCollegata_internal = True
            ' The caller's progress bar is stored so closing the form can reset and hide it.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
            TitoloFinestra_internal = Titolo
            PuntatoreAsset_internal = PuntaAsset
            ' Show is not modal, so this returns as soon as the form is displayed. True here means
            ' the request was accepted, not that the load has finished.
            MyBase.Show()
            Risultato = True
        Else
            ' The caller gets False after the user dismisses this critical-style message.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Risultato = False
        End If
        Return Risultato
    End Function

    Public Overrides Sub EseguiLoad()
        ' Base load runs first; the grid settings below are applied on top of it.
        MyBase.EseguiLoad()
        ' The Tag identifies this MDI child as a workstation list.
        Me.Tag = TipoMDIChild.ELENCO_POSTAZIONI
        CalcolaDimensioniInizialiFinestra()
        GrigliaDatiVB.Visible = True
        ' Right-clicking anywhere in the grid opens the menu built in InitializeComponent.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripPostazioni
        GrigliaDatiVB.AllowUserToOrderColumns = True
        ' With full-row selection, several whole rows can be selected together for the menu
        ' commands.
        GrigliaDatiVB.MultiSelect = True
        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Starts the grid empty before the query fills it.
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Assumes the form was opened through ShowNoDialogConDati, which sets the progress bar reset
    ''' here.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        ' Set after the base closing logic and before the progress bar is reset.
        SwRichiestaChiusuraForm_internal = True
        ' Resetting the value before hiding the bar means it starts at zero when it is shown again
        ' for a later query.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

End Class
