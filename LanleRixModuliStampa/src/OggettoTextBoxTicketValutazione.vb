' Ticket print-module text box for the ticket rating. Like the other ticket elements, it is set up
' once through InizializzaOggetto, which stores the context and fixed constants and then writes
' and sizes the placeholder from the compatibility result. It also overrides
' GeneraValoreAutomatico, which replaces the label text with the actual rating written as a score
' out of ten.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketValutazione
  Inherits LanleRix.ModuliStampa.OggettoTextBox

#Region "PROPERTY GENERICO"

  Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Valutazione.ToUpper & "]"
  Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
  Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_VALUTAZIONE
  Private CONTROLLO_AUTOMATICO As Boolean = True
  ''' <summary>
  ''' False, so the rating is marked as taking no format string; its display form is fixed by
  ''' GeneraValoreAutomatico.
  ''' </summary>
  Private HAS_FORMAT As Boolean = False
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

      ' The rating element accepts the same four ticket module types and the same 3.5.0 version
      ' threshold as the other ticket elements.
      If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
        If VersioneDatabase_internal < New Version(3, 5, 0) Then
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
        Else
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End If
      End If
    End Get
  End Property

  ''' <summary>
  ''' Oggetto is only read, never reassigned, despite being passed ByRef. The function returns True
  ''' whenever the conversion succeeds.
  ''' </summary>
  Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
    ' CByte accepts numeric values from 0 to 255 and rounds fractional input, so 7.5 becomes 8.
    ' Anything out of range raises an OverflowException, and an unconvertible value raises an
    ' InvalidCastException before the label is touched.
    Dim Valutazione As Byte = CByte(Oggetto)

    ' For example, a rating of 7 is shown as "7/10".
    LabelText.Text = Valutazione.ToString & "/10"

    ' True is returned on every path that completes without an exception.
    Return True
  End Function

End Class
