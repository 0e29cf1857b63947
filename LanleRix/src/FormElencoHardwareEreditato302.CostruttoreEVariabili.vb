' Defines how this list form is built and torn down, and declares all the state its other partial
' files share. The constructor runs the designer setup, and Dispose releases designer components
' before handing off to the base form. The fields hold the window title and six SQL strings (a
' count and a query, each with two fallback levels). They also hold one pre-built grid column
' object per displayable field and a set of integer slots and flags grouped under remote control
' of the detail view. Every field starts empty, zero, False or as a fresh column instance.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato302

    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Visual Basic runs instance field initializers after the implicit base constructor call and
    ''' before the rest of this body, so every column object below already exists when the designer
    ''' code runs.
    ''' </summary>
    Public Sub New()

        ' Builds the designer-defined controls; anything touching those controls must come after
        ' this call.
        Me.InitializeComponent()

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on explicit disposal; during finalization, when
        ' disposing is False, they are left alone. The Nothing check covers a form whose designer
        ' added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, whatever the value of disposing, so the base form
        ' always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form


#Region "Dichiarazioni di variabile locali"

    'Variabili locali
    Private SwControlloInizializzato_internal As Boolean = False
    '  0 - Finestra non inizializzata (all'avvio della funzionalità viene settata a True)
    '  1 - Legge il numero di elementi disponibili
    '  2 - Legge il massimo numero di elementi consentito dalla licenza
    '  3 - Legge i campi prescelti
    '  4 - Compone l'indicatore di ordinamento
    '  5 - Legge le combo-box
    '  6 - Legge i filtri taciti
    '  7 - Trova l'indice della colonna di ordinamento
    '  8 - Compone le stringhe sql
    '  9 - Legge gli elementi
    ' 10 - Apre la finestra
    ' 11 - Legge la configurazione della finestra
    ' 12 - Seleziona la finestra
    ' 13 - Legge gli elementi nascosti
    ' 14 - Legge i profili

    Private ConfigurazioneLanleRix_internal As StoredProcedures.ConfigurazioneLanleRix = 0
    ''' <summary>
    ''' Starts empty, so the title reads blank until a value is assigned.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' The count strings and the query strings each come at three levels: main, first fallback and
    ''' second fallback. All six start as empty strings.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaCountSQLFallBackPrimoLivello_internal As String = ""
    Private StringaCountSQLFallBackSecondoLivello_internal As String = ""
    ''' <summary>
    ''' Query strings at the same three levels as the count strings above; each level here has a
    ''' matching count string of the same level.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    Private StringaQuerySQLFallBackPrimoLivello_internal As String = ""
    Private StringaQuerySQLFallBackSecondoLivello_internal As String = ""

    'Colonne delle organizzazioni
    Private ColonnaDescrizioneOrganizzazione As New DataGridViewImageAndTextColumn

    'Colonne delle strutture
    Private ColonnaDescrizioneArea As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Each column is a separate instance owned by this form. A DataGridView column can sit in only
    ''' one grid's column collection at a time, so sharing these objects between forms would fail.
    ''' </summary>
    Private ColonnaDescrizioneSito As New DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Structure columns use the image-and-text column type, which shows a picture beside the
    ''' description text.
    ''' </summary>
    Private ColonnaDescrizioneBuilding As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePiano As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoom As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneHardwareEstesa As New DataGridViewImageAndTextColumn

    'Colonne delle marche e modelli
    Private ColonnaDescrizioneTipoHardware As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Producer and model follow the hardware type column, keeping the three brand columns together
    ''' in declaration order.
    ''' </summary>
    Private ColonnaDescrizioneProduttoreHardware As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneModelloHardware As New DataGridViewImageAndTextColumn

    'Colonne dei centri di costo
    Private ColonnaDescrizioneCentroCosto As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Cost-centre columns go three levels deep, each level with its own column object.
    ''' </summary>
    Private ColonnaDescrizioneCentroSubCosto As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubSubCosto As New DataGridViewImageAndTextColumn

    'Colonne della gestione commerciale
    Private ColonnaDescrizioneContratto As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFornitore As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoSupporto As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' From here on, delivery numbers, dates and warranty values use plain text-box columns rather
    ''' than the image-and-text type.
    ''' </summary>
    Private ColonnaNumeroBolla As New DataGridViewTextBoxColumn
    Private ColonnaDataBolla As New DataGridViewTextBoxColumn
    Private ColonnaDataDecorrenzaGaranzia As New DataGridViewTextBoxColumn
    Private ColonnaDurataGaranziaMesi As New DataGridViewTextBoxColumn
    Private ColonnaDataScadenzaGaranzia As New DataGridViewTextBoxColumn

    'Colonne delle informazioni rentador
    Private ColonnaDescrizioneHardware As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' These columns are all plain text-box columns; no image is shown beside their values.
    ''' </summary>
    Private ColonnaDataUltimoAggiornamentoAutomatico As New DataGridViewTextBoxColumn
    Private ColonnaAttivaAggiornamentoAutomatico As New DataGridViewTextBoxColumn
    Private ColonnaAttivaAssistenzaHardware As New DataGridViewTextBoxColumn
    Private ColonnaNomeNetBIOS As New DataGridViewTextBoxColumn
    Private ColonnaDataUltimaLogin As New DataGridViewTextBoxColumn
    Private ColonnaLoginUtente As New DataGridViewTextBoxColumn
    Private ColonnaNomeUtente As New DataGridViewTextBoxColumn
    Private ColonnaDominioWorkgroup As New DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaVersioneSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaServicePackSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaLinguaSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaRAM As New DataGridViewTextBoxColumn
    Private ColonnaTipoCPU As New DataGridViewTextBoxColumn
    Private ColonnaNumeroCPU As New DataGridViewTextBoxColumn
    Private ColonnaVelocitàCPU As New DataGridViewTextBoxColumn
    Private ColonnaIndirizzoMAC As New DataGridViewTextBoxColumn
    Private ColonnaIndirizzoIPv4 As New DataGridViewTextBoxColumn
    Private ColonnaMatricola As New DataGridViewTextBoxColumn
    Private ColonnaSerialNumber As New DataGridViewTextBoxColumn
    Private ColonnaVersioneBIOS As New DataGridViewTextBoxColumn
    Private ColonnaDataBIOS As New DataGridViewTextBoxColumn
    Private ColonnaPasswordBIOS As New DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica As New DataGridViewTextBoxColumn
    Private ColonnaDataModifica As New DataGridViewTextBoxColumn
    Private ColonnaNote As New DataGridViewTextBoxColumn

    'Colonne delle informazioni rentador non presenti nella versione 3.0.x
    Private ColonnaIndirizzoIPv6 As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Detected values have columns of their own, next to the matching entered values such as
    ''' serial number and UUID.
    ''' </summary>
    Private ColonnaMatricolaRilevata As New DataGridViewTextBoxColumn
    Private ColonnaSerialNumberRilevato As New DataGridViewTextBoxColumn
    Private ColonnaUUID As New DataGridViewTextBoxColumn
    Private ColonnaUUIDRilevato As New DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreCreazione As New DataGridViewTextBoxColumn
    Private ColonnaDataCreazione As New DataGridViewTextBoxColumn
    Private ColonnaPartNumber As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneProduttoreRilevata As New DataGridViewTextBoxColumn
    Private ColonnaDescrizioneModelloRilevata As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' These three text columns close the group of detected and identifying values.
    ''' </summary>
    Private ColonnaIMEI As New DataGridViewTextBoxColumn
    Private ColonnaPUK As New DataGridViewTextBoxColumn
    Private ColonnaMSISDN As New DataGridViewTextBoxColumn

    'Colonne dei flag dell'hardware
    Private ColonnaDescrizioneFlag1Hardware As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Each hardware flag gets a pair of columns: an image-and-text column for its description and
    ''' a text column for its note.
    ''' </summary>
    Private ColonnaNoteFlag1Hardware As New DataGridViewTextBoxColumn

    Private ColonnaDescrizioneFlag2Hardware As New DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag2Hardware As New DataGridViewTextBoxColumn

    Private ColonnaDescrizioneFlag3Hardware As New DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag3Hardware As New DataGridViewTextBoxColumn


    'Colonne del proprietario
    Private ColonnaEreditaProprietarioDaPostazione As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Of the owner columns, only the owner's workstation description uses the image-and-text type;
    ''' the two inheritance columns are plain text.
    ''' </summary>
    Private ColonnaEreditaCentriCostoDaProprietario As New DataGridViewTextBoxColumn
    Private ColonnaDescrizionePostazioneProprietario As New DataGridViewImageAndTextColumn

    'Colonne delle informazioni aggiuntive per le CPU
    Private ColonnaNumeroCore As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Core and virtual CPU counts are plain text columns, like the other CPU fields above.
    ''' </summary>
    Private ColonnaNumeroVCPU As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Starts at 0 and holds a progress bar maximum once one is stored.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    'Variabili private di controllo scheda remota
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Like the close-request flag just above, this flag starts False.
    ''' </summary>
    Private SwMostraSchedaAutomatica As Boolean = False
    ''' <summary>
    ''' Fifteen integer slots, numbered 00 to 14, each starting at 0.
    ''' </summary>
    Private ApplicazioneRitornoControlloRemoto00 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto01 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto02 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto03 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto04 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto05 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto06 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto07 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto08 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto09 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto10 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto11 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto12 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto13 As Integer = 0
    ''' <summary>
    ''' The last of the fifteen slots; any new slot needs its own declaration, since these are
    ''' separate fields rather than an array.
    ''' </summary>
    Private ApplicazioneRitornoControlloRemoto14 As Integer = 0

#End Region

End Class
