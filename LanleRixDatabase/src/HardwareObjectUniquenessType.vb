''' <summary>
''' Short codes for how a hardware object is uniquely identified.
''' </summary>
Friend Enum HardwareObjectUniquenessType As Short
    LEGACY = 0
    DOMAIN_AND_NETBIOS_NAME = 1
    HARDWARE_GUID = 2
    SERIAL_NUMBER = 3
    ASSET_TAG = 4
    IMEI = 5
    MSISDN = 6
End Enum
