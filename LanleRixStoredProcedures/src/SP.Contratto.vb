' Sends each create, modify and delete request handled here to the stored-procedure helper that
' fits the schema version of the target database. Each public method first makes sure
' VersioneRidottaDataBase_internal is filled: it reads the full version through
' VersioneCompletaDatabase once and trims it to Major.Minor.Build. A Select Case on that trimmed
' version then builds a new SP25, SP30 or SP35 object with ConnectionTimeOut_internal and calls
' the matching variant. It then hands that object's ErroreProcedura, DescrizioneErrore and
' NumeroErroreProcedura to ImpostaValoriDiErrore. While the cached field stays set, the version
' read by the first call decides the branch for every later call.
Imports System.Data.SqlClient

Partial Public Class SP

#Region "Variabili Locali"

#End Region 'Variabili Locali

#Region "Metodi Pubblici"

  ''' <summary>
  ''' Creates or modifies a Contratto through the helper variant that matches the database version.
  ''' The caller always supplies the full argument set, and each branch passes on only the subset
  ''' its helper accepts. Arguments a branch does not list are dropped for that version. For
  ''' example, the mail flags and fallback texts are passed only to the 3.0.0 through 3.4.x
  ''' variants. SwTestaDirittiEsecuzione, SIDFornitore and SwDisabled are passed only from 3.5.0 on.
  ''' No value is returned; the outcome is passed on only through the three error values given to
  ''' ImpostaValoriDiErrore.
  ''' </summary>
  Public Sub SPContrattoCreaOModifica( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDFornitore As Guid, _
                ByVal SIDContratto As Guid, _
                ByVal DescrizioneContratto As String, _
                ByVal SwDisabled As Boolean, _
                ByVal TipoContratto As Byte, _
                ByVal DataScadenzaContratto As Date, _
                ByVal NumeroTicketMax As Integer, _
                ByVal NumeroTicketUsati As Integer, _
                ByVal ConsentiSospensioneChiamate As Boolean, _
                ByVal ConsentiChiamateDipendenti As Boolean, _
                ByVal ConsentiRiattivazioneChiamate As Boolean, _
                ByVal ConsentiRiaperturaChiamate As Boolean, _
                ByVal MinutiPerRiaperturaChiamataUtente As Short, _
                ByVal ConsentiAnnullamentoChiamate As Boolean, _
                ByVal MinutiPerAnnullamentoChiamataUtente As Short, _
                ByVal ConsentiLavorazioneChiamateMultipla As Boolean, _
                ByVal ConsentiInserimentoManualeMinutiLavorati As Boolean, _
                ByVal ConsentiInserimentoManualeMinutiLavoratiMinutiMax As Short, _
                ByVal ConsentiValutazioneChiamate As Boolean, _
                ByVal MinutiPerValutazioneChiamataUtente As Short, _
                ByVal InviaMailAperturaChiamataAUtente As Boolean, _
                ByVal InviaMailAperturaChiamataAUtenteComeHTML As Boolean, _
                ByVal TestoFallBackOggettoAperturaChiamataAUtente As String, _
                ByVal TestoFallBackMailAperturaChiamataAUtente As String, _
                ByVal InviaMailAperturaChiamataAGruppoSupporto As Boolean, _
                ByVal InviaMailAperturaChiamataAGruppoSupportoComeHTML As Boolean, _
                ByVal TestoFallBackOggettoAperturaChiamataAGruppoSupporto As String, _
                ByVal TestoFallBackMailAperturaChiamataAGruppoSupporto As String, _
                ByVal InviaMailAssegnazioneChiamataAUtente As Boolean, _
                ByVal InviaMailAssegnazioneChiamataAUtenteComeHTML As Boolean, _
                ByVal TestoFallBackOggettoAssegnazioneChiamataAUtente As String, _
                ByVal TestoFallBackMailAssegnazioneChiamataAUtente As String, _
                ByVal InviaMailAssegnazioneChiamataAOperatore As Boolean, _
                ByVal InviaMailAssegnazioneChiamataAOperatoreComeHTML As Boolean, _
                ByVal TestoFallBackOggettoAssegnazioneChiamataAOperatore As String, _
                ByVal TestoFallBackMailAssegnazioneChiamataAOperatore As String, _
                ByVal InviaMailSospensioneChiamataAUtente As Boolean, _
                ByVal InviaMailSospensioneChiamataAUtenteComeHTML As Boolean, _
                ByVal TestoFallBackOggettoSospensioneChiamataAUtente As String, _
                ByVal TestoFallBackMailSospensioneChiamataAUtente As String, _
                ByVal TestoFallBackOggettoRiattivazioneChiamataAUtente As String, _
                ByVal TestoFallBackMailRiattivazioneChiamataAUtente As String, _
                ByVal InviaMailSospensioneChiamataAOperatore As Boolean, _
                ByVal InviaMailSospensioneChiamataAOperatoreComeHTML As Boolean, _
                ByVal TestoFallBackOggettoSospensioneChiamataAOperatore As String, _
                ByVal TestoFallBackMailSospensioneChiamataAOperatore As String, _
                ByVal TestoFallBackOggettoRiattivazioneChiamataAOperatore As String, _
                ByVal TestoFallBackMailRiattivazioneChiamataAOperatore As String, _
                ByVal InviaMailChiusuraChiamataAUtente As Boolean, _
                ByVal InviaMailChiusuraChiamataAUtenteComeHTML As Boolean, _
                ByVal TestoFallBackOggettoChiusuraChiamataAUtente As String, _
                ByVal TestoFallBackMailChiusuraChiamataAUtente As String, _
                ByVal InviaMailChiusuraChiamataAOperatore As Boolean, _
                ByVal InviaMailChiusuraChiamataAOperatoreComeHTML As Boolean, _
                ByVal TestoFallBackOggettoChiusuraChiamataAOperatore As String, _
                ByVal TestoFallBackMailChiusuraChiamataAOperatore As String, _
                ByVal StringaFallBackFormatoNumericoPerMail As String, _
                ByVal StringaFallBackFormatoDataPerMail As String, _
                ByVal NoteContratto As String, _
                ByVal DescrizionePrioritàPredefinita As String, _
                ByVal DescrizioneCoperturaPredefinita As String)

    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPContrattoCreaOModifica
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       Creazione di un nuovo Contratto
    '                       oppure:
    '                       Modifica di un Contratto esistente.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase    ------->    IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '                       DescrizioneContratto    ------->    IN
    '                       SwDisabled    ------->    IN
    '                       TipoContratto    ------->    IN
    '                       DataScadenzaContratto    ------->    IN
    '                       NumeroTicketMax    ------->    IN
    '                       NumeroTicketUsati    ------->    IN
    '                       ConsentiChiamateDipendenti    ------->    IN
    '                       ConsentiSospensioneChiamate    ------->    IN
    '                       ConsentiRiattivazioneChiamate    ------->    IN
    '                       ConsentiRiaperturaChiamate    ------->    IN
    '                       MinutiPerRiaperturaChiamataUtente    ------->    IN
    '                       ConsentiAnnullamentoChiamate    ------->    IN
    '                       MinutiPerAnnullamentoChiamataUtente    ------->    IN
    '                       ConsentiLavorazioneChiamateMultipla    ------->    IN
    '                       ConsentiInserimentoManualeMinutiLavorati    ------->    IN
    '                       ConsentiInserimentoManualeMinutiLavoratiMinutiMax    ------->    IN
    '                       ConsentiValutazioneChiamate    ------->    IN
    '                       MinutiPerValutazioneChiamataUtente    ------->    IN
    '                       InviaMailAperturaChiamataAUtente    ------->    IN
    '                       InviaMailAperturaChiamataAUtenteComeHTML    ------->    IN
    '                       TestoFallBackOggettoAperturaChiamataAUtente    ------->    IN
    '                       TestoFallBackMailAperturaChiamataAUtente    ------->    IN
    '                       InviaMailAperturaChiamataAGruppoSupporto    ------->    IN
    '                       InviaMailAperturaChiamataAGruppoSupportoComeHTML    ------->    IN
    '                       TestoFallBackOggettoAperturaChiamataAGruppoSupporto    ------->    IN
    '                       TestoFallBackMailAperturaChiamataAGruppoSupporto    ------->    IN
    '                       InviaMailAssegnazioneChiamataAUtente    ------->    IN
    '                       InviaMailAssegnazioneChiamataAUtenteComeHTML    ------->    IN
    '                       TestoFallBackOggettoAssegnazioneChiamataAUtente    ------->    IN
    '                       TestoFallBackMailAssegnazioneChiamataAUtente    ------->    IN
    '                       InviaMailAssegnazioneChiamataAOperatore    ------->    IN
    '                       InviaMailAssegnazioneChiamataAOperatoreComeHTML    ------->    IN
    '                       TestoFallBackOggettoAssegnazioneChiamataAOperatore    ------->    IN
    '                       TestoFallBackMailAssegnazioneChiamataAOperatore    ------->    IN
    '                       InviaMailSospensioneChiamataAUtente    ------->    IN
    '                       InviaMailSospensioneChiamataAUtenteComeHTML    ------->    IN
    '                       TestoFallBackOggettoSospensioneChiamataAUtente    ------->    IN
    '                       TestoFallBackMailSospensioneChiamataAUtente    ------->    IN
    '                       TestoFallBackOggettoRiattivazioneChiamataAUtente    ------->    IN
    '                       TestoFallBackMailRiattivazioneChiamataAUtente    ------->    IN
    '                       InviaMailSospensioneChiamataAOperatore    ------->    IN
    '                       InviaMailSospensioneChiamataAOperatoreComeHTML    ------->    IN
    '                       TestoFallBackOggettoSospensioneChiamataAOperatore    ------->    IN
    '                       TestoFallBackMailSospensioneChiamataAOperatore    ------->    IN
    '                       TestoFallBackOggettoRiattivazioneChiamataAOperatore    ------->    IN
    '                       TestoFallBackMailRiattivazioneChiamataAOperatore    ------->    IN
    '                       InviaMailChiusuraChiamataAUtente    ------->    IN
    '                       InviaMailChiusuraChiamataAUtenteComeHTML    ------->    IN
    '                       TestoFallBackOggettoChiusuraChiamataAUtente    ------->    IN
    '                       TestoFallBackMailChiusuraChiamataAUtente    ------->    IN
    '                       InviaMailChiusuraChiamataAOperatore    ------->    IN
    '                       InviaMailChiusuraChiamataAOperatoreComeHTML    ------->    IN
    '                       TestoFallBackOggettoChiusuraChiamataAOperatore    ------->    IN
    '                       TestoFallBackMailChiusuraChiamataAOperatore    ------->    IN
    '                       StringaFallBackFormatoNumericoPerMail    ------->    IN
    '                       StringaFallBackFormatoDataPerMail    ------->    IN
    '                       NoteContratto    ------->    IN
    '                       DescrizionePrioritàPredefinita    ------->    IN
    '                       DescrizioneCoperturaPredefinita    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Select Case tests the cases from top to bottom and takes the first match, so the order of
      ' these ranges is part of the logic. Any trimmed version below 3.0.0, such as 2.5.4, lands
      ' here.
      Case Is < New Version(3, 0, 0)
        ' Each branch builds its own helper object and passes it the stored connection timeout, so
        ' no helper instance outlives a single call of this method.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' NuovoContratto receives nine arguments. None of the mail settings, notes, default
        ' descriptions, supplier identifier, disabled flag or permission switch are passed at this
        ' schema level.
        p1.NuovoContratto( _
                          NomeServer, _
                          NomeDataBase, _
                          SIDOrganizzazione, _
                          SIDContratto, _
                          DescrizioneContratto, _
                          TipoContratto, _
                          DataScadenzaContratto, _
                          NumeroTicketMax, _
                          NumeroTicketUsati)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Matches the trimmed version 3.0.0 exactly, which depends on the Revision having been
      ' removed above. Version 3.0.1 falls through to the range in the next case.
      Case New Version(3, 0, 0)
        ' Every version from 3.0.0 up to 3.4.x goes through an SP30 object. Only the method called
        ' on it changes between these branches.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The arguments are positional and must follow the order of the 300 variant's signature.
        ' Here ConsentiRiattivazioneChiamate comes before ConsentiChiamateDipendenti, the reverse
        ' of this method's own parameter list. The support-group mail arguments and the two
        ' default descriptions are not passed at this level.
        p1.SPContrattoCreaOModifica300( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SIDOrganizzazione, _
                                       SIDContratto, _
                                       DescrizioneContratto, _
                                       TipoContratto, _
                                       DataScadenzaContratto, _
                                       NumeroTicketMax, _
                                       NumeroTicketUsati, _
                                       ConsentiRiattivazioneChiamate, _
                                       ConsentiChiamateDipendenti, _
                                       InviaMailAperturaChiamataAUtente, _
                                       InviaMailAperturaChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoAperturaChiamataAUtente, _
                                       TestoFallBackMailAperturaChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoAssegnazioneChiamataAUtente, _
                                       TestoFallBackMailAssegnazioneChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAOperatore, _
                                       InviaMailAssegnazioneChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoAssegnazioneChiamataAOperatore, _
                                       TestoFallBackMailAssegnazioneChiamataAOperatore, _
                                       InviaMailSospensioneChiamataAUtente, _
                                       InviaMailSospensioneChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoSospensioneChiamataAUtente, _
                                       TestoFallBackMailSospensioneChiamataAUtente, _
                                       TestoFallBackOggettoRiattivazioneChiamataAUtente, _
                                       TestoFallBackMailRiattivazioneChiamataAUtente, _
                                       InviaMailSospensioneChiamataAOperatore, _
                                       InviaMailSospensioneChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoSospensioneChiamataAOperatore, _
                                       TestoFallBackMailSospensioneChiamataAOperatore, _
                                       TestoFallBackOggettoRiattivazioneChiamataAOperatore, _
                                       TestoFallBackMailRiattivazioneChiamataAOperatore, _
                                       InviaMailChiusuraChiamataAUtente, _
                                       InviaMailChiusuraChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoChiusuraChiamataAUtente, _
                                       TestoFallBackMailChiusuraChiamataAUtente, _
                                       InviaMailChiusuraChiamataAOperatore, _
                                       InviaMailChiusuraChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoChiusuraChiamataAOperatore, _
                                       TestoFallBackMailChiusuraChiamataAOperatore, _
                                       StringaFallBackFormatoNumericoPerMail, _
                                       StringaFallBackFormatoDataPerMail, _
                                       NoteContratto)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      Case New Version(3, 0, 1) To New Version(3, 0, 2)
        ' A separate SP30 object is built here; the 3.0.0 branch's object is a different local
        ' that lives only inside that branch.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' On top of what the 3.0.0 call sends, this call adds the four arguments for the
        ' support-group opening mail, DescrizionePrioritàPredefinita and
        ' DescrizioneCoperturaPredefinita.
        p1.SPContrattoCreaOModifica301( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SIDOrganizzazione, _
                                       SIDContratto, _
                                       DescrizioneContratto, _
                                       TipoContratto, _
                                       DataScadenzaContratto, _
                                       NumeroTicketMax, _
                                       NumeroTicketUsati, _
                                       ConsentiRiattivazioneChiamate, _
                                       ConsentiChiamateDipendenti, _
                                       InviaMailAperturaChiamataAUtente, _
                                       InviaMailAperturaChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoAperturaChiamataAUtente, _
                                       TestoFallBackMailAperturaChiamataAUtente, _
                                       InviaMailAperturaChiamataAGruppoSupporto, _
                                       InviaMailAperturaChiamataAGruppoSupportoComeHTML, _
                                       TestoFallBackOggettoAperturaChiamataAGruppoSupporto, _
                                       TestoFallBackMailAperturaChiamataAGruppoSupporto, _
                                       InviaMailAssegnazioneChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoAssegnazioneChiamataAUtente, _
                                       TestoFallBackMailAssegnazioneChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAOperatore, _
                                       InviaMailAssegnazioneChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoAssegnazioneChiamataAOperatore, _
                                       TestoFallBackMailAssegnazioneChiamataAOperatore, _
                                       InviaMailSospensioneChiamataAUtente, _
                                       InviaMailSospensioneChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoSospensioneChiamataAUtente, _
                                       TestoFallBackMailSospensioneChiamataAUtente, _
                                       TestoFallBackOggettoRiattivazioneChiamataAUtente, _
                                       TestoFallBackMailRiattivazioneChiamataAUtente, _
                                       InviaMailSospensioneChiamataAOperatore, _
                                       InviaMailSospensioneChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoSospensioneChiamataAOperatore, _
                                       TestoFallBackMailSospensioneChiamataAOperatore, _
                                       TestoFallBackOggettoRiattivazioneChiamataAOperatore, _
                                       TestoFallBackMailRiattivazioneChiamataAOperatore, _
                                       InviaMailChiusuraChiamataAUtente, _
                                       InviaMailChiusuraChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoChiusuraChiamataAUtente, _
                                       TestoFallBackMailChiusuraChiamataAUtente, _
                                       InviaMailChiusuraChiamataAOperatore, _
                                       InviaMailChiusuraChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoChiusuraChiamataAOperatore, _
                                       TestoFallBackMailChiusuraChiamataAOperatore, _
                                       StringaFallBackFormatoNumericoPerMail, _
                                       StringaFallBackFormatoDataPerMail, _
                                       NoteContratto, _
                                       DescrizionePrioritàPredefinita, _
                                       DescrizioneCoperturaPredefinita)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Only versions the earlier cases left behind reach this case. Given their order, that means
      ' 3.0.3 up to but not including 3.5.0, for example 3.2.7. Version 3.0.2 never gets here,
      ' because the inclusive range above already took it.
      Case Is < New Version(3, 5, 0)
        ' This branch, like the two before it, uses an SP30 object.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The argument list is the same, item for item, as the 3.0.1–3.0.2 branch; only the target
        ' method differs. A change to one list needs the same check against the other helper's
        ' signature.
        p1.SPContrattoCreaOModifica303(NomeServer, _
                                       NomeDataBase, _
                                       SIDOrganizzazione, _
                                       SIDContratto, _
                                       DescrizioneContratto, _
                                       TipoContratto, _
                                       DataScadenzaContratto, _
                                       NumeroTicketMax, _
                                       NumeroTicketUsati, _
                                       ConsentiRiattivazioneChiamate, _
                                       ConsentiChiamateDipendenti, _
                                       InviaMailAperturaChiamataAUtente, _
                                       InviaMailAperturaChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoAperturaChiamataAUtente, _
                                       TestoFallBackMailAperturaChiamataAUtente, _
                                       InviaMailAperturaChiamataAGruppoSupporto, _
                                       InviaMailAperturaChiamataAGruppoSupportoComeHTML, _
                                       TestoFallBackOggettoAperturaChiamataAGruppoSupporto, _
                                       TestoFallBackMailAperturaChiamataAGruppoSupporto, _
                                       InviaMailAssegnazioneChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoAssegnazioneChiamataAUtente, _
                                       TestoFallBackMailAssegnazioneChiamataAUtente, _
                                       InviaMailAssegnazioneChiamataAOperatore, _
                                       InviaMailAssegnazioneChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoAssegnazioneChiamataAOperatore, _
                                       TestoFallBackMailAssegnazioneChiamataAOperatore, _
                                       InviaMailSospensioneChiamataAUtente, _
                                       InviaMailSospensioneChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoSospensioneChiamataAUtente, _
                                       TestoFallBackMailSospensioneChiamataAUtente, _
                                       TestoFallBackOggettoRiattivazioneChiamataAUtente, _
                                       TestoFallBackMailRiattivazioneChiamataAUtente, _
                                       InviaMailSospensioneChiamataAOperatore, _
                                       InviaMailSospensioneChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoSospensioneChiamataAOperatore, _
                                       TestoFallBackMailSospensioneChiamataAOperatore, _
                                       TestoFallBackOggettoRiattivazioneChiamataAOperatore, _
                                       TestoFallBackMailRiattivazioneChiamataAOperatore, _
                                       InviaMailChiusuraChiamataAUtente, _
                                       InviaMailChiusuraChiamataAUtenteComeHTML, _
                                       TestoFallBackOggettoChiusuraChiamataAUtente, _
                                       TestoFallBackMailChiusuraChiamataAUtente, _
                                       InviaMailChiusuraChiamataAOperatore, _
                                       InviaMailChiusuraChiamataAOperatoreComeHTML, _
                                       TestoFallBackOggettoChiusuraChiamataAOperatore, _
                                       TestoFallBackMailChiusuraChiamataAOperatore, _
                                       StringaFallBackFormatoNumericoPerMail, _
                                       StringaFallBackFormatoDataPerMail, _
                                       NoteContratto, _
                                       DescrizionePrioritàPredefinita, _
                                       DescrizioneCoperturaPredefinita)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Takes every trimmed version from 3.5.0 upward, including later major versions. A schema
      ' such as 4.1.0 therefore also uses the SP35 call.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' This is the only call that receives SwTestaDirittiEsecuzione, SIDFornitore, SwDisabled,
        ' ConsentiSospensioneChiamate, ConsentiRiaperturaChiamate, ConsentiAnnullamentoChiamate,
        ' ConsentiLavorazioneChiamateMultipla, ConsentiInserimentoManualeMinutiLavorati,
        ' ConsentiValutazioneChiamate and the four Short minute values. It receives none of the
        ' mail flags, fallback texts or format strings, and neither NumeroTicketUsati nor
        ' ConsentiRiattivazioneChiamate.
        p1.SPContrattoCreaOModifica350( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SwTestaDirittiEsecuzione, _
                                       SIDOrganizzazione, _
                                       SIDFornitore, _
                                       SIDContratto, _
                                       DescrizioneContratto, _
                                       SwDisabled, _
                                       TipoContratto, _
                                       DataScadenzaContratto, _
                                       NumeroTicketMax, _
                                       ConsentiSospensioneChiamate, _
                                       ConsentiChiamateDipendenti, _
                                       ConsentiRiaperturaChiamate, _
                                       MinutiPerRiaperturaChiamataUtente, _
                                       ConsentiAnnullamentoChiamate, _
                                       MinutiPerAnnullamentoChiamataUtente, _
                                       ConsentiLavorazioneChiamateMultipla, _
                                       ConsentiInserimentoManualeMinutiLavorati, _
                                       ConsentiInserimentoManualeMinutiLavoratiMinutiMax, _
                                       ConsentiValutazioneChiamate, _
                                       MinutiPerValutazioneChiamataUtente, _
                                       NoteContratto, _
                                       DescrizionePrioritàPredefinita, _
                                       DescrizioneCoperturaPredefinita)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

  ''' <summary>
  ''' Deletes a Contratto through the variant that matches the database version. Below 3.5.0 only
  ''' the server name, database name, organisation and contract identifiers are passed.
  ''' SwTestaDirittiEsecuzione and SIDFornitore are used only from 3.5.0 on. The version boundaries
  ''' here differ from the create path: 3.0.2 has its own exact case.
  ''' </summary>
  Public Sub SPContrattoElimina( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDFornitore As Guid, _
                ByVal SIDContratto As Guid)

    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPContrattoElimina
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       Eliminazione di un Contratto esistente
    '                           ed eventuali registrazioni collegate.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase    ------->    IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Any trimmed version under 3.0.0 uses the SP25 call.
      Case Is < New Version(3, 0, 0)
        ' This helper gets the same timeout as every other branch.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' EliminaContratto takes four arguments, the server, the database and the two identifiers,
        ' with no supplier identifier and no permission switch.
        p1.EliminaContratto( _
                            NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDContratto)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Unlike the create path, deletion puts 3.0.0 and 3.0.1 together and gives 3.0.2 its own
      ' variant. The boundaries in SPContrattoCreaOModifica and in this method are not
      ' interchangeable.
      Case New Version(3, 0, 0) To New Version(3, 0, 1)
        ' Versions 3.0.0 through 3.4.x all use SP30 objects here too.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' One variant serves both 3.0.0 and 3.0.1.
        p1.SPContrattoElimina300( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      Case New Version(3, 0, 2)
        ' A new SP30 object is built for this branch alone.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' Takes the same four arguments as the 300 and 303 variants; only the target method
        ' changes.
        p1.SPContrattoElimina302( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Collects 3.0.3 through 3.4.x, since every lower version was taken by an earlier case.
      Case Is < New Version(3, 5, 0)
        ' This is the last branch served by an SP30 object.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' Called with the same four positional arguments as the two branches above.
        p1.SPContrattoElimina303( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Catches 3.5.0 and every higher trimmed version.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' Only this call passes SwTestaDirittiEsecuzione, placed after NomeDataBase, and
        ' SIDFornitore, placed after SIDOrganizzazione, to fit the SP35 signature.
        p1.SPContrattoElimina350( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SwTestaDirittiEsecuzione, _
                                 SIDOrganizzazione, _
                                 SIDFornitore, _
                                 SIDContratto)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

  ''' <summary>
  ''' Creates or modifies a Priorità of a contract through the variant that matches the database
  ''' version. MinutiResponse and MinutiFix go to every variant. MinutiStartProcessing, SwDisabled,
  ''' SwTestaDirittiEsecuzione and SIDFornitore are passed only from 3.5.0 on and are ignored below
  ''' that.
  ''' </summary>
  Public Sub SPPrioritàCreaOModifica( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDFornitore As Guid, _
                ByVal SIDContratto As Guid, _
                ByVal SIDPriorità As Guid, _
                ByVal DescrizionePriorità As String, _
                ByVal SwDisabled As Boolean, _
                ByVal MinutiResponse As Integer, _
                ByVal MinutiStartProcessing As Integer, _
                ByVal MinutiFix As Integer)

    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPPrioritàCreaOModifica
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       Creazione di una Priorità di Risposta
    '                       oppure:
    '                       Modifica di una Priorità di Risposta esistente.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase     ------->     IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '                       SIDPriorità    ------->    IN
    '                       DescrizionePriorità    ------->    IN
    '                       SwDisabled    ------->    IN
    '                       MinutiResponse    ------->    IN
    '                       MinutiStartProcessing    ------->    IN
    '                       MinutiFix    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Below 3.0.0 the SP25 call is used.
      Case Is < New Version(3, 0, 0)
        ' The helper gets the stored connection timeout.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' MinutiResponse comes before MinutiFix, and both are Integer. Swapping them would still
        ' compile, so only the helper's signature confirms the order.
        p1.NuovaPriorità( _
                         NomeServer, _
                         NomeDataBase, _
                         SIDOrganizzazione, _
                         SIDContratto, _
                         SIDPriorità, _
                         DescrizionePriorità, _
                         MinutiResponse, _
                         MinutiFix)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Priority creation uses one variant for all of 3.0.0, 3.0.1 and 3.0.2. The contract create
      ' path, by contrast, splits 3.0.0 from 3.0.1–3.0.2.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)
        ' An SP30 object also serves this range.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' Eight arguments; MinutiStartProcessing and SwDisabled are not part of this signature.
        p1.SPPrioritàCreaOModifica300( _
                                      NomeServer, _
                                      NomeDataBase, _
                                      SIDOrganizzazione, _
                                      SIDContratto, _
                                      SIDPriorità, _
                                      DescrizionePriorità, _
                                      MinutiResponse, _
                                      MinutiFix)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Takes 3.0.3 up to but not including 3.5.0. Version 3.0.2 never arrives here, because the
      ' inclusive range above already caught it.
      Case Is < New Version(3, 5, 0)
        ' A separate SP30 object is built for the 303 call.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 303 variant receives the same eight arguments, in the same order, as the 300
        ' variant.
        p1.SPPrioritàCreaOModifica303( _
                                      NomeServer, _
                                      NomeDataBase, _
                                      SIDOrganizzazione, _
                                      SIDContratto, _
                                      SIDPriorità, _
                                      DescrizionePriorità, _
                                      MinutiResponse, _
                                      MinutiFix)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Every trimmed version from 3.5.0 upward comes here.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' MinutiStartProcessing sits between MinutiResponse and MinutiFix in this call, so the
        ' Integer arguments are in different positions than in the older variants.
        p1.SPPrioritàCreaOModifica350( _
                                      NomeServer, _
                                      NomeDataBase, _
                                      SwTestaDirittiEsecuzione, _
                                      SIDOrganizzazione, _
                                      SIDFornitore, _
                                      SIDContratto, _
                                      SIDPriorità, _
                                      DescrizionePriorità, _
                                      SwDisabled, _
                                      MinutiResponse, _
                                      MinutiStartProcessing, _
                                      MinutiFix)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

  ''' <summary>
  ''' Deletes one Priorità of a contract. Dispatch uses the same boundaries as SPContrattoElimina:
  ''' 3.0.0–3.0.1, exactly 3.0.2, then 3.0.3–3.4.x, then 3.5.0 and up.
  ''' </summary>
  Public Sub SPPrioritàElimina( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDFornitore As Guid, _
                ByVal SIDContratto As Guid, _
                ByVal SIDPriorità As Guid)

    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPPrioritàElimina
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       Eliminazione di una Priorità di Risposta esistente
    '                           ed eventuali registrazioni collegate.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase    ------->    IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '                       SIDPriorità    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      ' The trimmed version decides the branch. If an earlier call already set it, the NomeServer
      ' and NomeDataBase passed now are not used to read it again.
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Versions below 3.0.0 use SP25.
      Case Is < New Version(3, 0, 0)
        ' The helper gets the stored connection timeout, like every other branch.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' EliminaPriorità takes five arguments: server, database, organisation, contract and
        ' priority identifiers.
        p1.EliminaPriorità( _
                           NomeServer, _
                           NomeDataBase, _
                           SIDOrganizzazione, _
                           SIDContratto, _
                           SIDPriorità)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' An inclusive range, so 3.0.0 and 3.0.1 share the 300 variant.
      Case New Version(3, 0, 0) To New Version(3, 0, 1)
        ' SP30 serves every version from 3.0.0 to 3.4.x.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' Same five arguments as the SP25 call, in the same order.
        p1.SPPrioritàElimina300( _
                                NomeServer, _
                                NomeDataBase, _
                                SIDOrganizzazione, _
                                SIDContratto, _
                                SIDPriorità)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' An exact match on the trimmed 3.0.2. A full version 3.0.2.n reaches it only because of the
      ' trim.
      Case New Version(3, 0, 2)
        ' A separate SP30 object is built for this branch alone.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 302 variant takes the same five arguments as its neighbours.
        p1.SPPrioritàElimina302( _
                                NomeServer, _
                                NomeDataBase, _
                                SIDOrganizzazione, _
                                SIDContratto, _
                                SIDPriorità)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Takes 3.0.3 through 3.4.x; lower versions were taken by the cases above.
      Case Is < New Version(3, 5, 0)
        ' SP30 again for this range.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 303 variant, with the same five arguments.
        p1.SPPrioritàElimina303( _
                                NomeServer, _
                                NomeDataBase, _
                                SIDOrganizzazione, _
                                SIDContratto, _
                                SIDPriorità)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' 3.5.0 and above.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' This call adds SwTestaDirittiEsecuzione and SIDFornitore, which the older variants never
        ' receive.
        p1.SPPrioritàElimina350( _
                                NomeServer, _
                                NomeDataBase, _
                                SwTestaDirittiEsecuzione, _
                                SIDOrganizzazione, _
                                SIDFornitore, _
                                SIDContratto, _
                                SIDPriorità)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

  ''' <summary>
  ''' Creates or modifies a Copertura of a contract. Below 3.5.0 only its identifier and
  ''' DescrizioneCopertura go to the helper with the server, database, organisation and contract
  ''' identifiers. SwDisabled, SwTestaDirittiEsecuzione and SIDFornitore are passed only from 3.5.0
  ''' on.
  ''' </summary>
  Public Sub SPCoperturaCreaOModifica( _
                        ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As Guid, _
                        ByVal SIDFornitore As Guid, _
                        ByVal SIDContratto As Guid, _
                        ByVal SIDCopertura As Guid, _
                        ByVal DescrizioneCopertura As String, _
                        ByVal SwDisabled As Boolean)
    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPCoperturaCreaOModifica
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       Creazione di un nuovo Periodo di Copertura
    '                       oppure:
    '                       Modifica di un Periodo di Copertura esistente.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase     ------->     IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '                       SIDCopertura    ------->    IN
    '                       DescrizioneCopertura    ------->    IN
    '                       SwDisabled    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Versions under 3.0.0 take the SP25 branch.
      Case Is < New Version(3, 0, 0)
        ' The helper is built with ConnectionTimeOut_internal.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' NuovaCopertura gets six arguments: server, database, organisation, contract and coverage
        ' identifiers, and the description.
        p1.NuovaCopertura( _
                          NomeServer, _
                          NomeDataBase, _
                          SIDOrganizzazione, _
                          SIDContratto, _
                          SIDCopertura, _
                          DescrizioneCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Like priority creation, coverage creation uses one variant for 3.0.0 through 3.0.2.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)
        ' Versions from 3.0.0 to 3.4.x use SP30 objects.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The same six arguments as the SP25 call.
        p1.SPCoperturaCreaOModifica300( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SIDOrganizzazione, _
                                       SIDContratto, _
                                       SIDCopertura, _
                                       DescrizioneCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Reached by 3.0.3 up to but not including 3.5.0, because the inclusive range above has
      ' already taken 3.0.2.
      Case Is < New Version(3, 5, 0)
        ' A separate SP30 object is built for the 303 call.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 303 variant takes the same six arguments as the 300 variant.
        p1.SPCoperturaCreaOModifica303( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SIDOrganizzazione, _
                                       SIDContratto, _
                                       SIDCopertura, _
                                       DescrizioneCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Every version from 3.5.0 upward.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' SwDisabled is passed last, after DescrizioneCopertura, and the two 3.5-only identifiers
        ' come earlier in the list.
        p1.SPCoperturaCreaOModifica350( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SwTestaDirittiEsecuzione, _
                                       SIDOrganizzazione, _
                                       SIDFornitore, _
                                       SIDContratto, _
                                       SIDCopertura, _
                                       DescrizioneCopertura, _
                                       SwDisabled)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

  ''' <summary>
  ''' Deletes a Copertura. The dispatch boundaries match the other delete methods, with 3.0.2
  ''' handled by its own exact case and 3.0.0–3.0.1 sharing one variant.
  ''' </summary>
  Public Sub SPCoperturaElimina( _
                        ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As Guid, _
                        ByVal SIDFornitore As Guid, _
                        ByVal SIDContratto As Guid, _
                        ByVal SIDCopertura As Guid)

    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPCoperturaElimina
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       Eliminazione di un Periodo di Copertura esistente
    '                           ed eventuali Periodi collegati cancellati di conseguenza.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase    ------->    IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '                       SIDCopertura    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      ' Builds the three-part version used by the cases below. If the full version lacked a Build
      ' part, the constructor would reject the resulting -1.
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Versions below 3.0.0 take the SP25 branch.
      Case Is < New Version(3, 0, 0)
        ' The helper gets the stored timeout.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' EliminaCopertura takes five arguments: server, database, organisation, contract and
        ' coverage identifiers.
        p1.EliminaCopertura( _
                            NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDContratto, _
                            SIDCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' An inclusive range: 3.0.0 and 3.0.1 share the 300 variant.
      Case New Version(3, 0, 0) To New Version(3, 0, 1)
        ' SP30 serves every version from 3.0.0 to 3.4.x here.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The same five arguments as the SP25 call.
        p1.SPCoperturaElimina300( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto, _
                                 SIDCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' An exact match on 3.0.2, which works for any full Revision only because of the trim.
      Case New Version(3, 0, 2)
        ' A separate SP30 object for the 302 call.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 302 variant takes the same five arguments.
        p1.SPCoperturaElimina302( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto, _
                                 SIDCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Takes 3.0.3 through 3.4.x.
      Case Is < New Version(3, 5, 0)
        ' This is the last SP30 branch.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 303 variant, with the same five arguments.
        p1.SPCoperturaElimina303( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto, _
                                 SIDCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' 3.5.0 and every later trimmed version.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' Only this call passes SwTestaDirittiEsecuzione and SIDFornitore.
        p1.SPCoperturaElimina350( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SwTestaDirittiEsecuzione, _
                                 SIDOrganizzazione, _
                                 SIDFornitore, _
                                 SIDContratto, _
                                 SIDCopertura)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

  ''' <summary>
  ''' Adds a period, made of a GiornoDellaSettimana byte plus OraInizio and OraFine, to the
  ''' Copertura named by SIDCopertura. The day and both times go to every variant unchanged. This
  ''' method checks neither the range of the day nor whether OraInizio comes before OraFine.
  ''' SwTestaDirittiEsecuzione and SIDFornitore are used only from 3.5.0 on.
  ''' </summary>
  Public Sub SPPeriodoDiCoperturaCreaOModifica( _
                        ByVal NomeServer As String, _
                        ByVal NomeDataBase As String, _
                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                        ByVal SIDOrganizzazione As Guid, _
                        ByVal SIDFornitore As Guid, _
                        ByVal SIDContratto As Guid, _
                        ByVal SIDCopertura As Guid, _
                        ByVal GiornoDellaSettimana As Byte, _
                        ByVal OraInizio As Date, _
                        ByVal OraFine As Date)

    ' -
    ' --------------------------------------------------------------------------------
    ' Routine:              SPPeriodoDiCoperturaCreaOModifica
    '
    ' Descrizione:          effettua il dispatch delle versioni
    '                       aggiunta di un periodo di copertura
    '                       al Periodo di Copertura selezionato.
    '
    ' Parametri:            NomeServer    ------->    IN
    '                       NomeDataBase     ------->     IN
    '                       SIDOrganizzazione    ------->    IN
    '                       SIDFornitore    ------->    IN
    '                       SIDContratto    ------->    IN
    '                       SIDCopertura    ------->    IN
    '                       GiornoDellaSettimana    ------->    IN
    '                       OraInizio    ------->    IN
    '                       OraFine    ------->    IN
    '
    ' -----------------------------------------------------------------------------
    ' -

    '--------------------------------------------------------------------------------
    'test di inizializzazione variabili private
    If (VersioneRidottaDataBase_internal Is Nothing) Then

      '--------------------------------------------------------------------------------
      'inizializzo la versione completa della Stored Procedure per assicurare il
      'corretto dispatching
      'vedi connessione al database
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      ' The same trim as elsewhere. It runs only on the first call that finds the cached field
      ' empty.
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
      'fine dell'inizializzazione delle variabili private
      '--------------------------------------------------------------------------------

    End If
    '--------------------------------------------------------------------------------

    Select Case VersioneRidottaDataBase_internal
      ' Versions below 3.0.0 take the SP25 branch.
      Case Is < New Version(3, 0, 0)
        ' The helper is built with ConnectionTimeOut_internal.
        Dim p1 As New SP25(Me.ConnectionTimeOut_internal)
        ' NuovoPeriodoCopertura takes eight arguments, ending with the day byte and the two Date
        ' values in that order.
        p1.NuovoPeriodoCopertura( _
                                 NomeServer, _
                                 NomeDataBase, _
                                 SIDOrganizzazione, _
                                 SIDContratto, _
                                 SIDCopertura, _
                                 GiornoDellaSettimana, _
                                 OraInizio, _
                                 OraFine)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' One variant covers 3.0.0, 3.0.1 and 3.0.2, matching the grouping of the other create
      ' methods for priorities and coverages.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)
        ' SP30 serves every version from 3.0.0 to 3.4.x.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The same eight positional arguments as the SP25 call.
        p1.SPPeriodoDiCoperturaCreaOModifica300( _
                                                NomeServer, _
                                                NomeDataBase, _
                                                SIDOrganizzazione, _
                                                SIDContratto, _
                                                SIDCopertura, _
                                                GiornoDellaSettimana, _
                                                OraInizio, _
                                                OraFine)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' Reached by 3.0.3 up to but not including 3.5.0.
      Case Is < New Version(3, 5, 0)
        ' A separate SP30 object for the 303 call.
        Dim p1 As New SP30(Me.ConnectionTimeOut_internal)
        ' The 303 variant takes the same eight arguments as the 300 variant.
        p1.SPPeriodoDiCoperturaCreaOModifica303( _
                                                NomeServer, _
                                                NomeDataBase, _
                                                SIDOrganizzazione, _
                                                SIDContratto, _
                                                SIDCopertura, _
                                                GiornoDellaSettimana, _
                                                OraInizio, _
                                                OraFine)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
      ' 3.5.0 and above.
      Case Else
        '3.5
        Dim p1 As New SP35(Me.ConnectionTimeOut_internal)
        ' This call inserts SwTestaDirittiEsecuzione after NomeDataBase and SIDFornitore after
        ' SIDOrganizzazione. The day and times keep their places at the end.
        p1.SPPeriodoDiCoperturaCreaOModifica350( _
                                                NomeServer, _
                                                NomeDataBase, _
                                                SwTestaDirittiEsecuzione, _
                                                SIDOrganizzazione, _
                                                SIDFornitore, _
                                                SIDContratto, _
                                                SIDCopertura, _
                                                GiornoDellaSettimana, _
                                                OraInizio, _
                                                OraFine)
        'eventuale errore di Stored Procedure
        Me.ImpostaValoriDiErrore(p1.ErroreProcedura, _
                                 p1.DescrizioneErrore, _
                                 p1.NumeroErroreProcedura)
    End Select

  End Sub

#End Region 'Metodi Pubblici

End Class
