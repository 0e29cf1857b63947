' Public entry points that create or modify, delete, and grant or revoke authorizations on
' problem-type records at up to three levels. Each level is identified by the organization Guid
' plus the Guids of every level above it. Every method follows the same order of steps. It fills
' the database version fields if they are still empty, builds a fresh SP35 with the class's
' connection timeout, and passes its arguments unchanged, in the same order, to the SP35 method of
' the same name with 350 appended. It then copies that instance's error flag, description and
' number into this class through ImpostaValoriDiErrore. The version fields and the timeout are the
' only state these methods share.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic

Partial Public Class SP
#Region "Interfaccia Pubblica Classe"

#Region "TipiProblema"
    ''' <summary>
    ''' Creates or modifies the second-level problem type identified by SIDOrganizzazione,
    ''' SIDTipoProblema1 and SIDTipoProblema2, with its description, notes and switches. The method
    ''' takes twenty-six arguments and passes them all by position. Eighteen of them, from
    ''' SwDisabled onward, are consecutive Booleans. If a parameter here is reordered without the
    ''' same change to the SP35 call, Option Strict still compiles it and two flags are silently
    ''' swapped.
    ''' </summary>
    Public Sub SPTipoProblema2CreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal DescrizioneTipoProblema2 As String, ByVal SwDisabled As Boolean, ByVal SwUtilizzabileSenzaFornitoreEContratto As Boolean, ByVal SwUtilizzabileConFornitoreEContratto As Boolean, ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, ByVal SwIlTicketRichiedeApprovazioneEsplicita As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean, ByVal SwAutorizzatoPerServiziEnterprise As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerPostazioni As Boolean, ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerOggettiHardware As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean, ByVal NoteTipoProblema2 As String)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Runs only while the reduced version is still Nothing, so the database version is
            ' looked up once. The two fields are then reused by every later method in this file,
            ' whichever server and database those later calls name.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Builds a new SP35 for every call, taking the class's connection timeout, so the error
        ' values read below come only from this call.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' The argument list mirrors this method's own signature one to one; the only additions are
        ' the 350 suffix on the target name and the SP35 instance it runs on.
        myStoredProcedure.SPTipoProblema2CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, DescrizioneTipoProblema2, SwDisabled, SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, SwIlTicketRichiedeApprovazioneEsplicita, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, SwAutorizzatoPerServiziEnterprise, SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers, SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService, SwAutorizzatoPerPostazioni, SwAutorizzatoPerPostazioniOggettiHardwareContenuti, SwAutorizzatoPerPostazioniConsentiAperturaAllUsers, SwAutorizzatoPerPostazioniConsentiAperturaSelfService, SwAutorizzatoPerOggettiHardware, SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers, SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService, NoteTipoProblema2)
        ' Reached only if the forwarded call returns normally; there is no Try block, so an
        ' exception goes straight to the caller and no error values are copied. Otherwise this is
        ' the only route by which callers of this class see the outcome, because the SP35 instance
        ' is dropped when the method ends.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Third-level counterpart of the method above, keyed by SIDTipoProblema1, SIDTipoProblema2 and
    ''' SIDTipoProblema3 within SIDOrganizzazione. Besides the same switches, it takes two selection
    ''' switches and seven Guids for predefined values used when a call is opened. Four of those
    ''' Guids name supplier, contract, priority and coverage; three name two support-group type
    ''' levels and the group. These form consecutive runs of four and three Guids, so a positional
    ''' mismatch would compile and store an identifier under the wrong role. Guid is a value type,
    ''' so none of them can be Nothing.
    ''' </summary>
    Public Sub SPTipoProblema3CreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal DescrizioneTipoProblema3 As String, ByVal SwDisabled As Boolean, ByVal SwUtilizzabileSenzaFornitoreEContratto As Boolean, ByVal SwUtilizzabileConFornitoreEContratto As Boolean, ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean, ByVal SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata As Boolean, ByVal SIDFornitoreSupportoPredefinitoAperturaChiamata As Guid, ByVal SIDContrattoPredefinitoAperturaChiamata As Guid, ByVal SIDPrioritàPredefinitoAperturaChiamata As Guid, ByVal SIDCoperturaPredefinitoAperturaChiamata As Guid, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean, ByVal SwIlTicketRichiedeApprovazioneEsplicita As Boolean, ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean, ByVal SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata As Boolean, ByVal SIDTipoGruppoSupporto1PredefinitoAperturaChiamata As Guid, ByVal SIDTipoGruppoSupporto2PredefinitoAperturaChiamata As Guid, ByVal SIDGruppoSupportoPredefinitoAperturaChiamata As Guid, ByVal SwAutorizzatoPerServiziEnterprise As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerPostazioni As Boolean, ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean, ByVal SwAutorizzatoPerOggettiHardware As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean, ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean, ByVal NoteTipoProblema3 As String)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Uses NomeServer and NomeDataBase of this call only if no earlier call in this class
            ' has already filled the version fields.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' In this file the full and reduced versions are always assigned together, one right
            ' after the other.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The timeout is read from the class each time, so a change to ConnectionTimeOut_internal
        ' affects the next call of any method here.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Thirty-six arguments go across in signature order; the seven predefined Guids follow
        ' their matching selection switches exactly as declared above.
        myStoredProcedure.SPTipoProblema3CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, DescrizioneTipoProblema3, SwDisabled, SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata, SIDFornitoreSupportoPredefinitoAperturaChiamata, SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata, SIDCoperturaPredefinitoAperturaChiamata, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, SwIlTicketRichiedeApprovazioneEsplicita, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata, SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, SIDGruppoSupportoPredefinitoAperturaChiamata, SwAutorizzatoPerServiziEnterprise, SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers, SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService, SwAutorizzatoPerPostazioni, SwAutorizzatoPerPostazioniOggettiHardwareContenuti, SwAutorizzatoPerPostazioniConsentiAperturaAllUsers, SwAutorizzatoPerPostazioniConsentiAperturaSelfService, SwAutorizzatoPerOggettiHardware, SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers, SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService, NoteTipoProblema3)
        ' Copies the outcome even when the forwarded call reports a failure through its properties
        ' rather than by throwing.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Deletes a first-level problem type, passing only Organizzazione and TipoProblema1 and no
    ''' lower-level identifiers. Unlike the create methods, the parameters are named Server and
    ''' DataBase, but they drive the version lookup in the same way.
    ''' </summary>
    Public Sub SPTipoProblema1Elimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Looks up the version only on first use; later calls skip straight to forwarding.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A fresh SP35 again, so the outcome of a delete is never mixed with that of an earlier
        ' create or authorization call.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' The five arguments keep their order: connection target, rights-check switch, then the
        ' organization and level-one Guids.
        myStoredProcedure.SPTipoProblema1Elimina350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1)
        ' Callers must read the error values from this class after the call, not from the SP35
        ' instance, which is no longer reachable.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Deletes a second-level problem type. It forwards both the parent TipoProblema1 and
    ''' TipoProblema2, so the same ancestor chain used at creation has to be supplied.
    ''' </summary>
    Public Sub SPTipoProblema2Elimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy version lookup as above.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The rest of the method is identical to the first-level delete except for one extra Guid.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Passes TipoProblema1 before TipoProblema2. Both are Guids, so swapping them would still
        ' compile.
        myStoredProcedure.SPTipoProblema2Elimina350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2)
        ' Hands on this call's error flag, description and number.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Deletes a third-level problem type identified by the full chain of organization and three
    ''' problem-type Guids.
    ''' </summary>
    Public Sub SPTipoProblema3Elimina(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version lookup happens here only if no earlier call has filled the fields.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A new SP35 with the shared timeout.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Forwards the three level Guids in top-down order, matching the declared parameters.
        myStoredProcedure.SPTipoProblema3Elimina350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3)
        ' The error state reflects only this delete.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Grants a first-level problem type an authorized combination of supplier, contract and
    ''' coverage. The removal method below takes exactly the same arguments, so a grant can be
    ''' undone by passing the same values.
    ''' </summary>
    Public Sub SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Fetches the full version the first time any method of this file runs.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Constructed per call, like every other method here.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Fornitore, Contratto and Copertura follow the problem-type Guid in that order. All three
        ' are Guids, so their order is enforced by nothing but position.
        myStoredProcedure.SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Fornitore, Contratto, Copertura)
        ' The outcome of the grant becomes readable through this class.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Second-level version of the coverage grant, adding TipoProblema2 after TipoProblema1.
    ''' </summary>
    Public Sub SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Runs only on the first call that finds the reduced version still Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' New SP35 instance for this grant.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments, with the problem-type chain before the supplier, contract and coverage
        ' triple.
        myStoredProcedure.SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Fornitore, Contratto, Copertura)
        ' Copies the grant's outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Third-level version of the coverage grant, taking the full three-level chain before the
    ''' triple.
    ''' </summary>
    Public Sub SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version lookup on first use only.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Fresh SP35 with the current timeout value.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Ten arguments forwarded; six of the last seven are consecutive Guids.
        myStoredProcedure.SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Fornitore, Contratto, Copertura)
        ' Copies the error values before the local instance goes out of scope.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Revokes a supplier, contract and coverage combination from a first-level type, taking the
    ''' same arguments as the matching grant.
    ''' </summary>
    Public Sub SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Fetches the version once.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A new instance keeps the revoke's error state separate from any earlier grant.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Forwards the same argument order as the matching grant.
        myStoredProcedure.SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Fornitore, Contratto, Copertura)
        ' The outcome of the removal is copied here.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Second-level revoke of a coverage combination.
    ''' </summary>
    Public Sub SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Reuses the cached version if one exists.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments, in the same order as the second-level coverage grant.
        myStoredProcedure.SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Fornitore, Contratto, Copertura)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Third-level revoke of a coverage combination, taking the same ten arguments as the
    ''' third-level grant.
    ''' </summary>
    Public Sub SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Fetched only when the reduced version is still empty.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Forwards the full chain and the triple unchanged.
        myStoredProcedure.SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Fornitore, Contratto, Copertura)
        ' Sets this class's error values from the revoke.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Grants a first-level type an authorized combination of supplier, contract and priority. It
    ''' mirrors the coverage grant, but the last Guid is Priorità instead of Copertura.
    ''' </summary>
    Public Sub SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' First-use version lookup.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' New SP35 for this priority grant.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Forwards Fornitore, Contratto and Priorità after the level-one Guid.
        myStoredProcedure.SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Fornitore, Contratto, Priorità)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Second-level priority grant.
    ''' </summary>
    Public Sub SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version lookup on first use only.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments forwarded in declaration order.
        myStoredProcedure.SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Fornitore, Contratto, Priorità)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Third-level priority grant, taking the complete problem-type chain.
    ''' </summary>
    Public Sub SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The fields are filled here only if still empty.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Ten arguments forwarded unchanged.
        myStoredProcedure.SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Fornitore, Contratto, Priorità)
        ' Copies this grant's error values.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Revokes a supplier, contract and priority combination from a first-level type, taking the
    ''' same arguments as its grant.
    ''' </summary>
    Public Sub SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' First-use version lookup.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Same order as the first-level priority grant.
        myStoredProcedure.SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Fornitore, Contratto, Priorità)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Second-level priority revoke.
    ''' </summary>
    Public Sub SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Reuses any cached version.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments, in the same order as the second-level priority grant.
        myStoredProcedure.SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Fornitore, Contratto, Priorità)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Third-level priority revoke.
    ''' </summary>
    Public Sub SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal Fornitore As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version lookup on first use only.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Forwards the full chain followed by supplier, contract and priority.
        myStoredProcedure.SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Fornitore, Contratto, Priorità)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Authorizes a support group for assignment on a first-level problem type. The group is given
    ''' by two support-group type Guids and the group Guid, so, as with the problem types, its whole
    ''' chain is passed.
    ''' </summary>
    Public Sub SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoGruppoSupporto1 As Guid, ByVal TipoGruppoSupporto2 As Guid, ByVal GruppoSupporto As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' First-use version lookup.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' New SP35 for this authorization.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' After the problem-type Guid come the two group-type levels, then the group, top-down.
        myStoredProcedure.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoGruppoSupporto1, TipoGruppoSupporto2, GruppoSupporto)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Second-level authorization of a support group for assignment.
    ''' </summary>
    Public Sub SPTipoProblema2AggiungiGruppoSupportoAutorizzatoAssegnazione(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoGruppoSupporto1 As Guid, ByVal TipoGruppoSupporto2 As Guid, ByVal GruppoSupporto As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Reuses the cached version if present.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments; the last five are consecutive Guids, so their order rests only on
        ' position.
        myStoredProcedure.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoAssegnazione350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoGruppoSupporto1, TipoGruppoSupporto2, GruppoSupporto)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Third-level authorization of a support group for assignment, taking three problem-type Guids
    ''' and three support-group Guids.
    ''' </summary>
    Public Sub SPTipoProblema3AggiungiGruppoSupportoAutorizzatoAssegnazione(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal TipoGruppoSupporto1 As Guid, ByVal TipoGruppoSupporto2 As Guid, ByVal GruppoSupporto As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version lookup on first use only.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Ten arguments forwarded in declaration order.
        myStoredProcedure.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoAssegnazione350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, TipoGruppoSupporto1, TipoGruppoSupporto2, GruppoSupporto)
        ' Copies the outcome.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Revokes a support group's assignment authorization from a first-level problem type, taking
    ''' the same arguments as the matching grant.
    ''' </summary>
    Public Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoGruppoSupporto1 As Guid, ByVal TipoGruppoSupporto2 As Guid, ByVal GruppoSupporto As Guid)
        'PLEASE NOTE: THIS STORED PROCEDURE IS VERSION (RELEASE) DEPENDENT

        If VersioneRidottaDataBase_internal Is Nothing Then
            ' First-use version lookup.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A fresh SP35, as in every method of this file.
        Dim myStoredProcedure As New SP35(ConnectionTimeOut_internal)
        ' Same argument order as the first-level assignment grant.
        myStoredProcedure.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoGruppoSupporto1, TipoGruppoSupporto2, GruppoSupporto)
        ' The last step, as in every method here: the revoke's outcome becomes readable through
        ' this class.
        ImpostaValoriDiErrore(myStoredProcedure.ErroreProcedura, myStoredProcedure.DescrizioneErrore, myStoredProcedure.NumeroErroreProcedura)
    End Sub

#End Region

#End Region

End Class
