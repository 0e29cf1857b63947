' Defines a print-form textbox element for the floor description, tagged Descrizione_Piano_WSM.
' InizializzaOggetto runs its body once, writing the given version, module type and font format
' and this class's fixed settings into the inherited _internal fields. It then takes the label
' text from ValorizzaTextbox using the element name and current compatibility, and fits the
' control to the label. CompatibilitàConModulo is evaluated afresh on each read from the stored
' module type and version.
Imports System.ComponentModel

Public Class OggettoTextBoxPostazioneManagerDescrizionePiano

    Inherits LanleRix.ModuliStampa.OggettoTextBox

    ''' <summary>
    ''' Brackets the upper-cased Descrizione_piano resource after the prefix, e.g. "Piano" gives
    ''' "[&lt;prefix&gt;: PIANO]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WSM & ": " & My.Resources.Descrizione_piano.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Descrizione_Piano_WSM
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    ''' <summary>
    ''' Starts resizable north-south and west-east, with neither direction locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Later calls are ignored, so the version and module type from the first call are kept.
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

            ' CompatibilitàConModulo reads the values stored above; moving this line earlier would
            ' evaluate it on unset fields.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            With Me

                ' Copies the label's size so the control's bounds match the text placed at the
                ' origin.
                .Width = LabelText.Width
                .Height = LabelText.Height

            End With

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

        Get

            ' Kept for any module type outside the four listed below.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
                Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE _
                Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE _
                Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' With a module type such as MODULO_STAMPA_POSTAZIONE, version 3.4.0 returns not
                ' yet supported and 3.5.1 returns compatible.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If
        End Get
    End Property

End Class
