' Sends organisation deletion, administrator approval and withdrawal, mail setup, reference-year
' settings, print-template changes, and floor creation and deletion to the helper class for the
' database schema: SP25, SP30 or SP35, and within SP30 to the procedure variant for the exact
' range. Each method reads the schema version on an instance's first call, trims it to major,
' minor and build, and caches it in the same fields VersioneRidottaLetta fills, so whichever
' method runs first fixes the version for all. A new helper is then built with the instance
' timeout, the chosen procedure runs, and its error flag, text and number are copied onto this
' instance. Where a schema has no matching procedure, no helper is created and only an error is
' recorded.
Imports Microsoft.VisualBasic.CompilerServices
Imports LanleRix.Encryption.Cls
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Transactions
Imports LanleRix.Hardware
Imports LanleRix.Common
Imports System.Web
Imports System.Web.UI


Partial Public Class SP


    ''' <summary>
    ''' Deletes an organisation through the procedure matching the schema. SP25 handles versions
    ''' below 3.0.0, SP30 uses its 300, 302 or 303 variant up to 3.4.x, and SP35 handles 3.5.0 and
    ''' later.
    ''' </summary>
    Public Sub SPOrganizzazioneElimina_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid)

        ' The schema version is read only on the first call made through this instance, using that
        ' call's server and database. Every later call reuses the cached value, whatever server or
        ' database it names, so one instance is tied to one database's version.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Major, Minor and Build are copied and Revision is dropped; the full value stays in
            ' VersioneCompletaDataBase_internal.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Cases are tested top to bottom and the first match wins, so each open-ended "Is <" case
        ' depends on the ones above it. Here "Is < 3.5.0" only receives 3.0.3 up to 3.4.x, because
        ' lower versions are taken earlier.
        Select Case VersioneRidottaDataBase_internal

            ' Traced: 2.5.9 stops here and goes to SP25, 3.0.1 takes the range, and 3.0.2 takes
            ' the equality. 3.1.0 and 3.4.9 take the < 3.5.0 case, and 3.5.0 and 4.0.0 reach Case
            ' Else.
            Case Is < New Version(3, 0, 0)
                ' A new helper is built for each call with the shared timeout, so each call works
                ' on a fresh helper object.
                Dim SPMigratore As New SP25(ConnectionTimeOut_internal)
                ' If this call throws, the copy below is skipped and the exception leaves the
                ' method, so the instance still holds the error values from its previous call.
                SPMigratore.EliminaOrganizzazione(Server, DataBase, Organizzazione)
                ' Copies the helper's error flag, description and number onto this instance. It
                ' runs after the call so it carries that call's outcome, and every branch ends
                ' with it so results are reported the same way whichever schema is selected.
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Both bounds are inclusive; with three-part versions this covers exactly 3.0.0 and
            ' 3.0.1.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' The three SP30 procedures take the same server, database and organisation
                ' arguments. Only the suffix chooses the schema variant, so a new schema needs a
                ' new case and method, not new arguments.
                SPMigratore.SPOrganizzazioneElimina300_ASYNC(Server, DataBase, Organizzazione)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Only 3.0.2 gets the 302 procedure; 3.0.3 and later fall through to the next case.
            Case Is = New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneElimina302_ASYNC(Server, DataBase, Organizzazione)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' A 3.0.3 database ends here: it is above 3.0.1, not equal to 3.0.2, and below 3.5.0.
            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneElimina303_ASYNC(Server, DataBase, Organizzazione)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Only the procedure for 3.5.0 and later receives SwTestaDirittiEsecuzione; for older
            ' schemas the flag is not passed on.
            Case Else
                Dim SPMigratore As New SP35(ConnectionTimeOut_internal)
                ' The flag sits between DataBase and Organizzazione, the same place it holds in
                ' this method's own parameters.
                SPMigratore.SPOrganizzazioneElimina350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

        End Select

    End Sub
    ''' <summary>
    ''' Approves a local/global administrator for an organisation, with notes and an expiry date.
    ''' The Select has only Case Else, so every schema version, once read, goes to the 350
    ''' procedure.
    ''' </summary>
    Public Sub SPOrganizzazioneAmministratoreLocaleGlobaleApprova _
(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIDOrganizzazione As System.Guid,
ByVal NomeDominio As String,
ByVal NomeUtente As String,
ByVal NoteApprovazione As String,
ByVal DataScadenzaApprovazione As Date)

        ' No branch depends on the version, yet on an instance's first call this read still runs
        ' and costs one query. Its result then serves every later routed call on the instance.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A new Case for an older schema must go above Case Else, which has to stay last; as
        ' written, the selected value is never compared.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SPMigratore As New SP35(ConnectionTimeOut_internal)
                ' All eight arguments are forwarded in the declared order.
                ' DataScadenzaApprovazione is a non-nullable Date, so Nothing passed for it
                ' arrives as Date's default value rather than as a missing expiry.
                SPMigratore.SPOrganizzazioneAmministratoreLocaleGlobaleApprova350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, NomeDominio, NomeUtente, NoteApprovazione, DataScadenzaApprovazione)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

        End Select

    End Sub
    ''' <summary>
    ''' Withdraws a local/global administrator approval. As with approval, only Case Else is
    ''' present, so every schema version goes to the 350 procedure.
    ''' </summary>
    Public Sub SPOrganizzazioneAmministratoreLocaleGlobaleDisapprova _
(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIDOrganizzazione As System.Guid,
ByVal NomeDominio As String,
ByVal NomeUtente As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SPMigratore As New SP35(ConnectionTimeOut_internal)
                ' The argument list repeats approval's first six values; there is no note or
                ' expiry here.
                SPMigratore.SPOrganizzazioneAmministratoreLocaleGlobaleDisapprova350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, NomeDominio, NomeUtente)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

        End Select

    End Sub
    ''' <summary>
    ''' Stores an organisation's mail settings through the procedure matching the schema. Versions
    ''' 3.0.0 to 3.0.2 use the 300 variant, and later versions below 3.5.0 use the 303 variant.
    ''' </summary>
    Public Sub SPOrganizzazioneConfiguraMail( _
         ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal SIDOrganizzazione As System.Guid, _
         ByVal InviaMailInserimentoCarico As Boolean, _
         ByVal InviaMailInserimentoCaricocomeHTML As Boolean, _
         ByVal IndirizzoMailInserimentoCaricoA As String, _
         ByVal IndirizzoMailInserimentoCaricoCC As String, _
         ByVal IndirizzoMailInserimentoCaricoCCN As String, _
         ByVal TestoFallBackOggettoInserimentoCarico As String, _
         ByVal TestoFallBackMailInserimentoCarico As String, _
         ByVal InviaMailAperturaChiamataAUtente As Boolean, _
         ByVal InviaMailAperturaChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCAperturaChiamataAUtente As String, _
         ByVal IndirizzoCCNAperturaChiamataAUtente As String, _
         ByVal TestoFallBackOggettoAperturaChiamataAUtente As String, _
         ByVal TestoFallBackMailAperturaChiamataAUtente As String, _
         ByVal InviaMailAperturaChiamataAGruppoSupporto As Boolean, _
         ByVal InviaMailAperturaChiamataAGruppoSupportoComeHTML As Boolean, _
         ByVal IndirizzoCCAperturaChiamataAGruppoSupporto As String, _
         ByVal IndirizzoCCNAperturaChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackOggettoAperturaChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackMailAperturaChiamataAGruppoSupporto As String, _
         ByVal InviaMailAnnullamentoChiamataAUtente As Boolean, _
         ByVal InviaMailAnnullamentoChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCAnnullamentoChiamataAUtente As String, _
         ByVal IndirizzoCCNAnnullamentoChiamataAUtente As String, _
         ByVal TestoFallBackOggettoAnnullamentoChiamataAUtente As String, _
         ByVal TestoFallBackMailAnnullamentoChiamataAUtente As String, _
         ByVal InviaMailAnnullamentoChiamataAGruppoSupporto As Boolean, _
         ByVal InviaMailAnnullamentoChiamataAGruppoSupportoComeHTML As Boolean, _
         ByVal IndirizzoCCAnnullamentoChiamataAGruppoSupporto As String, _
         ByVal IndirizzoCCNAnnullamentoChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackOggettoAnnullamentoChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackMailAnnullamentoChiamataAGruppoSupporto As String, _
         ByVal InviaMailAssegnazioneChiamataAUtente As Boolean, _
         ByVal InviaMailAssegnazioneChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCAssegnazioneChiamataAUtente As String, _
         ByVal IndirizzoCCNAssegnazioneChiamataAUtente As String, _
         ByVal TestoFallBackOggettoAssegnazioneChiamataAUtente As String, _
         ByVal TestoFallBackMailAssegnazioneChiamataAUtente As String, _
         ByVal InviaMailAssegnazioneChiamataAOperatore As Boolean, _
         ByVal InviaMailAssegnazioneChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCAssegnazioneChiamataAOperatore As String, _
         ByVal IndirizzoCCNAssegnazioneChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoAssegnazioneChiamataAOperatore As String, _
         ByVal TestoFallBackMailAssegnazioneChiamataAOperatore As String, _
         ByVal InviaMailLavorazioneChiamataAUtente As Boolean, _
         ByVal InviaMailLavorazioneChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCLavorazioneChiamataAUtente As String, _
         ByVal IndirizzoCCNLavorazioneChiamataAUtente As String, _
         ByVal TestoFallBackOggettoLavorazioneChiamataAUtente As String, _
         ByVal TestoFallBackMailLavorazioneChiamataAUtente As String, _
         ByVal InviaMailRiassegnazioneChiamataAGruppoSupporto As Boolean, _
         ByVal InviaMailRiassegnazioneChiamataAGruppoSupportoComeHTML As Boolean, _
         ByVal IndirizzoCCRiassegnazioneChiamataAGruppoSupporto As String, _
         ByVal IndirizzoCCNRiassegnazioneChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackOggettoRiassegnazioneChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackMailRiassegnazioneChiamataAGruppoSupporto As String, _
         ByVal InviaMailRiassegnazioneChiamataAOperatore As Boolean, _
         ByVal InviaMailRiassegnazioneChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCRiassegnazioneChiamataAOperatore As String, _
         ByVal IndirizzoCCNRiassegnazioneChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoRiassegnazioneChiamataAOperatore As String, _
         ByVal TestoFallBackMailRiassegnazioneChiamataAOperatore As String, _
         ByVal InviaMailModificaTipoProblemaChiamataAUtente As Boolean, _
         ByVal InviaMailModificaTipoProblemaChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCModificaTipoProblemaChiamataAUtente As String, _
         ByVal IndirizzoCCNModificaTipoProblemaChiamataAUtente As String, _
         ByVal TestoFallBackOggettoModificaTipoProblemaChiamataAUtente As String, _
         ByVal TestoFallBackMailModificaTipoProblemaChiamataAUtente As String, _
         ByVal InviaMailModificaTipoProblemaChiamataAOperatore As Boolean, _
         ByVal InviaMailModificaTipoProblemaChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCModificaTipoProblemaChiamataAOperatore As String, _
         ByVal IndirizzoCCNModificaTipoProblemaChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoModificaTipoProblemaChiamataAOperatore As String, _
         ByVal TestoFallBackMailModificaTipoProblemaChiamataAOperatore As String, _
         ByVal InviaMailModificaOggettoChiamataAUtente As Boolean, _
         ByVal InviaMailModificaOggettoChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCModificaOggettoChiamataAUtente As String, _
         ByVal IndirizzoCCNModificaOggettoChiamataAUtente As String, _
         ByVal TestoFallBackOggettoModificaOggettoChiamataAUtente As String, _
         ByVal TestoFallBackMailModificaOggettoChiamataAUtente As String, _
         ByVal InviaMailModificaOggettoChiamataAOperatore As Boolean, _
         ByVal InviaMailModificaOggettoChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCModificaOggettoChiamataAOperatore As String, _
         ByVal IndirizzoCCNModificaOggettoChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoModificaOggettoChiamataAOperatore As String, _
         ByVal TestoFallBackMailModificaOggettoChiamataAOperatore As String, _
         ByVal InviaMailModificaContrattoChiamataAUtente As Boolean, _
         ByVal InviaMailModificaContrattoChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCModificaContrattoChiamataAUtente As String, _
         ByVal IndirizzoCCNModificaContrattoChiamataAUtente As String, _
         ByVal TestoFallBackOggettoModificaContrattoChiamataAUtente As String, _
         ByVal TestoFallBackMailModificaContrattoChiamataAUtente As String, _
         ByVal InviaMailModificaContrattoChiamataAOperatore As Boolean, _
         ByVal InviaMailModificaContrattoChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCModificaContrattoChiamataAOperatore As String, _
         ByVal IndirizzoCCNModificaContrattoChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoModificaContrattoChiamataAOperatore As String, _
         ByVal TestoFallBackMailModificaContrattoChiamataAOperatore As String, _
         ByVal InviaMailInserimentoNotaChiamataAUtente As Boolean, _
         ByVal InviaMailInserimentoNotaChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCInserimentoNotaChiamataAUtente As String, _
         ByVal IndirizzoCCNInserimentoNotaChiamataAUtente As String, _
         ByVal TestoFallBackOggettoInserimentoNotaChiamataAUtente As String, _
         ByVal TestoFallBackMailInserimentoNotaChiamataAUtente As String, _
         ByVal InviaMailInserimentoNotaChiamataAOperatore As Boolean, _
         ByVal InviaMailInserimentoNotaChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCInserimentoNotaChiamataAOperatore As String, _
         ByVal IndirizzoCCNInserimentoNotaChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoInserimentoNotaChiamataAOperatore As String, _
         ByVal TestoFallBackMailInserimentoNotaChiamataAOperatore As String, _
         ByVal InviaMailInserimentoDocumentoChiamataAUtente As Boolean, _
         ByVal InviaMailInserimentoDocumentoChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCInserimentoDocumentoChiamataAUtente As String, _
         ByVal IndirizzoCCNInserimentoDocumentoChiamataAUtente As String, _
         ByVal TestoFallBackOggettoInserimentoDocumentoChiamataAUtente As String, _
         ByVal TestoFallBackMailInserimentoDocumentoChiamataAUtente As String, _
         ByVal InviaMailInserimentoDocumentoChiamataAOperatore As Boolean, _
         ByVal InviaMailInserimentoDocumentoChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCInserimentoDocumentoChiamataAOperatore As String, _
         ByVal IndirizzoCCNInserimentoDocumentoChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoInserimentoDocumentoChiamataAOperatore As String, _
         ByVal TestoFallBackMailInserimentoDocumentoChiamataAOperatore As String, _
         ByVal InviaMailSospensioneChiamataAUtente As Boolean, _
         ByVal InviaMailSospensioneChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCSospensioneChiamataAUtente As String, _
         ByVal IndirizzoCCNSospensioneChiamataAUtente As String, _
         ByVal TestoFallBackOggettoSospensioneChiamataAUtente As String, _
         ByVal TestoFallBackMailSospensioneChiamataAUtente As String, _
         ByVal InviaMailRiattivazioneChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCRiattivazioneChiamataAUtente As String, _
         ByVal IndirizzoCCNRiattivazioneChiamataAUtente As String, _
         ByVal TestoFallBackOggettoRiattivazioneChiamataAUtente As String, _
         ByVal TestoFallBackMailRiattivazioneChiamataAUtente As String, _
         ByVal InviaMailSospensioneChiamataAOperatore As Boolean, _
         ByVal InviaMailSospensioneChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCSospensioneChiamataAOperatore As String, _
         ByVal IndirizzoCCNSospensioneChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoSospensioneChiamataAOperatore As String, _
         ByVal TestoFallBackMailSospensioneChiamataAOperatore As String, _
         ByVal InviaMailRiattivazioneChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCRiattivazioneChiamataAOperatore As String, _
         ByVal IndirizzoCCNRiattivazioneChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoRiattivazioneChiamataAOperatore As String, _
         ByVal TestoFallBackMailRiattivazioneChiamataAOperatore As String, _
         ByVal InviaMailChiusuraChiamataAUtente As Boolean, _
         ByVal InviaMailChiusuraChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCChiusuraChiamataAUtente As String, _
         ByVal IndirizzoCCNChiusuraChiamataAUtente As String, _
         ByVal TestoFallBackOggettoChiusuraChiamataAUtente As String, _
         ByVal TestoFallBackMailChiusuraChiamataAUtente As String, _
         ByVal InviaMailChiusuraChiamataAOperatore As Boolean, _
         ByVal InviaMailChiusuraChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCChiusuraChiamataAOperatore As String, _
         ByVal IndirizzoCCNChiusuraChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoChiusuraChiamataAOperatore As String, _
         ByVal TestoFallBackMailChiusuraChiamataAOperatore As String, _
         ByVal InviaMailApprovazioneChiusuraChiamataAOperatore As Boolean, _
         ByVal InviaMailApprovazioneChiusuraChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCApprovazioneChiusuraChiamataAOperatore As String, _
         ByVal IndirizzoCCNApprovazioneChiusuraChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoApprovazioneChiusuraChiamataAOperatore As String, _
         ByVal TestoFallBackMailApprovazioneChiusuraChiamataAOperatore As String, _
         ByVal InviaMailDisapprovazioneChiusuraChiamataAOperatoreComeHTML As Boolean, _
         ByVal IndirizzoCCDisapprovazioneChiusuraChiamataAOperatore As String, _
         ByVal IndirizzoCCNDisapprovazioneChiusuraChiamataAOperatore As String, _
         ByVal TestoFallBackOggettoDisapprovazioneChiusuraChiamataAOperatore As String, _
         ByVal TestoFallBackMailDisapprovazioneChiusuraChiamataAOperatore As String, _
         ByVal InviaMailRiaperturaChiamataAUtente As Boolean, _
         ByVal InviaMailRiaperturaChiamataAUtenteComeHTML As Boolean, _
         ByVal IndirizzoCCRiaperturaChiamataAUtente As String, _
         ByVal IndirizzoCCNRiaperturaChiamataAUtente As String, _
         ByVal TestoFallBackOggettoRiaperturaChiamataAUtente As String, _
         ByVal TestoFallBackMailRiaperturaChiamataAUtente As String, _
         ByVal InviaMailRiaperturaChiamataAGruppoSupporto As Boolean, _
         ByVal InviaMailRiaperturaChiamataAGruppoSupportoComeHTML As Boolean, _
         ByVal IndirizzoCCRiaperturaChiamataAGruppoSupporto As String, _
         ByVal IndirizzoCCNRiaperturaChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackOggettoRiaperturaChiamataAGruppoSupporto As String, _
         ByVal TestoFallBackMailRiaperturaChiamataAGruppoSupporto As String, _
         ByVal StringaFallBackFormatoNumericoPerMail As String, _
         ByVal StringaFallBackFormatoDataPerMail As String)

        ' Same one-time version read as in the other methods; the first server and database seen
        ' by this instance decide the branch.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Traced: 3.0.0 and 3.0.2 take the 300 call, 3.0.3 and 3.4.1 take the 303 call, and 3.5.0
        ' or 3.6.0 only record the error.
        Select Case VersioneRidottaDataBase_internal

            ' Inclusive range: 3.0.0, 3.0.1 and 3.0.2 all use the 300 procedure.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' The 300 call takes ten positional arguments. They are server, database and
                ' organisation, then the two insertion-charge flags, the To address, the subject
                ' and body fallback texts, and the number and date format strings. Several
                ' neighbours share a type, so swapping the two texts or the two format strings
                ' would compile and put each in the other's place.
                SPMigratore.SPOrganizzazioneConfiguraMail300(Server, DataBase, SIDOrganizzazione, InviaMailInserimentoCarico, InviaMailInserimentoCaricocomeHTML, IndirizzoMailInserimentoCaricoA, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico, StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Reached only when the range above does not match, so 3.0.0 to 3.0.2 never get here;
            ' 3.0.3 up to 3.4.x use the 303 procedure.
            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' The argument list and order are identical to the 300 call; a change to either
                ' list must be matched in the other to keep the two schemas in step.
                SPMigratore.SPOrganizzazioneConfiguraMail303(Server, DataBase, SIDOrganizzazione, InviaMailInserimentoCarico, InviaMailInserimentoCaricocomeHTML, IndirizzoMailInserimentoCaricoA, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico, StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' Nothing reaches the database; the error flag, the message from My.Resources and
                ' number 0 are the whole result. A caller that does not check the error state will
                ' not notice that the settings were left unsaved.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub
    ''' <summary>
    ''' Sets the reference year by hand. NuovoAnno is handed over as is: to SP25 below 3.0.0, to the
    ''' 300 variant for 3.0.0 to 3.0.2, and to the 303 variant up to 3.4.x.
    ''' </summary>
    Public Sub SPOrganizzazioneModificaAnnoRiferimentoManuale( _
         ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal Organizzazione As System.Guid, _
         ByVal NuovoAnno As Integer)


        ' Same first-call read; once an earlier call on this instance has filled the field, this
        ' method makes no version query.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Traced: 2.5.9 goes to SP25, and 3.0.0 to 3.0.2 go to the 300 call. 3.0.3 up to 3.4.x
            ' go to the 303 call, and 3.5.0 on goes to the error branch.
            Case Is < New Version(3, 0, 0)
                Dim SPMigratore As New SP25(ConnectionTimeOut_internal)
                ' SP25 uses a shorter name without the SPOrganizzazione prefix, but the four
                ' arguments keep the same order as in the SP30 calls.
                SPMigratore.ModificaAnnoRiferimentoManuale(Server, DataBase, Organizzazione, NuovoAnno)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneModificaAnnoRiferimentoManuale300(Server, DataBase, Organizzazione, NuovoAnno)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneModificaAnnoRiferimentoManuale303(Server, DataBase, Organizzazione, NuovoAnno)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' As in the mail setup, only the recorded error tells the caller that the year was
                ' not changed.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub
    ''' <summary>
    ''' Turns the automatic change of the reference year on or off. It uses the same version split
    ''' as the manual setter above.
    ''' </summary>
    Public Sub SPOrganizzazioneModificaAutomatismoAnnoRiferimento( _
         ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal Organizzazione As System.Guid, _
         ByVal ModificaAnnoRiferimentoAutomaticamente As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case Is < New Version(3, 0, 0)
                Dim SPMigratore As New SP25(ConnectionTimeOut_internal)
                ' Both True and False are sent to the procedure unchanged; this method has no
                ' value that means "leave the setting as it is".
                SPMigratore.ModificaAutomatismoAnnoRiferimento(Server, DataBase, Organizzazione, ModificaAnnoRiferimentoAutomaticamente)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Inclusive range, as in the manual-year method: 3.0.0, 3.0.1 and 3.0.2 land here.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneModificaAutomatismoAnnoRiferimento300(Server, DataBase, Organizzazione, ModificaAnnoRiferimentoAutomaticamente)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' A 3.0.3 to 3.4.x database reaches this case only after the range above fails.
            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneModificaAutomatismoAnnoRiferimento303(Server, DataBase, Organizzazione, ModificaAnnoRiferimentoAutomaticamente)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' From 3.5.0 on this path makes no database call. Callers recognise it by the flag
                ' and the message from My.Resources, since the number is 0.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub
    ''' <summary>
    ''' Sets the call print template and whether it is locked. Below 3.0.0 the work goes to SP25's
    ''' ImpostaModuloStampaPredefinito, which takes the same arguments under a different name.
    ''' </summary>
    Public Sub SPOrganizzazioneModuloStampaChiamateModifica( _
         ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal SIDOrganizzazione As System.Guid, _
         ByVal SIDModuloStampaChiamate As System.Guid, _
         ByVal ModuloStampaChiamateBloccato As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Traced: 2.9.0 goes to ImpostaModuloStampaPredefinito on SP25, 3.0.1 to the 300 call,
            ' 3.3.0 to the 303 call, and 3.5.0 only records the error.
            Case Is < New Version(3, 0, 0)
                Dim SPMigratore As New SP25(ConnectionTimeOut_internal)
                SPMigratore.ImpostaModuloStampaPredefinito(Server, DataBase, SIDOrganizzazione, SIDModuloStampaChiamate, ModuloStampaChiamateBloccato)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' Organisation and template are GUIDs passed side by side. Swapping them compiles
                ' and sends each in the other's place, and it would do so in all three branches
                ' alike.
                SPMigratore.SPOrganizzazioneModuloStampaChiamateModifica300(Server, DataBase, SIDOrganizzazione, SIDModuloStampaChiamate, ModuloStampaChiamateBloccato)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneModuloStampaChiamateModifica303(Server, DataBase, SIDOrganizzazione, SIDModuloStampaChiamate, ModuloStampaChiamateBloccato)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' No helper is built on this path, so the error values come from this line alone.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub
    ''' <summary>
    ''' Sets the hardware print template and whether it is locked. From 3.0.0 it follows the same
    ''' split as the call print template.
    ''' </summary>
    Public Sub SPOrganizzazioneModuloStampaHardwareModifica( _
         ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal SIDOrganizzazione As System.Guid, _
         ByVal SIDModuloStampaHardware As System.Guid, _
         ByVal ModuloStampaHardwareBloccato As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal


            ' Inclusive range: 3.0.0, 3.0.1 and 3.0.2 use the 300 procedure.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' Same five-argument shape as the call-template method: server, database,
                ' organisation, template and lock flag.
                SPMigratore.SPOrganizzazioneModuloStampaHardwareModifica300(Server, DataBase, SIDOrganizzazione, SIDModuloStampaHardware, ModuloStampaHardwareBloccato)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Reached only when the range above does not match; 3.0.3 up to 3.4.x use the 303
            ' procedure.
            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPOrganizzazioneModuloStampaHardwareModifica303(Server, DataBase, SIDOrganizzazione, SIDModuloStampaHardware, ModuloStampaHardwareBloccato)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' From 3.5.0 on, the recorded error is the whole result and no database call is
                ' made.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub
    ''' <summary>
    ''' Creates or modifies a floor, keyed by the organisation, area, site, building and floor IDs
    ''' together. The same key chain is passed to every version's procedure.
    ''' </summary>
    Public Sub SPPianoCreaOModifica _
(ByVal NomeServer As String,
ByVal NomeDataBase As String,
ByVal SwTestaDirittiEsecuzione As Boolean,
ByVal SIDOrganizzazione As System.Guid,
ByVal SIDArea As System.Guid,
ByVal SIDSito As System.Guid,
ByVal SIDBuilding As System.Guid,
ByVal SIDPiano As System.Guid,
ByVal DescrizionePiano As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Traced: 2.5.9 goes to SP25.NuovoPiano, 3.0.2 to the 300 call, 3.0.3 to the 303 call,
            ' and 3.5.0 to the 350 call with the flag.
            Case Is < New Version(3, 0, 0)
                Dim SPMigratore As New SP25(ConnectionTimeOut_internal)
                ' SP25's NuovoPiano takes the same seven values in the same order as the SP30
                ' calls, without the execution-rights flag.
                SPMigratore.NuovoPiano(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, DescrizionePiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' Five GUIDs follow one another, and the compiler cannot catch a swapped area,
                ' site or building. Every branch keeps the order organisation, area, site,
                ' building, floor.
                SPMigratore.SPPianoCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, DescrizionePiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                ' The 303 procedure receives exactly what the 300 one does; the split only selects
                ' the schema variant.
                SPMigratore.SPPianoCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, DescrizionePiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' Only the 3.5.0-and-later procedure receives SwTestaDirittiEsecuzione.
            Case Else
                Dim SPMigratore As New SP35(ConnectionTimeOut_internal)
                ' The flag is the third argument, ahead of the ID chain, matching this method's
                ' parameter order.
                SPMigratore.SPPianoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, DescrizionePiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

        End Select

    End Sub
    ''' <summary>
    ''' Deletes a floor identified by the full organisation, area, site and building chain. It uses
    ''' the same four-way version split as creation.
    ''' </summary>
    Public Sub SPPianoElimina(ByVal NomeServer As String, _
                                ByVal NomeDataBase As String, _
                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                ByVal SIDOrganizzazione As System.Guid, _
                                ByVal SIDArea As System.Guid, _
                                ByVal SIDSito As System.Guid, _
                                 ByVal SIDBuilding As System.Guid, _
                                ByVal SIDPiano As System.Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Traced: 2.5.9 goes to SP25.EliminaPiano, 3.0.0 to 3.0.2 to the 300 call, 3.0.3 to
            ' 3.4.x to the 303 call, and 3.5.0 on to the 350 call.
            Case Is < New Version(3, 0, 0)
                Dim SPMigratore As New SP25(ConnectionTimeOut_internal)
                ' No description is passed on deletion. The floor is identified by the same five
                ' GUIDs, in the same order, that creation uses.
                SPMigratore.EliminaPiano(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPPianoElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SPMigratore As New SP30(ConnectionTimeOut_internal)
                SPMigratore.SPPianoElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

            ' As with creation, only this branch passes SwTestaDirittiEsecuzione on.
            Case Else
                Dim SPMigratore As New SP35(ConnectionTimeOut_internal)
                ' The flag again comes third, and the five GUIDs follow in creation order.
                SPMigratore.SPPianoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
                ImpostaValoriDiErrore(SPMigratore.ErroreProcedura, SPMigratore.DescrizioneErrore, SPMigratore.NumeroErroreProcedura)

        End Select

    End Sub
End Class
