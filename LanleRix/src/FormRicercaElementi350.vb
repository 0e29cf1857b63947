' Declares the search form's contract, note and supplier controls and the state shared by the rest
' of the partial class. ShowDialogConDati copies the tree node, its type and its scope SIDs from
' the node's Tag into these fields. It then tests the configuration field to decide which tab
' pages to dispose, and passes the SIDs to the Risolvi functions to build the scope label.
' TipoQueryRicerca_internal carries the outcome back as ShowDialogConDati's return value.
Imports Microsoft.VisualBasic.CompilerServices
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

<DesignerGenerated()>
Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents TabPageContratti As TabPage
    Friend WithEvents TextBoxDescrizioneContratto As TextBox
    Friend WithEvents LabelDescrizioneContratto As Label
    Friend WithEvents ComboBoxTipoRicercaNoteServizioEnterprise As ComboBox
    Friend WithEvents TextBoxNoteServizioEnterprise As TextBox
    Friend WithEvents LabelNoteServizioEnterprise As Label
    Friend WithEvents ComboBoxTipoRicercaNoteFornitore As ComboBox
    Friend WithEvents TextBoxNoteFornitore As TextBox
    Friend WithEvents LabelNoteFornitore As Label
    Friend WithEvents ComboBoxTipoRicercaNoteContratto As ComboBox
    Friend WithEvents TextBoxNoteContratto As TextBox
    Friend WithEvents LabelNoteContratto As Label
    Friend WithEvents ComboBoxTipoRicercaIndirizzoFornitore As ComboBox
    Friend WithEvents TextBoxIndirizzoFornitore As TextBox
    Friend WithEvents LabelDescrizioneIndirizzoFornitore As Label
    Friend WithEvents ComboBoxTipoRicercaEmailFornitore As ComboBox
    Friend WithEvents TextBoxEmailFornitore As TextBox
    Friend WithEvents LabelDescrizioneEmailFornitore As Label
    Friend WithEvents ComboBoxTipoRicercaTelefonoFornitore As ComboBox
    Friend WithEvents TextBoxTelefonoFornitore As TextBox
    Friend WithEvents LabelDescrizioneTelefonoFornitore As Label
    Friend WithEvents ComboBoxTipoRicercaSitoWebFornitore As ComboBox
    Friend WithEvents TextBoxSitoWebFornitore As TextBox
    Friend WithEvents LabelDescrizioneSitoWebFornitore As Label
    Friend WithEvents ComboBoxTipoRicercaDipartimento As ComboBox
    Friend WithEvents TextBoxDipartimento As TextBox
    Friend WithEvents LabelDipartimento As Label

    ''' <summary>
    ''' Returned by ShowDialogConDati. It becomes PREMUTO_ANNULLA when the configuration is
    ''' unrecognised or when StringaFromSQL_internal is still "" after the dialog closes.
    ''' </summary>
    Private TipoQueryRicerca_internal As TipoRicerca

    Private NodoStruttura_internal As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Read from the node's Tag. It works together with the configuration to decide which tab pages
    ''' are disposed and which scope label is built.
    ''' </summary>
    Private TipoNodo_internal As TipoNodoAlberoStruttura
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private VersioneDataBase_internal As Version
    ''' <summary>
    ''' Tested only after InizializzaFinestra has run. Any value other than SMALLBUSINESS, STANDARD
    ''' or ENTERPRISE shows an error and cancels the search.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix

    ''' <summary>
    ''' Guid is a value type, so these scope keys never hold Nothing. A scope that is never assigned
    ''' holds the type's default value.
    ''' </summary>
    Private SIDOrganizzazioneAmbito_internal As System.Guid
    ''' <summary>
    ''' Read only when building the scope label for an ENTERPRISE service node.
    ''' </summary>
    Private SIDGruppoDiServiziAmbito_internal As System.Guid
    Private SIDAreaAmbito_internal As System.Guid
    Private SIDSitoAmbito_internal As System.Guid
    Private SIDBuildingAmbito_internal As System.Guid
    Private SIDPianoAmbito_internal As System.Guid
    Private SIDRoomAmbito_internal As System.Guid
    Private SIDPostazioneAmbito_internal As System.Guid
    ''' <summary>
    ''' Guid here is the same type as System.Guid in the fields above.
    ''' </summary>
    Private SIDFornitoreAmbito_internal As Guid

    ''' <summary>
    ''' The reference year is a Short, so it cannot go above 32767.
    ''' </summary>

End Class
