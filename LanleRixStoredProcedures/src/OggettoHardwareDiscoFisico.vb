''' <summary>
''' Collects descriptive data for one physical disk: identifiers, caption, interface and media type,
''' firmware, maker, model, serial number and size. Every string property starts empty and turns
''' Nothing into an empty string on assignment, so readers never see Nothing from them. Size is a
''' plain Long with no such guard and is set to zero by the constructor.
''' </summary>
Public Class OggettoHardwareDiscoFisico

	Private DeviceID_internal As String = ""
	Private Caption_internal As String = ""
	Private InterfaceType_internal As String = ""
	Private MediaType_internal As String = ""
	Private FirmwareRevision_internal As String = ""
	Private Manufacturer_internal As String = ""
	Private Model_internal As String = ""
	Private SerialNumber_internal As String = ""
	''' <summary>
	''' This field has no initializer; the constructor sets it through the Size property.
	''' </summary>
	Private Size_internal As Long


	Sub New()
		' Gives the same result as the Long default of zero, written through the setter rather
		' than the field.
		Size = 0
	End Sub

	Public Property DeviceID As String
		Get
			Return DeviceID_internal
		End Get
		Set(ByVal value As String)
			' Nothing becomes an empty string, so code reading DeviceID can call string members
			' without a null check; the other string setters follow the same pattern.
			If value Is Nothing Then
				DeviceID_internal = ""
			Else
				DeviceID_internal = value
			End If
		End Set
	End Property
	Public Property Caption As String
		Get
			Return Caption_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				Caption_internal = ""
			Else
				Caption_internal = value
			End If
		End Set
	End Property
	Public Property InterfaceType As String
		Get
			Return InterfaceType_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				InterfaceType_internal = ""
			Else
				InterfaceType_internal = value
			End If
		End Set
	End Property
	Public Property MediaType As String
		Get
			Return MediaType_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				MediaType_internal = ""
			Else
				MediaType_internal = value
			End If
		End Set
	End Property
	Public Property FirmwareRevision As String
		Get
			Return FirmwareRevision_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				FirmwareRevision_internal = ""
			Else
				FirmwareRevision_internal = value
			End If
		End Set
	End Property
	Public Property Manufacturer As String
		Get
			Return Manufacturer_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				Manufacturer_internal = ""
			Else
				Manufacturer_internal = value
			End If
		End Set
	End Property
	Public Property Model As String
		Get
			Return Model_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				Model_internal = ""
			Else
				Model_internal = value
			End If
		End Set
	End Property
	Public Property SerialNumber As String
		Get
			Return SerialNumber_internal
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then
				SerialNumber_internal = ""
			Else
				SerialNumber_internal = value
			End If
		End Set
	End Property
	''' <summary>
	''' Accepts any Long, including negative values, with no checks.
	''' </summary>
	Public Property Size As Long
		Get
			Return Size_internal
		End Get
		Set(ByVal value As Long)
			Size_internal = value
		End Set
	End Property

End Class
