' Implements a print-module text box for the SERVIZIO_ENTERPRISE_RUOLO element, captioned with
' PREFISSO_ESO and the upper-cased Ruolo resource. InizializzaOggetto transfers the field settings
' into the inherited state one time only and lays out LabelText. The label text comes from
' ValorizzaTextbox, fed the caption and CompatibilitàConModulo. The property depends on the module
' type and version saved in that same call.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxServizioEnterpriseProprietarioRuolo
    Inherits OggettoTextBox

    Private Const NOME_CONTROLLO As String = "OggettoTextBoxServizioEnterpriseProprietarioRuolo"

    ''' <summary>
    ''' Computed once per instance at construction, and upper-cased with the current culture's
    ''' rules.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ESO & ": " & My.Resources.Resources.Ruolo.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.SERVIZIO_ENTERPRISE_RUOLO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    ''' <summary>
    ''' Marks the element for the enterprise-service family of modules, unlike the workstation and
    ''' ticket variants.
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()

        Me.InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As ModuliStampa.TipoModulo, ByVal FontFormatString As String)
        ' Initialization happens at most once, and later arguments are discarded while the flag
        ' stays true.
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
            ' Placed after the stored module type and version, which the compatibility property
            ' needs.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' Sizing the control from the label keeps the placeholder box the same size as its
            ' caption.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Rit As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Only the two enterprise-service module types pass this test, so for example
            ' MODULO_STAMPA_POSTAZIONE returns ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then

                ' A 3.4 database gives compatible but not yet supported, and 3.5.0 or later gives
                ' compatible. Because a missing build part compares below 0, a two-part 3.5 counts
                ' as older.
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
