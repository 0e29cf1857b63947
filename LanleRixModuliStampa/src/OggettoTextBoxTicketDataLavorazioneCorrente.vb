' Ticket print-module text box for the current processing date. InizializzaOggetto copies the
' constant fields below into the inherited _internal state once. It then fills LabelText through
' ValorizzaTextbox, using the CompatibilitàConModulo result, and sizes the control to the label.
' CompatibilitàConModulo reads the module type and database version saved by that call, so it only
' reflects the real context after initialisation.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketDataLavorazioneCorrente
  Inherits OggettoTextBox

#Region "PROPERTY GENERICO"

  Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Data_lavorazione_corrente.ToUpper & "]"
  Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
  Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_DATA_LAVORAZIONE_CORRENTE
  Private CONTROLLO_AUTOMATICO As Boolean = True
  Private HAS_FORMAT As Boolean = True
  Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
  Private RESIZABLE_NS_DEFAULT As Boolean = True
  Private RESIZABLE_NS_LOCK As Boolean = False
  Private RESIZABLE_WE_DEFAULT As Boolean = True
  Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

  Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
    ' Only the first call has any effect. The flag is raised before anything else, so later calls
    ' with another version or module type leave the stored state unchanged.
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

      ' The placeholder text is built only after the module type and version are stored, because
      ' CompatibilitàConModulo is worked out from those two fields.
      Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
      Me.LabelText.Left = 0
      Me.LabelText.Top = 0

      Me.Width = Me.LabelText.Width
      Me.Height = Me.LabelText.Height
    End If
  End Sub

  Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
    Get
      ' The result starts as not compatible, and any module type outside the four ticket types
      ' below keeps it.
      CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

      If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
        ' Version comparison goes component by component. A database at 3.4.9 yields compatible
        ' but not yet supported, while 3.5.0 or 4.0 yields compatible. A two-part Version(3, 5)
        ' has an undefined build that sorts below 3.5.0, so it also takes this first branch.
        If VersioneDatabase_internal < New Version(3, 5, 0) Then
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
        Else
          CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End If
      End If
    End Get
  End Property

End Class
