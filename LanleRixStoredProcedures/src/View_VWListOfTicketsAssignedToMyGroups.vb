' Builds the creation and grant scripts for the VWListOfTicketsAssignedToMyGroups view. The
' constructor fixes the view kind, name and 3.5.0 creation version. ScriptServicePack_3_5_0 joins
' the CREATE VIEW header to the body from ScriptCreazioneParametri_3_5_0, and ScriptGrant returns
' the permissions. The view exposes the same ticket columns from StoricoChiamate as the other
' ticket views here. It keeps a row only when FNIsSupportGroupMember, given the row's organization
' and three support-group columns, returns 1.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class View_VWListOfTicketsAssignedToMyGroups
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The version argument goes straight to the base constructor, and the three inherited values
    ''' are set after it returns.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsAssignedToMyGroups"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Two statements joined by a carriage return: view definition, then select, each on
    ''' [dbo].[VWListOfTicketsAssignedToMyGroups] to the principal named by UtentiPublic.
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
    ''' Starts at " AS" because the header is added by ScriptServicePack_3_5_0. Fragments carry
    ''' their own leading spaces, and the final column has no comma so that " from" follows cleanly.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Ris As String = ""

        Ris &= " AS"
        Ris &= " select SIDOrganizzazione,"
        Ris &= "   SIDTipoChiamata,"
        ' Derived columns such as this one are computed for each row by scalar functions keyed on
        ' the organization and ticket identifiers. Their cost grows with the number of rows read.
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
        ' The image is looked up from the assigned operator's SID in the row's organization.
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
        ' Only a result of exactly 1 keeps the row. Any other value, including NULL, drops it,
        ' because NULL = 1 is not true in SQL. The fifth argument is passed as the literal 0x0.
        Ris &= "  WHERE dbo.FNIsSupportGroupMember(SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, 0x0) = 1"

        Return Ris
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' Produces " CREATE VIEW [dbo].[VWListOfTicketsAssignedToMyGroups] AS select ..." as one
        ' string.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
