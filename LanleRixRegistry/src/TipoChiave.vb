''' <summary>
''' Picks the registry root a key belongs to: local machine or current user.
''' </summary>
Public Enum TipoChiave
	LOCAL_MACHINE
	CURRENT_USER
End Enum
