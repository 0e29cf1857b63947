''' <summary>
''' Produces the SQL that defines a view over StoricoChiamate and grants access to it. The view is
''' restricted to rows for which dbo.FNIsAnHardwareObjectInAWorkstationIAssist returns 1, given the
''' row's SIDOrganizzazione and SIDOggetto. The constructor sets the object kind, name and creation
''' version. ScriptServicePack_3_5_0 joins a CREATE VIEW header to the body built by
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant gives the permissions that go with it. Apart
''' from the WHERE function, the column list matches the two other view classes here, so a column
''' change usually belongs in all three.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist"
        ' Version 3.5.0 corresponds to the _3_5_0 suffix carried by both script methods, which
        ' describe the view as defined at that schema version.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Yields a view definition grant and a select grant on [dbo].[NomeOggetto] for the account in
    ''' FunzioniComuni35.UtentiPublic. The two statements are separated by vbCr alone, with nothing
    ''' after the second.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
        End Get
    End Property

    ''' <summary>
    ''' Holds only the part after the view name. The leading " AS" lets ScriptServicePack_3_5_0
    ''' append it directly after the closing bracket.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Aliased columns are computed per row by scalar functions: most receive organization,
        ' ticket type, reference year and number; FNTicketTypeCode gets organization and type
        ' only; FNUserImage gets organization and SIDOperatoreAssegnato. Accented identifiers such
        ' as SIDPriorità must match the table's column names exactly. The filter passes a row only
        ' when the function equals 1, so 0 and NULL both exclude it.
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
            & "  WHERE dbo.FNIsAnHardwareObjectInAWorkstationIAssist(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Builds the whole creation statement, for example " CREATE VIEW
    ''' [dbo].[VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist] AS select SIDOrganizzazione,
    ''' ...". The body comes from a fresh call each time.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" &
                   ScriptCreazioneParametri_3_5_0
    End Function

End Class
