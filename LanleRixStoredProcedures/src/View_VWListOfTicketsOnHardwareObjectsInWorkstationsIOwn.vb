''' <summary>
''' Generates the SQL for a view on StoricoChiamate, plus the grants that expose it. The view keeps
''' just the tickets whose SIDOrganizzazione and SIDOggetto make
''' dbo.FNIsAnHardwareObjectInAWorkstationIOwn return 1. The constructor fixes the object's kind,
''' name and creation version. ScriptServicePack_3_5_0 wraps the body from
''' ScriptCreazioneParametri_3_5_0 in a CREATE VIEW header, and ScriptGrant returns the matching
''' permission statements. The projected columns are the same as in the other two view classes of
''' this document; only the filtering function sets this one apart.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn"
        ' Creation version 3.5.0 is the one named by the _3_5_0 suffix on both script methods,
        ' which carry the view text for that schema version.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Two grant statements, view definition and then select, on [dbo].[NomeOggetto] for
    ''' FunzioniComuni35.UtentiPublic. They are divided by a single vbCr carriage return, and the
    ''' string ends without a trailing separator.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
        End Get
    End Property

    ''' <summary>
    ''' Returns the body that follows the view name. Its opening " AS" means plain concatenation
    ''' after the header gives "...] AS select ...".
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Most columns are passed through from StoricoChiamate. The aliased ones call scalar
        ' functions once per row, passing the ticket key (organization, type, year, number), or
        ' just organization and type for FNTicketTypeCode, or organization and
        ' SIDOperatoreAssegnato for FNUserImage. Accented column names like DataScadenzaAttività
        ' have to match the table exactly. Rows survive the WHERE only when the function returns
        ' 1; a 0 or NULL result filters them out.
        Return " AS" _
            & " select SIDOrganizzazione," _
            & "   SIDTipoChiamata," _
            & "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," _
            & "   AnnoRiferimento," _
            & "   NumeroChiamata," _
            & "   TipoOggetto," _
            & "   SIDOggetto," _
            & "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," _
            & "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," _
            & "   SIDPostazioneContatto," _
            & "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," _
            & "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," _
            & "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," _
            & "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," _
            & "   NomeContattoAlternativo," _
            & "   TelefonoContattoAlternativo," _
            & "   EMailContattoAlternativo," _
            & "   IndirizzoContattoAlternativo," _
            & "   NoteContattoAlternativo," _
            & "   SIDTipoProblema1," _
            & "   SIDTipoProblema2," _
            & "   SIDTipoProblema3," _
            & "   TitoloProblema," _
            & "   NoteProblema," _
            & "   DataApertura," _
            & "   SIDOperatoreApertura," _
            & "   SIDFornitoreSupporto," _
            & "   SIDContratto," _
            & "   SIDPriorità," _
            & "   SIDCopertura," _
            & "   CodiceChiamataEsterna," _
            & "   DataScadenzaAttività," _
            & "   PercentualeCompletamento," _
            & "   SIDTipoGruppoSupporto1," _
            & "   SIDTipoGruppoSupporto2," _
            & "   SIDGruppoSupporto," _
            & "   DataPrimaAssegnazione," _
            & "   SIDOperatorePrimaAssegnazione," _
            & "   DataAssegnazioneCorrente," _
            & "   SIDOperatoreAssegnazione," _
            & "   SIDOperatoreAssegnato," _
            & "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," _
            & "   DataAnnullamento," _
            & "   SIDOperatoreAnnullamento," _
            & "   DataApprovazione," _
            & "   SIDOperatoreApprovazione," _
            & "   SwChiamataApprovata," _
            & "   DataPrimaLavorazione," _
            & "   SIDOperatorePrimaLavorazione," _
            & "   DataLavorazioneCorrente," _
            & "   DataSospensione," _
            & "   SIDOperatoreSospensione," _
            & "   SIDSospensione," _
            & "   DataChiusura," _
            & "   SIDOperatoreChiusura," _
            & "   SIDTipoSoluzione1," _
            & "   SIDTipoSoluzione2," _
            & "   SIDTipoSoluzione3," _
            & "   NoteSoluzione," _
            & "   DataValutazione," _
            & "   SIDOperatoreValutazione," _
            & "   Valutazione," _
            & "   NoteValutazione," _
            & "   DataRiapertura," _
            & "   SIDOperatoreRiapertura," _
            & "   SIDFlag1," _
            & "   NoteFlag1," _
            & "   SIDFlag2," _
            & "   NoteFlag2," _
            & "   SIDFlag3," _
            & "   NoteFlag3," _
            & "   SIDOperatoreModifica," _
            & "   DataModifica," _
            & "   UltimoProgressivoModifica," _
            & "   UltimoProgressivoLogStatoEAssegnazioni," _
            & "   UltimoProgressivoSospensione," _
            & "   UltimoProgressivoLavorazione" _
            & " from StoricoChiamate" _
            & "  WHERE dbo.FNIsAnHardwareObjectInAWorkstationIOwn(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Joins header and body into one statement, for example " CREATE VIEW
    ''' [dbo].[VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn] AS select SIDOrganizzazione,
    ''' ...". Because the body is re-read on each call, it always reflects
    ''' ScriptCreazioneParametri_3_5_0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" &
                   ScriptCreazioneParametri_3_5_0
    End Function

End Class
