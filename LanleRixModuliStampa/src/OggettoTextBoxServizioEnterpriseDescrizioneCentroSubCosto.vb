' Provides a print-layout text box element for the second-level cost centre description of an
' enterprise service. The settings in its private fields are copied once into the shared
' `_internal` state by InizializzaOggetto, which then fills the label and sizes the control to it.
' The label content comes from ValorizzaTextbox, given the element name and the compatibility
' result. An element is compatible only on enterprise-service modules with a database at 3.5.0 or
' later.
Imports LanleRix.StoredProcedures

#Region "LanleRix: Classe di stampa OggettoTextBoxServizioEnterpriseDescrizioneCentroSubCosto"

#End Region


		Public Class OggettoTextBoxServizioEnterpriseDescrizioneCentroSubCosto

#Region "LanleRix: variabili relative al componente grafico"

		''' <summary>
		''' The name is built per instance from the prefix, the cost centre description and the
		''' second-level text in parentheses, all upper-cased, inside square brackets.
		''' </summary>
		Dim NOME_ELEMENTO As String = "[" & PREFISSO_ES & ": " & My.Resources.Descrizione_centro_di_costo.ToUpper & " (" & My.Resources.Secondo_livello.ToUpper & ")]"
		Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
		Dim TIPO_ELEMENTO As TipoElementoModuloStampa = 159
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
				' Any call after the first is ignored, so the module and version passed first stay
				' in effect for the life of the instance.
				If Not SwControlloInizializzato_internal Then
					SwControlloInizializzato_internal = True

					' Inizializzazione controllo eleemnto di stampa

					VersioneDatabase_internal = VersioneDatabase
					FontStringaFormato_internal = FontFormatString
					' The module type must already be set when the label text is computed below,
					' since the compatibility property reads it.
					TipoModuloCorrente_internal = ModuloCorrente
					NomeElemento_internal = NOME_ELEMENTO
					TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
					TipoElemento_internal = TIPO_ELEMENTO
					ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
					ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
					FontHasFormat_internal = HAS_FORMAT
					' The current resize flags start equal to their defaults, and both locks are
					' off, so both axes are resizable.
					SwResizableNS_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
					SwResizableNSLock_internal = RESIZABLE_NS_LOCK
					SwResizableWE_internal = RESIZABLE_WE_DEFAULT
					SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
					SwResizableWELock_internal = RESIZABLE_WE_LOCK

					' Inizializzazione textbox

					LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
					' The label is placed at the origin and the control takes the label's size,
					' making the element exactly as large as its text area.
					LabelText.Left = 0
					LabelText.Top = 0

					Me.Width = LabelText.Width
					Me.Height = LabelText.Height

				End If

			End Sub

#End Region

			Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
			Get
				' This value is returned for any module outside the enterprise-service pair.
				Dim FlagCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
				Select Case TipoModuloCorrente_internal
					Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE, _
						TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
						' For example, a database at 3.4.0 gives compatible but not yet supported,
						' while 3.5.0 or 3.6.1 gives compatible.
						If VersioneDatabase_internal < New Version(3, 5, 0) Then
							FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
						Else
							FlagCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
						End If
				End Select
				Return FlagCompatibilità
			End Get
			End Property

#Region "LanleRix: uscita da classe di stampa OggettoTextBoxServizioEnterpriseDescrizioneCentroSubCosto"

			End Class

#End Region
