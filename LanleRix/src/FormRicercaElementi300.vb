' Declares the designer-managed part of a Windows Forms dialog: text boxes, labels and combo boxes
' for search criteria, a tab page and an OK button, plus private fields for connection settings,
' scope identifiers, service objects and query strings. The constructor builds the controls
' through InitializeComponent. Dispose releases the designer's component container before the base
' form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers elsewhere in the class bind to these controls with Handles
    ''' clauses, and lets other code in the same assembly reach them.
    ''' </summary>
    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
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

  ''' <summary>
  ''' Starts False explicitly, so the flag reads False until code in the class sets it.
  ''' </summary>
  Private SwFinestraInizializzata_internal As Boolean = False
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
  Private NomeServer_internal As String
  Private NomeDataBase_internal As String
  ''' <summary>
  ''' Declared as Short, so any timeout stored here must fit in 16 bits, at most 32767.
  ''' </summary>
  Private ConnectionTimeOut_internal As Short
  Private SIDOrganizzazioneAmbito_internal As System.Guid
  Private SIDAreaAmbito_internal As System.Guid
  Private SIDSitoAmbito_internal As System.Guid
  Private SIDBuildingAmbito_internal As System.Guid
  Private SIDPianoAmbito_internal As System.Guid
  Private SIDRoomAmbito_internal As System.Guid
  Private SIDPostazioneAmbito_internal As System.Guid
  Private LogiXSP_internal As LanleRix.StoredProcedures.SP
  Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
  Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ''' <summary>
    ''' InitializeComponent must run first, because every control field above stays Nothing until it
    ''' creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures the base form is still disposed if releasing the component container
        ' throws.
        Try
            ' The container is released only on explicit disposal, when disposing is True; the
            ' Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal releases the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
