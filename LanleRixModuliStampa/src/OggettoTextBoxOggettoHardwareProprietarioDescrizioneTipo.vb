' Provides a print-layout text box element for hardware-object print modules. Its private fields
' hold its settings, and InizializzaOggetto copies them once into the shared `_internal` state.
' That state is then used to fill the visible label and size the control to it. The label text
' depends on CompatibilitàConModulo, which decides from both the module type and the database
' version.
Imports LanleRix.StoredProcedures

#Region "LanleRix: Classe di stampa OggettoTextBoxOggettoHardwareProprietarioDescrizioneTipo"

#End Region


		Public Class OggettoTextBoxOggettoHardwareProprietarioDescrizioneTipo

#Region "LanleRix: variabili relative al componente grafico"

		''' <summary>
		''' Name shown in the layout: the prefix and the upper-cased resource text inside square
		''' brackets, for example "[PREFIX: TEXT]".
		''' </summary>
		Dim NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Descrizione_tipo_postazione.ToUpper & "]"
		Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
		Dim TIPO_ELEMENTO As TipoElementoModuloStampa = 199
		Dim CONTROLLO_AUTOMATICO As Boolean = True
		Dim HAS_FORMAT As Boolean = False
		Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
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
				' Only the first call does any work. Later calls leave the settings and the label
				' as they are, so a different module or database version needs a new instance.
				If Not SwControlloInizializzato_internal Then
					SwControlloInizializzato_internal = True

					' Inizializzazione controllo eleemnto di stampa

					VersioneDatabase_internal = VersioneDatabase
					FontStringaFormato_internal = FontFormatString
					' The module type and the database version must be stored before the label
					' text is built, because CompatibilitàConModulo reads both.
					TipoModuloCorrente_internal = ModuloCorrente
					NomeElemento_internal = NOME_ELEMENTO
					TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
					TipoElemento_internal = TIPO_ELEMENTO
					ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
					ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
					FontHasFormat_internal = HAS_FORMAT
					SwResizableNS_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSLock_internal = RESIZABLE_NS_LOCK
					SwResizableWE_internal = RESIZABLE_WE_DEFAULT
					SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
					SwResizableWELock_internal = RESIZABLE_WE_LOCK

					' Inizializzazione textbox

					LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
					' The label is placed at the top-left corner and the control takes its size,
					' so the element covers exactly the label area.
					LabelText.Left = 0
					LabelText.Top = 0

					Me.Width = LabelText.Width
					Me.Height = LabelText.Height

				End If

			End Sub

#End Region

			Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
			Get
				' Any module type not listed below keeps this not-compatible value.
				Dim FlagCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
				Select Case TipoModuloCorrente_internal
					Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE,
						 TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
						' A database at 3.0.1 gives compatible but not yet supported. A database
						' at 3.0.2, or any later version such as 3.1.0, gives compatible.
						If VersioneDatabase_internal < New Version(3, 0, 2) Then
							FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
						Else
							FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
						End If
				End Select
				Return FlagCompatibilità
			End Get
			End Property

#Region "LanleRix: uscita da classe di stampa OggettoTextBoxOggettoHardwareProprietarioDescrizioneTipo"

			End Class

#End Region
