' Provides a text element for workstation print forms whose design-time label is the PREFISSO_WSM
' prefix plus an uppercased resource string, inside square brackets. InizializzaOggetto runs once.
' It stores the database version and module type, fills the label through ValorizzaTextbox using
' CompatibilitàConModulo, then shrinks the control to the label. CompatibilitàConModulo accepts
' the two workstation module types and the two hardware-object module types, ticket or not, and
' marks databases older than 3.5.0 as compatible but not yet supported.
Imports System
Imports LanleRix.Classi.ModuliDistampa
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP.TableMODULI_DI_STAMPA

Public Class OggettoTextBoxPostazioneManagerDescrizioneFlag2
    Inherits OggettoTextBox

    Private ReadOnly NOME_ELEMENTO As String = "[" & PREFISSO_WSM & ": " & My.Resources.Descrizione_flag2.ToUpper & "]"
    Private ReadOnly TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private ReadOnly TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = TipoElementoModuloStampa.POSTAZIONE_MANAGER_DESCRIZIONE_FLAG2
    Private ReadOnly CONTROLLO_AUTOMATICO As Boolean = True
    Private ReadOnly HAS_FORMAT As Boolean = False
    ''' <summary>
    ''' Tags the element as belonging to workstation-type forms, while the compatibility check below
    ''' also admits the ticket forms for workstations and hardware objects.
    ''' </summary>
    Private ReadOnly TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    Private ReadOnly RESIZABLE_NS_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_NS_LOCK As Boolean = False
    Private ReadOnly RESIZABLE_WE_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_WE_LOCK As Boolean = False

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Guard flag: a second call keeps the first version and module type, so re-initializing
        ' cannot change the compatibility result.
        If Not (SwControlloInizializzato_internal) Then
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

            'Qui va l'inizializzazione specifica dell'oggetto

            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label is pinned to the top-left corner and the control takes the label's size,
            ' so the element's bounds match the placeholder text exactly.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any other module type, for example the generic or enterprise-service ticket forms,
            ' stays not compatible regardless of version.
            Dim TipoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Example: version 3.4.2 gives compatible but not yet supported, and 3.5.0 or
                ' later gives compatible.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return TipoCompatibilità
        End Get
    End Property

End Class
