' Generates the T-SQL that creates the VWListOfTicketsAssignedToMe view and grants access to it.
' The constructor records the object kind, name and creation version. ScriptServicePack_3_5_0 puts
' a CREATE VIEW header in front of the body built by ScriptCreazioneParametri_3_5_0, and
' ScriptGrant supplies the permission statements. The view reads StoricoChiamate and keeps only
' the rows whose assigned operator SID equals the SID of the connection's original login, so each
' caller gets a different result from the same view.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class View_VWListOfTicketsAssignedToMe
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the schema version to the base unchanged, then sets the identifying values. The 3.5.0
    ''' creation version matches the _3_5_0 suffix of the script methods below.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsAssignedToMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Returns two GRANT statements on the dbo-qualified view, separated by a carriage return, both
    ''' to the principal in UtentiPublic. For a principal P the text reads "grant view definition on
    ''' [dbo].[VWListOfTicketsAssignedToMe] to [P]" followed by the same "grant select".
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Ris As String = ""

            Ris &= "grant view definition" & " on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Ris &= "grant select" & " on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Ris
        End Get
    End Property

    ''' <summary>
    ''' Returns only the text after the view name, starting with " AS". Each fragment begins with a
    ''' space so the pieces never run together. Every column except the last ends with a comma, and
    ''' that must stay true when a column is added or removed before the from clause.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Ris As String = ""

        Ris &= " AS"
        Ris &= " select SIDOrganizzazione,"
        Ris &= "   SIDTipoChiamata,"
        ' Computed columns call a scalar function for each row, passing the organization and the
        ' ticket key (type, reference year, number).
        Ris &= "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode,"
        Ris &= "   AnnoRiferimento,"
        Ris &= "   NumeroChiamata,"
        Ris &= "   TipoOggetto,"
        Ris &= "   SIDOggetto,"
        Ris &= "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon,"
        Ris &= "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription,"
        Ris &= "   SIDPostazioneContatto,"
        Ris &= "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon,"
        Ris &= "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription,"
        Ris &= "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage,"
        Ris &= "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser,"
        Ris &= "   NomeContattoAlternativo,"
        Ris &= "   TelefonoContattoAlternativo,"
        Ris &= "   EMailContattoAlternativo,"
        Ris &= "   IndirizzoContattoAlternativo,"
        Ris &= "   NoteContattoAlternativo,"
        Ris &= "   SIDTipoProblema1,"
        Ris &= "   SIDTipoProblema2,"
        Ris &= "   SIDTipoProblema3,"
        Ris &= "   TitoloProblema,"
        Ris &= "   NoteProblema,"
        Ris &= "   DataApertura,"
        Ris &= "   SIDOperatoreApertura,"
        Ris &= "   SIDFornitoreSupporto,"
        Ris &= "   SIDContratto,"
        Ris &= "   SIDPriorità,"
        Ris &= "   SIDCopertura,"
        Ris &= "   CodiceChiamataEsterna,"
        Ris &= "   DataScadenzaAttività,"
        Ris &= "   PercentualeCompletamento,"
        Ris &= "   SIDTipoGruppoSupporto1,"
        Ris &= "   SIDTipoGruppoSupporto2,"
        Ris &= "   SIDGruppoSupporto,"
        Ris &= "   DataPrimaAssegnazione,"
        Ris &= "   SIDOperatorePrimaAssegnazione,"
        Ris &= "   DataAssegnazioneCorrente,"
        Ris &= "   SIDOperatoreAssegnazione,"
        Ris &= "   SIDOperatoreAssegnato,"
        Ris &= "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage,"
        Ris &= "   DataAnnullamento,"
        Ris &= "   SIDOperatoreAnnullamento,"
        Ris &= "   DataApprovazione,"
        Ris &= "   SIDOperatoreApprovazione,"
        Ris &= "   SwChiamataApprovata,"
        Ris &= "   DataPrimaLavorazione,"
        Ris &= "   SIDOperatorePrimaLavorazione,"
        Ris &= "   DataLavorazioneCorrente,"
        Ris &= "   DataSospensione,"
        Ris &= "   SIDOperatoreSospensione,"
        Ris &= "   SIDSospensione,"
        Ris &= "   DataChiusura,"
        Ris &= "   SIDOperatoreChiusura,"
        Ris &= "   SIDTipoSoluzione1,"
        Ris &= "   SIDTipoSoluzione2,"
        Ris &= "   SIDTipoSoluzione3,"
        Ris &= "   NoteSoluzione,"
        Ris &= "   DataValutazione,"
        Ris &= "   SIDOperatoreValutazione,"
        Ris &= "   Valutazione,"
        Ris &= "   NoteValutazione,"
        Ris &= "   DataRiapertura,"
        Ris &= "   SIDOperatoreRiapertura,"
        Ris &= "   SIDFlag1,"
        Ris &= "   NoteFlag1,"
        Ris &= "   SIDFlag2,"
        Ris &= "   NoteFlag2,"
        Ris &= "   SIDFlag3,"
        Ris &= "   NoteFlag3,"
        Ris &= "   SIDOperatoreModifica,"
        Ris &= "   DataModifica,"
        Ris &= "   UltimoProgressivoModifica,"
        Ris &= "   UltimoProgressivoLogStatoEAssegnazioni,"
        Ris &= "   UltimoProgressivoSospensione,"
        Ris &= "   UltimoProgressivoLavorazione"
        Ris &= " from StoricoChiamate"
        ' suser_sid(original_login()) gives the SID of the login that opened the connection, even
        ' under EXECUTE AS impersonation, so the filter follows the real caller. Tickets with a
        ' NULL assigned operator never match.
        Ris &= "  where SIDOperatoreAssegnato = suser_sid(original_login())"

        Return Ris
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' Gives, for example, " CREATE VIEW [dbo].[VWListOfTicketsAssignedToMe] AS select
        ' SIDOrganizzazione, ...". The leading spaces of both parts are harmless in T-SQL.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
