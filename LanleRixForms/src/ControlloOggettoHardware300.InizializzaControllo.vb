' Holds the IPv4 and IPv6 address text and performs a one-time setup of the control. The address
' getters return the stored text after TogliCaratteriDaStringa has processed it with a space
' argument. InizializzaControllo stores the server, database and timeout, builds the helper
' objects, caches date formats from the registry, and reads the database version and
' configuration.
#Region "Imports"

Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports Microsoft.Msagl.GraphViewerGdi

#End Region

Partial Public Class ControlloOggettoHardware300
    Inherits UserControl

#Region "Controlli Interni"

#End Region

#Region "Eventi"

#End Region

#Region "Dichiarazioni Codice Esterno"

    ''' <summary>
    ''' The setter stores the text unchanged; only the getter processes it.
    ''' </summary>
    Public Property IndirizzoIPv4 As String
        Get
            Return ModuloFunzioni.TogliCaratteriDaStringa(IndirizzoIPv4Interno, " ")
        End Get
        Set(AssegnaValore As String)
            IndirizzoIPv4Interno = AssegnaValore
        End Set
    End Property

    Public Property IndirizzoIPv6 As String
        Get
            Return ModuloFunzioni.TogliCaratteriDaStringa(IndirizzoIPv6Interno, " ")
        End Get
        Set(AssegnaValore As String)
            IndirizzoIPv6Interno = AssegnaValore
        End Set
    End Property

    ''' <summary>
    ''' Only the first call has any effect. Later calls return at once and ignore their arguments.
    ''' </summary>
    Public Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)

        If Not SwControlloInizializzato_internal Then

            ' The flag is set before the database reads, so if one of them throws, a repeated call
            ' will not retry.
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            Icone_internal = New Icone
            ' The SP helper receives the timeout and must exist before the two reads below use it.
            LogiXSP_internal = New SP(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New ChiaviRegistro

            ' Four date format strings are copied from the registry once and kept for the life of
            ' the control.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.FormatoDataLunga

            FormatoDataOraCorta_internal = ChiaviRegistro_internal.FormatoDataOraBreve
            FormatoDataCorta_internal = ChiaviRegistro_internal.FormatoDataBreve

            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)

        End If

    End Sub

#End Region

#Region "Dichiarazione Codice Interno"

#End Region

End Class
