' Declares the designer half of a Windows Forms search window: the constructor builds the
' controls, Dispose releases the designer's component container, and the fields hold labelled text
' boxes, most paired with a ComboBox named after the same field. The region at the end adds
' private state for the window: an initialisation flag, SQL text fragments, a tree node and its
' node type, server and database connection settings, seven Guid scope identifiers and three
' helper objects. None of these fields is read or written in this file, so their values are set
' wherever the rest of the partial class assigns them.
Imports LanleRix.StoredProcedures
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control fields hold Nothing until something assigns them, so InitializeComponent must run
    ''' here before any handler or caller touches a control.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose itself even when releasing the components
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing True), and only
            ' when the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the partial class attach to these controls with Handles
    ''' clauses. Each field in the list is a TextBox, Label, ComboBox, TabPage or Button, and the
    ''' names show a pattern of Label plus TextBox per field. Most fields also get a
    ''' ComboBoxTipoRicerca companion, but TextBoxTelefono, TextBoxNumeroChiamata,
    ''' TextBoxDescrizionePostazione and the anything-else on TabPageChiamate have none here.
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
    Friend WithEvents ComboBoxTipoRicercaMSISDN As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTipoRicercaPUK As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxPUK As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMSISDN As System.Windows.Forms.TextBox
    Friend WithEvents LabelPUK As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipoRicercaIMEI As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMSISDN As System.Windows.Forms.Label
    Friend WithEvents TextBoxIMEI As System.Windows.Forms.TextBox
    Friend WithEvents LabelIMEI As System.Windows.Forms.Label

#Region "Proprietà della form"

    ''' <summary>
    ''' Only SwFinestraInizializzata_internal gets an explicit initial value, False; the string
    ''' fields keep the String default of Nothing until assigned.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False, StringaWhereSQL As String, StringaAmbitoRicercaSQL As String
    Private TipoQueryRicerca As TipoRicerca, NodoStruttura_internal As TreeNode, TipoNodo_internal As TipoNodoAlberoStruttura
    ''' <summary>
    ''' Each of these two lines declares a matching trio of query, count and where strings, one trio
    ''' per line.
    ''' </summary>
    Private StringaQueryChiamateFallBackApertePiùMieRitorno As String, StringaCountChiamateFallBackApertePiùMieRitorno As String, StringaWhereChiamateFallBackApertePiùMie As String
    Private StringaQueryChiamateFallBackSoloMieRitorno As String, StringaCountChiamateFallBackSoloMieRitorno As String, StringaWhereChiamateFallBackSoloMie As String
    ''' <summary>
    ''' The timeout is a Short, so any value assigned to it must fit in the Int16 range.
    ''' </summary>
    Private NomeServer_internal As String, NomeDataBase_internal As String, ConnectionTimeOut_internal As Short, VersioneDataBase_internal As Version
    ''' <summary>
    ''' Together with the next line these are the seven Guid scope identifiers mentioned above.
    ''' </summary>
    Private SIDOrganizzazioneAmbito_internal As Guid, SIDAreaAmbito_internal As Guid, SIDSitoAmbito_internal As Guid, SIDBuildingAmbito_internal As Guid
    Private SIDPianoAmbito_internal As Guid, SIDRoomAmbito_internal As Guid, SIDPostazioneAmbito_internal As Guid
    ''' <summary>
    ''' The configuration type is written with its full namespace, although that namespace is
    ''' imported at the top of the file.
    ''' </summary>
    Private LogiXSP_internal As SP, ModuliComuni_internal As ModuliComuni.ModuliComuni, ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix

#End Region

End Class
