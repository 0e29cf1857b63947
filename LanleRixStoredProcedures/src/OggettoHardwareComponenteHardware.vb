''' <summary>
''' Oggetto che incapsula le proprieta' degli oggetti gestiti dal componente HARDWARE
''' </summary>
Public Class OggettoHardwareComponenteHardware

    ''' <summary>
    ''' Both backing fields start as empty strings, and the setters turn Nothing into "", so neither
    ''' property ever returns Nothing.
    ''' </summary>
    Private DriverClass_internal As String = ""
    Private Descrizione_internal As String = ""

    Public Property DriverClass() As String
        Get
            Return DriverClass_internal
        End Get
        Set(ByVal value As String)
            ' A Nothing value is stored as an empty string, so the getter always returns a usable
            ' string.
            If value IsNot Nothing Then
                Me.DriverClass_internal = value
            Else
                Me.DriverClass_internal = ""
            End If
        End Set
    End Property

    Public Property Descrizione() As String
        Get
            Return Descrizione_internal
        End Get
        Set(ByVal value As String)
            ' This follows the same Nothing-to-empty rule as DriverClass.
            If value IsNot Nothing Then
                Me.Descrizione_internal = value
            Else
                Me.Descrizione_internal = ""
            End If
        End Set
    End Property

End Class
