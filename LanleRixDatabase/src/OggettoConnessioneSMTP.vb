' Holds the settings for sending mail through an SMTP server: host, port, user, password, the
' authentication and SSL switches, sender address and display name, a log duration in days and a
' message deletion date. Instances start from the defaults below and are filled through setters in
' any order. Only the password is held in transformed form: it passes through Crittografa on write
' and through Decritta on read.
Imports System.Data.SqlTypes
Friend Class OggettoConnessioneSMTP
    Public Sub New()
    End Sub
    Private SMTPServer_internal As String = ""
    Public Property SMTPServer() As String
        Get
            Return SMTPServer_internal
        End Get
        Set(ByVal Value As String)
            SMTPServer_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 25, the standard SMTP port; as a Short it cannot exceed 32767.
    ''' </summary>
    Private SMTPPort_internal As Short = 25
    Public Property SMTPPort() As Short
        Get
            Return SMTPPort_internal
        End Get
        Set(ByVal Value As Short)
            SMTPPort_internal = Value
        End Set
    End Property

    Private SMTPUser_internal As String = ""
    Public Property SMTPUser() As String
        Get
            Return SMTPUser_internal
        End Get
        Set(ByVal Value As String)
            SMTPUser_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' SMTPPassword reads and writes only this encrypted field. Each read calls Decritta again
    ''' instead of caching the plain text in the object.
    ''' </summary>
    Private SMTPPasswordCrittografata_internal As String = ""
    Private SMTPPassword_internal As String = ""
    Public Property SMTPPassword() As String
        Get
            Return AAA_Funzioni_Visual_Basic.Decritta(SMTPPasswordCrittografata_internal)
        End Get
        Set(ByVal Value As String)
            SMTPPasswordCrittografata_internal = AAA_Funzioni_Visual_Basic.Crittografa(Value)
        End Set
    End Property

    Private SMTPAuthenticate_internal As Boolean = False
    Public Property SMTPAuthenticate() As Boolean
        Get
            Return SMTPAuthenticate_internal
        End Get
        Set(ByVal Value As Boolean)
            SMTPAuthenticate_internal = Value
        End Set
    End Property

    Private SMTPEnableSSL_internal As Boolean = False
    Public Property SMTPEnableSSL() As Boolean
        Get
            Return SMTPEnableSSL_internal
        End Get
        Set(ByVal Value As Boolean)
            SMTPEnableSSL_internal = Value
        End Set
    End Property

    Private SMTPInviaDaIndirizzo_internal As String = ""
    Public Property SMTPInviaDaIndirizzo() As String
        Get
            Return SMTPInviaDaIndirizzo_internal
        End Get
        Set(ByVal Value As String)
            SMTPInviaDaIndirizzo_internal = Value
        End Set
    End Property

    Private SMTPInviaDaDisplayAs_internal As String = ""
    Public Property SMTPInviaDaDisplayAs() As String
        Get
            Return SMTPInviaDaDisplayAs_internal
        End Get
        Set(ByVal Value As String)
            SMTPInviaDaDisplayAs_internal = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 until set; this class only stores the value and does not interpret it.
    ''' </summary>
    Private SMTPGiorniDurataLog_internal As Short = 0
    Public Property SMTPGiorniDurataLog() As Short
        Get
            Return SMTPGiorniDurataLog_internal
        End Get
        Set(ByVal Value As Short)
            SMTPGiorniDurataLog_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' Left at the SqlDateTime default until assigned, and that default reports IsNull as True, so
    ''' readers should test IsNull before touching Value.
    ''' </summary>
    Private DataCancellazioneMessaggi_internal As SqlDateTime
    Public Property DataCancellazioneMessaggi() As SqlDateTime
        Get
            Return DataCancellazioneMessaggi_internal
        End Get
        Set(ByVal Value As SqlDateTime)
            DataCancellazioneMessaggi_internal = Value
        End Set
    End Property

End Class
