''' <summary>
''' Supplies a ticket print-layout text box whose placeholder label depends on the database version.
''' InizializzaOggetto runs once per instance. It copies the private settings below into the base
''' class's fields, fills LabelText through ValorizzaTextbox and sizes the control to that label.
''' CompatibilitàConModulo derives compatibility from the stored module type, so that type must be
''' stored before the label text is built.
''' </summary>
Public Class OggettoTextBoxTicketContattoAlternativoDescrizione
    Inherits OggettoTextBox

    'LE PROPRIETÀ QUI DICHIARATE NON DEVONO MAI ESSERE CAMBIATE E DEVONO ESSERE IMPOSTATE COME PROPRIETÀ "CUSTOM", PROPRIETÀ "PRIVATE CONST"
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Descrizione_alternativa.ToUpper() & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = LanleRix.ModuliStampa.TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_NOME_PERSONA_ALTERNATIVO    '<-- PER DEFINIRE IL TIPO DI ELEMENTO CONSULTARE L'ENUMERATORE "TipoElementoModuloStampa" NELLA DLL STOREDPROCEDURES
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag is raised before any other work, so a second call changes nothing and its
        ' arguments are ignored.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True


            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString

            TipoModuloCorrente_internal = ModuloCorrente

            ' A database at 3.4.9 gets the older contact-name label built with PREFISSO_ST, while
            ' 3.5.0 or later gets NOME_ELEMENTO. A two-part Version such as 3.5 has an undefined
            ' build of -1, so it compares below 3.5.0 and also gets the older label.
            If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                NomeElemento_internal = "[" & PREFISSO_ST & ": " & My.Resources.Nome_contatto.ToUpper() & "]"
            Else
                NomeElemento_internal = NOME_ELEMENTO
            End If


            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO

            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            ' Both directions start resizable and unlocked, with the default state recorded as
            ' equal to the current one.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' ValorizzaTextbox receives the compatibility computed from
            ' TipoModuloCorrente_internal, which is why the module type is assigned earlier.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            LabelText.Left = 0
            LabelText.Top = 0

            ' The label sits at the origin, so copying its width and height makes the control
            ' cover it exactly.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get

            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only the four ticket module types listed switch the result to compatible; any other
            ' value keeps the default set just above.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If

        End Get
    End Property

    Public Sub New()

        InitializeComponent()

        ' Aggiungi le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

End Class
