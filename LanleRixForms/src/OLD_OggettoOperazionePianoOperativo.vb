''' <summary>
''' Holds, as plain data, one step of an operational plan and the action that follows it. The first
''' class takes an operation ID, three solution-type IDs and a go-to operation ID in its constructor
''' and keeps them in private fields. The second class gets a fresh ID when it is built, shows that
''' ID read-only and its description and notes read-write, and takes its object, contract and
''' support-group references in groups through three methods. Each method overwrites every field in
''' its group at once. Any field that is never assigned keeps its GUID_NULLO starting value.
''' </summary>
Public Class OLD_OggettoOperazionePianoOperativoAzioneSuccessiva
	Inherits Object

	' Indentifica il processo con valore unico gestito internamente
	Private SIDOperazionePianoOperativo_internal As System.Guid = GUID_NULLO
	Private SIDOperazionePianoOperativoAzioneSuccessiva_internal As System.Guid = GUID_NULLO

	' Risoluzione problema per Soluzione 1
	Private SIDTipoSoluzione1_internal As System.Guid = GUID_NULLO
	Private SIDTipoSoluzione2_internal As System.Guid = GUID_NULLO
	Private SIDTipoSoluzione3_internal As System.Guid = GUID_NULLO


	Public Sub New(ByVal SIDOperazionePianoOperativo As System.Guid, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid, ByVal SIDOperazioneGoTo As System.Guid)
		SIDOperazionePianoOperativo_internal = SIDOperazionePianoOperativo

		SIDTipoSoluzione1_internal = SIDTipoSoluzione1
		SIDTipoSoluzione2_internal = SIDTipoSoluzione2
		SIDTipoSoluzione3_internal = SIDTipoSoluzione3

		' The go-to target is the last parameter but goes into the second declared field, so
		' callers must keep to the parameter order and not to the field order.
		SIDOperazionePianoOperativoAzioneSuccessiva_internal = SIDOperazioneGoTo
	End Sub

End Class

Public Class OLD_OggettoOperazionePianoOperativo
	Inherits Object

	' Indentifica il processo con valore unico gestito internamente
	Private SIDOperazionePianoOperativo_internal As System.Guid = GUID_NULLO
	''' <summary>
	''' There is no setter, so the ID assigned in New stays the same for the life of the instance.
	''' </summary>
	Public ReadOnly Property SIDOperazionePianoOperativo() As System.Guid
		Get
			Return SIDOperazionePianoOperativo_internal
		End Get
	End Property

	' Riporta la descrizione del pgetto
	Private DescrizioneOperazionePianoOperativo_internal As String = ""
	Public Property DescrizioneOperazionePianoOperativo() As String
		Get
			Return DescrizioneOperazionePianoOperativo_internal
		End Get
		Set(ByVal Value As String)
			DescrizioneOperazionePianoOperativo_internal = Value
		End Set
	End Property

	' Riporta le note del pgetto
	Private NoteOperazionePianoOperativo_internal As String = ""
	Public Property NoteOperazionePianoOperativo() As String
		Get
			Return NoteOperazionePianoOperativo_internal
		End Get
		Set(ByVal Value As String)
			NoteOperazionePianoOperativo_internal = Value
		End Set
	End Property


	' Risoluzione problema
	Private SIDTipoProblema1_internal As System.Guid = GUID_NULLO
	Private SIDTipoProblema2_internal As System.Guid = GUID_NULLO
	Private SIDTipoProblema3_internal As System.Guid = GUID_NULLO

	' Tipo Oggetto
	Private TipoOggetto_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
	Private SIDOggetto_internal As System.Guid = GUID_NULLO

	' Contratto selezionato
	Private SIDContratto_internal As System.Guid = GUID_NULLO
	Private SIDPriorità_internal As System.Guid = GUID_NULLO
	Private SIDCopertura_internal As System.Guid = GUID_NULLO


	' Gruppo Supporto
	Private SIDTipoGruppoSupporto1_internal As System.Guid = GUID_NULLO
	Private SIDTipoGruppoSupporto2_internal As System.Guid = GUID_NULLO
	Private SIDGruppoSupporto_internal As System.Guid = GUID_NULLO

	''' <summary>
	''' Guid.NewGuid gives each instance its own ID, so two instances filled with the same data
	''' still differ by SIDOperazionePianoOperativo.
	''' </summary>
	Public Sub New()
		' Assegno un nuovo SID per riprogettare il percorso onde evitare errori in fase di salvataggio
		SIDOperazionePianoOperativo_internal = System.Guid.NewGuid
	End Sub

	''' <summary>
	''' The kind and the ID are replaced together, so keep them matching.
	''' </summary>
	Public Sub NuovoOggetto(ByVal TipoOggetto As TipoOggettoOperazionePianoOperativo, ByVal SIDOggetto As System.Guid)
		TipoOggetto_internal = TipoOggetto
		SIDOggetto_internal = SIDOggetto
	End Sub

	''' <summary>
	''' All three references are written on every call, so changing only the priority still means
	''' passing the current contract and coverage again.
	''' </summary>
	Public Sub NuovoContratto(ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByVal SIDCopertura As System.Guid)
		SIDContratto_internal = SIDContratto
		SIDPriorità_internal = SIDPriorità
		SIDCopertura_internal = SIDCopertura
	End Sub

	''' <summary>
	''' As with NuovoContratto, any value passed as GUID_NULLO clears what was stored before.
	''' </summary>
	Public Sub NuovoGruppoSupporto(ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)
		SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
		SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
		SIDGruppoSupporto_internal = SIDGruppoSupporto
	End Sub
End Class
