' Sends ticket operations from the SP class to procedure methods on separate versioned objects:
' creating, modifying, removing a dependent ticket, and deleting a work log.
' SPChiamataCreaOModifica uses SP25 or SP30 for older databases, and every other method uses SP35.
' Each single-call method fills a per-instance version cache (the full version plus a
' Major.Minor.Build copy) while it is still empty. It then builds a new wrapper with
' ConnectionTimeOut_internal, calls one procedure, and copies the wrapper's error triple back
' through ImpostaValoriDiErrore; create and modify methods also copy the ticket year and number
' through ImpostaValoriChiamata. The two EseguiProcessoAScalare methods chain two of these calls
' and choose the second from NumeroErroreProcedura, so they depend on that error copy having
' happened before the first call returns. The version cache, error values and ticket values are
' shared by all methods of one instance, so each call overwrites what the previous one left.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml.Linq

Partial Public Class SP

#Region " Versioni diverse a seconda dell'anno: ContattoAlternativo, Problema e Risposta"
#Region "Modifiche chiamate"
#Region "SPChiamataRimuoviChiamataMiaDipendente"

  ''' <summary>
  ''' Rimuove una chiamata dipendentedalla lista dipendenti di una chiamata.
  ''' </summary>
  ''' <param name="Server"></param>
  ''' <param name="DataBase"></param>
  ''' <param name="SwTestaDirittiEsecuzione"></param>
  ''' <param name="SIDOrganizzazione"></param>
  ''' <param name="ChiamataPrincipaleSIDTipoChiamata">
  ''' Identificativo del tipo di chiamata della chiamata principale
  ''' </param>
  ''' <param name="ChiamataPrincipaleAnnoRiferimento">
  ''' Anno di riferimento della chiamata
  ''' </param>
  ''' <param name="ChiamataPrincipaleNumeroChiamata">
  ''' Numero della chiamata della chiamata principale
  ''' </param>
  ''' <param name="ChiamataDipendenteSIDTipoChiamata">
  ''' Identificativo del tipo di chiamata della chiamata dipendente
  ''' </param>
  ''' <param name="ChiamataDipendenteAnnoRiferimento">
  ''' Anno di riferimento della chiamata dipendente
  ''' </param>
  ''' <param name="ChiamataDipendenteNumeroChiamata">
  ''' Numero della chiamata della chiamata dipendente
  ''' </param>
  ''' <param name="TestoWorkinfo">
  ''' Testo Workinfo
  ''' </param>
  ''' <param name="SwPublic">
  ''' Identifica se il workinfo è pubblico oppure privato
  ''' </param>
  ''' <remarks>
  ''' </remarks>
  Public Sub SPChiamataRimuoviChiamataMiaDipendente(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                       ByVal SIDOrganizzazione As System.Guid, _
                       ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, _
                       ByVal ChiamataPrincipaleAnnoRiferimento As Short, _
                       ByVal ChiamataPrincipaleNumeroChiamata As Integer, _
                       ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, _
                       ByVal ChiamataDipendenteAnnoRiferimento As Short, _
                       ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                       ByVal TestoWorkinfo As String, _
                       ByVal SwPublic As Boolean)

    ' A new SP35 is built on every call, so the error values read after the procedure come from
    ' this call's instance only.
    Dim SP35 As LanleRix.StoredProcedures.SP35

    ' The version is read only on the first call. After that it is reused for every call on this
    ' instance, whatever Server and DataBase are passed later.
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' VersioneCompletaDatabase is queried only while the trimmed version is still Nothing. If
      ' the query throws, the cache stays empty and the next call on this instance tries again.
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Every version reaches Case Else, so all versions run the 3.5 wrapper.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        ' Only the connection timeout of this instance goes to the wrapper's constructor; server
        ' and database travel with each procedure call.
        SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
        ' All twelve arguments are forwarded unchanged and in the same order, including the
        ' SqlGuid ticket types and the rights check flag the caller chose.
        SP35.SPChiamataRimuoviChiamataMiaDipendente350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, TestoWorkinfo, SwPublic)
        ' EseguiProcessoAScalare callers read NumeroErroreProcedura right after the call returns,
        ' so the wrapper's error state must be copied here before returning.
        Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    End Select

  End Sub
  ''' <summary>
  ''' Makes two calls in sequence. The first runs the non-"Mia" removal with the rights check on.
  ''' The second call depends on the error number the first one left.
  ''' </summary>
  Public Sub EseguiProcessoAScalare_SPChiamataRimuoviChiamataDipendente_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                       ByVal SIDOrganizzazione As System.Guid, _
                       ByVal ChiamataPrincipaleSIDTipoChiamata As Guid, _
                       ByVal ChiamataPrincipaleAnnoRiferimento As Short, _
                       ByVal ChiamataPrincipaleNumeroChiamata As Integer, _
                       ByVal ChiamataDipendenteSIDTipoChiamata As Guid, _
                       ByVal ChiamataDipendenteAnnoRiferimento As Short, _
                       ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                       ByVal TestoWorkinfo As String, _
                       ByVal SwPublic As Boolean)

    ' Guid arguments widen implicitly to the SqlGuid parameters.
    Call SPChiamataRimuoviChiamataDipendente_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
              ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, ChiamataDipendenteSIDTipoChiamata, _
              ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
              TestoWorkinfo, SwPublic)
    ' Only error number 23 from the first call repeats the same removal with the rights check off.
    If NumeroErroreProcedura = 23 Then
      ' Second call of the pair: same principal and dependent tickets, rights check off. Its own
      ' error copy replaces the values the first call left, so the 23 that led here is overwritten
      ' by whatever this call reports.
      Call SPChiamataRimuoviChiamataDipendente_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, ChiamataDipendenteSIDTipoChiamata, _
                ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
                TestoWorkinfo, SwPublic)
    Else
      ' Any other error number, including whatever a successful call leaves, leads here. So two
      ' wrapper calls always run, and the error state left afterwards is that of the second call.
      Call SPChiamataRimuoviChiamataMiaDipendente_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, ChiamataDipendenteSIDTipoChiamata, _
                ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
                TestoWorkinfo, SwPublic)
    End If
  End Sub
  ''' <summary>
  ''' Removes a dependent ticket through the 3.5 wrapper's non-"Mia" procedure and keeps its error
  ''' state.
  ''' </summary>
  Public Sub SPChiamataRimuoviChiamataDipendente_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                     ByVal SIDOrganizzazione As System.Guid, _
                     ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, _
                     ByVal ChiamataPrincipaleAnnoRiferimento As Short, _
                     ByVal ChiamataPrincipaleNumeroChiamata As Integer, _
                     ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, _
                     ByVal ChiamataDipendenteAnnoRiferimento As Short, _
                     ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                     ByVal TestoWorkinfo As String, _
                     ByVal SwPublic As Boolean)

    ' Same shape as SPChiamataRimuoviChiamataMiaDipendente: a fresh SP35 per call, one procedure,
    ' then the error copy.
    Dim SP35 As LanleRix.StoredProcedures.SP35

    ' The cache is shared with the other methods of SP, so a different method may already have
    ' filled it before this one runs.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    ' With a single Case Else, the cached version is read but never compared, so it cannot change
    ' which procedure runs here.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
        ' Calls the _ASYNC procedure of SP35 with the twelve arguments as given. The chained
        ' removal reaches this first with the rights check on, and again with it off after error
        ' 23.
        SP35.SPChiamataRimuoviChiamataDipendente350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, TestoWorkinfo, SwPublic)
        ' The chained removal tests its error number for 23 on the value this line sets.
        Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    End Select

  End Sub
  ''' <summary>
  ''' Same as SPChiamataRimuoviChiamataDipendente_ASYNC, but goes through the "Mia" procedure of the
  ''' 3.5 wrapper.
  ''' </summary>
  Public Sub SPChiamataRimuoviChiamataMiaDipendente_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                   ByVal SIDOrganizzazione As System.Guid, _
                   ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, _
                   ByVal ChiamataPrincipaleAnnoRiferimento As Short, _
                   ByVal ChiamataPrincipaleNumeroChiamata As Integer, _
                   ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, _
                   ByVal ChiamataDipendenteAnnoRiferimento As Short, _
                   ByVal ChiamataDipendenteNumeroChiamata As Integer, _
                   ByVal TestoWorkinfo As String, _
                   ByVal SwPublic As Boolean)

    ' Builds its own SP35 like the other removal methods, so no wrapper is shared between the two
    ' calls of a chained removal.
    Dim SP35 As LanleRix.StoredProcedures.SP35

    ' When reached from EseguiProcessoAScalare_SPChiamataRimuoviChiamataDipendente_ASYNC, the
    ' first call has already filled the cache, so no version query runs here.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    Select Case VersioneRidottaDataBase_internal
      Case Else
        SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
        ' Calls the Mia _ASYNC procedure with the caller's SwTestaDirittiEsecuzione; from the
        ' chained removal this flag is always True.
        SP35.SPChiamataRimuoviChiamataMiaDipendente350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, TestoWorkinfo, SwPublic)
        ' When the first chained call did not return 23, these error values are the final result
        ' the chained removal leaves on the instance.
        Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    End Select

  End Sub


#End Region
#Region "SPChiamataLogLavorazioneElimina"

  ''' <summary>
  ''' Deletes the work log of one ticket, identified by organization, ticket type, year and number.
  ''' Only the error state is kept.
  ''' </summary>
  Public Sub SPChiamataLogLavorazioneElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                 ByVal SIDOrganizzazione As System.Guid, _
                 ByVal SIDTipoChiamata As System.Guid, _
                 ByVal AnnoRiferimento As Short, _
                 ByVal NumeroChiamata As Integer)

    ' SIDTipoChiamata is a plain Guid here, unlike the SqlGuid ticket types of the removal
    ' methods, and is passed to SP35 as is.
    Dim SP35 As LanleRix.StoredProcedures.SP35

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    ' A single Case Else again, so the cached version cannot send this deletion to another
    ' wrapper.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
        ' Deletes by the ticket key alone: organization, type, year and number. No ticket values
        ' are copied back afterwards, unlike the create and modify methods.
        SP35.SPChiamataLogLavorazioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    End Select

  End Sub
  ''' <summary>
  ''' Same as SPChiamataLogLavorazioneElimina, but goes through the _ASYNC procedure of the 3.5
  ''' wrapper.
  ''' </summary>
  Public Sub SPChiamataLogLavorazioneElimina_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
               ByVal SIDOrganizzazione As System.Guid, _
               ByVal SIDTipoChiamata As System.Guid, _
               ByVal AnnoRiferimento As Short, _
               ByVal NumeroChiamata As Integer)

    Dim SP35 As LanleRix.StoredProcedures.SP35

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    ' Same dispatch as the non-_ASYNC deletion: the cached version is filled if empty but does not
    ' choose the procedure.
    Select Case VersioneRidottaDataBase_internal
      Case Else
        SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
        ' Same seven arguments in the same order as SPChiamataLogLavorazioneElimina350; only the
        ' procedure called differs.
        SP35.SPChiamataLogLavorazioneElimina350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    End Select

  End Sub
#End Region
  ''' <summary>
  ''' Creates or modifies a ticket through the wrapper generation that matches the trimmed database
  ''' version. Which arguments actually reach the database depends on that generation.
  ''' </summary>
  Public Sub SPChiamataCreaOModifica(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                         ByVal Organizzazione As System.Guid, _
                         ByVal Anno As Short, _
                         ByVal Chiamata As Integer, _
                         ByVal TipoOggetto As TipoOggettoChiamata, _
                         ByVal Oggetto As System.Guid, _
                         ByVal SIDPostazioneContatto As System.Guid, _
                         ByVal NomeContattoAlternativo As String, _
                         ByVal TelefonoContattoAlternativo As String, _
                         ByVal EMailContattoAlternativo As String, _
                         ByVal IndirizzoContattoAlternativo As String, _
                         ByVal NoteContattoAlternativo As String, _
                         ByVal TipoProblema1 As System.Guid, _
                         ByVal TipoProblema2 As System.Guid, _
                         ByVal TipoProblema3 As System.Guid, _
                         ByVal NoteProblema As String, _
                         ByVal Contratto As System.Guid, _
                         ByVal Copertura As System.Guid, _
                         ByVal Priorità As System.Guid, _
                         ByVal TipoGruppoSupporto1 As System.Guid, _
                         ByVal TipoGruppoSupporto2 As System.Guid, _
                         ByVal GruppoSupporto As System.Guid, _
                         ByVal Fornitore As Guid, _
                         ByVal CodiceChiamataFornitore As String, _
                         ByVal DataScadenzaAttività As Date, _
                         ByVal PercentualeCompletamento As Decimal, _
                         ByVal Flag1 As System.Guid, _
                         ByVal NoteFlag1 As String, _
                         ByVal Flag2 As System.Guid, _
                         ByVal NoteFlag2 As String, _
                         ByVal Flag3 As System.Guid, _
                         ByVal NoteFlag3 As String, _
                         ByVal XMLCondivisioni As XElement, _
                         ByVal XMLDocumenti As XElement)

    ' This is the only method here where the cached version picks the procedure, so the version
    ' cached by any earlier call on this instance, whatever server and database it named, decides
    ' the branch below.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(Server, DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    ' Cases are tested top to bottom and the first match wins. The exact 3.0.x cases must
    ' therefore stay before the "Is < 3.5.0" case, or those versions would run the 303 procedure.
    Select Case VersioneRidottaDataBase_internal
      ' Any version below 3.0.0, for example 2.9.9, runs SP25.ApriChiamata.
      Case Is < New Version(3, 0, 0)

        ' Each Case declares its own wrapper variable. Case blocks are separate scopes, which is
        ' why SP30 can be declared in four branches.
        Dim SP25 As LanleRix.StoredProcedures.SP25
        'In queste EXE non ci  sono i contatti alternativi
        SP25 = New LanleRix.StoredProcedures.SP25(Me.ConnectionTimeOut_internal)
        ' These older generations receive only TipoProblema1 and GruppoSupporto among the problem
        ' and group fields. SwTestaDirittiEsecuzione, TipoOggetto, SIDPostazioneContatto,
        ' TipoProblema2/3, the support group types, Fornitore, CodiceChiamataFornitore,
        ' DataScadenzaAttività, PercentualeCompletamento and both XML elements have no effect on
        ' these paths.
        SP25.ApriChiamata(Server, DataBase, Organizzazione, Anno, Chiamata, Oggetto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, TipoProblema1, NoteProblema, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3, Contratto, Copertura, Priorità, GruppoSupporto)
        Me.ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)
        ' Keeps the year and ticket number the procedure reports back, so a newly created ticket's
        ' number becomes visible to the caller.
        Me.ImpostaValoriChiamata(SP25.AnnoRiferimento, SP25.NumeroChiamata)

      ' Exact match. Version equality compares all four parts, and the cached value has an
      ' undefined revision just as New Version(3, 0, 0) does, so any full version 3.0.0.x lands
      ' here.
      Case New Version(3, 0, 0)
        Dim SP30 As LanleRix.StoredProcedures.SP30
        SP30 = New LanleRix.StoredProcedures.SP30(Me.ConnectionTimeOut_internal)
        ' SP25.ApriChiamata and the SP30 procedures 300 to 303 all take the same twenty-one
        ' arguments in the same order. IndirizzoContattoAlternativo and NoteContattoAlternativo
        ' are also not among them, so on these paths they have no effect either.
        SP30.SPChiamataCreaOModifica300(Server, DataBase, Organizzazione, Anno, Chiamata, Oggetto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, TipoProblema1, NoteProblema, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3, Contratto, Copertura, Priorità, GruppoSupporto)
        Me.ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
        ' Ticket values come from the SP30 instance after the call, in the same order as in the
        ' SP25 branch: error values first, then year and number.
        Me.ImpostaValoriChiamata(SP30.AnnoRiferimento, SP30.NumeroChiamata)
      ' Matches 3.0.1 only. For example, 3.0.10 is a different version and falls to the range case
      ' below, where it runs procedure 303.
      Case New Version(3, 0, 1)
        Dim SP30 As LanleRix.StoredProcedures.SP30
        SP30 = New LanleRix.StoredProcedures.SP30(Me.ConnectionTimeOut_internal)
        SP30.SPChiamataCreaOModifica301(Server, DataBase, Organizzazione, Anno, Chiamata, Oggetto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, TipoProblema1, NoteProblema, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3, Contratto, Copertura, Priorità, GruppoSupporto)
        Me.ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP30.AnnoRiferimento, SP30.NumeroChiamata)
      ' Matches 3.0.2 only, which procedure 302 then handles with the same argument list.
      Case New Version(3, 0, 2)
        Dim SP30 As LanleRix.StoredProcedures.SP30
        SP30 = New LanleRix.StoredProcedures.SP30(Me.ConnectionTimeOut_internal)
        SP30.SPChiamataCreaOModifica302(Server, DataBase, Organizzazione, Anno, Chiamata, Oggetto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, TipoProblema1, NoteProblema, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3, Contratto, Copertura, Priorità, GruppoSupporto)
        Me.ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP30.AnnoRiferimento, SP30.NumeroChiamata)
      ' Reached only by versions not matched above, that is from 3.0.3 up to below 3.5.0. For
      ' example, 3.2.7 runs the 303 procedure.
      Case Is < New Version(3, 5, 0)
        ' Versions from 3.5.0 upward match no Case, and there is no Case Else. So no procedure
        ' runs, and neither ImpostaValoriDiErrore nor ImpostaValoriChiamata is called; the caller
        ' sees whatever an earlier call on this instance left.
        Dim SP30 As LanleRix.StoredProcedures.SP30
        SP30 = New LanleRix.StoredProcedures.SP30(Me.ConnectionTimeOut_internal)
        ' Same argument list as procedures 300 to 302; only the procedure number changes.
        SP30.SPChiamataCreaOModifica303(Server, DataBase, Organizzazione, Anno, Chiamata, Oggetto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, TipoProblema1, NoteProblema, Flag1, NoteFlag1, Flag2, NoteFlag2, Flag3, NoteFlag3, Contratto, Copertura, Priorità, GruppoSupporto)
        Me.ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
        Me.ImpostaValoriChiamata(SP30.AnnoRiferimento, SP30.NumeroChiamata)

    End Select

  End Sub

#Region " SPChiamataCrea - Versione asincrona"

  ''' <summary>
  ''' Creates a ticket through the 3.5 wrapper and keeps the year and number it assigns.
  ''' </summary>
  Public Sub SPChiamataCrea(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
              ByVal SIDOrganizzazione As System.Guid, _
              ByVal SIDTipoChiamata As System.Guid, _
              ByVal TipoOggetto As TipoOggettoChiamata, _
              ByVal Oggetto As System.Guid, _
              ByVal SIDPostazioneContatto As System.Guid, _
              ByVal NomeContattoAlternativo As String, _
              ByVal TelefonoContattoAlternativo As String, _
              ByVal EMailContattoAlternativo As String, _
              ByVal IndirizzoContattoAlternativo As String, _
              ByVal NoteContattoAlternativo As String, _
              ByVal SIDTipoProblema1 As System.Guid, _
              ByVal SIDTipoProblema2 As System.Guid, _
              ByVal SIDTipoProblema3 As System.Guid, _
              ByVal TitoloProblema As String, _
              ByVal NoteProblema As String, _
              ByVal SIDFornitoreSupporto As Guid, _
              ByVal SIDContratto As System.Guid, _
              ByVal SIDCopertura As System.Guid, _
              ByVal SIDPriorità As System.Guid, _
              ByVal CodiceChiamataEsterna As String, _
              ByVal DataScadenzaAttività As Date, _
              ByVal SIDTipoGruppoSupporto1 As System.Guid, _
              ByVal SIDTipoGruppoSupporto2 As System.Guid, _
              ByVal SIDGruppoSupporto As System.Guid, _
              ByVal SIDFlag1 As System.Guid, _
              ByVal NoteFlag1 As String, _
              ByVal SIDFlag2 As System.Guid, _
              ByVal NoteFlag2 As String, _
              ByVal SIDFlag3 As System.Guid, _
              ByVal NoteFlag3 As String, _
              ByVal XMLCondivisioni As XElement, _
              ByVal XMLDocumenti As XElement)

    ' SPChiamataCrea has no year or number parameters, so the ticket's year and number reach the
    ' caller only through the wrapper afterwards.
    Dim SP35 As LanleRix.StoredProcedures.SP35


    ' Reading the version here only fills the cache for later calls; creation always uses the 3.5
    ' wrapper, whatever the version.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    ' Its AnnoRiferimento and NumeroChiamata are read back once the procedure returns.
    SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
    ' All thirty-five arguments are passed. Unlike the pre-3.5 branches of
    ' SPChiamataCreaOModifica, this lets the following reach the procedure: the alternative
    ' contact address and notes, all three problem types, the title, the supplier, the external
    ' code, the due date, both support group types and both XML elements. This path takes no
    ' completion percentage.
    SP35.SPChiamataCrea350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, TipoOggetto, Oggetto, SIDPostazioneContatto, NomeContattoAlternativo, _
                                               TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, _
                                               SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, _
                                               SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, XMLCondivisioni, XMLDocumenti)
    ' Error values are set before ticket values; both come from the same wrapper instance.
    Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    ' Copied whether or not the procedure reported an error, so callers should look at the error
    ' values before using the ticket number.
    Me.ImpostaValoriChiamata(SP35.AnnoRiferimento, SP35.NumeroChiamata)

  End Sub

  ''' <summary>
  ''' Same as SPChiamataCrea, but goes through the _ASYNC procedure of the 3.5 wrapper.
  ''' </summary>
  Public Sub SPChiamataCrea_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
            ByVal SIDOrganizzazione As System.Guid, _
            ByVal SIDTipoChiamata As System.Guid, _
            ByVal TipoOggetto As TipoOggettoChiamata, _
            ByVal Oggetto As System.Guid, _
            ByVal SIDPostazioneContatto As System.Guid, _
            ByVal NomeContattoAlternativo As String, _
            ByVal TelefonoContattoAlternativo As String, _
            ByVal EMailContattoAlternativo As String, _
            ByVal IndirizzoContattoAlternativo As String, _
            ByVal NoteContattoAlternativo As String, _
            ByVal SIDTipoProblema1 As System.Guid, _
            ByVal SIDTipoProblema2 As System.Guid, _
            ByVal SIDTipoProblema3 As System.Guid, _
            ByVal TitoloProblema As String, _
            ByVal NoteProblema As String, _
            ByVal SIDFornitoreSupporto As System.Guid, _
            ByVal SIDContratto As System.Guid, _
            ByVal SIDCopertura As System.Guid, _
            ByVal SIDPriorità As System.Guid, _
            ByVal CodiceChiamataEsterna As String, _
            ByVal DataScadenzaAttività As Date, _
            ByVal SIDTipoGruppoSupporto1 As System.Guid, _
            ByVal SIDTipoGruppoSupporto2 As System.Guid, _
            ByVal SIDGruppoSupporto As System.Guid, _
            ByVal SIDFlag1 As System.Guid, _
            ByVal NoteFlag1 As String, _
            ByVal SIDFlag2 As System.Guid, _
            ByVal NoteFlag2 As String, _
            ByVal SIDFlag3 As System.Guid, _
            ByVal NoteFlag3 As String, _
            ByVal XMLCondivisioni As XElement, _
            ByVal XMLDocumenti As XElement)

    Dim SP35 As LanleRix.StoredProcedures.SP35

    ' Same lazy fill as SPChiamataCrea; the result is not used by this method.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
    ' Same thirty-five arguments in the same order as SPChiamataCrea350; only the _ASYNC procedure
    ' differs.
    SP35.SPChiamataCrea350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, TipoOggetto, _
                        Oggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, _
                        IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, _
                        SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, _
                        SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, SIDTipoGruppoSupporto1, _
                        SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, _
                        SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, XMLCondivisioni, XMLDocumenti)
    ' Error values and then ticket values are read from the same instance after the _ASYNC
    ' procedure returns, as in SPChiamataCrea.
    Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    Me.ImpostaValoriChiamata(SP35.AnnoRiferimento, SP35.NumeroChiamata)

  End Sub

#End Region
#Region "SPChiamataModifica - Versione asincrona"
  ''' <summary>
  ''' Makes two modify calls in sequence. The first runs with the rights check on, and its error
  ''' number chooses the second. PercentualeCompletamento must lie between 0 and 255 after rounding.
  ''' </summary>
  Public Sub EseguiProcessoAScalare_SPChiamataModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal TipoOggetto As TipoOggettoChiamata, _
                              ByVal SIDOggetto As System.Guid, _
                              ByVal SIDPostazioneContatto As System.Guid, _
                              ByVal NomeContattoAlternativo As String, _
                              ByVal TelefonoContattoAlternativo As String, _
                              ByVal EMailContattoAlternativo As String, _
                              ByVal IndirizzoContattoAlternativo As String, _
                              ByVal NoteContattoAlternativo As String, _
                              ByVal SIDTipoProblema1 As System.Guid, _
                              ByVal SIDTipoProblema2 As System.Guid, _
                              ByVal SIDTipoProblema3 As System.Guid, _
                              ByVal TitoloProblema As String, _
                              ByVal NoteProblema As String, _
                              ByVal SIDFornitoreSupporto As System.Guid, _
                              ByVal SIDContratto As System.Guid, _
                              ByVal SIDCopertura As System.Guid, _
                              ByVal SIDPriorità As System.Guid, _
                              ByVal CodiceChiamataEsterna As String, _
                              ByVal DataScadenzaAttività As Date, _
                              ByVal PercentualeCompletamento As Decimal, _
                              ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                              ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                              ByVal SIDGruppoSupporto As System.Guid, _
                              ByVal SIDFlag1 As System.Guid, _
                              ByVal NoteFlag1 As String, _
                              ByVal SIDFlag2 As System.Guid, _
                              ByVal NoteFlag2 As String, _
                              ByVal SIDFlag3 As System.Guid, _
                              ByVal NoteFlag3 As String, _
                              ByVal TestoWorkinfo As String, _
                              ByVal SwPublic As Boolean)

    ' Convert.ToByte rounds a Decimal to the nearest integer, with ties going to even: 42.5
    ' becomes 42 and 43.5 becomes 44. A value outside 0 to 255 throws OverflowException before any
    ' procedure runs.
    Call SPChiamataModifica(NomeServer, NomeDataBase, True, SIDOrganizzazione, _
                SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, _
                IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, _
                SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, Convert.ToByte(PercentualeCompletamento), SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
    ' Only error number 23 from the first call repeats SPChiamataModifica with the rights check
    ' off.
    If NumeroErroreProcedura = 23 Then
      ' Convert.ToByte runs again and gives the same byte as in the first call. An out-of-range
      ' value would already have thrown there, so this call is never reached with one. This call's
      ' error and ticket values replace those of the first call.
      Call SPChiamataModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                  SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, _
                  IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, _
                  SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, Convert.ToByte(PercentualeCompletamento), SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
      'chiamo la SP old perchè non ho i diritti sulla nuova!
    Else
      ' Any other error number leads to the "Mia" procedure, here with the rights check off. As in
      ' the removal case, two calls always run, and the second one's error state is what remains.
      Call SPChiamataMiaModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                  SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, _
                  IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, _
                  SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, Convert.ToByte(PercentualeCompletamento), SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)

    End If
  End Sub

  ''' <summary>
  ''' Modifies a ticket through the 3.5 wrapper, whatever the version, and writes a work log entry
  ''' from TestoWorkinfo and SwPublic.
  ''' </summary>
  Public Sub SPChiamataModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As System.Guid, _
                ByVal SIDTipoChiamata As System.Guid, _
                ByVal AnnoRiferimento As Short, _
                ByVal NumeroChiamata As Integer, _
                ByVal TipoOggetto As TipoOggettoChiamata, _
                ByVal SIDOggetto As System.Guid, _
                ByVal SIDPostazioneContatto As System.Guid, _
                ByVal NomeContattoAlternativo As String, _
                ByVal TelefonoContattoAlternativo As String, _
                ByVal EMailContattoAlternativo As String, _
                ByVal IndirizzoContattoAlternativo As String, _
                ByVal NoteContattoAlternativo As String, _
                ByVal SIDTipoProblema1 As System.Guid, _
                ByVal SIDTipoProblema2 As System.Guid, _
                ByVal SIDTipoProblema3 As System.Guid, _
                ByVal TitoloProblema As String, _
                ByVal NoteProblema As String, _
                ByVal SIDFornitoreSupporto As System.Guid, _
                ByVal SIDContratto As System.Guid, _
                ByVal SIDCopertura As System.Guid, _
                ByVal SIDPriorità As System.Guid, _
                ByVal CodiceChiamataEsterna As String, _
                ByVal DataScadenzaAttività As Date, _
                ByVal PercentualeCompletamento As Byte, _
                ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                ByVal SIDGruppoSupporto As System.Guid, _
                ByVal SIDFlag1 As System.Guid, _
                ByVal NoteFlag1 As String, _
                ByVal SIDFlag2 As System.Guid, _
                ByVal NoteFlag2 As String, _
                ByVal SIDFlag3 As System.Guid, _
                ByVal NoteFlag3 As String, _
                ByVal TestoWorkinfo As String, _
                ByVal SwPublic As Boolean)

    ' Reached from EseguiProcessoAScalare_SPChiamataModifica for the first call, with the rights
    ' check on, and for the retry after error 23, with it off.
    Dim SP35 As LanleRix.StoredProcedures.SP35

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If
    SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
    ' PercentualeCompletamento arrives as a Byte, so its type alone keeps it within 0 to 255.
    ' Together with TestoWorkinfo and SwPublic it goes to the modify procedures, which take
    ' thirty-eight arguments in all.
    SP35.SPChiamataModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, _
         SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, _
         TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, _
         SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, _
         SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, SIDTipoGruppoSupporto1, _
         SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
    Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    ' Ticket values are copied after the error values, as in SPChiamataCrea. In the chained
    ' modify, only the second call's values remain on the instance.
    Me.ImpostaValoriChiamata(SP35.AnnoRiferimento, SP35.NumeroChiamata)

  End Sub

  ''' <summary>
  ''' Same as SPChiamataModifica, but goes through the "Mia" procedure of the 3.5 wrapper.
  ''' </summary>
  Public Sub SPChiamataMiaModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
               ByVal SIDOrganizzazione As System.Guid, _
               ByVal SIDTipoChiamata As System.Guid, _
               ByVal AnnoRiferimento As Short, _
               ByVal NumeroChiamata As Integer, _
               ByVal TipoOggetto As TipoOggettoChiamata, _
               ByVal SIDOggetto As System.Guid, _
               ByVal SIDPostazioneContatto As System.Guid, _
               ByVal NomeContattoAlternativo As String, _
               ByVal TelefonoContattoAlternativo As String, _
               ByVal EMailContattoAlternativo As String, _
               ByVal IndirizzoContattoAlternativo As String, _
               ByVal NoteContattoAlternativo As String, _
               ByVal SIDTipoProblema1 As System.Guid, _
               ByVal SIDTipoProblema2 As System.Guid, _
               ByVal SIDTipoProblema3 As System.Guid, _
               ByVal TitoloProblema As String, _
               ByVal NoteProblema As String, _
               ByVal SIDFornitoreSupporto As System.Guid, _
               ByVal SIDContratto As System.Guid, _
               ByVal SIDCopertura As System.Guid, _
               ByVal SIDPriorità As System.Guid, _
               ByVal CodiceChiamataEsterna As String, _
               ByVal DataScadenzaAttività As Date, _
               ByVal PercentualeCompletamento As Byte, _
               ByVal SIDTipoGruppoSupporto1 As System.Guid, _
               ByVal SIDTipoGruppoSupporto2 As System.Guid, _
               ByVal SIDGruppoSupporto As System.Guid, _
               ByVal SIDFlag1 As System.Guid, _
               ByVal NoteFlag1 As String, _
               ByVal SIDFlag2 As System.Guid, _
               ByVal NoteFlag2 As String, _
               ByVal SIDFlag3 As System.Guid, _
               ByVal NoteFlag3 As String, _
               ByVal TestoWorkinfo As String, _
               ByVal SwPublic As Boolean)

    ' Reached from EseguiProcessoAScalare_SPChiamataModifica when the first call returned any
    ' number other than 23, and there always with the rights check off.
    Dim SP35 As LanleRix.StoredProcedures.SP35

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = Me.VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' A new SP35 again, so nothing from the first call's wrapper carries into this one.
    SP35 = New LanleRix.StoredProcedures.SP35(Me.ConnectionTimeOut_internal)
    ' Same thirty-eight arguments in the same order as SPChiamataModifica350, forwarded unchanged;
    ' only the Mia procedure differs.
    SP35.SPChiamataMiaModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, _
           SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, _
           TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, _
           SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema, SIDFornitoreSupporto, _
           SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento, _
           SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, _
           SIDFlag3, NoteFlag3, TestoWorkinfo, SwPublic)
    ' Whenever the first chained call did not return 23, these error values are the final result
    ' the chained modify leaves, followed by the ticket values copied just after.
    Me.ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
    Me.ImpostaValoriChiamata(SP35.AnnoRiferimento, SP35.NumeroChiamata)

  End Sub


#End Region
#End Region
#End Region

End Class
