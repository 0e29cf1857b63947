' Declares the controls and private state of a Windows Forms search dialog. Each searchable field
' gets a text box and a label, and most also get a combo box. A tab page and an OK button sit
' alongside them. The private fields hold SQL query, count and where text, connection settings,
' seven Guid scope values and helper object references. The constructor only calls
' InitializeComponent, which has to run before any control field is touched. Dispose releases the
' components container and then hands off to the base Form.
Imports LanleRix.Forms
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormRicercaElementi301
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents means any handler declared with a Handles clause attaches itself whenever this
    ''' field is assigned, and detaches from the old control when the field is reassigned.
    ''' </summary>
    Friend WithEvents ComboBoxTipoRicercaUtenteDominioAssociato As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxUtenteDominioAssociato As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteDominioAssociato As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents TabPageChiamate As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxTipoRicercaNoteGuasto As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaAnnoRiferimento As System.Windows.Forms.ComboBox
    Friend WithEvents LabelNotaChiamate2 As System.Windows.Forms.Label
    Friend WithEvents LabelNotaChiamate1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteGuasto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteGuasto As System.Windows.Forms.Label
    Friend WithEvents TextBoxAnnoRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelAnnoRiferimento As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroChiamata As System.Windows.Forms.TextBox
    Friend WithEvents LabelNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ComboBoxTipoRicercaTelefonoAbitazione2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefonoAbitazione2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoAbitazione2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaTelefonoAbitazione As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefonoAbitazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoAbitazione As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaTelefonoFax As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefonoFax As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoFax As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaTelefonoMobile As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefonoMobile As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefonoMobile As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaTelefono2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefono2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono2 As System.Windows.Forms.Label

    ''' <summary>
    ''' The explicit False only restates the default value of a Boolean field.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False

    ''' <summary>
    ''' SQL text is kept in sets: a query string, a count string and a where string. There is one
    ''' set for the main search and one for each of the two fall-back variants below.
    ''' </summary>
    Private StringaQuerySQLRitorno As String
    Private StringaCountSQLRitorno As String

    Private StringaWhereSQL As String
    Private StringaAmbitoRicercaSQL As String
    Private TipoQueryRicerca As TipoRicerca

    Private StringaQueryChiamateFallBackApertePiùMieRitorno As String
    Private StringaCountChiamateFallBackApertePiùMieRitorno As String
    Private StringaWhereChiamateFallBackApertePiùMie As String

    Private StringaQueryChiamateFallBackSoloMieRitorno As String
    Private StringaCountChiamateFallBackSoloMieRitorno As String
    Private StringaWhereChiamateFallBackSoloMie As String

    ''' <summary>
    ''' Int16 caps the timeout value at 32767.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private VersioneDataBase_internal As Version

    ''' <summary>
    ''' One Guid per scope level, in declaration order. None is set by the code shown here.
    ''' </summary>
    Private SIDOrganizzazioneAmbito_internal As Guid
    Private SIDAreaAmbito_internal As Guid
    Private SIDSitoAmbito_internal As Guid
    Private SIDBuildingAmbito_internal As Guid
    Private SIDPianoAmbito_internal As Guid
    Private SIDRoomAmbito_internal As Guid
    Private SIDPostazioneAmbito_internal As Guid

    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent assigns them, so nothing that uses
    ''' them can run before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form still disposes its own resources even if releasing
        ' the container throws.
        Try
            ' disposing is False on the finalizer path, where other managed objects must not be
            ' touched. components is Nothing when the designer never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last in every case so the Form's window handle and base resources are released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
