' Produces the SQL Server script that defines the VWListOfTicketsCreatedByMe view, plus its grant
' statements. Construction stores the object kind, name and 3.5.0 creation version.
' ScriptServicePack_3_5_0 concatenates a CREATE VIEW header with the select text from
' ScriptCreazioneParametri_3_5_0, and ScriptGrant lists the permissions. The select returns the
' full ticket row from StoricoChiamate with function-computed columns. It is restricted to tickets
' whose opening operator SID equals the SID of the caller's original login.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class View_VWListOfTicketsCreatedByMe
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Forwards the schema version to the base and then records the values that identify this view.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsCreatedByMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' The two grants are separated by vbCr. Both reference [dbo].[VWListOfTicketsCreatedByMe] and
    ''' the principal held in UtentiPublic: first view definition, then select.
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
    ''' Returns the view body from " AS" onward. Spaces at the start of each fragment keep tokens
    ''' apart after concatenation. Only the last column lacks a trailing comma, and any edit to the
    ''' column list must keep that so the from clause parses.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Ris As String = ""

        Ris &= " AS"
        Ris &= " select SIDOrganizzazione,"
        Ris &= "   SIDTipoChiamata,"
        Ris &= "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode,"
        Ris &= "   AnnoRiferimento,"
        Ris &= "   NumeroChiamata,"
        Ris &= "   TipoOggetto,"
        Ris &= "   SIDOggetto,"
        ' Each function column receives the ticket's organization, type, reference year and
        ' number, and is evaluated for each returned row.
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
        ' The image belongs to the assigned operator, not to the creator this view filters on.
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
        ' Compares the opening operator with suser_sid(original_login()). The match uses the login
        ' that started the connection even when impersonation is active. Rows with a NULL opening
        ' operator are excluded.
        Ris &= "  where SIDOperatoreApertura = suser_sid(original_login())"

        Return Ris
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The result reads " CREATE VIEW [dbo].[VWListOfTicketsCreatedByMe] AS select
        ' SIDOrganizzazione, ...".
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
