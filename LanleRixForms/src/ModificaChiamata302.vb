' Declares the state of a Windows Forms user control that shows and edits one call record. This
' state covers the labels, tab pages, trees, image combo boxes, grid, image list and progress bar
' the control lays out, the events it raises, and the fields that hold the call, its hardware
' location, its SLA choices and its printing and database settings. The Public fields carry call
' data in and out of the control, so outside code reads and writes them directly with no checks on
' the values. The Private fields keep descriptions, formats, connection details and print
' bookkeeping that only the class itself can touch.
Imports System.Drawing.Printing
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.Messaggistica
Imports LanleRix.Diagnostics
Imports System.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    'Necessario per la finestra di progettazione.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The controls are declared WithEvents, so any method with a Handles clause naming one of them
    ''' stays bound even after the field is set to a new control. Being Public, they can also be
    ''' reached and restyled by code outside the class.
    ''' </summary>
    Public WithEvents LabelUrgenza As System.Windows.Forms.Label
    Public WithEvents LabelChiamataMadre As System.Windows.Forms.Label
    Public WithEvents LabelStatoChiamata1 As System.Windows.Forms.Label
    Public WithEvents LabelScadenzaChiusura1 As System.Windows.Forms.Label
    Public WithEvents LabelScadenzaRisposta1 As System.Windows.Forms.Label
    Public WithEvents LabelNumeroChiamata1 As System.Windows.Forms.Label
    Public WithEvents LabelOrganizzazione1 As System.Windows.Forms.Label
    Public WithEvents LabelChiusuraScaduta As System.Windows.Forms.Label
    Public WithEvents LabelStatoChiamata2 As System.Windows.Forms.Label
    Public WithEvents LabelRispostaScaduta As System.Windows.Forms.Label
    Public WithEvents LabelGaranzia As System.Windows.Forms.Label
    Public WithEvents LabelScadenzaChiusura2 As System.Windows.Forms.Label
    Public WithEvents LabelScadenzaRisposta2 As System.Windows.Forms.Label
    Public WithEvents LabelNumeroChiamata2 As System.Windows.Forms.Label
    Public WithEvents LabelOrganizzazione2 As System.Windows.Forms.Label
    Public WithEvents TabPageGenerale As System.Windows.Forms.TabPage
    Public WithEvents Albero As System.Windows.Forms.TreeView
    Public WithEvents TabPageGuasto As System.Windows.Forms.TabPage
    Public WithEvents ImageComboTipiGuasto As LanleRix.ImageControls.ImageComboBox
    Public WithEvents LabelOperatoreApertura1 As System.Windows.Forms.Label
    Public WithEvents LabelDataApertura1 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreApertura2 As System.Windows.Forms.Label
    Public WithEvents LabelDataApertura2 As System.Windows.Forms.Label
    Public WithEvents TabPageOperatore As System.Windows.Forms.TabPage
    Public WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Public WithEvents LabelOperatoreAssegnato2 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreAssegnazione1 As System.Windows.Forms.Label
    Public WithEvents LabelDataAssegnazione1 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreAssegnazione2 As System.Windows.Forms.Label
    Public WithEvents LabelDataAssegnazione2 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreAssegnato1 As System.Windows.Forms.Label
    Public WithEvents LabelDescrizioneOperatoreAssegnato As System.Windows.Forms.Label
    Public WithEvents LabelGruppoSupporto As System.Windows.Forms.Label
    Public WithEvents TabPageServiziAccessori As System.Windows.Forms.TabPage
    Public WithEvents GridServiziAccessori As System.Windows.Forms.DataGridView
    Public WithEvents ButtonAggiungiServizio As System.Windows.Forms.Button
    Public WithEvents ImageComboServiziAccessori As LanleRix.ImageControls.ImageComboBox
    Public WithEvents TabPageFlag As System.Windows.Forms.TabPage
    Public WithEvents ImageComboTipiFlag3 As LanleRix.ImageControls.ImageComboBox
    Public WithEvents ImageComboTipiFlag2 As LanleRix.ImageControls.ImageComboBox
    Public WithEvents ImageComboTipiFlag1 As LanleRix.ImageControls.ImageComboBox
    Public WithEvents LabelFlag3 As System.Windows.Forms.Label
    Public WithEvents LabelFlag2 As System.Windows.Forms.Label
    Public WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Public WithEvents LabelFlag1 As System.Windows.Forms.Label
    Public WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Public WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Public WithEvents TabPageSospensione As System.Windows.Forms.TabPage
    Public WithEvents TextBoxNoteSospensione As System.Windows.Forms.TextBox
    Public WithEvents ButtonRiattivaChiamata As System.Windows.Forms.Button
    Public WithEvents ButtonSospendiChiamata As System.Windows.Forms.Button
    Public WithEvents LabelOperatoreSospensione1 As System.Windows.Forms.Label
    Public WithEvents LabelDataSospensione1 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreSospensione2 As System.Windows.Forms.Label
    Public WithEvents LabelDataSospensione2 As System.Windows.Forms.Label
    Public WithEvents LabelSospensione As System.Windows.Forms.Label
    Public WithEvents LabelNoteSospensione1 As System.Windows.Forms.Label
    Public WithEvents ImageComboTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Public WithEvents TabPageChiusura As System.Windows.Forms.TabPage
    Public WithEvents TextBoxNoteRiparazione As System.Windows.Forms.TextBox
    Public WithEvents ImageComboTipiRiparazione As LanleRix.ImageControls.ImageComboBox
    Public WithEvents ButtonChiudiChiamata As System.Windows.Forms.Button
    Public WithEvents LabelOperatoreChiusura1 As System.Windows.Forms.Label
    Public WithEvents LabelDataChiusura1 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreChiusura2 As System.Windows.Forms.Label
    Public WithEvents LabelDataChiusura2 As System.Windows.Forms.Label
    Public WithEvents LabelRiparazione As System.Windows.Forms.Label
    Public WithEvents LabelNoteRiparazione1 As System.Windows.Forms.Label
    Public WithEvents TabPageSLA As System.Windows.Forms.TabPage
    Public WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Public WithEvents ImageComboTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Public WithEvents ImageComboContratti As LanleRix.ImageControls.ImageComboBox
    Public WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Public WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Public WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox
    Public WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Public WithEvents LabelMinutiFix1 As System.Windows.Forms.Label
    Public WithEvents LabelMinutiFix2 As System.Windows.Forms.Label
    Public WithEvents LabelMinutiResponse1 As System.Windows.Forms.Label
    Public WithEvents LabelMinutiResponse2 As System.Windows.Forms.Label
    Public WithEvents LabelTipoCopertura As System.Windows.Forms.Label
    Public WithEvents LabelTipoPriorità As System.Windows.Forms.Label
    Public WithEvents LabelContratto As System.Windows.Forms.Label
    Public WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Public WithEvents LabelDocumentiChiamata As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreUltimaModifica1 As System.Windows.Forms.Label
    Public WithEvents LabelDataUltimaModifica1 As System.Windows.Forms.Label
    Public WithEvents LabelOperatoreUltimaModifica2 As System.Windows.Forms.Label
    Public WithEvents LabelDataUltimaModifica2 As System.Windows.Forms.Label
    Public WithEvents ElencoDocumentiChiamata As LanleRix.Forms.ElencoDocumenti
    Public WithEvents TabPageGenealogia As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Friend, unlike the Public controls around it, limits access to code in the same assembly.
    ''' </summary>
    Friend WithEvents ButtonApriChiamataFiglia As System.Windows.Forms.Button
    Public WithEvents AlberoGenealogico As System.Windows.Forms.TreeView
    Friend WithEvents ButtonProprietàPostazione As System.Windows.Forms.Button
    Public WithEvents TabPageWorkInfo As System.Windows.Forms.TabPage
    Public WithEvents ButtonAggiungiWorkInfo As System.Windows.Forms.Button
    Public WithEvents LabelWorkInfo As System.Windows.Forms.Label
    Public WithEvents ButtonEliminaWorkInfo As System.Windows.Forms.Button
    Public WithEvents ElencoWorkInfoChiamata302 As LanleRix.Forms.ElencoWorkInfo302
    Friend WithEvents ButtonProprietàWorkInfo As System.Windows.Forms.Button
    Friend WithEvents ImageListBottoni As System.Windows.Forms.ImageList
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents ProgressBarCaricamentoControlli As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' In Visual Basic, RaiseEvent on an event with no handler attached does nothing, so raising
    ''' this or the next event needs no check for subscribers.
    ''' </summary>
    Public Event ValoriDaModificare As ValoriDaModificareEventHandler

    Public Event ValoriGiàModificati As ValoriGiàModificatiEventHandler

    Private SIDModuloStampaChiamateSelezionato As Guid

    ''' <summary>
    ''' This is the non-generic SortedList, which keeps entries in key order. Every key must be
    ''' comparable with the others, and adding a duplicate key with Add throws ArgumentException.
    ''' </summary>
    Private PagineDaStampare As SortedList
    Private SIDUltimaPaginaStampata As Guid

    Private NumeroPagineNelModulo_internal As Integer
    Private PaginaWidth As Integer
    Private PaginaHeight As Integer

    ''' <summary>
    ''' Each format string is Nothing until assigned. DateTime.ToString called with a Nothing format
    ''' falls back to the general format instead of failing.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' A Short caps the timeout at 32767, so a wider value has to be narrowed before it is stored
    ''' here.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Version compares Major, Minor, Build and Revision in that order, so 2.10 counts as greater
    ''' than 2.9, which a plain string comparison would get wrong.
    ''' </summary>
    Private VersioneDataBase_internal As Version

    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP
    Private Icone_internal As LanleRix.IconeHardware.Icone

#Region "Codice relativo al modulo generale"

    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String

    ' Dichiarazione delle variabili pubbliche che definiscono i dati della chiamata che vengono utilizzati dall'esterno della classe
    Public AnnoRiferimento As Short
    ''' <summary>
    ''' The year and the number are two independent fields, and nothing here ties them together. A
    ''' caller must set both for one consistent reference.
    ''' </summary>
    Public NumeroChiamata As Integer
    ''' <summary>
    ''' One As clause types all three names, so NomeContatto, TelefonoContatto and EMailContatto are
    ''' all String.
    ''' </summary>
    Public NomeContatto, TelefonoContatto, EMailContatto As String
    Public NoteGuasto As String
    ''' <summary>
    ''' Each DateTime field starts at DateTime.MinValue (1 January of year 1) until assigned. Code
    ''' can only tell that value from a real date by comparing against it.
    ''' </summary>
    Public DataApertura As DateTime
    Public LoginOperatoreApertura As String
    Public DataAssegnazione As DateTime
    Public LoginOperatoreAssegnazione, LoginOperatoreAssegnato As String
    Public DescrizioneOperatoreAssegnato As String
    Public NoteSospensione As String
    Public DataSospensione As DateTime
    Public LoginOperatoreSospensione As String
    Public NoteRiparazione As String
    Public DataChiusura As DateTime
    Public LoginOperatoreChiusura As String
    ''' <summary>
    ''' The As clauses bind to the names before them: SIDFlag1 is a Guid, while DescrizioneFlag1 and
    ''' NoteFlag1 are both String. The same split applies to the Flag2 and Flag3 lines.
    ''' </summary>
    Public SIDFlag1 As Guid, DescrizioneFlag1, NoteFlag1 As String
    Public SIDFlag2 As Guid, DescrizioneFlag2, NoteFlag2 As String
    Public SIDFlag3 As Guid, DescrizioneFlag3, NoteFlag3 As String

    ''' <summary>
    ''' Unlike the call data around them, these two are Private, so outside code cannot set the
    ''' last-modification stamp directly.
    ''' </summary>
    Private DataUltimaModifica As DateTime
    Private LoginOperatoreUltimaModifica As String

    ''' <summary>
    ''' These use Short and Integer, matching AnnoRiferimento and NumeroChiamata, so a parent
    ''' reference has the same ranges as the call's own year and number.
    ''' </summary>
    Public AnnoRiferimentoChiamataMadre As Short
    Public NumeroChiamataMadre As Integer

    'Evento scatenato quando l'operatore sposta la chiamata su un altro oggetto dalla genealogia delle chiamate

#Region "Dati dell'hardware collegato"

    ''' <summary>
    ''' This is the only hardware field kept Private with the _internal suffix. The location fields
    ''' below follow a pattern of a Public Guid paired with a Private description.
    ''' </summary>
    Private SIDHardware_internal As Guid
    ''' <summary>
    ''' Date is the Visual Basic alias for DateTime, so this holds a time part as well, even though
    ''' only a date is implied.
    ''' </summary>
    Public DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' A Byte holds 0 to 255 months. Converting a larger value, such as CByte(300), throws
    ''' OverflowException under the default overflow checking.
    ''' </summary>
    Public DurataGaranziaMesi As Byte
    Public DescrizioneHardware As String
    Public SIDArea As Guid
    Private DescrizioneArea As String
    Public SIDSito As Guid
    Private DescrizioneSito As String
    Public SIDBuilding As Guid
    Private DescrizioneBuilding As String
    Public SIDPiano As Guid
    Private DescrizionePiano As String
    Public SIDRoom As Guid
    Private DescrizioneRoom As String
    Public SIDPostazione As Guid
    Private DescrizionePostazione As String

    Private SIDTipoHardware As Guid
    Private TipoIcona As Integer

#End Region

#Region "Dati del Service Level Agreement collegato alla chiamata"

    Public SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As String
    Private DataScadenzaContratto As DateTime
    Private NumeroTicketMax As Integer
    Private NumeroTicketUsati As Integer

    ''' <summary>
    ''' As in the hardware region, the Guid choices are Public while the descriptions and minute
    ''' counts stay Private. A caller can pick a priority but cannot write its description or times.
    ''' </summary>
    Public SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String

    Public SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    Public SIDGuasto As Guid
    Private DescrizioneGuasto As String

    Public SIDSospensione As Guid
    Private DescrizioneSospensione As String

    Public SIDRiparazione As Guid
    Private DescrizioneRiparazione As String

#End Region

#Region "Dati del Servizio Accessorio"

    Private SIDServizioAccessorio As Guid
    Private DescrizioneServizioAccessorio As String
    ''' <summary>
    ''' Integer quantity, with no lower bound enforced here, so zero or negative values can be
    ''' stored.
    ''' </summary>
    Private QuantitàServizioAccessorio As Integer

#End Region

    Private StringaStatoChiamata As String

    ''' <summary>
    ''' Keeping the column objects lets code reach them without a lookup by name or index. The
    ''' references stay meaningful only while those columns belong to GridServiziAccessori.
    ''' </summary>
    Private ColonnaDescrizioneServizio As DataGridViewColumn
    Private ColonnaQuantità As DataGridViewColumn
    Private ColonnaSID As DataGridViewColumn

    ''' <summary>
    ''' This field holds a reference, not a copy. If the node is later removed from its tree, the
    ''' field stays non-Nothing but the node's TreeView property returns Nothing.
    ''' </summary>
    Private NodoAlberoGenealogicoSelezionato As TreeNode

#End Region

    ''' <summary>
    ''' Handlers receive the arguments defined by
    ''' SpostamentoSuAltraChiamataDaGenealogiaChiamateEventHandler and are attached the same way as
    ''' for the two events above.
    ''' </summary>
    Public Event SpostamentoSuAltraChiamataDaGenealogiaChiamate As SpostamentoSuAltraChiamataDaGenealogiaChiamateEventHandler

    ''' <summary>
    ''' The same caveat applies as for NodoAlberoGenealogicoSelezionato: after its tree is cleared,
    ''' this reference points to a node no longer attached to any TreeView.
    ''' </summary>
    Private NodoAlberoPostazione As TreeNode

End Class
