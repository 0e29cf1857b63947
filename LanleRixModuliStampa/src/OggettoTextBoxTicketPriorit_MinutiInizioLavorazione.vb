' Ticket print-module text box for the minutes to start of processing. InizializzaOggetto runs
' once: it stores the database version, module type and format string, copies the fixed element
' constants and then writes and sizes the placeholder label. CompatibilitàConModulo decides that
' label from the stored values.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketPrioritàMinutiInizioLavorazione
  Inherits OggettoTextBox

#Region "PROPERTY GENERICO"

  Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Minuti_inizio_lavorazione.ToUpper & "]"
  Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
  Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_MINUTI_INIZIO_LAVORAZIONE
  Private CONTROLLO_AUTOMATICO As Boolean = True
  ''' <summary>
  ''' False, so this numeric element is marked as taking no format string.
  ''' </summary>
  Private HAS_FORMAT As Boolean = False
  Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
  Private RESIZABLE_NS_DEFAULT As Boolean = True
  Private RESIZABLE_NS_LOCK As Boolean = False
  Private RESIZABLE_WE_DEFAULT As Boolean = True
  Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

  Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
    ' The guard makes initialisation one-shot per instance, and later calls return without doing
    ' anything.
    If Not Me.SwControlloInizializzato_internal Then

      Me.SwControlloInizializzato_internal = True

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

      Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
      Me.LabelText.Left = 0
      Me.LabelText.Top = 0

      ' Width and height are taken from LabelText only after its text and origin are set, so the
      ' box begins the same size as the label.
      Me.Width = Me.LabelText.Width
      Me.Height = Me.LabelText.Height
    End If
  End Sub

  Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
    Get
      CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

      ' Any module type other than these four ticket types leaves the result as not compatible,
      ' whatever the database version.
      If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
        ' Versions are compared in full, so 3.4.99 is still below 3.5.0, while 3.5.0 itself counts
        ' as compatible.
        If VersioneDatabase_internal < New Version(3, 5, 0) Then
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
        Else
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End If
      End If
    End Get
  End Property

End Class
