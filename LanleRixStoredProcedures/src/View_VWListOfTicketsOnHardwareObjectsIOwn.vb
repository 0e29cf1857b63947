''' <summary>
''' Builds the SQL text that creates a view over StoricoChiamate and grants access to it. The view
''' keeps only the rows where dbo.FNIsAnHardwareObjectIOwn returns 1 for the row's SIDOrganizzazione
''' and SIDOggetto. The constructor records the object kind, name and creation version.
''' ScriptServicePack_3_5_0 puts a CREATE VIEW header in front of the body from
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permissions for the created view.
''' The select list is the same as in the two other view classes in this document; only the function
''' in the WHERE clause differs.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIOwn"
        ' The creation version 3.5.0 matches the _3_5_0 suffix of both script methods below, which
        ' hold the view's definition for that schema version.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Returns two statements joined by a lone carriage return (vbCr, not vbCrLf). They give view
    ''' definition and select rights on [dbo].[NomeOggetto] to the account named by
    ''' FunzioniComuni35.UtentiPublic.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
        End Get
    End Property

    ''' <summary>
    ''' Returns only the view body, starting with " AS", so that appending it to the CREATE VIEW
    ''' header reads "...] AS select ...".
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Plain columns come straight from StoricoChiamate. Each aliased column is a scalar
        ' function run per row: the ticket functions take the four-part key of organization,
        ' ticket type, year and number; FNTicketTypeCode takes only the first two; FNUserImage
        ' takes the organization and SIDOperatoreAssegnato. A row stays only when the WHERE
        ' function yields exactly 1, so a result of 0 or NULL drops it.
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
            & "  WHERE dbo.FNIsAnHardwareObjectIOwn(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Concatenates header and body, for example " CREATE VIEW
    ''' [dbo].[VWListOfTicketsOnHardwareObjectsIOwn] AS select SIDOrganizzazione, ...". The body is
    ''' fetched on every call, so edits to ScriptCreazioneParametri_3_5_0 show up here directly.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" &
                   ScriptCreazioneParametri_3_5_0
    End Function

End Class
