' Ticket print-module text box for the support supplier description. It follows the same guarded
' one-time initialisation as its sibling elements: it copies the fixed constants into inherited
' state, writes the placeholder according to compatibility and sizes the box to the label.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketDescrizioneFornitoreSupporto
  Inherits OggettoTextBox

#Region "PROPERTY GENERICO"

  Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Descrizione_fornitore_supporto.ToUpper & "]"
  Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
  Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_DESCRIZIONE_FORNITORE_SUPPORTO
  Private CONTROLLO_AUTOMATICO As Boolean = True
  ''' <summary>
  ''' False here, unlike the date elements, so FontHasFormat_internal marks this text element as
  ''' having no value format.
  ''' </summary>
  Private HAS_FORMAT As Boolean = False
  Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
  ''' <summary>
  ''' Both directions start resizable and unlocked, and each default constant fills both the current
  ''' flag and its stored default.
  ''' </summary>
  Private RESIZABLE_NS_DEFAULT As Boolean = True
  Private RESIZABLE_NS_LOCK As Boolean = False
  Private RESIZABLE_WE_DEFAULT As Boolean = True
  Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

  Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
    If Not Me.SwControlloInizializzato_internal Then

      Me.SwControlloInizializzato_internal = True

      Me.VersioneDatabase_internal = VersioneDatabase
      ' The format string is stored even though HAS_FORMAT is False; it is kept as given.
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

      Me.Width = Me.LabelText.Width
      Me.Height = Me.LabelText.Height
    End If
  End Sub

  Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
    Get
      CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

      ' Only the generic, enterprise service, workstation and hardware-object ticket modules can
      ' accept this element.
      If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
        If VersioneDatabase_internal < New Version(3, 5, 0) Then
          ' A database older than 3.5.0 marks the element as compatible but not yet supported.
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
        Else
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End If
      End If
    End Get
  End Property

End Class
