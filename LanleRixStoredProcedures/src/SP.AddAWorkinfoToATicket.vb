' Adds work-info entries to existing tickets and creates tickets on hardware objects, by handing
' each request to a matching method with a "350" suffix on a fresh SP35 instance. Every method
' follows the same four steps. First it fills the cached database version if it is still empty.
' Then it creates the SP35 instance with ConnectionTimeOut_internal and forwards its arguments
' unchanged. Finally it passes that instance's error values and ticket year and number back
' through ImpostaValoriDiErrore and ImpostaValoriChiamata. The two version fields are the only
' state the methods share, and they are filled at most once per instance.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports LUtilities = Almefen.Library.Scripting.LUtilities
Imports OldDC = Almefen.Library.DatabaseClasses
Imports LC = Almefen.Library.DatabaseClasses.SPParameters.LockClass
Imports Almefen.Library.DatabaseClasses.SPParameters
Imports System.Xml.Linq
Imports Almefen.Library.DatabaseClasses

Partial Public Class SP


#Region "Internal routines"

#Region "used by SP"

#Region "used by SPAddAWorkinfoToATicket...."


    ''' <summary>
    ''' Work-info variant for tickets assigned to the caller's groups, and the template for the next
    ''' thirteen methods, which differ only in which 350 method they call. Callers read the outcome
    ''' afterwards through whatever ImpostaValoriDiErrore and ImpostaValoriChiamata set, since the
    ''' Sub returns nothing.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketAssignedToMyGroups(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        ' Lazy one-time fill: the check is on the reduced version only, and the cache is not keyed
        ' by server or database, so later calls on the same instance with a different NomeServer
        ' or NomeDataBase reuse the first value.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is looked up with the same server and database the request will
            ' use; if it comes back Nothing, the Major access on the next line throws
            ' NullReferenceException.
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The local variable named SP shadows the class name, so every SP.Member below refers to
        ' this new instance, not to the enclosing class. A new instance is made on each call,
        ' carrying the stored connection timeout.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' All nine arguments go through positionally in the delegate's order; with Option Strict
        ' Off at the top, a type mismatch here is converted at run time instead of being rejected
        ' at compile time.
        SP.SPAddAWorkinfoToATicketAssignedToMyGroups350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        ' Read only after the delegate returns, so the error flag, description and number reflect
        ' this call's outcome on the fresh instance.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        ' The year and number come from the delegate's properties, not from the AnnoRiferimento
        ' and NumeroChiamata arguments, so whatever values the delegate holds after the call are
        ' the ones passed on.
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Same sequence for tickets assigned to the caller personally; any change to the caching or
    ''' result hand-off has to be repeated in every sibling method.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketAssignedToMe(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The SP35 instance is not kept by this method; after End Sub, only what was passed to the
        ' two Imposta calls remains reachable from here.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        SP.SPAddAWorkinfoToATicketAssignedToMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        ' Error values are passed before the ticket values, the same order used in every method of
        ' this class.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets the caller created; only the delegate call differs from the groups
    ''' template.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketCreatedByMe(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        ' When another method on this instance already filled the version, this block is skipped
        ' and no version lookup reaches the database.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' TestoWorkInfo and SwPublic are forwarded as given; this layer does no test for empty or
        ' Nothing text.
        SP.SPAddAWorkinfoToATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for the WhereWelteRiaTheContact case, called by that name on the delegate.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketWhereWelteRiaTheContact(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' SwTestaDirittiEsecuzione is passed through untouched; no rights test is made at this
        ' layer, whatever the flag's value.
        SP.SPAddAWorkinfoToATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        ' As in the other work-info methods, the ticket values come from the delegate's state
        ' after the call, not from the arguments.
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets shared with the caller.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketSharedWithMe(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' SIDOrganizzazione and SIDTipoChiamata are forwarded even when they equal Guid.Empty; no
        ' filtering happens before the delegate.
        SP.SPAddAWorkinfoToATicketSharedWithMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        ' The ticket year and number are handed over even when the error values from the previous
        ' line report a failure; no branch skips them.
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub


    ''' <summary>
    ''' Variant for tickets on an enterprise service the caller is connected with.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The timeout stored on this instance is the only setting copied to the new SP35 object;
        ' server and database names travel as call arguments instead.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        SP.SPAddAWorkinfoToATicketOnAnEnterpriseServiceImConnectedWith350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on an enterprise service the caller owns.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' AnnoRiferimento is a Short, so the year argument is limited to -32768 through 32767,
        ' while NumeroChiamata is a full Integer.
        SP.SPAddAWorkinfoToATicketOnAnEnterpriseServiceIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on a workstation the caller assists.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAWorkstationIAssist(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Positional order must match the delegate's parameter list, because several adjacent
        ' parameters share a type and a swap would still compile.
        SP.SPAddAWorkinfoToATicketOnAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on a workstation the caller owns.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAWorkstationIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The delegate call is synchronous from this method's view; the Imposta calls that follow
        ' run only after it returns or throws.
        SP.SPAddAWorkinfoToATicketOnAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on a hardware object the caller assists.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' If this call throws, the two Imposta calls below are never reached, so the values they
        ' set remain as left by any earlier call.
        SP.SPAddAWorkinfoToATicketOnAnHardwareObjectIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on a hardware object the caller owns.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Arguments pass through without conversion here, apart from the late conversion Option
        ' Strict Off allows.
        SP.SPAddAWorkinfoToATicketOnAnHardwareObjectIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on a hardware object inside a workstation the caller assists.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The method name differs from the hardware-object variant only by the InAWorkstation
        ' part, so care is needed to keep each wrapper paired with its own delegate.
        SP.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Variant for tickets on a hardware object inside a workstation the caller owns, the last of
    ''' the work-info wrappers.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, TestoWorkInfo As String, SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' This is the same argument list as every other work-info wrapper, so a parameter added to
        ' one 350 method needs adding to its wrapper signature too.
        SP.SPAddAWorkinfoToATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkInfo, SwPublic)
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)
    End Sub

#End Region

#End Region

#End Region


#Region "SP"

#Region "Calls"

    ''' <summary>
    ''' Public ticket-creation wrapper for hardware objects in workstations the caller owns; it
    ''' takes 35 arguments and forwards them in declared order to the matching 350_ASYNC method. It
    ''' has no AnnoRiferimento or NumeroChiamata parameters, so the ticket identity can only come
    ''' back through the delegate's properties.
    ''' </summary>
    Public Sub SPCreateATicketOnHardwareObjectsInWorkstationsIOwn_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                           SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, TipoOggetto As TipoOggettoChiamata, SIDOggetto As System.Guid,
                           SIDPostazioneContatto As System.Guid, NomeContattoAlternativo As String, TelefonoContattoAlternativo As String,
                           EMailContattoAlternativo As String, IndirizzoContattoAlternativo As String, NoteContattoAlternativo As String,
                           SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid, TitoloProblema As String,
                           NoteProblema As String, SIDFornitoreSupporto As System.Guid, SIDContratto As System.Guid, SIDCopertura As System.Guid,
                           SIDPriorità As System.Guid, CodiceChiamataEsterna As String, DataScadenzaAttività As DateTime, SIDTipoGruppoSupporto1 As System.Guid,
                           SIDTipoGruppoSupporto2 As System.Guid, SIDGruppoSupporto As System.Guid, SIDFlag1 As System.Guid, NoteFlag1 As String, SIDFlag2 As System.Guid,
                           NoteFlag2 As String, SIDFlag3 As System.Guid, NoteFlag3 As String, XMLCondivisioni As XElement, XMLDocumenti As XElement)

        ' Shares the same version cache as the work-info wrappers, so whichever method runs first
        ' on the instance fills it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' XMLCondivisioni and XMLDocumenti are XElement references, so the delegate receives the
        ' caller's own objects. DataScadenzaAttività is a DateTime value type, so a caller passing
        ' Nothing sends DateTime.MinValue.
        SP.SPCreateATicketOnHardwareObjectsInWorkstationsIOwn350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione,
            SIDOrganizzazione, SIDTipoChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,
            EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema,
            NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, SIDTipoGruppoSupporto1,
            SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, XMLCondivisioni, XMLDocumenti)

        ' Read as soon as the _ASYNC call returns; the values are whatever the SP35 instance holds
        ' at that moment.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        ' With no year or number among the inputs, these two values read from the delegate are the
        ' only ticket identity this method passes on.
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Creation wrapper for hardware objects the caller owns, without the workstation qualifier;
    ''' its body matches the one above apart from the delegate name.
    ''' </summary>
    Public Sub SPCreateATicketOnHardwareObjectsIOwn_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                           SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, TipoOggetto As TipoOggettoChiamata, SIDOggetto As System.Guid,
                           SIDPostazioneContatto As System.Guid, NomeContattoAlternativo As String, TelefonoContattoAlternativo As String,
                           EMailContattoAlternativo As String, IndirizzoContattoAlternativo As String, NoteContattoAlternativo As String,
                           SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid, TitoloProblema As String,
                           NoteProblema As String, SIDFornitoreSupporto As System.Guid, SIDContratto As System.Guid, SIDCopertura As System.Guid,
                           SIDPriorità As System.Guid, CodiceChiamataEsterna As String, DataScadenzaAttività As DateTime, SIDTipoGruppoSupporto1 As System.Guid,
                           SIDTipoGruppoSupporto2 As System.Guid, SIDGruppoSupporto As System.Guid, SIDFlag1 As System.Guid, NoteFlag1 As String, SIDFlag2 As System.Guid,
                           NoteFlag2 As String, SIDFlag3 As System.Guid, NoteFlag3 As String, XMLCondivisioni As XElement, XMLDocumenti As XElement)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' TipoOggetto, of enum type TipoOggettoChiamata, and SIDOggetto are forwarded as a pair
        ' with no check that they agree.
        SP.SPCreateATicketOnHardwareObjectsIOwn350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione,
            SIDOrganizzazione, SIDTipoChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,
            EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema,
            NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, SIDTipoGruppoSupporto1,
            SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, XMLCondivisioni, XMLDocumenti)

        ' Error values are passed before the ticket values here too.
        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Creation wrapper for hardware objects in workstations the caller assists.
    ''' </summary>
    Public Sub SPCreateATicketOnHardwareObjectsInWorkstationsIAssist_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                           SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, TipoOggetto As TipoOggettoChiamata, SIDOggetto As System.Guid,
                           SIDPostazioneContatto As System.Guid, NomeContattoAlternativo As String, TelefonoContattoAlternativo As String,
                           EMailContattoAlternativo As String, IndirizzoContattoAlternativo As String, NoteContattoAlternativo As String,
                           SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid, TitoloProblema As String,
                           NoteProblema As String, SIDFornitoreSupporto As System.Guid, SIDContratto As System.Guid, SIDCopertura As System.Guid,
                           SIDPriorità As System.Guid, CodiceChiamataEsterna As String, DataScadenzaAttività As DateTime, SIDTipoGruppoSupporto1 As System.Guid,
                           SIDTipoGruppoSupporto2 As System.Guid, SIDGruppoSupporto As System.Guid, SIDFlag1 As System.Guid, NoteFlag1 As String, SIDFlag2 As System.Guid,
                           NoteFlag2 As String, SIDFlag3 As System.Guid, NoteFlag3 As String, XMLCondivisioni As XElement, XMLDocumenti As XElement)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The three SIDTipoProblema, SIDTipoGruppoSupporto and SIDFlag groups are adjacent Guid
        ' parameters, so their positions must stay matched to the delegate's signature.
        SP.SPCreateATicketOnHardwareObjectsInWorkstationsIAssist350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione,
            SIDOrganizzazione, SIDTipoChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,
            EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema,
            NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, SIDTipoGruppoSupporto1,
            SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, XMLCondivisioni, XMLDocumenti)

        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Creation wrapper for hardware objects the caller assists, the last of the four creation
    ''' variants.
    ''' </summary>
    Public Sub SPCreateATicketOnHardwareObjectsIAssist_ASYNC(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                           SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid, TipoOggetto As TipoOggettoChiamata, SIDOggetto As System.Guid,
                           SIDPostazioneContatto As System.Guid, NomeContattoAlternativo As String, TelefonoContattoAlternativo As String,
                           EMailContattoAlternativo As String, IndirizzoContattoAlternativo As String, NoteContattoAlternativo As String,
                           SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid, TitoloProblema As String,
                           NoteProblema As String, SIDFornitoreSupporto As System.Guid, SIDContratto As System.Guid, SIDCopertura As System.Guid,
                           SIDPriorità As System.Guid, CodiceChiamataEsterna As String, DataScadenzaAttività As DateTime, SIDTipoGruppoSupporto1 As System.Guid,
                           SIDTipoGruppoSupporto2 As System.Guid, SIDGruppoSupporto As System.Guid, SIDFlag1 As System.Guid, NoteFlag1 As String, SIDFlag2 As System.Guid,
                           NoteFlag2 As String, SIDFlag3 As System.Guid, NoteFlag3 As String, XMLCondivisioni As XElement, XMLDocumenti As XElement)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The NoteFlag strings and the other text arguments are forwarded as given; empty or
        ' Nothing values are not replaced at this layer.
        SP.SPCreateATicketOnHardwareObjectsIAssist350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione,
            SIDOrganizzazione, SIDTipoChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,
            EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema,
            NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, SIDTipoGruppoSupporto1,
            SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, XMLCondivisioni, XMLDocumenti)

        Me.ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        ' Ticket year and number from the delegate are handed on after the error values, closing
        ' the same sequence as every other method here.
        Me.ImpostaValoriChiamata(SP.AnnoRiferimento, SP.NumeroChiamata)

    End Sub

#End Region

#End Region

End Class
