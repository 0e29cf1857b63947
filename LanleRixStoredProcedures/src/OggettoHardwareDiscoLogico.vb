''' <summary>
''' Collects descriptive data for one logical volume: device id, description, file system, size,
''' free space, provider name, volume serial and volume name. There is no constructor, so every
''' field keeps its initializer until set: strings start empty and both sizes start at zero. Each
''' string setter maps Nothing to an empty string, so no string property ever returns Nothing.
''' </summary>
Public Class OggettoHardwareDiscoLogico

	Private DeviceID_internal As String = ""
	Private Description_internal As String = ""
	Private FileSystem_internal As String = ""
	''' <summary>
	''' Size and FreeSpace are independent; nothing keeps FreeSpace at or below Size.
	''' </summary>
	Private Size_internal As Long = 0
	Private FreeSpace_internal As Long = 0
	Private ProviderName_internal As String = ""
	Private VolumeSerialNumber_internal As String = ""
	Private VolumeName_internal As String = ""


	Public Property DeviceID As String
		Get
			Return DeviceID_internal
		End Get
		Set(ByVal value As String)
			' Null guard: Nothing is stored as an empty string, as in every string setter of this
			' class.
			If value Is Nothing Then
				DeviceID_internal = ""
			Else
				DeviceID_internal = value
			End If
		End Set
	End Property
	Public Property Description As String
		Get
			Return Description_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				Description_internal = ""
			Else
				Description_internal = value
			End If
		End Set
	End Property
	Public Property FileSystem As String
		Get
			Return FileSystem_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				FileSystem_internal = ""
			Else
				FileSystem_internal = value
			End If
		End Set
	End Property
	Public Property Size As Long
		Get
			Return Size_internal
		End Get
		Set(ByVal value As Long)
			Size_internal = value
		End Set
	End Property
	Public Property FreeSpace As Long
		Get
			Return FreeSpace_internal
		End Get
		Set(ByVal value As Long)
			FreeSpace_internal = value
		End Set
	End Property
	Public Property ProviderName As String
		Get
			Return ProviderName_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				ProviderName_internal = ""
			Else
				ProviderName_internal = value
			End If
		End Set
	End Property
	''' <summary>
	''' The serial is kept as text, so it is stored exactly as supplied rather than parsed.
	''' </summary>
	Public Property VolumeSerialNumber As String
		Get
			Return VolumeSerialNumber_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				VolumeSerialNumber_internal = ""
			Else
				VolumeSerialNumber_internal = value
			End If
		End Set
	End Property
	Public Property VolumeName As String
		Get
			Return VolumeName_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				VolumeName_internal = ""
			Else
				VolumeName_internal = value
			End If
		End Set
	End Property

End Class
