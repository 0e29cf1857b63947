' Holds the instance state of a partial form class derived from
' FormElencoHardwareEreditatoGenerico. It keeps service objects and a window title, plus count and
' query SQL strings, each with a first-level and a second-level fallback variant. It also keeps
' one field per hardware attribute, a grid column object per displayed attribute, a progress bar
' with a saved maximum, and twelve integer slots for remote-control return indices. Only
' ListaSIDHardware has an initializer, so every other field starts at its type's default until
' assigned.
Imports System.Math

Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls
Imports LanleRix.ConfigurazioneConnettore

Partial Public Class FormElencoHardwareEreditato300
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

#Region " Codice generato da Progettazione Windows Form "

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

#End Region

    ''' <summary>
    ''' Visual Basic zero-initializes fields, so this flag reads False from construction until some
    ''' member sets it.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean
    ''' <summary>
    ''' The four service references below start as Nothing, so each must be assigned before any
    ''' member dereferences it, or a NullReferenceException follows.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Private TitoloFinestra_internal As String

    Private PuntatoreAsset As LanleRix.Struttura.Asset

    ''' <summary>
    ''' Each count string has a matching query string further down at the same level: base,
    ''' first-level fallback and second-level fallback.
    ''' </summary>
    Private StringaCountSQL_internal As String
    Private StringaCountSQLFallBackPrimoLivello_internal As String
    Private StringaCountSQLFallBackSecondoLivello_internal As String

    Private StringaQuerySQL_internal As String
    Private StringaQuerySQLFallBackPrimoLivello_internal As String              'stringa query effettuata con il fallback del Primo Livello attivo
    Private StringaQuerySQLFallBackSecondoLivello_internal As String            'stringa query effettuata con il fallback del Secondo Livello attivo

    'parametri descrittivi
    '--- Codici Identificativi
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' The identifier fields from here down are Guid structures, not references, so they can never
    ''' be Nothing.
    ''' </summary>
    Private DescrizioneOrganizzazione As String
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    '--- Dettagli Hardware
    Private SIDHardware As Guid
    ''' <summary>
    ''' Created inline, so it exists as soon as the form is constructed. SortedList keeps its
    ''' entries ordered by key, and Add throws ArgumentException on a key already present, so a
    ''' repeated hardware identifier must be checked before adding it.
    ''' </summary>
    Private ListaSIDHardware As New SortedList
    Private SIDTipoHardware As Guid
    Private SIDProduttoreHardware As Guid
    Private SIDModelloHardware As Guid
    Private SIDCentroCosto As Guid
    Private SIDCentroSubCosto As Guid
    Private SIDCentroSubSubCosto As Guid
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private SIDFornitore As Guid
    Private SIDGruppoSupporto As Guid
    Private NumeroBolla As String
    ''' <summary>
    ''' Four fields share this declaration. DurataGaranziaMesi is a Byte, so a warranty length must
    ''' fit 0 to 255 months; converting 300 into it with CByte raises OverflowException.
    ''' </summary>
    Private DataBolla As Date, DataDecorrenzaGaranzia As Date, DurataGaranziaMesi As Byte, DataScadenzaGaranzia As Date
    Private DescrizioneHardware As String
    Private DataUltimoAggiornamentoAutomatico As Date
    Private AttivaAggiornamentoAutomatico As Boolean
    Private AttivaAssistenzaHardware As Boolean
    Private NomeNetBIOS As String
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String
    ''' <summary>
    ''' RAM is a Long, NumeroCPU a Byte limited to 0 to 255, and VelocitàCPU an Integer, so values
    ''' converted into them must fit those ranges or the conversion throws.
    ''' </summary>
    Private RAM As Long
    Private TipoCPU As String
    Private NumeroCPU As Byte
    Private VelocitàCPU As Integer
    Private IndirizzoMAC As String
    Private IndirizzoIPv4 As String
    Private IndirizzoIPv6 As String
    Private Matricola As String
    ''' <summary>
    ''' Matricola, SerialNumber and UUID each have a Rilevato counterpart of the same type, so a
    ''' stored value and its detected value can be compared directly.
    ''' </summary>
    Private MatricolaRilevata As String
    Private SerialNumber As String
    Private SerialNumberRilevato As String
    Private UUID As Guid
    Private UUIDRilevato As Guid
    Private Note As String
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String
    Private DataModifica As Date
    Private DataCreazione As Date
    '--- Campi Estesi
    Private PartNumber As String

    'colonne
    Private ColonnaDescrizioneOrganizzazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Descriptive columns for organisational and lookup entities use the image-and-text column
    ''' type, while scalar attributes further down use plain text box columns.
    ''' </summary>
    Private ColonnaDescrizioneArea As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSito As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuilding As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePiano As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoom As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    '--- Dettagli Hardware
    Private ColonnaDescrizioneHardwareEstesa As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoHardware As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneProduttoreHardware As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneModelloHardware As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroCosto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubCosto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubSubCosto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneContratto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFornitore As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoSupporto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    '--- Date Garanzia
    Private ColonnaNumeroBolla As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Several columns share one declaration here and in the groups below. Each one is Nothing
    ''' until it is created and added to a grid.
    ''' </summary>
    Private ColonnaDataBolla As DataGridViewTextBoxColumn, ColonnaDataDecorrenzaGaranzia As DataGridViewTextBoxColumn, ColonnaDurataGaranziaMesi As DataGridViewTextBoxColumn, ColonnaDataScadenzaGaranzia As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneHardware As DataGridViewTextBoxColumn
    '--- Preventivazione Aggiornamento Automatico
    Private ColonnaDataUltimoAggiornamentoAutomatico As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' These two columns are text box columns even though the matching fields are Booleans, so
    ''' their values are shown as text rather than as check boxes.
    ''' </summary>
    Private ColonnaAttivaAggiornamentoAutomatico As System.Windows.Forms.DataGridViewTextBoxColumn, ColonnaAttivaAssistenzaHardware As System.Windows.Forms.DataGridViewTextBoxColumn
    '--- Dettagli di Sistema
    Private ColonnaNomeNetBIOS As DataGridViewTextBoxColumn, ColonnaDataUltimaLogin As DataGridViewTextBoxColumn, ColonnaLoginUtente As DataGridViewTextBoxColumn, ColonnaNomeUtente As DataGridViewTextBoxColumn, ColonnaDominioWorkgroup As DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo As DataGridViewTextBoxColumn, ColonnaVersioneSistemaOperativo As DataGridViewTextBoxColumn, ColonnaServicePackSistemaOperativo As DataGridViewTextBoxColumn, ColonnaLinguaSistemaOperativo As DataGridViewTextBoxColumn, ColonnaRAM As DataGridViewTextBoxColumn
    Private ColonnaTipoCPU As DataGridViewTextBoxColumn, ColonnaNumeroCPU As DataGridViewTextBoxColumn, ColonnaVelocitàCPU As DataGridViewTextBoxColumn
    Private ColonnaIndirizzoMAC As DataGridViewTextBoxColumn, ColonnaIndirizzoIPv4 As DataGridViewTextBoxColumn
    '--- Campi Estesi
    Private ColonnaMatricola As DataGridViewTextBoxColumn, ColonnaSerialNumber As DataGridViewTextBoxColumn
    Private ColonnaVersioneBIOS As DataGridViewTextBoxColumn, ColonnaDataBIOS As DataGridViewTextBoxColumn, ColonnaPasswordBIOS As DataGridViewTextBoxColumn, ColonnaLoginOperatoreModifica As DataGridViewTextBoxColumn, ColonnaDataModifica As DataGridViewTextBoxColumn, ColonnaNote As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The column groups below include creation and modification columns alongside the IPv6,
    ''' detected-identifier and UUID columns, all of the same text box type.
    ''' </summary>
    Private ColonnaIndirizzoIPv6 As DataGridViewTextBoxColumn, ColonnaMatricolaRilevata As DataGridViewTextBoxColumn, ColonnaSerialNumberRilevato As DataGridViewTextBoxColumn, ColonnaUUID As DataGridViewTextBoxColumn, ColonnaUUIDRilevato As DataGridViewTextBoxColumn, ColonnaLoginOperatoreCreazione As DataGridViewTextBoxColumn, ColonnaDataCreazione As DataGridViewTextBoxColumn
    Private ColonnaPartNumber As DataGridViewTextBoxColumn, ColonnaDescrizioneProduttoreRilevata As DataGridViewTextBoxColumn, ColonnaDescrizioneModelloRilevata As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Declared as Long, so a record count larger than the Integer range is held without overflow.
    ''' </summary>
    Private NumeroRecord As Long

    'barre di stato
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Same Integer type as ProgressBar.Maximum, so a saved maximum can be assigned back to the bar
    ''' without conversion.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer

    '--- info sul metodo di visualizzazione dei beni inventariali
    Private SwRichiestaChiusuraForm As Boolean
    ''' <summary>
    ''' Both switches start False, so neither a close request nor the automatic display of a card is
    ''' active until some member sets it.
    ''' </summary>
    Private SwMostraSchedaAutomatica As Boolean

    '--- indici di ritorno dell'applicazione selezionata dal controllo remoto
    Private ApplicazioneRitornoControlloRemoto00 As Integer
    ''' <summary>
    ''' Twelve separate Integer fields numbered 00 to 11 rather than an array, so each return index
    ''' is read and written by its own name and none can be reached through a computed index.
    ''' </summary>
    Private ApplicazioneRitornoControlloRemoto01 As Integer
    Private ApplicazioneRitornoControlloRemoto02 As Integer
    Private ApplicazioneRitornoControlloRemoto03 As Integer
    Private ApplicazioneRitornoControlloRemoto04 As Integer
    Private ApplicazioneRitornoControlloRemoto05 As Integer
    Private ApplicazioneRitornoControlloRemoto06 As Integer
    Private ApplicazioneRitornoControlloRemoto07 As Integer
    Private ApplicazioneRitornoControlloRemoto08 As Integer
    Private ApplicazioneRitornoControlloRemoto09 As Integer
    Private ApplicazioneRitornoControlloRemoto10 As Integer
    Private ApplicazioneRitornoControlloRemoto11 As Integer

    ''' <summary>
    ''' Starts as Nothing, so it must be assigned before any member reads from it.
    ''' </summary>
    Private TabellaHardwareInterno As TabellaHardware

End Class
