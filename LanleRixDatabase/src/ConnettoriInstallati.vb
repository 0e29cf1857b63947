''' <summary>
''' Kinds of installed connector; zero, Tutti, stands for all of them.
''' </summary>
Friend Enum ConnettoriInstallati
	Tutti = 0
	LanleRixCon
	BrariDex
	LanleRixWeb
	DormeNix
	LanleRixPortal
	LogiXAD
End Enum
