' Plain data holders for a hardware component, an operating system and a machine's processor and
' memory figures, each carrying its organization GUID. Every constructor copies its arguments one
' to one into public fields, with no checks or conversion.
Option Explicit On

''' <summary>
''' Pairs a component's driver class and description with its organization and hardware GUIDs.
''' </summary>
Public Class OggettoComponenteHardware

    Public SIDOrganizzazione As Guid
    Public SIDHardware As Guid
    Public DriverClass As String
    Public DescrizioneComponenteHardware As String

    Public Sub New(ByVal Organizzazione As Guid,
                   ByVal Hardware As Guid,
                   ByVal DrvClass As String,
                   ByVal Descrizione As String)

        SIDOrganizzazione = Organizzazione
        SIDHardware = Hardware
        DriverClass = DrvClass
        DescrizioneComponenteHardware = Descrizione

    End Sub

End Class

''' <summary>
''' Name, version, service pack and language are all kept as the strings passed in.
''' </summary>
Public Class OggettoSistemaOperativo

    Public SIDOrganizzazione As Guid
    Public NomeSistemaOperativo As String
    Public VersioneSistemaOperativo As String
    Public ServicePackSistemaOperativo As String
    Public LinguaSistemaOperativo As String

    Public Sub New(ByVal Organizzazione As Guid,
                   ByVal Nome As String,
                   ByVal Versione As String,
                   ByVal ServicePack As String,
                   ByVal Lingua As String)

        SIDOrganizzazione = Organizzazione
        NomeSistemaOperativo = Nome
        VersioneSistemaOperativo = Versione
        ServicePackSistemaOperativo = ServicePack
        LinguaSistemaOperativo = Lingua

    End Sub

End Class

''' <summary>
''' CPU, core and virtual CPU counts are Short; speed is Integer and RAM Long, stored exactly as
''' given, and the public fields stay writable after construction.
''' </summary>
Public Class OggettoSistemaHardware

    Public SIDOrganizzazione As Guid
    Public NumeroCPU As Short
    Public NumeroCore As Short
    Public NumeroVCPU As Short
    Public TipoCPU As String
    Public VelocitàCPU As Integer
    Public RAM As Long


    Public Sub New(ByVal Organizzazione As Guid,
                   ByVal CPU As Short,
                   ByVal Core As Short,
                   ByVal VCPU As Short,
                   ByVal Tipo As String,
                   ByVal Velocità As Integer,
                   ByVal MemoriaRAM As Long)

        SIDOrganizzazione = Organizzazione
        NumeroCPU = CPU
        NumeroCore = Core
        NumeroVCPU = VCPU
        TipoCPU = Tipo
        VelocitàCPU = Velocità
        RAM = MemoriaRAM

    End Sub

End Class
