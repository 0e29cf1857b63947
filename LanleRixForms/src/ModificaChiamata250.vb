Imports System
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.IO

Imports LanleRix.ModuliComuni.Funzioni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls.ImageComboBox
Imports LanleRix.ModuliStampa.Stampa

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageComboTipiFlag3 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag2 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiFlag1 As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelFlag3 As System.Windows.Forms.Label
    Friend WithEvents LabelFlag2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelFlag1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNoteFlag3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoteFlag2 As System.Windows.Forms.TextBox
    Friend WithEvents TabPageSospensione As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiSospensione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelNoteSospensione2 As System.Windows.Forms.Label
    Friend WithEvents ButtonSospendiChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelOperatoreSospensione1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensione1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataSospensione2 As System.Windows.Forms.Label
    Friend WithEvents LabelSospensione As System.Windows.Forms.Label
    Friend WithEvents LabelNoteSospensione1 As System.Windows.Forms.Label
    Friend WithEvents TabPageChiusura As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiRiparazione As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelNoteRiparazione2 As System.Windows.Forms.Label
    Friend WithEvents ButtonChiudiChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelOperatoreChiusura1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreChiusura2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataChiusura2 As System.Windows.Forms.Label
    Friend WithEvents LabelRiparazione As System.Windows.Forms.Label
    Friend WithEvents LabelNoteRiparazione1 As System.Windows.Forms.Label
    Friend WithEvents TabPageSLA As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiCopertura As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboContratti As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix2 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse2 As System.Windows.Forms.Label
    Friend WithEvents LabelTipoCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelTipoPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelContratto As System.Windows.Forms.Label
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ButtonEliminaDocumentoDaChiamata As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAChiamata As System.Windows.Forms.Button
    Friend WithEvents LabelDocumentiChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica1 As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica1 As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica2 As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because this field is WithEvents, any event that ElencoDocumenti declares can be handled in
    ''' this class with a Handles clause.
    ''' </summary>
    Friend WithEvents ElencoDocumentiChiamata As ElencoDocumenti
    Friend WithEvents LabelUrgenza As System.Windows.Forms.Label

#Region " Event declaration "

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached. With several handlers, they run one
    ''' after another on the raising thread, in the order they were added.
    ''' </summary>
    Public Event ValoriDaModificare As ValoriDaModificareEventHandler  'Evento chiamato quando devono venire modificati i dati di una chiamata
    Public Event ValoriGiàModificati As ValoriGiàModificatiEventHandler  'Evento chiamato quando la modifica di un valore nel database è avvenuta con successo

#End Region

#Region " Declaration "

    ''' <summary>
    ''' Holds Guid.Empty until it is assigned, so Guid.Empty cannot be told apart from a module
    ''' whose identifier really is empty.
    ''' </summary>
    Private SIDModuloStampaChiamateSelezionato As Guid  'Modulo di stampa selezionto dall'operatore
    ''' <summary>
    ''' SortedList keeps its entries in key order. Add throws ArgumentException on a key that is
    ''' already present, and all keys must be comparable with each other.
    ''' </summary>
    Private PagineDaStampare As Collections.SortedList  'Lista delle pagine da stampare ordinata. L'indice della lista è la chiave per l'algoritmo di recupero del file grafico della pagina. Il valore è il nome della chiave di registro uscita a questo descritto
    ''' <summary>
    ''' Guid.Empty until a page is recorded.
    ''' </summary>
    Private SIDUltimaPaginaStampata As Guid 'Identificatore della chiave di registro che indica l'ultima pagina stampata
    Private NumeroPagineNelModulo As Integer    'Numero complessivo di pagine in cui è suddiviso il modulo di stampa
    Private PaginaWidth As Integer  'Larghezza della pagina in cui stamparemo
    Private PaginaHeight As Integer     'Altezza della pagina in cui stamparemo

    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' Int16 caps the timeout at 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Version is a reference type, so this stays Nothing until it is assigned.
    ''' </summary>
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    ''' <summary>
    ''' A Boolean starts as False, so code that reads this before it is set treats the control as
    ''' not loading.
    ''' </summary>
    Private FinestraInCaricamento As Boolean 'Dichiara se la finestra è in caricamento oppure no
    ''' <summary>
    ''' Guid fields start as Guid.Empty, String fields as Nothing and numeric fields as 0 until they
    ''' are loaded.
    ''' </summary>
    Private SIDOrganizzazione As Guid 'Dati della chiamata 
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long
    ''' <summary>
    ''' A Date cannot be Nothing. An unset date reads as Date.MinValue, so a call that is not
    ''' suspended, assigned or closed cannot be told apart from one with that exact date.
    ''' </summary>
    Public DataApertura As Date 'Data e ora di apertura della chiamata
    Public DataAssegnazione As Date 'Data e ora di presa in carico della chiamata da parte dell'operatore
    Public DataSospensione As Date  'Data e ora di sospensione della chiamata
    Public DataChiusura As Date 'Data e ora di chiusura della chiamata
    ''' <summary>
    ''' The three flag slots are separate groups of SID, description and notes, numbered the same
    ''' way. Changes to one slot have to be repeated on the other two.
    ''' </summary>
    Public SIDFlag1 As Guid 'Flag 1 della chiamata
    Public SIDFlag2 As Guid 'Flag 2 della chiamata
    Public SIDFlag3 As Guid 'Flag 3 della chiamata
    Private DataUltimaModifica As Date  'Data e ora dell'ultima modifica della chiamata
    Public SIDHardware As Guid 'Hardware della chiamata
    Public DataDecorrenzaGaranzia As Date   'Data di decorrenza della garanzia dell'hardware
    ''' <summary>
    ''' Byte limits the duration to the range 0 to 255 months.
    ''' </summary>
    Public DurataGaranziaMesi As Byte   'Durata in mesi della garanzia dell'hardware
    ''' <summary>
    ''' Each location level pairs a Public SID with a Private description. Callers can change the
    ''' SID, but the description keeps its old text until this class updates it.
    ''' </summary>
    Public SIDArea As Guid   'SID dell'area in cui si trova l'hardware
    Public SIDSito As Guid    'SID del sito in cui si trova l'hardware
    Public SIDBuilding As Guid    'SID del building in cui si trova l'hardware
    Public SIDPiano As Guid   'SID del piano in cui si trova l'hardware
    Public SIDRoom As Guid    'SID della stanza in cui si trova l'hardware
    Public SIDPostazione As Guid  'SID della postazione in cui si trova l'hardware
    ''' <summary>
    ''' Private, so only this class can set the hardware type, unlike the Public SIDHardware.
    ''' </summary>
    Private SIDTipoHardware As Guid  'SID del tipo di hardware
    Private TipoIcona As Integer    'Tipo di icona associata agli hardware a cui il record appartiene
    ''' <summary>
    ''' Same Public SID and Private description split as the location fields. Setting SIDContratto
    ''' from outside leaves DescrizioneContratto, TipoContratto and DataScadenzaContratto as they
    ''' were.
    ''' </summary>
    Public SIDContratto As Guid    'Contratto associato ai parametri della chiamata
    Private DataScadenzaContratto As Date  'Data di scadenza del contratto associato ai parametri della chiamata
    Private NumeroTicketMax As Integer  'Numero massimo di ticket apribili per la copertura selezionata dai parametri della chiamata
    Private NumeroTicketUsati As Integer    'Numero di ticket utilizzati di quelli disponibili per la copertura selezionata dai parametri della chiamata
    ''' <summary>
    ''' MinutiResponse and MinutiFix are Private, so an outside change to SIDPriorità leaves the
    ''' minutes that belong to the previous priority.
    ''' </summary>
    Public SIDPriorità As Guid    'Priorità associata ai parametri della chiamata
    Private MinutiResponse As Integer   'Minuti di response associati alla priorità dei parametri della chiamata
    Private MinutiFix As Integer    'Minuti di fix associati alla priorità dei parametri della chiamata
    ''' <summary>
    ''' DescrizioneCopertura is Private and is not changed when SIDCopertura is assigned from
    ''' outside.
    ''' </summary>
    Public SIDCopertura As Guid    'Copertura associata ai parametri della chiamata
    Public SIDGruppoSupporto As Guid 'Gruppo associato ai parametri della chiamata
    Public SIDGuasto As Guid 'Guasto associato ai parametri della chiamata
    Public SIDSospensione As Guid 'Tipo di sospensione associato ai parametri della chiamata
    Public SIDRiparazione As Guid    'Tipo di riparazione associato ai parametri della chiamata
    ''' <summary>
    ''' The chosen accessory service is fully Private, unlike the other SIDs in this class.
    ''' </summary>
    Private SIDServizioAccessorio As Guid   'Identificatore del servizio accessorio scelto
    Private QuantitàServizioAccessorio As Integer   'Quantità di servizi accessori scelti
    ''' <summary>
    ''' These hold column objects, not indexes, so they stay the same columns however the grid is
    ''' reordered.
    ''' </summary>
    Private ColonnaDescrizioneServizio As DataGridViewColumn    'Colonna della descrizione servizio della griglia dei servizi accessori
    Private ColonnaQuantità As DataGridViewColumn   'Colonna della quantità della griglia servizi accessori
    Private ColonnaSID As DataGridViewColumn    'Colonna del SID del servizio accessorio della griglia dei servizi accessori
    ''' <summary>
    ''' Not WithEvents, so no Handles clause can bind to this progress bar. It is Nothing until an
    ''' instance is assigned.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar   'ProgressBar per la visualizzazione di quanto manca al caricamento dei dati

#End Region

End Class
