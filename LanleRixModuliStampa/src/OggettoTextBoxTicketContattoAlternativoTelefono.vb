''' <summary>
''' A ticket print-form textbox that shows a bracketed, uppercase placeholder label for an
''' alternative contact telephone. InizializzaOggetto does its work only on the first call, guarded
''' by the inherited SwControlloInizializzato_internal flag. It stores the database version, module
''' kind and font format string in inherited fields. It then picks the label, using an older
''' PREFISSO_ST label for databases below 3.5.0, and copies the private defaults below into the
''' inherited state. Finally it sizes the control to its label. The label text is built using
''' CompatibilitàConModulo, which reads the module kind stored earlier in the same call.
''' </summary>
Public Class OggettoTextBoxTicketContattoAlternativoTelefono
 Inherits OggettoTextBox

    ''' <summary>
    ''' Evaluated when the instance is built, from the PREFISSO_STC prefix and the uppercased
    ''' resource text; it is used only when the database version is 3.5.0 or later.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_STC & ": " & My.Resources.Telefono_alternativo.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Set from a literal integer cast to the stored-procedure enum rather than from a named
    ''' member.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = CType(5, LanleRix.StoredProcedures.TipoElementoModuloStampa)
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Each DEFAULT value sets both the current and the default resize flag, and the LOCK values
    ''' are false in both directions.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Once the flag is set, later calls return at once, so a different version, module or font
        ' string passed afterwards is ignored.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            ' For example, version 3.4.9 is below 3.5.0 and gets the telephone contact label with
            ' PREFISSO_ST, while 3.5.0 or later gets NOME_ELEMENTO.
            If VersioneDatabase_internal < New Version(3, 5, 0) Then
                NomeElemento_internal = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Telefono_contatto.ToUpper & "]"
            Else
                NomeElemento_internal = NOME_ELEMENTO
            End If

            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ' The module kind is stored above before this call, because CompatibilitàConModulo
            ' reads it to decide the compatibility passed to ValorizzaTextbox.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label is placed at the control's origin and the control takes the label's size,
            ' so this must follow the text assignment.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible and changes only for the four ticket module kinds; for
            ' example MODULO_STAMPA_POSTAZIONE (1) stays ELEMENTO_NON_COMPATIBILE.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
                 TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
                 TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                 TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
        End Get
    End Property

End Class
