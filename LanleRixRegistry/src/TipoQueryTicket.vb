''' <summary>
''' Five ticket query kinds with fixed numbers 1 to 5, so any stored or passed values keep their
''' meaning.
''' </summary>
Public Enum TipoQueryTicket
	CHIAMATE_APERTE_NON_ASSEGNATE = 1
	CHIAMATE_APERTE_ASSEGNATE_A_ME = 2
	CHIAMATE_APERTE_ASSEGNATE_A_TUTTI = 3
	CHIAMATE_APERTE_E_APERTE_ASSEGNATE_A_ME = 4
	CHIAMATE_APERTE_E_APERTE_ASSEGNATE_A_TUTTI = 5
End Enum
