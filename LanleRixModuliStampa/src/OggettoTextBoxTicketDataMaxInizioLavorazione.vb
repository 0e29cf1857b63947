' Ticket print-module text box for the processing deadline date. Its fixed identity and layout
' flags are copied into inherited state by one guarded initialisation, which then sets the
' placeholder text and the control size. The compatibility rule checks the module type and the
' database version stored at that moment.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketDataMaxInizioLavorazione
  Inherits OggettoTextBox

#Region "PROPERTY GENERICO"

  ''' <summary>
  ''' The placeholder takes its label from the Data_limite_lavorazione resource, upper-cased, with
  ''' the print prefix in front, all inside square brackets.
  ''' </summary>
  Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Data_limite_lavorazione.ToUpper & "]"
  Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
  Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_DATA_MAX_INIZIO_LAVORAZIONE
  Private CONTROLLO_AUTOMATICO As Boolean = True
  ''' <summary>
  ''' True, so this element is marked as taking a format string for its value.
  ''' </summary>
  Private HAS_FORMAT As Boolean = True
  Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
  Private RESIZABLE_NS_DEFAULT As Boolean = True
  Private RESIZABLE_NS_LOCK As Boolean = False
  Private RESIZABLE_WE_DEFAULT As Boolean = True
  Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

  Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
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

      ' CompatibilitàConModulo is read here, after the stored fields are set, so the text matches
      ' the module and version just supplied.
      Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
      Me.LabelText.Left = 0
      Me.LabelText.Top = 0

      ' The size is copied from the label after its text is assigned, so the control starts
      ' wrapped around the placeholder at the origin.
      Me.Width = Me.LabelText.Width
      Me.Height = Me.LabelText.Height
    End If
  End Sub

  Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
    Get
      CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

      If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
        ' For example, a ticket module on database 3.4.0 gives the not-yet-supported result. A
        ' 3.5.0 database gives full compatibility, and non-ticket modules never reach this test.
        If VersioneDatabase_internal < New Version(3, 5, 0) Then
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
        Else
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End If
      End If
    End Get
  End Property

End Class
