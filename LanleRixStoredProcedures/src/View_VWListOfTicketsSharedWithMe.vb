' Supplies the scripts that create the VWListOfTicketsSharedWithMe view and grant rights on it.
' The constructor sets the object kind, name and 3.5.0 creation version. ScriptServicePack_3_5_0
' prefixes CREATE VIEW to the body returned by ScriptCreazioneParametri_3_5_0, and ScriptGrant
' returns the two permissions. The view returns ticket rows from StoricoChiamate, with
' function-computed columns. A row is kept only when FNIsTicketSharedWithMe, given that ticket's
' key, returns 1.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class View_VWListOfTicketsSharedWithMe
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Hands the schema version to the base constructor, then assigns kind, name and creation
    ''' version.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsSharedWithMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Builds "grant view definition" and "grant select" on [dbo].[VWListOfTicketsSharedWithMe] to
    ''' the UtentiPublic principal, separated by a carriage return.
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
    ''' Body only, beginning " AS". Every fragment opens with a space, and every column but the
    ''' final one closes with a comma. Both rules must hold for the concatenated text to parse.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Ris As String = ""

        Ris &= " AS"
        Ris &= " select SIDOrganizzazione,"
        Ris &= "   SIDTipoChiamata,"
        ' Function columns such as this are computed for each row from the organization and ticket
        ' key columns.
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
        ' Looks up an image for the assigned operator of the row's organization.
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
        ' The function gets only the ticket key, and the view passes no caller identity, so any
        ' per-user decision happens inside it. Only a result equal to 1 keeps the row; 0 or NULL
        ' excludes it.
        Ris &= "  where dbo.FNIsTicketSharedWithMe(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) = 1"

        Return Ris
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' Yields " CREATE VIEW [dbo].[VWListOfTicketsSharedWithMe] AS select ...", ready to run as
        ' one batch.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
