' Defines a print-module textbox element for page numbering that is compatible with every module
' type. InizializzaOggetto copies the fixed descriptors held in the class fields into the base
' class state, but only on its first call. It then gives the label a bracketed placeholder and
' sizes the control to fit it. During generation, GeneraValoreAutomatico replaces the placeholder
' with the current page and the total page count, both read from the object it is passed.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxGlobaleNumeroPagina
    Inherits OggettoTextBox


    ''' <summary>
    ''' Placeholder text is the prefix, a colon and the uppercased page resource, all inside square
    ''' brackets. It is built for each instance when the object is constructed.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_GB & ": " & My.Resources.Pagina.ToUpper & "]"
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = 3
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO
    Dim RESIZABLE_NS_DEFAULT As Boolean = True
    Dim RESIZABLE_NS_LOCK As Boolean = False
    Dim RESIZABLE_WE_DEFAULT As Boolean = True
    Dim RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The flag makes initialisation run only once. Later calls leave the first module type and
        ' format string in place, even if they pass different values.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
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
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' The size is read after the text is assigned, so the control matches the label as it
            ' stands with the placeholder.
            Width = LabelText.Width
            Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' The value ignores the stored module type, so ValorizzaTextbox gets the same answer
            ' whatever ModuloCorrente was.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim PaginaOggetto As OggettoNumeroPagina

        PaginaOggetto = Oggetto
        ' An argument that is not an OggettoNumeroPagina fails the conversion above, and Nothing
        ' fails here. For example, NumeroPagina 2 and NumeroPagineTotali 5 give the page resource,
        ' a space and "2/5". The control is not resized afterwards, and the method reports success
        ' unconditionally.
        LabelText.Text = My.Resources.Pagina & " " & PaginaOggetto.NumeroPagina & "/" & PaginaOggetto.NumeroPagineTotali
        GeneraValoreAutomatico = True


    End Function
End Class
