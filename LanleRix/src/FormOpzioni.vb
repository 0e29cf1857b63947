' Declares the controls and private state of an options window, as one part of the partial class
' FormOpzioni, marked with the DesignerGenerated attribute. The controls cover chart series
' styling (shadow offset, colours per ticket group, labels, percentage format, border type) beside
' a sample Chart, a tree of connections with move-up and move-down buttons, date, time and
' interval format boxes, a connection timeout, language and update choices, numbered
' remote-control buttons each with a delete button, and a custom query folder with a count limit.
' Every control is a Friend WithEvents field, so handlers in any part of the class can bind to it
' through Handles clauses. The three Private fields at the end hold the registry keys, icons and
' preferred tab objects the form keeps.
Imports System.Windows.Forms.DataVisualization.Charting

Imports LanleRix.Registry
Imports LanleRix.IconeHardware

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container through which the WinForms designer pattern tracks non-control components so they
    ''' are released together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer





    ''' <summary>
    ''' Because the field is WithEvents, assigning a new CheckBox to it detaches every Handles-bound
    ''' handler from the old instance and attaches it to the new one; setting it to Nothing leaves
    ''' the handlers unbound.
    ''' </summary>
    Friend WithEvents CheckBoxGraficiSerieSLAMostraColonneComeCilindri As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum; assigning a value outside
    ''' that range from code raises ArgumentOutOfRangeException instead of clamping, so stored
    ''' settings must be bounded before they are loaded here.
    ''' </summary>
    Friend WithEvents UpDownGraficiSerieSLAOmbraOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelGraficiSerieSLADescrizioneOmbraColore As System.Windows.Forms.Label
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketSospesiColore As System.Windows.Forms.Label
    ''' <summary>
    ''' With no item chosen, SelectedIndex is -1 and SelectedItem is Nothing, so reading a colour
    ''' from these combo boxes needs that case handled.
    ''' </summary>
    Friend WithEvents ComboBoxGraficiSerieSLATicketSospesiColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSerieSLATicketElaboratiInTempoColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSerieSLADescrizioneTicketTuttiColore As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSerieSLATicketTuttiColore As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraficiSerieSLADescrizioneOmbraOffset As System.Windows.Forms.Label
    Friend WithEvents TabPageGraficiSerieComposizione As System.Windows.Forms.TabPage

    Friend WithEvents CheckBoxGraficiSerieComposizioneEtichetteEsterne As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGraficiSerieComposizioneMostraEtichette As System.Windows.Forms.CheckBox
    Friend WithEvents LabelGraficiSerieComposizioneSchemaColori As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraficiSerieComposizioneSchemaColori As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Chart lives in the System.Windows.Forms.DataVisualization assembly, so the project must
    ''' reference it for this field to compile.
    ''' </summary>
    Friend WithEvents GraficoEsempio As System.Windows.Forms.DataVisualization.Charting.Chart

    Friend WithEvents TabPageAvanzate As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    ''' <summary>
    ''' TreeNodeCollection has no move operation, so shifting a connection node means removing it
    ''' and inserting it again at a neighbouring index in its parent's Nodes collection.
    ''' </summary>
    Friend WithEvents ButtonSpostaConnessioneInBasso As System.Windows.Forms.Button
    Friend WithEvents ButtonSpostaConnessioneInAlto As System.Windows.Forms.Button
    ''' <summary>
    ''' TreeView nodes keep the order in which they were inserted unless TreeView.Sorted is set or a
    ''' TreeViewNodeSorter is assigned. Either of those would reorder the nodes on its own.
    ''' </summary>
    Friend WithEvents AlberoConnessioni As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A TextBox accepts any text, so a malformed format only shows up when the text is used as a
    ''' format string, where DateTime.ToString raises FormatException.
    ''' </summary>
    Friend WithEvents TextBoxFormatoDataOraBreve As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoDataOraBreve As System.Windows.Forms.Label
    Friend WithEvents UpDownConnectionTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelConnectionTimeOut As System.Windows.Forms.Label
    Friend WithEvents LabelSceltaLingua As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSceltaLingua As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxEseguiAutomaticUpdatesInAvvio As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxConnessioni As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxFormatoDataOraLunga As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoDataOraLunga As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiSerieBacklogMostraValori As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxGraficiSerieComposizioneFormatoValorePercentuale As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxGraficiSerieComposizioneMostraValori As System.Windows.Forms.CheckBox
    Friend WithEvents LabelGraficiSerieComposizioneFormatoPercentuale As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGraficiSerieComposizioneMostraValoriPercentuali As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxFormati As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxFormatoDataBreve As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoDataBreve As System.Windows.Forms.Label
    Friend WithEvents TextBoxFormatoDataLunga As System.Windows.Forms.TextBox
    Friend WithEvents LabelFormatoDataLunga As System.Windows.Forms.Label
    Friend WithEvents GroupBoxLimiteCreazioneOggetti As System.Windows.Forms.GroupBox
    Friend WithEvents UpDownNumeroMassimoOggettiCreabiliContemporaneamente As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelNumeroMassimoOggettiCreabiliContemporaneamente As System.Windows.Forms.Label
    Friend WithEvents GroupBoxOrdinamentoNellaStruttura As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAggiornamenti As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each ButtonRemoteControlN declared here has a matching ButtonEliminaRemoteControlN with the
    ''' same N, for N from 7 to 15, so adding a slot means declaring both buttons.
    ''' </summary>
    Friend WithEvents ButtonEliminaRemoteControl12 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl12 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl11 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl11 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl10 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl10 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl9 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl9 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl8 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl8 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl7 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl7 As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIconaStandard As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonEliminaRemoteControl15 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl14 As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaRemoteControl13 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl15 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl14 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoteControl13 As System.Windows.Forms.Button
    Friend WithEvents LabelFormatoIntervalloBreve As System.Windows.Forms.Label
    Friend WithEvents LabelFormatoIntervalloLungo As System.Windows.Forms.Label
    Friend WithEvents TextBoxFormatoIntervalloBreve As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFormatoIntervalloLungo As System.Windows.Forms.TextBox

    Friend WithEvents CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D As CheckBox
    Friend WithEvents ComboBoxGraficiGraficoTipoBordo As ComboBox
    Friend WithEvents GroupBoxPercorsoQueryPersonalizzate As GroupBox
    Friend WithEvents ButtonSfogliaPercorsoQueryPersonalizzate As Button
    Friend WithEvents TextBoxPercorsoQueryPersonalizzate As TextBox
    Friend WithEvents LabelPercorsoQueryPersonalizzate As Label
    ''' <summary>
    ''' Its Value is a Decimal, so it needs converting before use as an integer count.
    ''' </summary>
    Friend WithEvents NumericUpDownNumeroMassimoQueryPersonalizzate As NumericUpDown
    Friend WithEvents LabelNumeroMassimoDiQueryPersonalizzate As Label
    Friend WithEvents ButtonEliminaPercorsoQueryPersonalizzate As Button

    ''' <summary>
    ''' These fields are Private and not WithEvents, so only code inside FormOpzioni can reach them
    ''' and no Handles clause can bind to their events.
    ''' </summary>
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private Icone_internal As Icone
    Private TabPagePreferenziale_internal As FinestraOpzioniSchedaPreferenziale
End Class
