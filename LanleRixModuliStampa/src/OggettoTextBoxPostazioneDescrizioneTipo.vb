' Provides a print-layout text box element for workstation data. It can be placed on both
' workstation and hardware-object print modules. The settings in its private fields are copied
' once into the shared `_internal` state by InizializzaOggetto, and the label is then filled from
' the element name and the compatibility result. Unlike the sibling elements, compatibility here
' depends only on the module type, never on the database version.
Imports LanleRix.StoredProcedures

#Region "LanleRix: Classe di stampa OggettoTextBoxPostazioneDescrizioneTipo"

#End Region


		Public Class OggettoTextBoxPostazioneDescrizioneTipo

#Region "LanleRix: variabili relative al componente grafico"

		''' <summary>
		''' The displayed name is computed when each instance is created, from the prefix and the
		''' upper-cased resource text, giving "[PREFIX: TEXT]".
		''' </summary>
		Dim NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Descrizione_tipo_postazione.ToUpper & "]"
		Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
		Dim TIPO_ELEMENTO As TipoElementoModuloStampa = 197
		Dim CONTROLLO_AUTOMATICO As Boolean = True
		Dim HAS_FORMAT As Boolean = False
		Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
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
				' Guard flag: a second call returns without touching the stored state or the
				' label.
				If Not SwControlloInizializzato_internal Then
					SwControlloInizializzato_internal = True

					' Inizializzazione controllo eleemnto di stampa

					VersioneDatabase_internal = VersioneDatabase
					FontStringaFormato_internal = FontFormatString
					' This assignment must come before the label text is built, because the
					' compatibility check switches on it.
					TipoModuloCorrente_internal = ModuloCorrente
					NomeElemento_internal = NOME_ELEMENTO
					TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
					TipoElemento_internal = TIPO_ELEMENTO
					ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
					ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
					FontHasFormat_internal = HAS_FORMAT
					' Both resize axes start enabled. The default value is written to both the
					' current flag and the default flag, and both locks are off.
					SwResizableNS_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSLock_internal = RESIZABLE_NS_LOCK
					SwResizableWE_internal = RESIZABLE_WE_DEFAULT
					SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
					SwResizableWELock_internal = RESIZABLE_WE_LOCK

					' Inizializzazione textbox

					LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
					LabelText.Left = 0
					LabelText.Top = 0

					' The control is sized to the label, which sits at offset zero, so the two
					' share the same bounds.
					Me.Width = LabelText.Width
					Me.Height = LabelText.Height

				End If

			End Sub

#End Region

			Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
			Get
				' Starts as not compatible and changes only for the four module types below.
				Dim FlagCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
				Select Case TipoModuloCorrente_internal
					' The ticket and regular workstation modules and the ticket and regular
					' hardware modules all give compatible. There is no version check, so a
					' database at 1.0 gets the same result as one at 4.0.
					Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE,
						 TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE,
						 TipoModulo.MODULO_STAMPA_POSTAZIONE,
						 TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
						FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
				End Select
				Return FlagCompatibilità
			End Get
			End Property

#Region "LanleRix: uscita da classe di stampa OggettoTextBoxPostazioneDescrizioneTipo"

			End Class

#End Region
