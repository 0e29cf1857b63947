' Defines the print-form text box element for a ticket's problem notes. InizializzaOggetto runs
' once, stores the database version, font format and current module, then picks the label name by
' database version. It fills the label through ValorizzaTextbox, which also receives the
' CompatibilitàConModulo result. That property depends on the module type stored earlier during
' initialization.
Imports LanleRix.StoredProcedures

Public Class oOggettoTextBoxTicketNoteProblema
    Inherits OggettoTextBox

    ''' <summary>
    ''' Label name used when the database version is 3.5.0 or later; older versions build their own
    ''' name from the Note_guasto resource.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Note_problema.ToUpper() & "]"
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TESTO_NOTE_PROBLEMA
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag makes initialization one-time, so later calls with a different version or
        ' module change nothing.
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must be stored before the label is filled, because CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente

            Select Case VersioneDatabase_internal
                ' For example, version 3.4.9 gets the Note_guasto label, while 3.5.0 falls to the
                ' Else branch.
                Case Is < New Version(3, 5, 0)
                    NomeElemento_internal = "[" & PREFISSO_ST & ": " & My.Resources.Note_guasto.ToUpper() & "]"
                Case Else
                    NomeElemento_internal = NOME_ELEMENTO
            End Select


            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The label sits at the origin, so the element takes exactly the label's size.
            Width = LabelText.Width
            Height = LabelText.Height


        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            Dim RiturnValue As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only the four ticket module types are compatible; any other module yields
            ' ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                RiturnValue = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RiturnValue

        End Get
    End Property

End Class
