' Provides a text box for a ticket's problem title on a print module, captioned with a bracketed
' uppercase name. The designer constructor only builds components. InizializzaOggetto stores the
' database version, font format and module type, copies the fixed settings below into base-class
' state, then writes the caption and sizes the control to it. The caption depends on
' CompatibilitàConModulo, which reads the version and module assigned at the start of that call.
Option Explicit On

Imports LanleRix.StoredProcedures


Public Class OggettoTextBoxTicketTitoloProblema
#Region "Costanti"
	''' <summary>
	''' This is computed at construction as "[prefix: TITLE]", with the resource text uppercased in
	''' the current culture.
	''' </summary>
	Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Titolo_problema.ToUpper & "]"
	Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
	Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.MEMORY_STRINGS_TICKET_TITOLO_PROBLEMA
	Private CONTROLLO_AUTOMATICO As Boolean = True
	Private HAS_FORMAT As Boolean = False
	Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
	Private RESIZABLE_NS_DEFAULT As Boolean = True
	Private RESIZABLE_NS_LOCK As Boolean = False
	Private RESIZABLE_WE_DEFAULT As Boolean = True
	Private RESIZABLE_WE_LOCK As Boolean = False
#End Region
#Region "Codice di inizializzazione"
	Public Sub New()

		MyBase.New()

		'Viene chiamata da Progettazione Windows Form.
		InitializeComponent()

		'Aggiungere il codice di inizializzazione successivamente alla chiamata a InitializeComponent

	End Sub
#End Region
#Region "Codice di sviluppo"
	Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

		' The flag makes the body run once per instance. Later calls, whatever their arguments, do
		' nothing.
		If SwControlloInizializzato_internal = False Then
			'Precedenze importanti
			SwControlloInizializzato_internal = True
			VersioneDatabase_internal = VersioneDatabase
			FontStringaFormato_internal = FontFormatString
			TipoModuloCorrente_internal = ModuloCorrente

			'Questo evita la doppia valorizzazione
			NomeElemento_internal = NOME_ELEMENTO
			TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
			TipoElemento_internal = TIPO_ELEMENTO
			ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
			ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
			FontHasFormat_internal = HAS_FORMAT

			'Ridimensionabilità default
			SwResizableNS_internal = RESIZABLE_NS_DEFAULT
			SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
			SwResizableNSLock_internal = RESIZABLE_NS_LOCK
			SwResizableWE_internal = RESIZABLE_WE_DEFAULT
			SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
			SwResizableWELock_internal = RESIZABLE_WE_LOCK

			' This has to follow the version and module assignments above, since
			' CompatibilitàConModulo reads them.
			LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

			LabelText.Left = 0
			LabelText.Top = 0
			' The control adopts the label's size once the caption is set, with the label placed
			' at the origin.
			Me.Width = LabelText.Width
			Me.Height = LabelText.Height

		End If

	End Sub

	Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
		Get

			Dim RitornoValore As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

			' Only the four ticket module types pass this check. Any other module keeps the non
			' compatible default.
			If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or
			   TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
			   TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
			   TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

				' The comparison is strict: 3.4.9 gives "compatible but not yet supported" and
				' 3.5.0 gives compatible. A two-part 3.5 counts as older because its undefined
				' build ranks below 0.
				If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
					RitornoValore = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
				Else
					RitornoValore = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
				End If

			End If

			Return RitornoValore

		End Get
	End Property

#End Region

End Class
