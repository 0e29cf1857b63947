''' <summary>
''' Holds four text values describing a service, and starts empty so it can be filled through the
''' setters. Each setter turns an assigned Nothing into an empty string, so readers never receive
''' Nothing.
''' </summary>
Public Class OggettoHardwareServizioDemone

    ''' <summary>
    ''' Every field starts as empty text, and the setters below replace Nothing with empty text, so
    ''' every getter returns a non-Nothing string.
    ''' </summary>
    Private ServiceName_internal As String = ""

    Private DisplayName_internal As String = ""

    Private StartMode_internal As String = ""

    Private StartName_internal As String = ""

    Public Property ServiceName As String
        Get
            Return ServiceName_internal
        End Get
        Set(ByVal value As String)
            ' An empty string passes through unchanged, and only Nothing is replaced; the other
            ' three setters follow the same rule.
            If value IsNot Nothing Then
                ServiceName_internal = value
            Else
                ServiceName_internal = ""
            End If
        End Set
    End Property

    Public Property DisplayName As String
        Get
            Return DisplayName_internal
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                DisplayName_internal = value
            Else
                DisplayName_internal = ""
            End If
        End Set
    End Property


    Public Property StartMode As String
        Get
            Return StartMode_internal
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                StartMode_internal = value
            Else
                StartMode_internal = ""
            End If
        End Set
    End Property

    Public Property StartName As String
        Get
            Return StartName_internal
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                StartName_internal = value
            Else
                StartName_internal = ""
            End If
        End Set
    End Property

End Class
