' Provides a print-layout text box element for the enterprise flag1 description of an enterprise
' service. InizializzaOggetto transfers its fixed settings into the shared `_internal` state just
' once. It then fills the label through ValorizzaTextbox and sizes the control to the label. The
' label text depends on CompatibilitàConModulo, so the module type and the database version are
' stored first. Compatibility is limited to enterprise-service modules and is graded by database
' version against 3.5.0.
Imports LanleRix.StoredProcedures

#Region "LanleRix: Classe di stampa OggettoTextBoxServizioEnterpriseDescrizioneFlag1"

#End Region

		''' <summary>
		''' Per brevità la descrizione flag1 dell'enterprise di un servizio enterprise viene chiamata flag1
		''' </summary>
		Public Class OggettoTextBoxServizioEnterpriseDescrizioneFlag1

#Region "LanleRix: variabili relative al componente grafico"

		''' <summary>
		''' The name is computed for each new instance from the prefix and the upper-cased
		''' description resource, giving "[PREFIX: TEXT]".
		''' </summary>
		Dim NOME_ELEMENTO As String = "[" & PREFISSO_ES & ": " & My.Resources.Descrizione_flag1.ToUpper & "]"
		Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
		Dim TIPO_ELEMENTO As TipoElementoModuloStampa = 161
		Dim CONTROLLO_AUTOMATICO As Boolean = True
		Dim HAS_FORMAT As Boolean = False
		Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
		Dim RESIZABLE_NS_DEFAULT As Boolean = True
		Dim RESIZABLE_NS_LOCK As Boolean = False
		Dim RESIZABLE_WE_DEFAULT As Boolean = True
		Dim RESIZABLE_WE_LOCK As Boolean = False

#End Region

			Public Sub New()

				' Chiamata richiesta dalla finestra di progettazione.
				InitializeComponent()

			End Sub

#Region "LanleRix: procedure e funzioni relativa al componente grafico"

			Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
				' The first call initializes the element; every later call leaves it unchanged.
				If Not SwControlloInizializzato_internal Then
					SwControlloInizializzato_internal = True

					' Inizializzazione controllo eleemnto di stampa

					VersioneDatabase_internal = VersioneDatabase
					FontStringaFormato_internal = FontFormatString
					' The compatibility result used a few lines below comes from this module type
					' and the version stored above, so both must be set first.
					TipoModuloCorrente_internal = ModuloCorrente
					NomeElemento_internal = NOME_ELEMENTO
					TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
					TipoElemento_internal = TIPO_ELEMENTO
					ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
					ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
					FontHasFormat_internal = HAS_FORMAT
					' The default resize values go into both the current flags and the default
					' flags, and the lock flags stay false.
					SwResizableNS_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSLock_internal = RESIZABLE_NS_LOCK
					SwResizableWE_internal = RESIZABLE_WE_DEFAULT
					SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
					SwResizableWELock_internal = RESIZABLE_WE_LOCK

					' Inizializzazione textbox

					LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
					' With the label at offset zero, giving the control the label's width and
					' height makes the element match its text area.
					LabelText.Left = 0
					LabelText.Top = 0

					Me.Width = LabelText.Width
					Me.Height = LabelText.Height

				End If

			End Sub

#End Region

			Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
			Get
				' Any module type outside the two enterprise-service ones leaves this
				' not-compatible result.
				Dim FlagCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
				Select Case TipoModuloCorrente_internal
					Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE, _
						TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
						' A database at 3.4.9 yields compatible but not yet supported. A database
						' at 3.5.0, or any later version such as 3.5.1, yields compatible.
						If VersioneDatabase_internal < New Version(3, 5, 0) Then
							FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
						Else
							FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
						End If
				End Select
				Return FlagCompatibilità
			End Get
			End Property

#Region "LanleRix: uscita da classe di stampa OggettoTextBoxServizioEnterpriseDescrizioneFlag1"

			End Class

#End Region
