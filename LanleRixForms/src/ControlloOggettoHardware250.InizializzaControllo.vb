' Sets the control up once by storing the server, database and timeout, building the icon,
' stored-procedure and registry helpers, caching date formats, then reading the database version
' and configuration. The IP address is stored as given and filtered only when read.
Imports DormeNix.RemoteMethods
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa

Partial Public Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

    '*********************************************************************************
    'Dichiarazioni degli eventi del controllo che si vuole agganciare
    '*********************************************************************************

#Region " Proprieta' "

    '*******************************************************************************
    'Stringa con il nome del server a cui si vuole agganciare il controllo
    '*******************************************************************************


    '******************************************************
    'Proprieta' per la formttazione delle date nel controllo
    'Viene letta una sola volta dal REgistro di Configurazione
    '******************************************************

    Public Property IndirizzoIP() As String
        Get
            ' The stored value is left as set, and the space filter runs again on every read.
            Return TogliCaratteriDaStringa(IndirizzoIPInterno, " ")
        End Get
        Set(ByVal ValoreIndirizzoIP As String)
            IndirizzoIPInterno = ValoreIndirizzoIP
        End Set
    End Property

#End Region

#Region " Procedure Pubbliche "

    Public Sub InizializzaControllo(
             ByVal NomeServer As String,
             ByVal NomeDatabase As String,
             ByVal ConnectionTimeOut As Short
            )
        ' Only the first call does any work, and later calls with other names change nothing. The
        ' flag is raised before the database reads, so a call that fails there still counts as
        ' done.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            Icone_internal = New Icone
            ' The helper is built after the timeout is stored and before the two reads below that
            ' use it.
            LogiXSP_internal = New SP(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New ChiaviRegistro
            ' The formats are read from the registry only here and kept in fields for the
            ' control's lifetime.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.FormatoDataLunga
            FormatoDataOraCorta_internal = ChiaviRegistro_internal.FormatoDataOraBreve
            FormatoDataCorta_internal = ChiaviRegistro_internal.FormatoDataBreve

            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
        End If
    End Sub

#End Region

End Class
