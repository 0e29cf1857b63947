' Sends hardware-accessory removal to a version-specific helper (SP30 or SP35) chosen from the
' database's version, and holds the connection settings the rest of the class reads. Each
' constructor fixes whether connections use Windows authentication or an SQL login. The two
' constructors that take a server and database read the version at once; the other two leave it
' for the first SPAccessorioHardwareRimuovi call to read and cache. The cached three-part version
' drives the Select Case, and the chosen helper's error outcome is copied back through
' ImpostaValoriDiErrore.
Partial Public Class SP

#Region " Variabili Locali "

    Private NomeUtenteSQL_internal As String = ""
    Private PasswordUtenteSQL_internal As String = ""
    ''' <summary>
    ''' When True, StringaConnessione and StringaConnessioneAsincrona build an Integrated Security
    ''' string; when False they add user id and password from the two fields above.
    ''' </summary>
    Private SwUsaConnessioniTrusted_internal As Boolean = True
    ''' <summary>
    ''' Sentinel date that ConvertiStringaInData returns when a string cannot be parsed as a date.
    ''' </summary>
    Public ReadOnly DATA_DUMMY As Date = #1/1/1800#
#End Region

#Region " Properties "

#End Region

#Region " Metodi Pubblici "
    Public Sub SPAccessorioHardwareRimuovi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, ByVal SIDTipoHardwareAccessorio As Guid, ByVal SIDProduttoreHardwareAccessorio As Guid, ByVal SIDModelloHardwareAccessorio As Guid)
        ' Rimuove un accessorio hardware usando la procedura adatta alla versione del database

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim S300 As SP30
                S300 = New SP30(ConnectionTimeOut_internal)
                S300.SPAccessorioHardwareRimuovi300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                ImpostaValoriDiErrore(S300.ErroreProcedura, S300.DescrizioneErrore, CInt(S300.NumeroErroreProcedura))
            ' Covers 3.0.3 up to 3.4.x and also anything below 3.0.0, including the 0.0.0 produced
            ' when the version cannot be read.
            Case Is < New Version(3, 5, 0)
                Dim S303 As SP30
                S303 = New SP30(ConnectionTimeOut_internal)
                S303.SPAccessorioHardwareRimuovi303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                ImpostaValoriDiErrore(S303.ErroreProcedura, S303.DescrizioneErrore, CInt(S303.NumeroErroreProcedura))
            Case Else
                Dim S350 As New SP35(ConnectionTimeOut_internal)
                ' Only the 3.5 helper receives SwTestaDirittiEsecuzione; the older branches do not
                ' pass it on.
                S350.SPAccessorioHardwareRimuovi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                ImpostaValoriDiErrore(S350.ErroreProcedura, S350.DescrizioneErrore, S350.NumeroErroreProcedura)
        End Select
    End Sub
#End Region

#Region " Metodi Privati "
#End Region

#Region " CONSTRUTTORI "
    Public Sub New(ByVal ConnectionTimeOut As Int16)
        ' Inizializza la classe SP
        ' usando parametri che verranno passati successivamente
        SwUsaConnessioniTrusted_internal = True
        ' No version is read here, so this constructor opens no connection; the version is fetched
        ' on first use.
        ConnectionTimeOut_internal = ConnectionTimeOut
    End Sub

    Public Sub New(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16)
        ' Inizializza la classe SP per uno specifico DB
        ' usando i parametri specificati
        SwUsaConnessioniTrusted_internal = True
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' Timeout and authentication mode must already be set, because VersioneCompletaDatabase
        ' builds its connection string from them; this connects to the server during construction.
        VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
        VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End Sub

    Public Sub New(ByVal ConnectionTimeOut As Int16, ByVal UtenteSQL As String, ByVal PasswordSQL As String)
        ' Inizializza la classe SP
        ' usando parametri che verranno passati successivamente

        SwUsaConnessioniTrusted_internal = False

        ConnectionTimeOut_internal = ConnectionTimeOut
        NomeUtenteSQL_internal = UtenteSQL
        PasswordUtenteSQL_internal = PasswordSQL
    End Sub

    Public Sub New(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal UtenteSQL As String, ByVal PasswordSQL As String)
        ' Inizializza la classe SP per uno specifico DB
        ' usando i parametri specificati

        SwUsaConnessioniTrusted_internal = False

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase

        ConnectionTimeOut_internal = ConnectionTimeOut

        NomeUtenteSQL_internal = UtenteSQL
        PasswordUtenteSQL_internal = PasswordSQL

        ' Runs after the credentials are stored, since StringaConnessione reads them to build the
        ' SQL-login connection string.
        VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
        VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

    End Sub

#End Region

End Class
