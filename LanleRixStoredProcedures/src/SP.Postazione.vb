' Routes workstation operations (move, create or update, delete, assistant links, change-log
' purge) and the create, update and delete calls for three flag categories to a wrapper matched to
' the database schema version. Each public method first fills the cached fields
' VersioneCompletaDataBase_internal and VersioneRidottaDataBase_internal if the reduced one is
' still Nothing. It then runs a Select Case on the reduced version to pick an SP25, SP30 or SP35
' wrapper and one of its version-suffixed methods. The wrapper is built with this object's
' ConnectionTimeOut_internal and given only the arguments its schema accepts. Its three error
' values are then copied back through ImpostaValoriDiErrore. Because the version is cached on the
' object, the server and database named in the first call decide routing for every later call on
' that object.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Math
Imports System.Data.SqlTypes
Imports System.Xml.Linq

Partial Public Class SP

#Region " Postazione "


    ''' <summary>
    ''' Moves a workstation from the location given by the ...Da identifiers to the one given by the
    ''' ...A identifiers. SwTestaDirittiEsecuzione and CausaleTrasferimento reach the database only
    ''' on schema 3.5.0 and later; older wrappers do not take them.
    ''' </summary>
    Public Sub SPPostazioneSposta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDAreaDa As System.Guid, ByVal SIDSitoDa As System.Guid, ByVal SIDBuildingDa As System.Guid, ByVal SIDPianoDa As System.Guid, ByVal SIDRoomDa As System.Guid, ByVal SIDAreaA As System.Guid, ByVal SIDSitoA As System.Guid, ByVal SIDBuildingA As System.Guid, ByVal SIDPianoA As System.Guid, ByVal SIDRoomA As System.Guid, ByVal SIDPostazione As System.Guid, ByVal CausaleTrasferimento As String)

        ' Only the variable for the chosen branch is assigned. A new wrapper is built on every
        ' call, and nothing from it is kept afterwards except the copied error values.
        Dim TmpSP25 As SP25
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        ' Detects the schema version only once per instance. Every public method repeats this
        ' block, so any of them may be the first call.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is read from the database named by NomeServer and NomeDataBase.
            ' Once cached, it is not read again, so a later call on this object that names a
            ' different server or database still routes by the first one.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Select Case takes the first matching case, so the order is part of the rule. Each "Is <"
        ' case only receives what the earlier cases did not take.
        Select Case VersioneRidottaDataBase_internal
            ' Example: 2.9.4 is less than 3.0.0 and stops here. 3.0.0 is not less, so it moves on
            ' to the range case below.
            Case Is < New Version(3, 0, 0) 'Vecchia SP25
                ' Every wrapper gets this object's ConnectionTimeOut_internal, so a timeout set on
                ' this object applies whichever schema branch runs.
                TmpSP25 = New SP25(Me.ConnectionTimeOut_internal)
                ' The SP25 method has no version suffix. It takes neither SwTestaDirittiEsecuzione
                ' nor CausaleTrasferimento, only the from chain, the to chain and the workstation
                ' identifier.
                TmpSP25.TrasferisciPostazione(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazione)
                ' MyClass calls this class's own ImpostaValoriDiErrore even if a derived class
                ' overrides it.
                MyClass.ImpostaValoriDiErrore(TmpSP25.ErroreProcedura, TmpSP25.DescrizioneErrore, TmpSP25.NumeroErroreProcedura)
            ' The range includes both ends: 3.0.0, 3.0.1 and 3.0.2.
            Case New Version(3, 0, 0) To New Version(3, 0, 2) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' The 300 and 303 methods receive the same argument list in the same order. Only
                ' the target method differs between the two SP30 branches.
                TmpSP30.SPPostazioneSposta300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Reached only by 3.0.3 up to any 3.4.x, because lower versions were taken above.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Example: 3.2.5 is above 3.0.2, so the range case fails. It is below 3.5.0, so it
                ' lands here and calls the 303 method.
                TmpSP30.SPPostazioneSposta303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Every version from 3.5.0 upward, including ones newer than any listed here.
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' The 350 method puts SwTestaDirittiEsecuzione right after the database name and
                ' CausaleTrasferimento after the workstation identifier. Argument positions
                ' therefore differ from the SP30 calls, and a change to one call must not be
                ' copied to the other by position.
                TmpSP35.SPPostazioneSposta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazione, CausaleTrasferimento)
                ' The error values are copied in every branch. After any call, this object's error
                ' state comes from the wrapper that just ran.
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Creates the workstation or updates it if it exists. Each schema wrapper takes a different
    ''' subset of the arguments, and any argument a wrapper does not take is ignored for that
    ''' schema.
    ''' </summary>
    Public Sub SPPostazioneCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SwPublic As Boolean, ByVal Contenitore As Boolean, ByVal SIDTipoPostazione As System.Guid, ByVal MatricolaAziendale As String, ByVal Prefisso As String, ByVal DescrizionePostazione As String, ByVal Ruolo As String, ByVal SwPostazionePredefinita As Boolean, ByVal UtenteDominioAssociato As String, ByVal ImmagineUtente As Byte(), ByVal Telefono As String, ByVal Telefono2 As String, ByVal TelefonoMobile As String, ByVal TelefonoFax As String, ByVal TelefonoAbitazione As String, ByVal TelefonoAbitazione2 As String, ByVal EMail As String, ByVal SIP As String, ByVal Dipartimento As String, ByVal SIDCentroCosto As System.Guid, ByVal SIDCentroSubCosto As System.Guid, ByVal SIDCentroSubSubCosto As System.Guid, ByVal AttivaAssistenza As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal SIDPostazioneManager As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFlag1Postazione As System.Guid, ByVal NoteFlag1Postazione As String, ByVal SIDFlag2Postazione As System.Guid, ByVal NoteFlag2Postazione As String, ByVal SIDFlag3Postazione As System.Guid, ByVal NoteFlag3Postazione As String, ByVal NotePostazione As String, ByVal DataScadenzaElemento As Date, ByVal CustomValues As XElement)

        ' No wrapper is shared between branches. Each branch builds and uses only its own
        ' variable.
        Dim TmpSP25 As SP25
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' This is the same lazy detection as in SPPostazioneSposta. If any earlier method
            ' already cached the version, this block is skipped.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version from 3.5.1 upward, such as 3.5.2 or 3.6.0, is taken by the Case Else
        ' branch.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0) 'Vecchia SP25
                TmpSP25 = New SP25(Me.ConnectionTimeOut_internal)
                ' Below 3.0.0 only the location, identifiers, description, phone and e-mail are
                ' sent.
                TmpSP25.NuovaPostazione(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione, Telefono, EMail)
                MyClass.ImpostaValoriDiErrore(TmpSP25.ErroreProcedura, TmpSP25.DescrizioneErrore, TmpSP25.NumeroErroreProcedura)
            ' At 3.0.0 the SP30 wrapper adds UtenteDominioAssociato and NotePostazione to what
            ' SP25 receives.
            Case New Version(3, 0, 0) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                TmpSP30.SPPostazioneCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione, UtenteDominioAssociato, Telefono, EMail, NotePostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' The 301 call keeps every argument of the 300 call in place and inserts the new ones
            ' between them, so positions shift from SIDPostazione onward.
            Case New Version(3, 0, 1) 'Vecchia SP30 Rivisitata
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' From 3.0.1 on, Contenitore and the extra phone numbers are sent.
                TmpSP30.SPPostazioneCreaOModifica301(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione, UtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, NotePostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Only 3.0.2 exactly matches here. The 302 method keeps the 301 arguments and places
            ' the cost, support and flag values between EMail and NotePostazione.
            Case New Version(3, 0, 2) 'Vecchia SP30 Rivisitata
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' From 3.0.2 on, cost centres, support, priority, coverage and the three flags
                ' with their notes are sent.
                TmpSP30.SPPostazioneCreaOModifica302(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione, UtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, AttivaAssistenza, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione, NotePostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Covers 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                ' Example: 3.3.0 fails the three equality cases and is below 3.5.0, so it reaches
                ' the 303 method. That method takes the same arguments, in the same order, as the
                ' 302 method.
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                TmpSP30.SPPostazioneCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione, UtenteDominioAssociato, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, AttivaAssistenza, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione, NotePostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case New Version(3, 5, 0) 'Vecchia SP35
                ' Contenitore is not passed to either SP35 method, so from 3.5.0 on it has no
                ' effect. SIDTipoPostazione, MatricolaAziendale, Prefisso, Ruolo, Dipartimento,
                ' AttivaAggiornamentoAutomatico, SIDFornitoreSupporto and the two support group
                ' type identifiers are first sent here.
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' The first wrapper to receive SwTestaDirittiEsecuzione, SwPublic, the image
                ' bytes, the manager and the CustomValues element.
                TmpSP35.SPPostazioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, UtenteDominioAssociato, ImmagineUtente, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, AttivaAssistenza, AttivaAggiornamentoAutomatico, SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione, NotePostazione, CustomValues)
                ' SwPostazionePredefinita, SIP and DataScadenzaElemento are not sent on 3.5.0, so
                ' for that exact version their values are ignored.
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                ' The 351 method inserts SwPostazionePredefinita after Ruolo, SIP after EMail and
                ' DataScadenzaElemento before CustomValues. Apart from these, the order matches
                ' the 350 call.
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' From 3.5.1 on, SwPostazionePredefinita, SIP and DataScadenzaElemento are sent.
                TmpSP35.SPPostazioneCreaOModifica351(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, SwPostazionePredefinita, UtenteDominioAssociato, ImmagineUtente, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, SIP, Dipartimento, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, AttivaAssistenza, AttivaAggiornamentoAutomatico, SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione, NotePostazione, DataScadenzaElemento, CustomValues)
                ' This is the same error copy as in the other branches. ImpostaValoriDiErrore
                ' receives the error flag, the description and the number in that order from every
                ' wrapper type.
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Deletes one workstation, located by the full organization-to-room identifier chain.
    ''' </summary>
    Public Sub SPPostazioneElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid)

        ' All three wrapper types are declared because this method has branches for SP25, SP30 and
        ' SP35.
        Dim TmpSP25 As SP25
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' When the version is already cached, NomeServer and NomeDataBase are used here only
            ' as arguments to the wrapper.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Example routing: 2.5.0 goes to SP25, 3.0.0 to the 300 method, 3.0.1 to the 301 method,
        ' 3.0.2 or 3.4.9 to the 302 method, and 3.5.0 or higher to the 350 method.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0) 'Vecchia SP25
                TmpSP25 = New SP25(Me.ConnectionTimeOut_internal)
                ' The SP25 method takes the same organization-to-workstation identifier chain as
                ' the SP30 methods and, like them, no rights flag.
                TmpSP25.EliminaPostazione(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP25.ErroreProcedura, TmpSP25.DescrizioneErrore, TmpSP25.NumeroErroreProcedura)
            ' 3.0.0 and 3.0.1 each have their own wrapper.
            Case New Version(3, 0, 0) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' The 300 and 301 delete methods take identical arguments. Each exact-version case
                ' therefore differs only in the method it calls.
                TmpSP30.SPPostazioneElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case New Version(3, 0, 1) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                TmpSP30.SPPostazioneElimina301(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Covers 3.0.2 up to any 3.4.x; 3.0.3 and later also use the 302 wrapper.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' The identifier chain passed here is identical to the 300 and 301 calls, in the
                ' same order.
                TmpSP30.SPPostazioneElimina302(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Every version from 3.5.0 upward; only this branch forwards SwTestaDirittiEsecuzione.
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' The rights flag sits between the database name and the organization identifier,
                ' so the remaining arguments shift by one position compared with the SP30 calls.
                TmpSP35.SPPostazioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Links an assistant workstation to a manager workstation. There is no SP25 branch.
    ''' </summary>
    Public Sub SPPostazioneAssistenteAggiungi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazioneManager As System.Guid, ByVal SIDPostazioneAssistente As System.Guid)

        ' No SP25 variable is declared, because no branch in this method builds an SP25 wrapper.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Versions are detected here exactly as in the other methods. The cached result is
            ' shared with them.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' No case tests for versions below 3.0.0, so they are not excluded here.
        Select Case VersioneRidottaDataBase_internal
            ' The range case comes first, so 3.0.0, 3.0.1 and 3.0.2 all call the 301 method. None
            ' of them calls a method with a 300 suffix.
            Case New Version(3, 0, 0) To New Version(3, 0, 2) 'Vecchia SP30 Rivisitata
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                TmpSP30.SPPostazioneAssistenteAggiungi301(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazioneManager, SIDPostazioneAssistente)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Also matched by any version below 3.0.0, as well as 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Example: 3.1.0 is above 3.0.2 and below 3.5.0, so the 303 method runs. A
                ' database at 2.5.0 also ends up here, since the range case above does not take
                ' it.
                TmpSP30.SPPostazioneAssistenteAggiungi303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazioneManager, SIDPostazioneAssistente)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' SIDPostazioneManager comes before SIDPostazioneAssistente in every wrapper call,
                ' matching this method's own parameter order.
                TmpSP35.SPPostazioneAssistenteAggiungi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDPostazioneManager, SIDPostazioneAssistente)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Removes the assistant link. Its routing is the same as SPPostazioneAssistenteAggiungi.
    ''' </summary>
    Public Sub SPPostazioneAssistenteRimuovi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazioneManager As System.Guid, ByVal SIDPostazioneAssistente As System.Guid)

        ' Only SP30 and SP35 variables are needed, as in SPPostazioneAssistenteAggiungi.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The cases match SPPostazioneAssistenteAggiungi one for one. A schema therefore removes a
        ' link through the method with the same suffix it used to add it.
        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2) 'Vecchia SP30 Rivisitata
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' The 301 remove method serves 3.0.0, 3.0.1 and 3.0.2 alike, because the range
                ' bounds are inclusive.
                TmpSP30.SPPostazioneAssistenteRimuovi301(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazioneManager, SIDPostazioneAssistente)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Also matched by versions below 3.0.0.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Example: both 3.4.2 and 2.0.0 reach the 303 remove method.
                TmpSP30.SPPostazioneAssistenteRimuovi303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazioneManager, SIDPostazioneAssistente)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione is forwarded only in this branch. The SP30 branches
                ' drop it.
                TmpSP35.SPPostazioneAssistenteRimuovi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDPostazioneManager, SIDPostazioneAssistente)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Purges the change log of one workstation. Only an SP35 wrapper is called. The version is
    ''' still detected and cached, so this call can fill the cache for later methods.
    ''' </summary>
    Public Sub SPPostazioneLogModificheElimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal Postazione As System.Guid)

        ' These parameters are named Server, DataBase, Organizzazione and Postazione rather than
        ' the names used elsewhere. They are still passed to the wrapper in the same order they
        ' are declared.
        Dim Tmp35 As SP35

        If Me.VersioneRidottaDataBase_internal Is Nothing Then
            ' The explicit Me qualifier reaches the same cached fields the other methods read
            ' without it. A version cached here is therefore reused by them.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
        End If

        ' The only case is Case Else, so the SP35 wrapper runs whatever the version is.
        Select Case Me.VersioneRidottaDataBase_internal
            Case Else
                Tmp35 = New SP35(Me.ConnectionTimeOut_internal)
                ' The 350 method is called even for a database whose cached version is below
                ' 3.5.0, because no case test runs.
                Tmp35.SPPostazioneLogModificheElimina350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, Postazione)
                ' The error values come from the single SP35 wrapper built just above.
                MyClass.ImpostaValoriDiErrore(Tmp35.ErroreProcedura, Tmp35.DescrizioneErrore, Tmp35.NumeroErroreProcedura)
        End Select

    End Sub
    ''' <summary>
    ''' Same routing as SPPostazioneLogModificheElimina, but calls the _ASYNC wrapper.
    ''' </summary>
    Public Sub SPPostazioneLogModificheElimina_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal Postazione As System.Guid)

        ' Like the synchronous method, this one declares only an SP35 variable.
        Dim Tmp35 As SP35

        If Me.VersioneRidottaDataBase_internal Is Nothing Then
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(Me.VersioneCompletaDataBase_internal.Major, Me.VersioneCompletaDataBase_internal.Minor, Me.VersioneCompletaDataBase_internal.Build)
        End If

        ' As in the synchronous method, Case Else is the only case, so the cached version never
        ' changes which wrapper method is called.
        Select Case Me.VersioneRidottaDataBase_internal
            Case Else
                Tmp35 = New SP35(Me.ConnectionTimeOut_internal)
                ' This builds its own SP35 instance, separate from any used by the synchronous
                ' method. The two share only the cached version and the error fields written back
                ' on this object.
                Tmp35.SPPostazioneLogModificheElimina350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, Postazione)
                ' The error values are read as soon as the wrapper call returns.
                MyClass.ImpostaValoriDiErrore(Tmp35.ErroreProcedura, Tmp35.DescrizioneErrore, Tmp35.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

#Region " Flag1Postazione "

    ''' <summary>
    ''' Creates or updates a Flag1 category. SwTestaDirittiEsecuzione and SwDisabled are sent only
    ''' on 3.5.0 and later.
    ''' </summary>
    Public Sub SPFlag1PostazioneCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag1Postazione As System.Guid, ByVal DescrizioneFlag1Postazione As String, ByVal SwDisabled As Boolean)

        ' No SP25 variable is needed, because the first case sends every version below 3.5.0 to
        ' SP30.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' There are two branches. An SP30 method with no version suffix takes everything below
        ' 3.5.0, and the 350 method takes the rest. Example: 2.8.0 and 3.4.0 both go to SP30, and
        ' 3.5.1 goes to SP35.
        Select Case VersioneRidottaDataBase_internal
            ' Every version below 3.5.0 uses this one wrapper, including versions below 3.0.0.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Neither SwTestaDirittiEsecuzione nor SwDisabled is passed, so on older schemas
                ' this call cannot mark a category as disabled.
                TmpSP30.SPFlag1PostazioneCreaOModifica(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1Postazione, DescrizioneFlag1Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' SwDisabled is the last argument, after the description. The rights flag sits
                ' right after the database name, as in every SP35 call in this class.
                TmpSP35.SPFlag1PostazioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag1Postazione, DescrizioneFlag1Postazione, SwDisabled)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Deletes a Flag1 category. It keeps separate wrappers for 3.0.0–3.0.2 and for later 3.x
    ''' versions below 3.5.0.
    ''' </summary>
    Public Sub SPFlag1PostazioneElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag1Postazione As System.Guid)

        ' Both wrapper types are declared, but no SP25 branch exists here either.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Example: 3.0.1 matches the range and uses the 300 method. 3.0.3 fails it and, being
        ' below 3.5.0, uses the 303 method. 3.5.0 and later use the 350 method.
        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Only the organization and the category identifier are sent to delete a category.
                ' No description or disabled flag is involved.
                TmpSP30.SPFlag1PostazioneElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Also matched by versions below 3.0.0, as well as 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' The 303 method takes the same two identifiers as the 300 method, in the same
                ' order.
                TmpSP30.SPFlag1PostazioneElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' Only this branch forwards SwTestaDirittiEsecuzione. Below 3.5.0 the value has no
                ' effect.
                TmpSP35.SPFlag1PostazioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag1Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

#Region " Flag2Postazione "

    ''' <summary>
    ''' Routed like SPFlag1PostazioneCreaOModifica. SwDisabled is dropped below 3.5.0.
    ''' </summary>
    Public Sub SPFlag2PostazioneCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag2Postazione As System.Guid, ByVal DescrizioneFlag2Postazione As String, ByVal SwDisabled As Boolean)

        ' The declarations mirror the Flag1 method: SP30 and SP35 only.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Example: 3.4.9 stays on SP30 and 3.5.0 moves to SP35. The thresholds are the same as in
        ' the Flag1 and Flag3 methods, so a change to one needs the same change in the others.
        Select Case VersioneRidottaDataBase_internal
            ' Includes versions below 3.0.0.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' The SP30 method has no version suffix and takes the organization, the Flag2
                ' identifier and the description only.
                TmpSP30.SPFlag2PostazioneCreaOModifica(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2Postazione, DescrizioneFlag2Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' SwDisabled reaches the database only through this call.
                TmpSP35.SPFlag2PostazioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2Postazione, DescrizioneFlag2Postazione, SwDisabled)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Routed like SPFlag1PostazioneElimina.
    ''' </summary>
    Public Sub SPFlag2PostazioneElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag2Postazione As System.Guid)

        ' Routing needs only SP30 and SP35 wrappers.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' 3.0.0 through 3.0.2 use the 300 method, because both range bounds are inclusive.
            Case New Version(3, 0, 0) To New Version(3, 0, 2) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                TmpSP30.SPFlag2PostazioneElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Also matched by versions below 3.0.0.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Example: 3.2.0 passes through the range case and lands here with the 303 method.
                TmpSP30.SPFlag2PostazioneElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' The rights flag is placed after the database name, shifting the two identifiers
                ' by one position compared with the SP30 calls.
                TmpSP35.SPFlag2PostazioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

#Region " Flag3Postazione "

    ''' <summary>
    ''' Routed like SPFlag1PostazioneCreaOModifica. SwDisabled is dropped below 3.5.0.
    ''' </summary>
    Public Sub SPFlag3PostazioneCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag3Postazione As System.Guid, ByVal DescrizioneFlag3Postazione As String, ByVal SwDisabled As Boolean)

        ' Only SP30 and SP35 are used, as in the other flag categories.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Example: 3.0.0 and 3.4.5 both go to the SP30 method, and 3.6.0 goes to SP35 through Case
        ' Else.
        Select Case VersioneRidottaDataBase_internal
            ' Includes versions below 3.0.0.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Only the organization, the Flag3 identifier and the description are sent. The
                ' rights flag and SwDisabled are left out on every schema below 3.5.0.
                TmpSP30.SPFlag3PostazioneCreaOModifica(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3Postazione, DescrizioneFlag3Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' The argument order matches the Flag1 and Flag2 350 calls, with the Flag3
                ' identifier and description in their place.
                TmpSP35.SPFlag3PostazioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag3Postazione, DescrizioneFlag3Postazione, SwDisabled)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Routed like SPFlag1PostazioneElimina.
    ''' </summary>
    Public Sub SPFlag3PostazioneElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag3Postazione As System.Guid)

        ' The declarations match the Flag1 and Flag2 delete methods.
        Dim TmpSP30 As SP30
        Dim TmpSP35 As SP35

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' The inclusive range sends 3.0.0, 3.0.1 and 3.0.2 to the 300 method before the
            ' less-than test below is tried.
            Case New Version(3, 0, 0) To New Version(3, 0, 2) 'Vecchia SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                TmpSP30.SPFlag3PostazioneElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            ' Also matched by versions below 3.0.0.
            Case Is < New Version(3, 5, 0) 'Ultima SP30
                TmpSP30 = New SP30(Me.ConnectionTimeOut_internal)
                ' Example: 3.3.1 and 2.7.0 both reach the 303 method here.
                TmpSP30.SPFlag3PostazioneElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP30.ErroreProcedura, TmpSP30.DescrizioneErrore, TmpSP30.NumeroErroreProcedura)
            Case Else 'Ultima SP35
                TmpSP35 = New SP35(Me.ConnectionTimeOut_internal)
                ' This is the only Flag3 delete call that carries SwTestaDirittiEsecuzione. Its
                ' error values are copied back just like in the SP30 branches.
                TmpSP35.SPFlag3PostazioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag3Postazione)
                MyClass.ImpostaValoriDiErrore(TmpSP35.ErroreProcedura, TmpSP35.DescrizioneErrore, TmpSP35.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

End Class
