' Provides the print-module text box whose caption is PREFISSO_WS plus the upper-cased Ruolo
' resource in square brackets. A single call to InizializzaOggetto loads the fixed field values
' into the inherited _internal members and sizes the control around LabelText. ValorizzaTextbox
' receives the caption together with the compatibility verdict. CompatibilitàConModulo bases that
' verdict on the module type and database version saved during that call.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxPostazioneRuolo
    Inherits OggettoTextBox

    Private Const NOME_CONTROLLO As String = "OggettoTextBoxPostazioneRuolo"

    ''' <summary>
    ''' Evaluated when each instance is created, using the current culture's upper-casing of the
    ''' resource text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Resources.Ruolo.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.POSTAZIONE_RUOLO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Live and default resize flags start equal, both true, with neither axis locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()

        Me.InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As ModuliStampa.TipoModulo, ByVal FontFormatString As String)
        ' Repeated calls are ignored once the flag is set, so the first module type and version
        ' passed stay in effect.
        If Not SwControlloInizializzato_internal Then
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
            ' Order matters here, because the compatibility property reads the version and module
            ' type assigned a few lines earlier.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' Width and height are copied from the label after it is moved to the origin, so the
            ' control wraps the label exactly.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Rit As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Two ticket module types and two plain module types are accepted. For any other type
            ' the property returns ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' Example: a 3.2.0 database yields compatible but not yet supported, and 3.5.0 or
                ' higher yields compatible. A version given as plain 3.5 still falls below,
                ' because its missing build part ranks under 0.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    Rit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Rit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Rit
        End Get
    End Property

End Class
