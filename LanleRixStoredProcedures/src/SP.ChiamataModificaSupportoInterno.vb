' Routes each call-modification request made on this SP instance to a worker class chosen by the
' database schema version, then copies the worker's outcome back onto the instance. Each
' dispatching method first makes sure VersioneRidottaDataBase_internal is filled, querying
' VersioneCompletaDatabase once and caching a Major.Minor.Build copy that later calls on the same
' instance reuse. The worker is built with ConnectionTimeOut_internal. After the worker runs,
' ImpostaValoriDiErrore mirrors its error state here, and every method except
' SPChiamataModificaPropria also mirrors AnnoRiferimento and NumeroChiamata through
' ImpostaValoriChiamata. The EseguiProcessoAScalare_ methods chain two dispatches and read
' NumeroErroreProcedura between them, so the error copy inside the first dispatch must finish
' before they branch.
Imports LanleRix.SharedResources.Database

Partial Public Class SP

#Region "Funzionalita' non utilizzate dall'applicazione"

  ''' <summary>
  ''' Makes exactly two dispatches: a first SPChiamataModifica_ASYNC with SwTestaDirittiEsecuzione
  ''' True, then one more chosen by the error number that attempt left. Arguments are ByVal locals
  ''' forwarded unchanged, so both calls use the AnnoRiferimento and NumeroChiamata the caller
  ''' passed, not the values ImpostaValoriChiamata wrote onto the instance after the first attempt.
  ''' </summary>
  Public Sub EseguiProcessoAScalare_SPChiamataModifica_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As System.Guid, ByVal SIDPostazioneContatto As System.Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Decimal, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
    ' First attempt with the execution-rights check on; it overwrites this instance's error
    ' fields, which the test below reads.
    SPChiamataModifica_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
    ' Error 23 is the only number that repeats the same procedure; the repeat differs from the
    ' first attempt only in passing False for the rights check.
    If NumeroErroreProcedura = 23 Then 'verifica se la mancanza della tabella puo' essere dovuto ad un problema di testa in sessione
      SPChiamataModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
    Else
      ' Any other value of NumeroErroreProcedura leads to the Mia procedure instead, also with the
      ' rights check off; its outcome replaces the first attempt's error and call values.
      SPChiamataMiaModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
    End If
  End Sub

  ''' <summary>
  ''' Asynchronous full modify of one call through SP35; there is no return value, so callers read
  ''' NumeroErroreProcedura, DescrizioneErrore, AnnoRiferimento and NumeroChiamata from this
  ''' instance afterwards.
  ''' </summary>
  Public Sub SPChiamataModifica_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As System.Guid, ByVal SIDPostazioneContatto As System.Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Decimal, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    ' Lazy, once-per-instance lookup: the database is queried only while the cached reduced
    ' version is Nothing, so later calls skip the round trip and keep the first result even if
    ' NomeServer or NomeDataBase differ.
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' The full version is stored as well, but in this file only the reduced copy drives the
      ' Select below.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' With only Case Else, every database version, below 3.5.0 included, is served by SP35.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        ' A fresh worker per call, set up with this instance's connection timeout; only the values
        ' copied below outlive it.
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        SpInterno.SPChiamataModifica350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
        ' Copies the worker's error flag, description and number here; the EseguiProcessoAScalare_
        ' callers test NumeroErroreProcedura as soon as this method returns.
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ' Mirrors the worker's AnnoRiferimento and NumeroChiamata onto this instance, so callers
        ' see them as the worker holds them after the procedure ran.
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub

  ''' <summary>
  ''' Same dispatch as SPChiamataModifica_ASYNC, but it runs the Mia procedure on SP35;
  ''' EseguiProcessoAScalare_SPChiamataModifica_ASYNC uses it as the second step when the first
  ''' attempt ends with any error number other than 23.
  ''' </summary>
  Public Sub SPChiamataMiaModifica_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As System.Guid, ByVal SIDPostazioneContatto As System.Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Decimal, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    ' Same cached lookup; whichever dispatching method runs first on the instance fills the cache
    ' for all the others.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Takes the same argument list, in the same order, as SPChiamataModifica350_ASYNC,
        ' including the SwTestaDirittiEsecuzione value chosen by the caller.
        SpInterno.SPChiamataMiaModifica350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ' Call numbers are copied back here just as in the non-Mia variant.
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub

#End Region

#Region "PROCEDURE NON ANCORA UTILIZZATE MA IMPLEMETATE"
  ''' <summary>
  ''' Dispatches the own-call modification over three schema ranges to SP25 or SP30, passing only
  ''' contact, fault and flag data. It copies back error values but never AnnoRiferimento or
  ''' NumeroChiamata, so those instance values stay as earlier calls left them.
  ''' </summary>
  Public Sub SPChiamataModificaPropria(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal Anno As Int16, ByVal Chiamata As Int32, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As System.Guid, ByVal NoteGuasto As String, ByVal Flag1 As System.Guid, ByVal NoteFlag1 As String, ByVal Flag2 As System.Guid, ByVal NoteFlag2 As String, ByVal Flag3 As System.Guid, ByVal NoteFlag3 As String)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Cases are tested top to bottom and the first match wins, which is what bounds each range.
    ' Worked through: 2.9.9 goes to SP25; 3.0.0, 3.0.1 and 3.0.2 go to the 300 procedure; 3.0.3
    ' and 3.4.9 pass the To range and match Is < 3.5.0, taking the 303 procedure; 3.5.0 and above
    ' reach Case Else.
    Select Case VersioneRidottaDataBase_internal
      ' Anything older than 3.0.0 uses SP25, whose method has a different name but receives the
      ' same values in the same order as the SP30 ones.
      Case Is < New Version(3, 0, 0)
        Dim SpInterno = New SP25(ConnectionTimeOut_internal)
        SpInterno.ModificaPropriaChiamata(Server, DataBase, Organizzazione, Anno, Chiamata, NomeContatto, TelefonoContatto, EMailContatto, Guasto, NoteGuasto, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3)
        ' Hands over the same three error values that every branch copies.
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
      ' Case a To b matches when the value is at least a and at most b, so 3.0.0 and 3.0.2 are
      ' both included.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)
        Dim SpInterno = New SP30(ConnectionTimeOut_internal)
        SpInterno.SPChiamataModificaPropria300(Server, DataBase, Organizzazione, Anno, Chiamata, NomeContatto, TelefonoContatto, EMailContatto, Guasto, NoteGuasto, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
      ' Reached only by versions from 3.0.3 up to below 3.5.0, since everything lower was caught
      ' above; it shares SP30 with the previous case but calls the 303 procedure.
      Case Is < New Version(3, 5, 0)
        Dim SpInterno = New SP30(ConnectionTimeOut_internal)
        SpInterno.SPChiamataModificaPropria303(Server, DataBase, Organizzazione, Anno, Chiamata, NomeContatto, TelefonoContatto, EMailContatto, Guasto, NoteGuasto, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
      ' For 3.5.0 and above no procedure runs and ImpostaValoriDiErrore is not called, so the
      ' error fields keep whatever an earlier call left and do not describe this call.
      Case Else
      'Non implementato, la versione non e' supportata. 
    End Select

  End Sub

  ''' <summary>
  ''' Synchronous form: forwards the problem-type, support-group, supplier, contract, coverage,
  ''' priority and activity arguments of one call to SP35's 350 procedure. PercentualeCompletamento
  ''' is a Byte here (0 to 255), while the full modify methods take a Decimal.
  ''' </summary>
  Friend Sub SPChiamataModificaTipoProblema(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Single Case Else again: every version is sent to SP35.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Argument order must match SPChiamataModificaTipoProblema350 exactly; many neighbouring
        ' parameters are Guid, so a swap would still compile.
        SpInterno.SPChiamataModificaTipoProblema350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub

  ''' <summary>
  ''' Mia variant of SPChiamataModificaTipoProblema with an identical parameter list; only the SP35
  ''' method invoked differs.
  ''' </summary>
  Friend Sub SPChiamataMiaModificaTipoProblema(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Same positional argument list as the non-Mia 350 call above.
        SpInterno.SPChiamataMiaModificaTipoProblema350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ' Copies call numbers back, as every SP35 branch in this file does.
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub


  ''' <summary>
  ''' Asynchronous entry for the same problem-type change; caching, dispatch and copy-back match the
  ''' synchronous form, and the copy-back reads the worker as it stands when the _ASYNC call
  ''' returns.
  ''' </summary>
  Friend Sub SPChiamataModificaTipoProblema_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Same argument order as the synchronous SPChiamataModificaTipoProblema350 call.
        SpInterno.SPChiamataModificaTipoProblema350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub

  ''' <summary>
  ''' Mia counterpart of SPChiamataModificaTipoProblema_ASYNC; parameters and copy-back are the
  ''' same, only the SP35 method differs.
  ''' </summary>
  Friend Sub SPChiamataMiaModificaTipoProblema_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal PercentualeCompletamento As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Calls the Mia _ASYNC procedure with the caller's SwTestaDirittiEsecuzione unchanged.
        SpInterno.SPChiamataMiaModificaTipoProblema350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub


  ''' <summary>
  ''' Two-step run for the internal-support change: the first attempt has the rights check on, then
  ''' comes either a repeat with it off (error 23) or the Mia procedure with it off (any other error
  ''' number).
  ''' </summary>
  Public Sub EseguiProcessoAScalare_SPChiamataModificaSupportoInterno(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
    ' This first call sets NumeroErroreProcedura through ImpostaValoriDiErrore inside
    ' SPChiamataModificaSupportoInterno, which the test below depends on.
    SPChiamataModificaSupportoInterno(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
    ' Only error 23 repeats the same procedure.
    If NumeroErroreProcedura = 23 Then 'verifica se la mancanza della tabella puo' essere dovuto ad un problema di testa in sessione
      SPChiamataModificaSupportoInterno(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
    Else
      ' Any other error number, whatever the first outcome was, leads to the Mia procedure, whose
      ' results replace those of the first attempt.
      SPChiamataMiaModificaSupportoInterno(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
    End If
  End Sub

  ''' <summary>
  ''' Sends only the support-group pair, the group, the workinfo text and SwPublic for one call to
  ''' SP35; it is the synchronous step used by
  ''' EseguiProcessoAScalare_SPChiamataModificaSupportoInterno.
  ''' </summary>
  Public Sub SPChiamataModificaSupportoInterno(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Single Case Else: every schema version uses SP35 for this change.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' The three support Guids sit next to each other; their order must match
        ' SPChiamataModificaSupportoInterno350 because a swap would still compile.
        SpInterno.SPChiamataModificaSupportoInterno350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ' Copying the call numbers back lets a later step in the same instance see them.
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub


  ''' <summary>
  ''' Mia counterpart of SPChiamataModificaSupportoInterno, used as the non-23 second step; it has
  ''' the same parameters and copy-back.
  ''' </summary>
  Public Sub SPChiamataMiaModificaSupportoInterno(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Forwards the rights-check flag exactly as the caller gave it.
        SpInterno.SPChiamataMiaModificaSupportoInterno350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub

  ''' <summary>
  ''' Asynchronous two-step run with the same branching rule: a first attempt with the rights check
  ''' on, then a repeat on error 23 or the Mia procedure on any other number, both with it off.
  ''' </summary>
  Public Sub EseguiProcessoAScalare_SPChiamataModificaSupportoInterno_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
    ' First asynchronous attempt; its error number is on this instance once the call returns.
    SPChiamataModificaSupportoInterno_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
    ' Error 23 repeats the same asynchronous procedure.
    If NumeroErroreProcedura = 23 Then 'verifica se la mancanza della tabella puo' essere dovuto ad un problema di testa in sessione
      SPChiamataModificaSupportoInterno_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
    Else
      ' Every other error number runs the Mia asynchronous procedure with the rights check off.
      SPChiamataMiaModificaSupportoInterno_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
    End If
  End Sub

  ''' <summary>
  ''' Asynchronous internal-support change through SP35; the dispatch and copy-back match the
  ''' synchronous SPChiamataModificaSupportoInterno.
  ''' </summary>
  Public Sub SPChiamataModificaSupportoInterno_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Same argument order as SPChiamataModificaSupportoInterno350, with the _ASYNC method
        ' instead.
        SpInterno.SPChiamataModificaSupportoInterno350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ' Call numbers are mirrored as soon as the worker call returns.
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub


  ''' <summary>
  ''' Mia counterpart of SPChiamataModificaSupportoInterno_ASYNC, used as the non-23 second step of
  ''' the asynchronous two-step run.
  ''' </summary>
  Public Sub SPChiamataMiaModificaSupportoInterno_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal
      Case Else
        Dim SpInterno = New SP35(ConnectionTimeOut_internal)
        ' Takes the caller's flag and the same ordered arguments as the non-Mia asynchronous call.
        SpInterno.SPChiamataMiaModificaSupportoInterno350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(SpInterno.ErroreProcedura, SpInterno.DescrizioneErrore, SpInterno.NumeroErroreProcedura)
        ' Final copy-back; after this the instance holds the Mia procedure's call numbers and
        ' error state.
        ImpostaValoriChiamata(SpInterno.AnnoRiferimento, SpInterno.NumeroChiamata)
    End Select

  End Sub


#End Region

End Class
