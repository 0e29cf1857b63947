' A Windows Forms form derived from FormElencoServiziEnterpriseEreditatoGenerico that declares its
' own controls and private working state on top of the base form. The constructor builds the
' controls through InitializeComponent, and Dispose releases the components container before
' handing off to the base class. The WithEvents fields are entries of a context menu strip, split
' into groups by ToolStripSeparator items, with export and column entries that hold nested
' entries. The other fields keep SQL text fragments, grid column objects, a progress bar with a
' saved maximum, and Boolean switches that all start False.
Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

    ''' <summary>
    ''' With no explicit MyBase.New call, the base class's parameterless constructor runs first,
    ''' then InitializeComponent, so base initialisation is finished before this form builds its
    ''' controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from finalisation, and managed objects must not
        ' be touched then; AndAlso stops evaluation early, so a container that was never created
        ' is not dereferenced.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, and it comes after this class's
        ' cleanup, so the base form releases its own resources last.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers be bound with Handles clauses; assigning a different instance to
    ''' one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents ContextMenuStripServiziEnterprise As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripServiziEnterpriseProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziEnterpriseAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseFiller3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziEnterpriseApriChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziEnterpriseEsporta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEsportaOggetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEsportaOggettoSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEsportaOggettoInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEsportaQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEsportaQuerySalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEsportaQueryInviaA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseColonneGestisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziEnterpriseColonneLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseColonneLayoutSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripoServiziEnterpriseFiller5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziEnterpriseColonneLayoutApplica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseColonneLayoutElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseEstrai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripServiziEnterpriseUnisciCon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripServiziEnterpriseElimina As System.Windows.Forms.ToolStripMenuItem

#Region " Variabili locali"

    ''' <summary>
    ''' Starts False, like every other Boolean switch in this region, so each one reads as off until
    ''' the code sets it.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = 0

    ''' <summary>
    ''' Initialised to an empty string rather than Nothing, so members such as Length can be read
    ''' before any assignment without a null reference.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    Private PuntatoreStruttura_internal As LanleRix.Struttura.Asset

    ''' <summary>
    ''' The count, select, from, join, where and order fragments each start as an empty string, so
    ''' they can be concatenated or measured before any of them is given a value.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    Private StringaOrderSQL_internal As String = ""
    ''' <summary>
    ''' Kept as a separate Boolean next to the text fragments, starting False, rather than being
    ''' stored inside any of the strings.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False

    ''' <summary>
    ''' Column fields are created with no instance here, so each one stays Nothing until it is
    ''' assigned, and reading its members before that throws.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoDiServizi_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneServizioEnterprise_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaSwPublic_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaAttivaAssistenza_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaHealth_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaHealthThreshold_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaHealthDescription_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Same Nothing-until-assigned rule as the columns above; the image-and-text type and the plain
    ''' text-box type are mixed according to each column's declaration.
    ''' </summary>
    Private ColonnaDescrizionePostazioneProprietario_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroCosto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubCosto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubSubCosto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto1_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto2_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoSupporto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFornitoreSupporto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneContratto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFlag1ServizioEnterprise_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag1ServizioEnterprise_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag2ServizioEnterprise_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag2ServizioEnterprise_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag3ServizioEnterprise_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag3ServizioEnterprise_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    Private ColonnaNote_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataModifica_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreCreazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataCreazione_internal As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' The progress bar gets no instance at declaration, while the stored maximum next to it starts
    ''' at 0, so it holds no meaningful saved value until one is written.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar
    Private ProgressBarMaximumSalvato_internal As Integer = 0

    ''' <summary>
    ''' Boolean switch starting False, so it reads as not requested until the code sets it.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    ''' <summary>
    ''' Starts False, so the automatic behaviour it controls stays off until the code enables it.
    ''' </summary>
    Private SwMostraSchedaAutomatica_internal As Boolean = False

    ''' <summary>
    ''' Declared with no instance, so it is Nothing until assigned and must be set before any of its
    ''' members are used.
    ''' </summary>
    Private TabellaServiziEnterprise_internal As TabellaServiziEnterprise

#End Region

End Class
