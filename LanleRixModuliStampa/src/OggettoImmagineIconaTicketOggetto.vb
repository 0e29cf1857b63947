' Defines a printable icon element for ticket print modules: a fixed-size image that shows a copy
' of the default picture and reports itself compatible with four ticket module kinds only.
' InizializzaOggetto copies the class's fixed settings into the shared base fields once, then sets
' the picture and its original size. Last, it passes the compatibility result, which depends on
' the module type stored just before, to ValorizzaImmagine. MostraProprietà hands the element to
' the bitmap properties dialog for editing.
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures

Public Class OggettoImmagineIconaTicketOggetto
    'IMPOSTAZIONI SPECIFICHE PER L'OGGETTO
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Icona.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = 194
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    ''' <summary>
    ''' Both resize directions start off with their lock flags set. The same default value feeds
    ''' both the current and the default resize fields.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, _
                                            ByVal ModuloCorrente As TipoModulo, _
                                            ByVal FontFormatString As String)

        ' The flag makes the setup run only once. Later calls with a different module or version
        ' change nothing, so the first call fixes the element's module type.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            ' The module type must be stored before CompatibilitàConModulo is read at the end of
            ' this block, because that property reads only this field.
            Me.TipoModuloCorrente_internal = ModuloCorrente

            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT

            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' The order matters: the default picture is assigned first, then the original size is
            ' set, and only then does ValorizzaImmagine get the compatibility computed from the
            ' stored module type.
            Me.PictureBox.Image = Me.PictureBoxDefault.Image
            ImpostaDimensioniOriginali()
            ValorizzaImmagine(CompatibilitàConModulo)

        End If

    End Sub

    ''' <summary>
    ''' Any module other than the four ticket kinds gets ELEMENTO_NON_COMPATIBILE. For example,
    ''' MODULO_STAMPA_SERVIZIO_ENTERPRISE is rejected, while its ticket variant is accepted.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim risposta As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
            Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

                risposta = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If

            Return risposta
        End Get
    End Property

    'Uso: da Documento.DataGrid() in modo da visualizzare nel massimo dettaglio senza problemi di colonne
    Private ArrayImmagine(1) As Byte
    ''' <summary>
    ''' Each read returns the same two-element array (indices 0 and 1) and resets only index 0 to
    ''' zero. Index 1 keeps its default zero unless a caller writes into the returned array.
    ''' </summary>
    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean


    End Function

    ''' <summary>
    ''' The dialog gets this element and two False flags, and is disposed right after
    ''' ShowDialogConDati returns.
    ''' </summary>
    Public Overrides Sub MostraProprietà()

        Dim Finestra As New OggettoImmagineBitmapProprietà

        Finestra.ShowDialogConDati(Me, False, False)
        Finestra.Dispose()

    End Sub

End Class
