' Defines a print-form text box element for the alternative address of a ticket contact. The
' private settings in the ELEMENTO region are copied into inherited state the first time
' InizializzaOggetto runs. CompatibilitàConModulo then uses the stored form type and database
' version to decide how ValorizzaTextbox builds the caption. Finally, the control takes the size
' of the label.
Imports System.Drawing.Text

Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

Public Class OggettoTextBoxTicketContattoAlternativoIndirizzo

#Region "ELEMENTO"

  ''' <summary>
  ''' Caption seen in the designer: the print prefix and the resource text, uppercased with the
  ''' current culture, inside square brackets.
  ''' </summary>
  Private NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_STC & ": " & My.Resources.Indirizzo_alternativo.ToUpper & "]"
  Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
  Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = TipoElementoModuloStampa.ELEMENTO_TICKET_CONTATTO_INDIRIZZO_ALTERNATIVO
  Private CONTROLLO_AUTOMATICO As Boolean = True
  Private HAS_FORMAT As Boolean = False
  Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
  Private RESIZABLE_NS_DEFAULT As Boolean = True
  Private RESIZABLE_NS_LOCK As Boolean = False
  Private RESIZABLE_WE_DEFAULT As Boolean = True
  Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

#Region "METODI"

  Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version,
                                          ModuloCorrente As TipoModulo,
                                          FontFormatString As String)

    ' Setup runs only once. Later calls change nothing, even if they pass another version or form
    ' type.
    If Me.SwControlloInizializzato_internal = False Then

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
      Me.SwResizableNS_internal = Me.RESIZABLE_NS_DEFAULT
      Me.SwResizableNSDefault_internal = Me.RESIZABLE_NS_DEFAULT
      Me.SwResizableNSLock_internal = Me.RESIZABLE_NS_LOCK
      Me.SwResizableWE_internal = Me.RESIZABLE_WE_DEFAULT
      Me.SwResizableWEDefault_internal = Me.RESIZABLE_WE_DEFAULT
      Me.SwResizableWELock_internal = Me.RESIZABLE_WE_LOCK

      ' This call must come after the assignments above, because CompatibilitàConModulo reads
      ' TipoModuloCorrente_internal and VersioneDatabase_internal.
      Me.LabelText.Text = Me.ValorizzaTextbox(Me.NomeElemento_internal,
                                              Me.CompatibilitàConModulo)

      Me.LabelText.Left = 0  'Dimensione in pixel dal margine SX del controllo
      Me.LabelText.Top = 0    'Dimensione in pixel dal margine superiore del controllo

      Me.Width = Me.LabelText.Width
      Me.Height = Me.LabelText.Height

    End If

  End Sub

#End Region

#Region "Proprietà di verifica compatibilità dell'elemento con il modulo"

  Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
    Get

      Dim RitornoFunzione As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

      If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
          Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
          Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
          Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

        ' Worked example: 3.4.9 gives compatible but not yet supported, and 3.5.0 gives
        ' compatible. A two-part Version such as 3.5 has build -1, which ranks below 0, so it also
        ' counts as not yet supported.
        If Me.VersioneDatabase_internal < New Version(3, 5, 0) Then
          RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
        Else
          RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End If

      End If

      Return RitornoFunzione

    End Get

  End Property
#End Region

End Class
