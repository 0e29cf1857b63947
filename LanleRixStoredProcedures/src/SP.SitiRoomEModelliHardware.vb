' Routes create, modify and delete requests for workstation types, rooms, sites, hardware types,
' hardware producers, hardware models and hardware accessories to the stored-procedure wrapper
' that matches the target database version. Each public method first makes sure the reduced
' database version (major.minor.build) is known, reading it through VersioneCompletaDatabase only
' while the field is still Nothing. It then uses Select Case on that version to pick SP25, SP30 or
' SP35 and the matching versioned method. After the call, the wrapper's error flag, description
' and number are handed to ImpostaValoriDiErrore, so callers read the outcome from this class
' rather than from the short-lived local wrapper.
Imports System.Data.SqlClient

Partial Public Class SP

#Region "Variabili locali"

    '<VERSIONE_RIDOTTA_COMPATIBILITA>
    '</VERSIONE_RIDOTTA_COMPATIBILITA>

#End Region

#Region "Stored procedures 3.5"

    ''' <summary>
    ''' Crea una nuova postazione o ne modifica l'icona e la descrizione
    ''' </summary>
    ''' <param name="Icona">è una Array di Byte contenente l'immagine da assegnare alla postazione.
    ''' Per la sua produzione fare riferimento per esempio a questo codice:
    '''  <![CDATA[
    '''    Dim FS As FileStream, BR As System.IO.BinaryReader
    '''    Dim ArrayFoto() As Byte
    '''    FS = FileIO.FileSystem.OpenFile(PathFile, FileIO.FileMode.Open, FileIO.FileAccess.Read)
    '''    BR = New System.IO.BinaryReader(FS)
    '''    ReDim ArrayFoto(FS.Length - 1)
    '''    BR.Read(ArrayFoto, 0, ArrayFoto.Length)
    '''    BR.Close()
    '''    FS.Close()
    '''    FS.Dispose()
    '''  ]]>
    ''' </param>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione postazione</SIP_Kind_Of_Use>
    Public Sub SPTipoPostazioneCreaOModifica(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoPostazione As System.Guid, ByVal Icona() As Byte, ByVal Descrizione As String)

        ' The wrapper is a local, so nothing of this call's error state outlives the method except
        ' what is passed to ImpostaValoriDiErrore at the end.
        Dim SP As SP35

        ' The version is looked up once. When the field already holds a value, this block is
        ' skipped and NomeServer and NomeDatabase play no part in versioning, so a later call
        ' naming a different server or database still follows the version read first.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is kept in its own field; only the reduced one built next drives
            ' the branch choice below.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else is present, so every database version, older ones included, goes to the
        ' 3.5 wrapper. The version check above still runs and fills the cached fields for the
        ' other methods.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' The wrapper is built with the connection timeout held by this class, so its
                ' database work uses the same limit the caller configured here.
                SP = New SP35(ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione and the GUIDs are forwarded unchanged. Icona is passed
                ' ByVal, which copies only the array reference, so the wrapper sees the caller's
                ' own array object.
                SP.SPTipoPostazioneCreaOModifica350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoPostazione, Icona, Descrizione)
                ' Handing the three error values to ImpostaValoriDiErrore right after the call is
                ' what lets the caller inspect success or failure on this object; skipping it
                ' would lose the outcome together with the local wrapper.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Elimina una postazione
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Eliminazione postazione</SIP_Kind_Of_Use>
    Public Sub SPTipoPostazioneElimina(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoPostazione As System.Guid)

        ' As in the creation method, the wrapper lives only for the duration of this call.
        Dim SP As SP35

        ' Same lazy version lookup as every other method here. Whichever of these methods runs
        ' first on the object fixes the version that all of them use afterwards.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Deletion has a single branch too, so it always uses the 3.5 wrapper whatever version was
        ' cached.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                SP = New SP35(ConnectionTimeOut_internal)
                ' The organization and workstation-type GUIDs reach the wrapper without any
                ' validation at this level.
                SP.SPTipoPostazioneElimina350(NomeServer, NomeDatabase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoPostazione)
                ' The error state is copied out just as in creation, so callers can check both
                ' operations the same way.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Crea o modifica una Room, identificata dagli ID: organizzazione, area, sito, building e piano a cui deve appartenere.
    ''' Se il Piano non esiste, verrà creato e associato automaticamente al building
    ''' Prima legge la chiave Organizzazione nella tabella organizzazioni locale, se non esiste la crea 
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione Room</SIP_Kind_Of_Use>
    Public Sub SPRoomCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, SIDBuilding As Guid, SIDPiano As Guid, SIDRoom As Guid, DescrizioneRoom As String)

        ' The version is read here only if no earlier call on this object has already set it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Select Case stops at the first matching Case, so the order matters. The 3.0.0 To 3.0.2
        ' range must stay ahead of Is < 3.5.0, which would otherwise also catch those versions and
        ' send them to the 303 variant.
        Select Case VersioneRidottaDataBase_internal

            ' Databases below 3.0.0 use SP25, whose NuovaRoom takes no SwTestaDirittiEsecuzione,
            ' so the rights-check switch has no effect on this path.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.NuovaRoom(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizioneRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' The range is inclusive at both ends. Reduced versions 3.0.0, 3.0.1 and 3.0.2 use the
            ' 300 variant on SP30.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPRoomCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizioneRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Reached only by versions not caught above, so in practice from 3.0.3 up to but
            ' excluding 3.5.0. For example, 3.4.9 uses SPRoomCreaOModifica303.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPRoomCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizioneRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Everything at 3.5.0 or above, including any later version, uses SP35. This is the
            ' only branch that forwards SwTestaDirittiEsecuzione.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPRoomCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizioneRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Elimina una Room identificata dai parametri ricevuti:  Organizzazione - Area - Sito - Building - Piano - Room
    ''' deve appartenere.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Eliminazione Room</SIP_Kind_Of_Use>
    Public Sub SPRoomElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, SIDBuilding As Guid, SIDPiano As Guid, SIDRoom As Guid)

        ' Room deletion uses the same version bands as room creation, so a database in a given
        ' band gets matching create and delete variants: NuovaRoom/EliminaRoom, 300/300, 303/303
        ' and 350/350.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The first matching Case wins, so the range test has to stay ahead of Is < 3.5.0 here as
        ' well.
        Select Case VersioneRidottaDataBase_internal

            ' SP25 names the operation EliminaRoom and takes the full organization-to-room chain
            ' of GUIDs, but no rights-check flag.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.EliminaRoom(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPRoomElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Covers 3.0.3 up to but excluding 3.5.0; for example, 3.2.0 calls SPRoomElimina303.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPRoomElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Only the 3.5 path receives SwTestaDirittiEsecuzione; on older databases the flag is
            ' accepted here but not forwarded.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPRoomElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Crea o modifica un Sito identificato dagli ID: Organizzazione, Area a cui deve appartenere.
    ''' Se il Sito esiste, si opera su quello così selezionato.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione Sito</SIP_Kind_Of_Use>
    Public Sub SPSitoCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, DescrizioneSito As String)

        ' The first call on the object fixes the cached version; later calls reuse it without
        ' reading the database.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' On databases before 3.0.0 site creation is NuovoSito on SP25. It takes the
            ' organization, area, site and description in the same order as the newer variants,
            ' minus the rights flag.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.NuovoSito(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, DescrizioneSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Reduced versions 3.0.0 through 3.0.2 use the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPSitoCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, DescrizioneSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Versions past 3.0.2 but below 3.5.0 end up here; for example, 3.3.1 calls
            ' SPSitoCreaOModifica303.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPSitoCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, DescrizioneSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' From 3.5.0 upward SP35 is used, and the rights-check switch is passed through.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPSitoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, DescrizioneSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Elimina un Sito identificato dagli ID: organizzazione e area a cui deve appartenere.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Eliminazione Sito</SIP_Kind_Of_Use>
    Public Sub SPSitoElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid)

        ' Version detection is identical to the creation methods, so create and delete for the
        ' same object always resolve to the same band.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Before 3.0.0, site deletion goes to EliminaSito on SP25 without the rights flag.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.EliminaSito(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPSitoElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Catches 3.0.3 up to, but excluding, 3.5.0, because lower 3.0.x versions were already
            ' taken by the range above.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPSitoElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' The default branch covers 3.5.0 and anything newer.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPSitoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Crea o modifica un Tipo Hardware identificato dagli ID: Organizzazione. Se il Tipo hardware non esiste, verrà creato.
    ''' Se il Tipo Hardware esiste, vengono aggiornati i suo attributi.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione Tipo Hardware</SIP_Kind_Of_Use>
    Public Sub SPTipoHardwareCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, TipoIcona() As Byte, DescrizioneTipoHardware As String)

        ' TipoIcona is forwarded to every variant, the SP25 one included, as the same array
        ' reference the caller passed.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' SP25 names this operation NuovoTipoHardware; no SwTestaDirittiEsecuzione is passed
            ' on this path.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.NuovoTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, TipoIcona, DescrizioneTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.0.0, 3.0.1 and 3.0.2 share the 300 variant for hardware types.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPTipoHardwareCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, TipoIcona, DescrizioneTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Because Select Case takes the first match, this band starts at 3.0.3 in practice.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPTipoHardwareCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, TipoIcona, DescrizioneTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Only versions from 3.5.0 up receive the rights-check switch.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPTipoHardwareCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, TipoIcona, DescrizioneTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Elimina un Tipo Hardware identificato dagli ID: Organizzazione
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Eliminazione Tipo Hardware</SIP_Kind_Of_Use>
    Public Sub SPTipoHardwareElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid)

        ' The cached version decides the branch; the server and database names are only used if it
        ' has not been read yet.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' Below 3.0.0 the SP25 method EliminaTipoHardware is used, taking only the
            ' organization and hardware-type GUIDs.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.EliminaTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPTipoHardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Versions from 3.0.3 up to but excluding 3.5.0 use the 303 deletion.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPTipoHardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.5.0 and later go to SP35, forwarding SwTestaDirittiEsecuzione.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPTipoHardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Crea o modifica un Produttore Hardware identificato dagli ID: Organizzazione, TipoHardware a cui deve appartenere. 
    ''' Se il Produttore hardware non esiste, verrà creato. Se esiste, vengono aggiornati i suo attributi.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione Produttore Hardware</SIP_Kind_Of_Use>
    Public Sub SPProduttoreHardwareCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, DescrizioneProduttore As String)

        ' Producer creation uses the same version bands as hardware-type creation, identified by
        ' organization, hardware type and producer GUIDs.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' On pre-3.0.0 databases the producer is written through NuovoProduttoreHardware on
            ' SP25, without the rights flag.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.NuovoProduttoreHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, DescrizioneProduttore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPProduttoreHardwareCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, DescrizioneProduttore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Entered for 3.0.3 up to but excluding 3.5.0, since the range above already took
            ' 3.0.0 to 3.0.2.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPProduttoreHardwareCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, DescrizioneProduttore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Newest band: SP35 with the rights-check switch.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPProduttoreHardwareCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, DescrizioneProduttore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Elimina un Produttore Hardware identificato dagli ID: Organizzazione, TipoHardware, Produttore
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Eliminazione Produttore Hardware</SIP_Kind_Of_Use>
    Public Sub SPProduttoreHardwareElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid)

        ' Same one-time version lookup; the first method called on this object fixes the band for
        ' all the others.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' EliminaProduttoreHardware on SP25 serves databases below 3.0.0.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.EliminaProduttoreHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPProduttoreHardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' For example, a reduced version 3.1.0 calls SPProduttoreHardwareElimina303.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPProduttoreHardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPProduttoreHardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Crea o modifica un Modello Hardware identificato dagli ID: Organizzazione, TipoHardware e produttore che è il suo costruttore. 
    ''' Se il Modello hardware non esiste, verrà creato. Se esiste, vengono aggiornati i suo attributi.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione Modello Hardware</SIP_Kind_Of_Use>
    Public Sub SPModelloHardwareCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, ByRef SIDModelloHardware As Guid, DescrizioneModello As String, PartNumber As String, NoteModello As String)

        ' SIDModelloHardware is ByRef here and is passed on to each variant. If the called method
        ' also takes it ByRef and assigns it, the new value reaches this method's caller;
        ' otherwise the caller keeps what it passed.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' The SP25 path forwards only the description. PartNumber and NoteModello are not
            ' passed, so on databases below 3.0.0 those inputs do not reach the database through
            ' this call.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.NuovoModelloHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' This is an exact match on 3.0.0. It works because the reduced version is built from
            ' three components, leaving its revision undefined just like this literal, so the two
            ' compare equal. A reduced version carrying a revision would never match here.
            Case New Version(3, 0, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPModelloHardwareCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello, PartNumber, NoteModello)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Unlike the other entities, model creation splits the 3.0.x band: 3.0.1 and 3.0.2 use
            ' the 301 variant, while 3.0.0 alone uses 300.
            Case New Version(3, 0, 1) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPModelloHardwareCreaOModifica301(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello, PartNumber, NoteModello)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Versions from 3.0.3 up to but excluding 3.5.0 use the 303 variant, which takes the
            ' same arguments as 300 and 301.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPModelloHardwareCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello, PartNumber, NoteModello)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' From 3.5.0 up, SP35 receives the rights-check switch together with the part number
            ' and notes.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPModelloHardwareCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello, PartNumber, NoteModello)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Elimina un Modello Hardware identificato dagli ID: Organizzazione, Tipo Hardware e produttore che è il suo costruttore.
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Eliminazione Modello Hardware</SIP_Kind_Of_Use>
    Public Sub SPModelloHardwareElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid)

        ' The version is fetched only if no earlier call has cached it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' Model deletion does not split 3.0.x the way creation does; pre-3.0.0 databases use
            ' EliminaModelloHardware on SP25.
            Case Is < New Version(3, 0, 0)
                Dim SP As SP25
                SP = New SP25(ConnectionTimeOut_internal)
                SP.EliminaModelloHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' All of 3.0.0 to 3.0.2 uses the 300 deletion, including 3.0.1 and 3.0.2, which use
            ' the 301 variant for creation.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPModelloHardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPModelloHardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.5.0 and later go to SP35 with the rights flag.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPModelloHardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Aggiunge un Accessorio Hardware ad un Modello di hardware esistente
    ''' </summary>
    ''' <remarks>Introdotta nella release 3.2.0 del database 3.5.80</remarks>
    ''' <SIP_Kind_Of_Use>Processo applicativo: Creazione Accessorio HArdware</SIP_Kind_Of_Use>
    Public Sub SPAccessorioHardwareAggiungi(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid, SIDTipoHardwareAccessorio As Guid, SIDProduttoreHardwareAccessorio As Guid, SIDModelloHardwareAccessorio As Guid)

        ' Both the host model and the accessory are each identified by their own type, producer
        ' and model GUIDs, and all six are forwarded together with the organization.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' There is no branch below 3.0.0. A reduced version such as 2.5.0 fails the range test,
        ' matches Is < 3.5.0 and calls SPAccessorioHardwareAggiungi303 on SP30.
        Select Case VersioneRidottaDataBase_internal

            ' 3.0.0 through 3.0.2 use the 300 variant for adding accessories.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPAccessorioHardwareAggiungi300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' This branch catches every version below 3.5.0 not taken by the range above, older
            ' ones included.
            Case Is < New Version(3, 5, 0)
                Dim SP As SP30
                SP = New SP30(ConnectionTimeOut_internal)
                SP.SPAccessorioHardwareAggiungi303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.5.0 and later use SP35, the only path that forwards SwTestaDirittiEsecuzione.
            Case Else
                Dim SP As SP35
                SP = New SP35(ConnectionTimeOut_internal)
                SP.SPAccessorioHardwareAggiungi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

End Class
