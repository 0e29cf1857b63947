''' <summary>
''' Defines an installation tier enumeration and a set of data-holder classes with no logic of their
''' own. Every holder except OggettoHardware takes all its values through the constructor and
''' exposes them through read-only properties, so an instance cannot change after creation.
''' OggettoHardware exposes read/write properties instead. No constructor checks or normalizes its
''' arguments, so any range or ordering rule must be enforced by the code that builds the instances.
''' The enum values are numbered explicitly, so reordering its members does not change the stored
''' numbers.
''' </summary>
Public Enum TipoInstallazione
	Demo = 0
	SmallBusiness = 1
	Standard = 2
	Enterprise = 3
End Enum

''' <summary>
''' Because the module is Friend, the Public classes nested in it are reachable only inside this
''' assembly, and callers there can name them without the module prefix.
''' </summary>
Friend Module AAA_Classi

	''' <summary>
	''' Immutable start/end pair, stored exactly as given, so nothing guarantees that DataOraFine is
	''' later than DataOraInizio.
	''' </summary>
	Public Class RecordPeriodoDiSospensione
		Private DataOraInizioInterno As DateTime
		Private DataOraFineInterno As DateTime

		Public Sub New(ByVal DataOraInizio As DateTime, ByVal DataOraFine As DateTime)
			DataOraInizioInterno = DataOraInizio
			DataOraFineInterno = DataOraFine
		End Sub

		Public ReadOnly Property DataOraInizio() As DateTime
			Get
				Return DataOraInizioInterno
			End Get
		End Property

		Public ReadOnly Property DataOraFine() As DateTime
			Get
				Return DataOraFineInterno
			End Get
		End Property
	End Class

	''' <summary>
	''' Immutable record of a day value with a start and end DateTime; the constructor stores all
	''' three unchecked.
	''' </summary>
	Public Class RecordPeriodoDiCopertura
		''' <summary>
		''' Held as a Byte, so any value from 0 to 255 is accepted; nothing limits it to a
		''' particular day numbering.
		''' </summary>
		Private GiornoSettimanaInterno As Byte
		''' <summary>
		''' Full DateTime values are kept, including their date part, so code that compares them
		''' decides which part matters.
		''' </summary>
		Private OraInizioInterno As DateTime
		Private OraFineInterno As DateTime

		Public Sub New(ByVal Giorno As Byte, ByVal OraInizio As DateTime, ByVal OraFine As DateTime)
			GiornoSettimanaInterno = Giorno
			OraInizioInterno = OraInizio
			OraFineInterno = OraFine
		End Sub

		Public ReadOnly Property GiornoSettimana() As Byte
			Get
				Return GiornoSettimanaInterno
			End Get
		End Property

		Public ReadOnly Property OraInizio() As DateTime
			Get
				Return OraInizioInterno
			End Get
		End Property

		Public ReadOnly Property OraFine() As DateTime
			Get
				Return OraFineInterno
			End Get
		End Property
	End Class

	''' <summary>
	''' Immutable snapshot of a year/number pair plus the last modification and suspension
	''' progressives at construction time; since nothing can be set afterwards, newer progressive
	''' values need a new instance.
	''' </summary>
	Public Class ChiamataDaSospendere
		Private AnnoRiferimentoInterno As Short
		Private NumeroChiamataInterno As Integer
		Private UltimoProgressivoModificaInterno As Integer
		Private UltimoProgressivoSospensioneInterno As Integer

		Public Sub New(ByVal Anno As Short, ByVal Numero As Integer, ByVal ProgressivoModifica As Integer, ByVal ProgressivoSospensione As Integer)
			AnnoRiferimentoInterno = Anno
			NumeroChiamataInterno = Numero
			UltimoProgressivoModificaInterno = ProgressivoModifica
			UltimoProgressivoSospensioneInterno = ProgressivoSospensione
		End Sub

		Public ReadOnly Property AnnoRiferimento() As Short
			Get
				Return AnnoRiferimentoInterno
			End Get
		End Property

		Public ReadOnly Property NumeroChiamata() As Integer
			Get
				Return NumeroChiamataInterno
			End Get
		End Property

		Public ReadOnly Property UltimoProgressivoModifica() As Integer
			Get
				Return UltimoProgressivoModificaInterno
			End Get
		End Property

		Public ReadOnly Property UltimoProgressivoSospensione() As Integer
			Get
				Return UltimoProgressivoSospensioneInterno
			End Get
		End Property
	End Class

	''' <summary>
	''' Same four values as ChiamataDaSospendere plus a notes string; the two classes share no base
	''' type, so code handling both must treat them separately.
	''' </summary>
	Public Class ChiamataDaRiattivare
		Private AnnoRiferimentoInterno As Short
		Private NumeroChiamataInterno As Integer
		Private UltimoProgressivoModificaInterno As Integer
		Private UltimoProgressivoSospensioneInterno As Integer
		''' <summary>
		''' Stored as passed, so it may be Nothing or empty, and readers of
		''' NoteSospensionePrecedenti must handle both.
		''' </summary>
		Private NoteSospensionePrecedentiInterno As String

		Public Sub New(ByVal Anno As Short, ByVal Numero As Integer, ByVal ProgressivoModifica As Integer, ByVal ProgressivoSospensione As Integer, ByVal NoteSospensionePrecedenti As String)
			AnnoRiferimentoInterno = Anno
			NumeroChiamataInterno = Numero
			UltimoProgressivoModificaInterno = ProgressivoModifica
			UltimoProgressivoSospensioneInterno = ProgressivoSospensione
			NoteSospensionePrecedentiInterno = NoteSospensionePrecedenti
		End Sub

		Public ReadOnly Property AnnoRiferimento() As Short
			Get
				Return AnnoRiferimentoInterno
			End Get
		End Property

		Public ReadOnly Property NumeroChiamata() As Integer
			Get
				Return NumeroChiamataInterno
			End Get
		End Property

		Public ReadOnly Property UltimoProgressivoModifica() As Integer
			Get
				Return UltimoProgressivoModificaInterno
			End Get
		End Property

		Public ReadOnly Property UltimoProgressivoSospensione() As Integer
			Get
				Return UltimoProgressivoSospensioneInterno
			End Get
		End Property

		Public ReadOnly Property NoteSospensionePrecedenti() As String
			Get
				Return NoteSospensionePrecedentiInterno
			End Get
		End Property
	End Class

	''' <summary>
	''' Mutable holder of six Guid identifiers and a progressive counter; every property has a
	''' setter, so any code holding a reference can change the instance in place.
	''' </summary>
	Public Class OggettoHardware
		Private SIDOrganizzazioneInterno As Guid
		Private SIDPostazioneInterno As Guid
		Private SIDHardwareInterno As Guid
		Private SIDCentroCostoInterno As Guid
		Private SIDCentroSubCostoInterno As Guid
		Private SIDCentroSubSubCostoInterno As Guid
		Private UltimoProgressivoModificaInterno As Integer

		''' <summary>
		''' All six Guid parameters share one type and are positional, so swapping two arguments
		''' still compiles and silently stores values in the wrong fields.
		''' </summary>
		Public Sub New(ByVal SIDOrganizzazione As Guid, _
		 ByVal SIDPostazione As Guid, _
		 ByVal SIDHardware As Guid, _
		 ByVal SIDCentroCosto As Guid, _
		 ByVal SIDCentroSubCosto As Guid, _
		 ByVal SIDCentroSubSubCosto As Guid, _
		 ByVal UltimoProgressivoModifica As Integer)
			SIDOrganizzazioneInterno = SIDOrganizzazione
			SIDPostazioneInterno = SIDPostazione
			SIDHardwareInterno = SIDHardware
			SIDCentroCostoInterno = SIDCentroCosto
			SIDCentroSubCostoInterno = SIDCentroSubCosto
			SIDCentroSubSubCostoInterno = SIDCentroSubSubCosto
			UltimoProgressivoModificaInterno = UltimoProgressivoModifica
		End Sub

		Public Property SIDOrganizzazione() As Guid
			Get
				Return SIDOrganizzazioneInterno
			End Get
			Set(ByVal Value As Guid)
				SIDOrganizzazioneInterno = Value
			End Set
		End Property

		Public Property SIDPostazione() As Guid
			Get
				Return SIDPostazioneInterno
			End Get
			Set(ByVal Value As Guid)
				SIDPostazioneInterno = Value
			End Set
		End Property

		Public Property SIDHardware() As Guid
			Get
				Return SIDHardwareInterno
			End Get
			Set(ByVal Value As Guid)
				SIDHardwareInterno = Value
			End Set
		End Property

		Public Property SIDCentroCosto() As Guid
			Get
				Return SIDCentroCostoInterno
			End Get
			Set(ByVal Value As Guid)
				SIDCentroCostoInterno = Value
			End Set
		End Property

		Public Property SIDCentroSubCosto() As Guid
			Get
				Return SIDCentroSubCostoInterno
			End Get
			Set(ByVal Value As Guid)
				SIDCentroSubCostoInterno = Value
			End Set
		End Property

		Public Property SIDCentroSubSubCosto() As Guid
			Get
				Return SIDCentroSubSubCostoInterno
			End Get
			Set(ByVal Value As Guid)
				SIDCentroSubSubCostoInterno = Value
			End Set
		End Property

		''' <summary>
		''' The setter accepts any Integer, with no check that the new value follows the previous
		''' one.
		''' </summary>
		Public Property UltimoProgressivoModifica() As Integer
			Get
				Return UltimoProgressivoModificaInterno
			End Get
			Set(ByVal Value As Integer)
				UltimoProgressivoModificaInterno = Value
			End Set
		End Property
	End Class

End Module
