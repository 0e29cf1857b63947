''' <summary>
''' Generates the SQL Server scripts for five views over the StoricoChiamate table, one view per
''' class. Every view exposes the same list of ticket columns, plus extra columns computed per row
''' by dbo scalar functions; the views differ only in their name and in the function used in the
''' WHERE filter. Each constructor passes the schema version to ElementoDatabaseGenerico and then
''' fills the inherited kind, name and creation-version fields. ScriptServicePack_3_5_0 puts a
''' CREATE VIEW header, built from NomeOggetto, in front of the body that
''' ScriptCreazioneParametri_3_5_0 returns. ScriptGrant builds two permission statements on that
''' same name.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIAssist
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The schema version is only handed on to the base constructor; this class keeps no field of
    ''' its own for it.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        ' VB requires the base constructor call to come first, so the three assignments below run
        ' after it and replace whatever the base constructor may have stored in those inherited
        ' fields.
        MyBase.New(VersioneSchema)
        ' Tags the element with the VIEW member of StoredProcedures.TipoOggetto; this must stay
        ' consistent with the CREATE VIEW statement emitted by ScriptServicePack_3_5_0.
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
        ' The scripts below place NomeOggetto between "[dbo].[" and "]"; the text here must be
        ' exactly the view name, with no schema prefix and no brackets of its own, or the
        ' generated names would be doubled or malformed.
        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIAssist"
        ' Version 3.5.0 matches the _3_5_0 suffix of the two script overrides in this class;
        ' changing one without the others would pair this element with scripts named for a
        ' different release.
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Builds two GRANT statements on the view for the principal named by UtentiPublic, with both
    ''' the view and the principal wrapped in square brackets.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The two statements are separated only by a carriage return (vbCr, not vbCrLf), with
            ' no semicolon or GO; SQL Server accepts consecutive GRANT statements in one batch
            ' separated by whitespace alone.
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' VIEW DEFINITION lets the principal read the view's metadata and text, while SELECT
            ' lets it read rows; neither permission implies the other, so both are granted.
            s &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return s
        End Get
    End Property

    ''' <summary>
    ''' Returns only the body of the view, starting at AS, with no CREATE or ALTER header, so this
    ''' text alone is not a runnable statement. Rows pass the filter only when
    ''' dbo.FNIsAnHardwareObjectIAssist returns exactly 1; a NULL result drops the row, because NULL
    ''' = 1 is not true in SQL.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The leading space in " AS" is what separates the keyword from the closing bracket of the
        ' header. Every column fragment ends in a comma except UltimoProgressivoLavorazione, and "
        ' from" carries its own leading space, so a column appended at the end needs a comma added
        ' to the previous last line. The aliased dbo function columns are evaluated for each
        ' returned row, most of them with the four values SIDOrganizzazione, SIDTipoChiamata,
        ' AnnoRiferimento and NumeroChiamata. The accented names SIDPriorità and
        ' DataScadenzaAttività are unbracketed, so they must match the table's column names
        ' exactly.
        Return " AS" &
               " select SIDOrganizzazione," &
               "   SIDTipoChiamata," &
               "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," &
               "   AnnoRiferimento," &
               "   NumeroChiamata," &
               "   TipoOggetto," &
               "   SIDOggetto," &
               "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," &
               "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," &
               "   SIDPostazioneContatto," &
               "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," &
               "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," &
               "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," &
               "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," &
               "   NomeContattoAlternativo," &
               "   TelefonoContattoAlternativo," &
               "   EMailContattoAlternativo," &
               "   IndirizzoContattoAlternativo," &
               "   NoteContattoAlternativo," &
               "   SIDTipoProblema1," &
               "   SIDTipoProblema2," &
               "   SIDTipoProblema3," &
               "   TitoloProblema," &
               "   NoteProblema," &
               "   DataApertura," &
               "   SIDOperatoreApertura," &
               "   SIDFornitoreSupporto," &
               "   SIDContratto," &
               "   SIDPriorità," &
               "   SIDCopertura," &
               "   CodiceChiamataEsterna," &
               "   DataScadenzaAttività," &
               "   PercentualeCompletamento," &
               "   SIDTipoGruppoSupporto1," &
               "   SIDTipoGruppoSupporto2," &
               "   SIDGruppoSupporto," &
               "   DataPrimaAssegnazione," &
               "   SIDOperatorePrimaAssegnazione," &
               "   DataAssegnazioneCorrente," &
               "   SIDOperatoreAssegnazione," &
               "   SIDOperatoreAssegnato," &
               "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," &
               "   DataAnnullamento," &
               "   SIDOperatoreAnnullamento," &
               "   DataApprovazione," &
               "   SIDOperatoreApprovazione," &
               "   SwChiamataApprovata," &
               "   DataPrimaLavorazione," &
               "   SIDOperatorePrimaLavorazione," &
               "   DataLavorazioneCorrente," &
               "   DataSospensione," &
               "   SIDOperatoreSospensione," &
               "   SIDSospensione," &
               "   DataChiusura," &
               "   SIDOperatoreChiusura," &
               "   SIDTipoSoluzione1," &
               "   SIDTipoSoluzione2," &
               "   SIDTipoSoluzione3," &
               "   NoteSoluzione," &
               "   DataValutazione," &
               "   SIDOperatoreValutazione," &
               "   Valutazione," &
               "   NoteValutazione," &
               "   DataRiapertura," &
               "   SIDOperatoreRiapertura," &
               "   SIDFlag1," &
               "   NoteFlag1," &
               "   SIDFlag2," &
               "   NoteFlag2," &
               "   SIDFlag3," &
               "   NoteFlag3," &
               "   SIDOperatoreModifica," &
               "   DataModifica," &
               "   UltimoProgressivoModifica," &
               "   UltimoProgressivoLogStatoEAssegnazioni," &
               "   UltimoProgressivoSospensione," &
               "   UltimoProgressivoLavorazione" &
               " from StoricoChiamate" &
               "  WHERE dbo.FNIsAnHardwareObjectIAssist(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Concatenates the header and the body into one CREATE VIEW statement; CREATE fails if a view
    ''' with this name already exists in dbo, since the text has no existence check or drop.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' With the name set in the constructor, the result reads " CREATE VIEW
        ' [dbo].[VWListOfTicketsOnHardwareObjectsIAssist] AS select SIDOrganizzazione, ..." up to
        ' the WHERE clause.
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
''' <summary>
''' Built like the class above: the same constructor pattern, grant text and select list, with only
''' the view name and the WHERE predicate changed. A column added to one of these five views must be
''' added to each of the others by hand to keep their output alike.
''' </summary>
Public Class View_VWListOfTicketsOnWorkstationsIOwn
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same construction order as the other views: the base call first, then the kind, the name and
    ''' version 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
        ' This string ends up inside "[dbo].[" and "]" in both the grant and the create scripts,
        ' so it must be the bare view name.
        Me.NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Produces the same pair of VIEW DEFINITION and SELECT grants, joined by a carriage return,
    ''' for this view's name.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return s
        End Get
    End Property


    ''' <summary>
    ''' The body matches the previous view up to WHERE; here a row qualifies only when
    ''' dbo.FNIsAWorkstationIOwn returns 1 for the row's SIDOrganizzazione and SIDOggetto, and a
    ''' NULL or any other value leaves it out.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Spacing rules as before: " AS" must keep its leading space, and
        ' UltimoProgressivoLavorazione is the one column without a trailing comma.
        Return " AS" &
               " select SIDOrganizzazione," &
               "   SIDTipoChiamata," &
               "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," &
               "   AnnoRiferimento," &
               "   NumeroChiamata," &
               "   TipoOggetto," &
               "   SIDOggetto," &
               "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," &
               "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," &
               "   SIDPostazioneContatto," &
               "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," &
               "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," &
               "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," &
               "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," &
               "   NomeContattoAlternativo," &
               "   TelefonoContattoAlternativo," &
               "   EMailContattoAlternativo," &
               "   IndirizzoContattoAlternativo," &
               "   NoteContattoAlternativo," &
               "   SIDTipoProblema1," &
               "   SIDTipoProblema2," &
               "   SIDTipoProblema3," &
               "   TitoloProblema," &
               "   NoteProblema," &
               "   DataApertura," &
               "   SIDOperatoreApertura," &
               "   SIDFornitoreSupporto," &
               "   SIDContratto," &
               "   SIDPriorità," &
               "   SIDCopertura," &
               "   CodiceChiamataEsterna," &
               "   DataScadenzaAttività," &
               "   PercentualeCompletamento," &
               "   SIDTipoGruppoSupporto1," &
               "   SIDTipoGruppoSupporto2," &
               "   SIDGruppoSupporto," &
               "   DataPrimaAssegnazione," &
               "   SIDOperatorePrimaAssegnazione," &
               "   DataAssegnazioneCorrente," &
               "   SIDOperatoreAssegnazione," &
               "   SIDOperatoreAssegnato," &
               "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," &
               "   DataAnnullamento," &
               "   SIDOperatoreAnnullamento," &
               "   DataApprovazione," &
               "   SIDOperatoreApprovazione," &
               "   SwChiamataApprovata," &
               "   DataPrimaLavorazione," &
               "   SIDOperatorePrimaLavorazione," &
               "   DataLavorazioneCorrente," &
               "   DataSospensione," &
               "   SIDOperatoreSospensione," &
               "   SIDSospensione," &
               "   DataChiusura," &
               "   SIDOperatoreChiusura," &
               "   SIDTipoSoluzione1," &
               "   SIDTipoSoluzione2," &
               "   SIDTipoSoluzione3," &
               "   NoteSoluzione," &
               "   DataValutazione," &
               "   SIDOperatoreValutazione," &
               "   Valutazione," &
               "   NoteValutazione," &
               "   DataRiapertura," &
               "   SIDOperatoreRiapertura," &
               "   SIDFlag1," &
               "   NoteFlag1," &
               "   SIDFlag2," &
               "   NoteFlag2," &
               "   SIDFlag3," &
               "   NoteFlag3," &
               "   SIDOperatoreModifica," &
               "   DataModifica," &
               "   UltimoProgressivoModifica," &
               "   UltimoProgressivoLogStatoEAssegnazioni," &
               "   UltimoProgressivoSospensione," &
               "   UltimoProgressivoLavorazione" &
               " from StoricoChiamate" &
               "  WHERE dbo.FNIsAWorkstationIOwn(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Joining the two parts gives " CREATE VIEW [dbo].[VWListOfTicketsOnWorkstationsIOwn] AS
    ''' select ...", ending with the workstation-ownership filter.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
''' <summary>
''' Another copy of the same view pattern, differing only in its name and in the filter
''' dbo.FNIsAWorkstationIAssist.
''' </summary>
Public Class View_VWListOfTicketsOnWorkstationsIAssist
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives the schema version before the inherited fields below are
    ''' assigned.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
        ' The bare view name; the scripts add the dbo schema and the square brackets themselves.
        Me.NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIAssist"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Emits the VIEW DEFINITION and SELECT grants for this view, separated by vbCr.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return s
        End Get
    End Property


    ''' <summary>
    ''' Only the WHERE function differs from the sibling views: rows pass when
    ''' dbo.FNIsAWorkstationIAssist returns 1, so the column list and its computed aliases stay
    ''' identical across all five views.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The WHERE fragment starts with two spaces, and " from" with one, so neither keyword runs
        ' into the text before it when the fragments are concatenated.
        Return " AS" &
               " select SIDOrganizzazione," &
               "   SIDTipoChiamata," &
               "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," &
               "   AnnoRiferimento," &
               "   NumeroChiamata," &
               "   TipoOggetto," &
               "   SIDOggetto," &
               "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," &
               "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," &
               "   SIDPostazioneContatto," &
               "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," &
               "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," &
               "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," &
               "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," &
               "   NomeContattoAlternativo," &
               "   TelefonoContattoAlternativo," &
               "   EMailContattoAlternativo," &
               "   IndirizzoContattoAlternativo," &
               "   NoteContattoAlternativo," &
               "   SIDTipoProblema1," &
               "   SIDTipoProblema2," &
               "   SIDTipoProblema3," &
               "   TitoloProblema," &
               "   NoteProblema," &
               "   DataApertura," &
               "   SIDOperatoreApertura," &
               "   SIDFornitoreSupporto," &
               "   SIDContratto," &
               "   SIDPriorità," &
               "   SIDCopertura," &
               "   CodiceChiamataEsterna," &
               "   DataScadenzaAttività," &
               "   PercentualeCompletamento," &
               "   SIDTipoGruppoSupporto1," &
               "   SIDTipoGruppoSupporto2," &
               "   SIDGruppoSupporto," &
               "   DataPrimaAssegnazione," &
               "   SIDOperatorePrimaAssegnazione," &
               "   DataAssegnazioneCorrente," &
               "   SIDOperatoreAssegnazione," &
               "   SIDOperatoreAssegnato," &
               "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," &
               "   DataAnnullamento," &
               "   SIDOperatoreAnnullamento," &
               "   DataApprovazione," &
               "   SIDOperatoreApprovazione," &
               "   SwChiamataApprovata," &
               "   DataPrimaLavorazione," &
               "   SIDOperatorePrimaLavorazione," &
               "   DataLavorazioneCorrente," &
               "   DataSospensione," &
               "   SIDOperatoreSospensione," &
               "   SIDSospensione," &
               "   DataChiusura," &
               "   SIDOperatoreChiusura," &
               "   SIDTipoSoluzione1," &
               "   SIDTipoSoluzione2," &
               "   SIDTipoSoluzione3," &
               "   NoteSoluzione," &
               "   DataValutazione," &
               "   SIDOperatoreValutazione," &
               "   Valutazione," &
               "   NoteValutazione," &
               "   DataRiapertura," &
               "   SIDOperatoreRiapertura," &
               "   SIDFlag1," &
               "   NoteFlag1," &
               "   SIDFlag2," &
               "   NoteFlag2," &
               "   SIDFlag3," &
               "   NoteFlag3," &
               "   SIDOperatoreModifica," &
               "   DataModifica," &
               "   UltimoProgressivoModifica," &
               "   UltimoProgressivoLogStatoEAssegnazioni," &
               "   UltimoProgressivoSospensione," &
               "   UltimoProgressivoLavorazione" &
               " from StoricoChiamate" &
               "  WHERE dbo.FNIsAWorkstationIAssist(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' For example, this yields " CREATE VIEW [dbo].[VWListOfTicketsOnWorkstationsIAssist] AS
    ''' select SIDOrganizzazione, ..." as a single statement with no batch separator.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
''' <summary>
''' The same view pattern again, this time filtering on dbo.FNIsAnEnterpriseServiceIOwn.
''' </summary>
Public Class View_VWListOfTicketsOnEnterpriseServicesIOwn
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor call has to come first in VB, so the kind, the name and the creation
    ''' version are set after it.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
        ' The bare view name, later wrapped as [dbo].[VWListOfTicketsOnEnterpriseServicesIOwn] by
        ' the grant and create scripts.
        Me.NomeOggetto_inherited = "VWListOfTicketsOnEnterpriseServicesIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Emits the same two grants as the other views, with only the bracketed view name changing.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return s
        End Get
    End Property


    ''' <summary>
    ''' Rows are kept only when dbo.FNIsAnEnterpriseServiceIOwn(SIDOrganizzazione, SIDOggetto)
    ''' equals 1; the select list is unchanged from the sibling views.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The final column, UltimoProgressivoLavorazione, has no comma; anything appended after it
        ' needs one added first, or the select list runs into the next column name.
        Return " AS" &
               " select SIDOrganizzazione," &
               "   SIDTipoChiamata," &
               "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," &
               "   AnnoRiferimento," &
               "   NumeroChiamata," &
               "   TipoOggetto," &
               "   SIDOggetto," &
               "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," &
               "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," &
               "   SIDPostazioneContatto," &
               "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," &
               "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," &
               "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," &
               "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," &
               "   NomeContattoAlternativo," &
               "   TelefonoContattoAlternativo," &
               "   EMailContattoAlternativo," &
               "   IndirizzoContattoAlternativo," &
               "   NoteContattoAlternativo," &
               "   SIDTipoProblema1," &
               "   SIDTipoProblema2," &
               "   SIDTipoProblema3," &
               "   TitoloProblema," &
               "   NoteProblema," &
               "   DataApertura," &
               "   SIDOperatoreApertura," &
               "   SIDFornitoreSupporto," &
               "   SIDContratto," &
               "   SIDPriorità," &
               "   SIDCopertura," &
               "   CodiceChiamataEsterna," &
               "   DataScadenzaAttività," &
               "   PercentualeCompletamento," &
               "   SIDTipoGruppoSupporto1," &
               "   SIDTipoGruppoSupporto2," &
               "   SIDGruppoSupporto," &
               "   DataPrimaAssegnazione," &
               "   SIDOperatorePrimaAssegnazione," &
               "   DataAssegnazioneCorrente," &
               "   SIDOperatoreAssegnazione," &
               "   SIDOperatoreAssegnato," &
               "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," &
               "   DataAnnullamento," &
               "   SIDOperatoreAnnullamento," &
               "   DataApprovazione," &
               "   SIDOperatoreApprovazione," &
               "   SwChiamataApprovata," &
               "   DataPrimaLavorazione," &
               "   SIDOperatorePrimaLavorazione," &
               "   DataLavorazioneCorrente," &
               "   DataSospensione," &
               "   SIDOperatoreSospensione," &
               "   SIDSospensione," &
               "   DataChiusura," &
               "   SIDOperatoreChiusura," &
               "   SIDTipoSoluzione1," &
               "   SIDTipoSoluzione2," &
               "   SIDTipoSoluzione3," &
               "   NoteSoluzione," &
               "   DataValutazione," &
               "   SIDOperatoreValutazione," &
               "   Valutazione," &
               "   NoteValutazione," &
               "   DataRiapertura," &
               "   SIDOperatoreRiapertura," &
               "   SIDFlag1," &
               "   NoteFlag1," &
               "   SIDFlag2," &
               "   NoteFlag2," &
               "   SIDFlag3," &
               "   NoteFlag3," &
               "   SIDOperatoreModifica," &
               "   DataModifica," &
               "   UltimoProgressivoModifica," &
               "   UltimoProgressivoLogStatoEAssegnazioni," &
               "   UltimoProgressivoSospensione," &
               "   UltimoProgressivoLavorazione" &
               " from StoricoChiamate" &
               "  WHERE dbo.FNIsAnEnterpriseServiceIOwn(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Prefixes the CREATE VIEW header to the body, giving " CREATE VIEW
    ''' [dbo].[VWListOfTicketsOnEnterpriseServicesIOwn] AS select ...".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
''' <summary>
''' The last of the five views, identical to the others except for its name and the filter
''' dbo.FNIsAnEnterpriseServiceImConnectedWith.
''' </summary>
Public Class View_VWListOfTicketsOnEnterpriseServicesImConnectedWith
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' As in the other views, the schema version goes to the base constructor before the inherited
    ''' fields are overwritten below.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
        ' This is the longest of the five names; like the others, it is emitted inside "[dbo].["
        ' and "]" with no escaping of its own.
        Me.NomeOggetto_inherited = "VWListOfTicketsOnEnterpriseServicesImConnectedWith"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Emits the VIEW DEFINITION and SELECT grants joined by a carriage return; the caller receives
    ''' both statements as one string.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return s
        End Get
    End Property

    ''' <summary>
    ''' A row appears only when dbo.FNIsAnEnterpriseServiceImConnectedWith returns 1 for its
    ''' organization and object; NULL or any other result excludes it. Each computed column,
    ''' including the user image from FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato), is
    ''' evaluated per row.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" &
               " select SIDOrganizzazione," &
               "   SIDTipoChiamata," &
               "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," &
               "   AnnoRiferimento," &
               "   NumeroChiamata," &
               "   TipoOggetto," &
               "   SIDOggetto," &
               "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," &
               "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," &
               "   SIDPostazioneContatto," &
               "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," &
               "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," &
               "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," &
               "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," &
               "   NomeContattoAlternativo," &
               "   TelefonoContattoAlternativo," &
               "   EMailContattoAlternativo," &
               "   IndirizzoContattoAlternativo," &
               "   NoteContattoAlternativo," &
               "   SIDTipoProblema1," &
               "   SIDTipoProblema2," &
               "   SIDTipoProblema3," &
               "   TitoloProblema," &
               "   NoteProblema," &
               "   DataApertura," &
               "   SIDOperatoreApertura," &
               "   SIDFornitoreSupporto," &
               "   SIDContratto," &
               "   SIDPriorità," &
               "   SIDCopertura," &
               "   CodiceChiamataEsterna," &
               "   DataScadenzaAttività," &
               "   PercentualeCompletamento," &
               "   SIDTipoGruppoSupporto1," &
               "   SIDTipoGruppoSupporto2," &
               "   SIDGruppoSupporto," &
               "   DataPrimaAssegnazione," &
               "   SIDOperatorePrimaAssegnazione," &
               "   DataAssegnazioneCorrente," &
               "   SIDOperatoreAssegnazione," &
               "   SIDOperatoreAssegnato," &
               "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," &
               "   DataAnnullamento," &
               "   SIDOperatoreAnnullamento," &
               "   DataApprovazione," &
               "   SIDOperatoreApprovazione," &
               "   SwChiamataApprovata," &
               "   DataPrimaLavorazione," &
               "   SIDOperatorePrimaLavorazione," &
               "   DataLavorazioneCorrente," &
               "   DataSospensione," &
               "   SIDOperatoreSospensione," &
               "   SIDSospensione," &
               "   DataChiusura," &
               "   SIDOperatoreChiusura," &
               "   SIDTipoSoluzione1," &
               "   SIDTipoSoluzione2," &
               "   SIDTipoSoluzione3," &
               "   NoteSoluzione," &
               "   DataValutazione," &
               "   SIDOperatoreValutazione," &
               "   Valutazione," &
               "   NoteValutazione," &
               "   DataRiapertura," &
               "   SIDOperatoreRiapertura," &
               "   SIDFlag1," &
               "   NoteFlag1," &
               "   SIDFlag2," &
               "   NoteFlag2," &
               "   SIDFlag3," &
               "   NoteFlag3," &
               "   SIDOperatoreModifica," &
               "   DataModifica," &
               "   UltimoProgressivoModifica," &
               "   UltimoProgressivoLogStatoEAssegnazioni," &
               "   UltimoProgressivoSospensione," &
               "   UltimoProgressivoLavorazione" &
               " from StoricoChiamate" &
               "  WHERE dbo.FNIsAnEnterpriseServiceImConnectedWith(SIDOrganizzazione, SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Joins header and body into " CREATE VIEW
    ''' [dbo].[VWListOfTicketsOnEnterpriseServicesImConnectedWith] AS select ...", a statement that
    ''' fails if the view already exists.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
