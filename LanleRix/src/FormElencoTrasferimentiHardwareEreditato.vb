' A Windows Forms list of hardware transfers, built on a generic base form, with a context menu
' for finding the provenance or destination workstation, refreshing, and managing columns and
' saved layouts. The constructor only builds that menu through InitializeComponent and sets it as
' the form's context menu. Database work starts in InizializzaControllo, which stores the server,
' database and timeout in the base form. It then creates the SP object and reads the database
' version and the application configuration through it. The private fields mirror one transfer
' record: a Da group and an A group of location SIDs, each with its own display column.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Struttura

Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico

    ''' <summary>
    ''' Read and set only by InizializzaControllo, and nothing here sets it back to False, so
    ''' initialization runs at most once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Nothing until InizializzaControllo runs, so any call through it before then raises a
    ''' NullReferenceException.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Created in InizializzaControllo after the database version read and before the configuration
    ''' read.
    ''' </summary>
    Private Icone_internal As Icone
    ''' <summary>
    ''' Stays SENZA_TIPOLOGIA until InizializzaControllo has run.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = ConfigurazioneLanleRix.DEMO

    ''' <summary>
    ''' Starts empty rather than Nothing, so string operations on it need no null check.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    'Stringhe SQL e SP
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Starts empty, unlike the count string above it, which stays Nothing until assigned.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    Private PuntatoreAsset As Asset

    'CAMPI DATABASE
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Each SID starts as GUID_NULLO, so a field that has not been filled can be told apart from a
    ''' real identifier.
    ''' </summary>
    Private SIDAreaDa_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The Da group runs from area down to workstation; the A group below repeats the same six
    ''' levels in the same order.
    ''' </summary>
    Private SIDSitoDa_internal As Guid = GUID_NULLO
    Private SIDBuildingDa_internal As Guid = GUID_NULLO
    Private SIDPianoDa_internal As Guid = GUID_NULLO
    Private SIDRoomDa_internal As Guid = GUID_NULLO
    Private SIDPostazioneDa_internal As Guid = GUID_NULLO
    Private SIDAreaA_internal As Guid = GUID_NULLO
    Private SIDSitoA_internal As Guid = GUID_NULLO
    Private SIDBuildingA_internal As Guid = GUID_NULLO
    Private SIDPianoA_internal As Guid = GUID_NULLO
    Private SIDRoomA_internal As Guid = GUID_NULLO
    Private SIDPostazioneA_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Same GUID_NULLO default as the location SIDs.
    ''' </summary>
    Private SIDHardware_internal As Guid = GUID_NULLO
    Private CausaleTrasferimento_internal As String = ""
    Private LoginOperatoreModifica_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY marks a date that has not been set yet.
    ''' </summary>
    Private DataModifica_internal As DateTime = DATA_DUMMY
    'Gestione colonne
    Private ColonnaDescrizioneOrganizzazione_internal As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' The columns follow the same order as the SID fields above, one column per Da and A level
    ''' after the organization column.
    ''' </summary>
    Private ColonnaDescrizioneAreaDa_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSitoDa_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuildingDa_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePianoDa_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoomDa_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazioneDa_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneAreaA_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSitoA_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuildingA_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePianoA_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoomA_internal As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazioneA_internal As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' The last three fields have no icon, so they use plain text box columns instead of
    ''' image-and-text ones.
    ''' </summary>
    Private ColonnaCausaleTrasferimento_internal As New DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica_internal As New DataGridViewTextBoxColumn
    Private ColonnaDataModifica_internal As New DataGridViewTextBoxColumn

    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Starts at zero.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    'Tabella
    Private TabellaTrasferimentiHardware_internal As TabellaTrasferimentiHardware

    '----------------------------------------------------------------------------
    Public Sub New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not when called with disposing
        ' False.
        If disposing AndAlso components IsNot Nothing Then
            ' The context menu was built with this container, so disposing the container also
            ' disposes the menu.
            components.Dispose()
        End If
        ' The base form is disposed on both paths, whatever the value of disposing.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these menu items. Assigning a new instance moves the
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents ContextMenuStripTrasferimentiHardware As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Parent of the two find entries, provenance and destination, which InitializeComponent adds
    ''' as its drop-down items.
    ''' </summary>
    Friend WithEvents MenuStripTrasferimentiHardwareTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareFiller1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Sits directly in the context menu, after the separator that follows Trova.
    ''' </summary>
    Friend WithEvents MenuStripTrasferimentiHardwareAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareColonne As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' First entry under Colonne, placed before the separator and the Layout submenu.
    ''' </summary>
    Friend WithEvents MenuStripTrasferimentiHardwareColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Holds Salva, a separator, then Applica and Elimina.
    ''' </summary>
    Friend WithEvents MenuStripTrasferimentiHardwareLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripTrasferimentiHardwareLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripTrasferimentiHardwareLayoutElimina As System.Windows.Forms.ToolStripMenuItem

    'Richiesto da Progettazione Windows Form 
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form 
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoTrasferimentiHardwareEreditato))
        Me.ContextMenuStripTrasferimentiHardware = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripTrasferimentiHardwareTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwareAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwareLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripTrasferimentiHardwareLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTrasferimentiHardwareLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTrasferimentiHardware.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripTrasferimentiHardware
        '
        Me.ContextMenuStripTrasferimentiHardware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwareTrova, Me.MenuStripTrasferimentiHardwareFiller1, Me.MenuStripTrasferimentiHardwareAggiorna, Me.MenuStripTrasferimentiHardwareColonne})
        Me.ContextMenuStripTrasferimentiHardware.Name = "ContextMenuStripHardware"
        resources.ApplyResources(Me.ContextMenuStripTrasferimentiHardware, "ContextMenuStripTrasferimentiHardware")
        '
        'MenuStripTrasferimentiHardwareTrova
        '
        Me.MenuStripTrasferimentiHardwareTrova.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza, Me.MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione})
        Me.MenuStripTrasferimentiHardwareTrova.Image = Global.LanleRix.My.Resources.Resources.ICONA_TROVA
        Me.MenuStripTrasferimentiHardwareTrova.Name = "MenuStripTrasferimentiHardwareTrova"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareTrova, "MenuStripTrasferimentiHardwareTrova")
        '
        'MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza
        '
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Image = Global.LanleRix.My.Resources.Resources.ICONA_POSTAZIONE_PROVENIENZA
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza.Name = "MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza, "MenuStripTrasferimentiHardwareTrovaPostazioneProvenienza")
        '
        'MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione
        '
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Image = Global.LanleRix.My.Resources.Resources.ICONA_POSTAZIONE_DESTINAZIONE
        Me.MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione.Name = "MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione, "MenuStripTrasferimentiHardwareTrovaPostazioneDestinazione")
        '
        'MenuStripTrasferimentiHardwareFiller1
        '
        Me.MenuStripTrasferimentiHardwareFiller1.Name = "MenuStripTrasferimentiHardwareFiller1"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareFiller1, "MenuStripTrasferimentiHardwareFiller1")
        '
        'MenuStripTrasferimentiHardwareAggiorna
        '
        Me.MenuStripTrasferimentiHardwareAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripTrasferimentiHardwareAggiorna.Name = "MenuStripTrasferimentiHardwareAggiorna"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareAggiorna, "MenuStripTrasferimentiHardwareAggiorna")
        '
        'MenuStripTrasferimentiHardwareColonne
        '
        Me.MenuStripTrasferimentiHardwareColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwareColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripTrasferimentiHardwareLayout})
        Me.MenuStripTrasferimentiHardwareColonne.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE
        Me.MenuStripTrasferimentiHardwareColonne.Name = "MenuStripTrasferimentiHardwareColonne"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareColonne, "MenuStripTrasferimentiHardwareColonne")
        '
        'MenuStripTrasferimentiHardwareColonneGestisci
        '
        Me.MenuStripTrasferimentiHardwareColonneGestisci.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripTrasferimentiHardwareColonneGestisci.Name = "MenuStripTrasferimentiHardwareColonneGestisci"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareColonneGestisci, "MenuStripTrasferimentiHardwareColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripTrasferimentiHardwareLayout
        '
        Me.MenuStripTrasferimentiHardwareLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripTrasferimentiHardwareLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripTrasferimentiHardwareLayoutApplica, Me.MenuStripTrasferimentiHardwareLayoutElimina})
        Me.MenuStripTrasferimentiHardwareLayout.Name = "MenuStripTrasferimentiHardwareLayout"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareLayout, "MenuStripTrasferimentiHardwareLayout")
        '
        'MenuStripTrasferimentiHardwareLayoutSalva
        '
        Me.MenuStripTrasferimentiHardwareLayoutSalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        Me.MenuStripTrasferimentiHardwareLayoutSalva.Name = "MenuStripTrasferimentiHardwareLayoutSalva"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareLayoutSalva, "MenuStripTrasferimentiHardwareLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripTrasferimentiHardwareLayoutApplica
        '
        Me.MenuStripTrasferimentiHardwareLayoutApplica.Name = "MenuStripTrasferimentiHardwareLayoutApplica"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareLayoutApplica, "MenuStripTrasferimentiHardwareLayoutApplica")
        '
        'MenuStripTrasferimentiHardwareLayoutElimina
        '
        Me.MenuStripTrasferimentiHardwareLayoutElimina.Name = "MenuStripTrasferimentiHardwareLayoutElimina"
        resources.ApplyResources(Me.MenuStripTrasferimentiHardwareLayoutElimina, "MenuStripTrasferimentiHardwareLayoutElimina")
        '
        'FormElencoTrasferimentiHardwareEreditato
        '
        resources.ApplyResources(Me, "$this")
        Me.ContextMenuStrip = Me.ContextMenuStripTrasferimentiHardware
        Me.Name = "FormElencoTrasferimentiHardwareEreditato"
        Me.ContextMenuStripTrasferimentiHardware.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: guard flag, query type, connection values, SP object,
    ''' version read, icons, configuration read.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' The flag is set before any other step, so only the first call takes effect. Later calls,
        ' even with a different server or database, leave the earlier values in place. If a later
        ' step throws, a repeat call still exits here and the remaining fields stay unset.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True
        ' The form is always set up as a list, whatever query type the base form held before.
        Me.TipoQuerySQL_internal = TipoQuerySQL.ELENCO_TRASFERIMENTI_OGGETTO_HARDWARE

        ' These three values are stored in base-form fields; the SP reads below use the parameters
        ' directly, which hold the same values.
        Me.NomeServer_internal = NomeServer
        Me.NomeDataBase_internal = NomeDatabase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut

        ' The SP instance must exist before the version and configuration reads below, because
        ' both go through it. It takes the same timeout that is stored in TimeOut.
        Me.LogiXSP_internal = New SP(ConnectionTimeOut)
        ' Reads the version from the server and database passed in, using the timeout given to the
        ' SP constructor.
        Me.VersioneDataBase_internal = Me.LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)

        ' The icon set is created here, before the configuration is read.
        Me.Icone_internal = New Icone
        ' This replaces the SENZA_TIPOLOGIA default with the configuration read from the chosen
        ' server and database.
        Me.ConfigurazioneLanleRix_internal = Me.LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

    End Sub

End Class
