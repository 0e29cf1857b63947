' Builds a print-form text box element whose label shows the first flag description, prefixed with
' FunzioniDiStampa.PREFISSO_ESO and upper-cased from resources. InizializzaOggetto transfers the
' region's fixed values and the caller's arguments into inherited fields a single time. It then
' uses ValorizzaTextbox, fed with the label and CompatibilitàConModulo, to produce the LabelText
' content. The control is then fitted to the label's size.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxServizioEnterpriseProprietarioDescrizioneFlag1
    Inherits OggettoTextBox

#Region "Variabili di controllo"

    ''' <summary>
    ''' Has no parenthesised level part, unlike the cost centre labels; the Descrizione_flag1
    ''' resource is upper-cased with the current culture at construction.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Descrizione_flag1.ToUpper & "]"

    'CONTROLLI DI INIZIALIZZAZIONE
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.ELEMENTO_SERVIZIO_ENTERPRISE_DESCRIZIONE_FLAG1
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' HAS_FORMAT is False here and is copied into FontHasFormat_internal during initialisation.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    'CONTROLLI DI RIDIMENSIONAMENTO
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)

        ' Raising the flag first turns every later call into a no-op, so only the first caller's
        ' arguments ever take effect.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Stored ahead of the label fill, whose compatibility lookup reads this module type.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            'RESIZABLE INIZIALIZZA
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'ALLINEA LA TEXTBOX
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The control's size is copied from the label, so the two stay the same size only as
            ' of initialisation.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If

    End Sub

#Disable Warning BC40000 ' Tipo o membro ormai sottoposto a obsolescenza: 'TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE' ormai sottoposto a obsolescenza.
#Disable Warning BC40000 ' Tipo o membro ormai sottoposto a obsolescenza: 'TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE' ormai sottoposto a obsolescenza.
    ''' <summary>
    ''' Not compatible by default; MODULO_STAMPA_SERVIZIO_ENTERPRISE or
    ''' MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE makes it compatible from 3.5.0 onward, and
    ''' compatible but not yet supported below that.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then

                ' Example: a stored version of 3.4.7 is below 3.5.0, giving
                ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

        End Get
    End Property
#Enable Warning BC40000 ' Tipo o membro ormai sottoposto a obsolescenza: 'TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE' ormai sottoposto a obsolescenza.
#Enable Warning BC40000 ' Tipo o membro ormai sottoposto a obsolescenza: 'TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE' ormai sottoposto a obsolescenza.
End Class
