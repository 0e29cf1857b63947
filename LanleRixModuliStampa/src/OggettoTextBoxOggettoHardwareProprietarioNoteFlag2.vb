' Provides a hardware-object textbox element whose caption is a bracketed prefix followed by the
' upper-cased Note_flag2 resource. The first InizializzaOggetto call moves the arguments and this
' class's fixed settings into base-class fields. It then sets the caption through ValorizzaTextbox
' and fits the control to the label. CompatibilitàConModulo maps the stored module type and
' database version to a compatibility level, which also decides what ValorizzaTextbox receives.
Imports LanleRix.StoredProcedures
Public Class OggettoTextBoxOggettoHardwareProprietarioNoteFlag2
    Inherits OggettoTextBox

    Private ReadOnly NOME_ELEMENTO As String = "[" + FunzioniDiStampa.PREFISSO_HOO + ": " + My.Resources.Note_flag2.ToUpper + "]"
    Private ReadOnly TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private ReadOnly TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.HO_NOTE_FLAG2
    Private ReadOnly CONTROLLO_AUTOMATICO As Boolean = True
    Private ReadOnly HAS_FORMAT As Boolean = False
    Private ReadOnly TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Neither direction is locked, and both start resizable. Each value also becomes the default
    ''' that the base class keeps.
    ''' </summary>
    Private ReadOnly RESIZABLE_NS_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_NS_LOCK As Boolean = False
    Private ReadOnly RESIZABLE_WE_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As System.Version, ModuloCorrente As ModuliStampa.TipoModulo, FontFormatString As String)
        ' Setup runs once per instance. A repeated call with different arguments leaves the first
        ' values in place.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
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
            ' Depends on the stored module type and version, so it must follow their assignment.
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control bounds are taken from the label after its text is set and it is moved to
            ' the top-left corner.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If

    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Ris As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Only the ticket and standard hardware-object modules can be compatible. Every other
            ' module type returns the initial not-compatible value.
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' For example, version 3.0.1 gives compatible but not yet supported, and 3.0.2 or
                ' later gives compatible.
                If VersioneDatabase_internal < New System.Version(3, 0, 2) Then
                    Ris = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Ris = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Ris
        End Get
    End Property
End Class
