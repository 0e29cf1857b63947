' Declares the controls and private state of a Windows Forms search dialog. TabControlRicerca
' groups the criteria into four pages: hardware, workstations (TabPagePostazioni), tickets and
' contracts. Most search fields come as a Label, a TextBox and a ComboBoxTipoRicerca… combo that
' picks how that field's text is matched. TextBoxAmbitoRicerca and the Guid fields further down
' describe the search scope. The remaining private fields hold the search type, a tree node with
' its node kind, and references to the project's LanleRix.StoredProcedures and ModuliComuni
' objects.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring a control WithEvents lets a method in this class handle its events through a
    ''' Handles clause, with no AddHandler call; assigning a new control instance to the field moves
    ''' those handlers onto it.
    ''' </summary>
    Friend WithEvents TextBoxAmbitoRicerca As System.Windows.Forms.TextBox
    Friend WithEvents LabelAmbitoRicerca As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelConnessioneCorrente2 As System.Windows.Forms.Label
    Friend WithEvents LabelConnessioneCorrente1 As System.Windows.Forms.Label
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents TabControlRicerca As System.Windows.Forms.TabControl
    Friend WithEvents TabPageHardware As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Each ComboBoxTipoRicerca… field belongs to the TextBox and Label declared just after it, and
    ''' these triples repeat for each searchable field; renaming or removing one member of a triple
    ''' needs the same change to the other two.
    ''' </summary>
    Friend WithEvents ComboBoxTipoRicercaUUID As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxUUID As System.Windows.Forms.TextBox
    Friend WithEvents LabelUUID As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaPartNumber As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelPartNumber As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaNote As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaDescrizioneHardware As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaDataBolla As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaNumeroBolla As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaMatricola As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaSerialNumber As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaDominioWorkGroup As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxDataBolla As System.Windows.Forms.TextBox
    Friend WithEvents LabelDataDocumento As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroBolla As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodiceDocumento As System.Windows.Forms.Label
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents TextBoxDominioWorkgroup As System.Windows.Forms.TextBox
    Friend WithEvents LabelDominioWorkgroup As System.Windows.Forms.Label
    Friend WithEvents TextBoxNomeNetBIOS As System.Windows.Forms.TextBox
    Friend WithEvents LabelNomeNetBIOS As System.Windows.Forms.Label
    Friend WithEvents TextBoxMatricola As System.Windows.Forms.TextBox
    Friend WithEvents LabelMatricola As System.Windows.Forms.Label
    Friend WithEvents TextBoxSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents LabelSerialNumber As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizioneHardware As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneHardware As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls for the workstation criteria follow, down to TabPageTicket; the TabPage fields mark
    ''' where each page's controls begin in this list.
    ''' </summary>
    Friend WithEvents TabPagePostazioni As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxTipoRicercaNotePostazione As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxNotePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelNotePostazione As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaEMail As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxeMail As System.Windows.Forms.TextBox
    Friend WithEvents LabeleMail As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaTelefono As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefono As System.Windows.Forms.TextBox
    Friend WithEvents LabelTelefono As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaUtenteDominioAssociato As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxUtenteDominioAssociato As System.Windows.Forms.TextBox
    Friend WithEvents LabelUtenteDominioAssociato As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizionePostazione As System.Windows.Forms.Label
    Friend WithEvents TabPageTicket As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxTipoRicercaNoteProblema As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The contract page's fields run to the end of the control list and include several supplier
    ''' fields (…Fornitore), such as address, e-mail, phone and web site.
    ''' </summary>
    Friend WithEvents TabPageContratti As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxDescrizioneContratto As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneContratto As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaNoteServizioEnterprise As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxNoteServizioEnterprise As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteServizioEnterprise As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaNoteFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxNoteFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteFornitore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaNoteContratto As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxNoteContratto As System.Windows.Forms.TextBox
    Friend WithEvents LabelNoteContratto As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaIndirizzoFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxIndirizzoFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneIndirizzoFornitore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaEmailFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxEmailFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneEmailFornitore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaTelefonoFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxTelefonoFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneTelefonoFornitore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaSitoWebFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxSitoWebFornitore As System.Windows.Forms.TextBox
    Friend WithEvents LabelDescrizioneSitoWebFornitore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaDipartimento As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxDipartimento As System.Windows.Forms.TextBox
    Friend WithEvents LabelDipartimento As System.Windows.Forms.Label

    ''' <summary>
    ''' Typed as TipoRicerca, so it can hold only values of that type.
    ''' </summary>
    Private TipoQueryRicerca_internal As TipoRicerca

    ''' <summary>
    ''' Kept together with TipoNodo_internal so the node and the kind of node it stands for stay
    ''' paired; TreeNode is the Windows Forms tree view node type.
    ''' </summary>
    Private NodoStruttura_internal As TreeNode
    Private TipoNodo_internal As LanleRix.StoredProcedures.TipoNodoAlberoStruttura

    ''' <summary>
    ''' Holds an instance of LanleRix.StoredProcedures.SP; the field starts as Nothing until
    ''' something assigns it.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni


    ''' <summary>
    ''' System.Version compares its parts as numbers, so 3.10 counts as greater than 3.9, which a
    ''' plain string comparison of the same text would not give.
    ''' </summary>
    Private VersioneDataBase_internal As Version

    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ''' <summary>
    ''' The scope is kept as one Guid per level, from organisation and service group down to room
    ''' and workstation; Guid is a value type, so none of these fields can ever be Nothing.
    ''' </summary>
    Private SIDOrganizzazioneAmbito_internal As Guid
    Private SIDGruppoDiServiziAmbito_internal As Guid
    Private SIDAreaAmbito_internal As Guid
    Private SIDSitoAmbito_internal As Guid
    Private SIDBuildingAmbito_internal As Guid
    Private SIDPianoAmbito_internal As Guid
    Private SIDRoomAmbito_internal As Guid
    Private SIDPostazioneAmbito_internal As Guid

    ''' <summary>
    ''' Kept apart from the location levels above.
    ''' </summary>
    Private SIDFornitoreAmbito_internal As Guid







End Class
