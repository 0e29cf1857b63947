' Creates the script text for the VWListOfTicketsWhereWelteRiaTheContact view and its grant
' statements. The constructor records view kind, name and 3.5.0 creation version.
' ScriptServicePack_3_5_0 adds the CREATE VIEW header to the body built by
' ScriptCreazioneParametri_3_5_0, and ScriptGrant lists the permissions. The view selects ticket
' columns from StoricoChiamate. It keeps a row when FNTicketContactDomainUser for that ticket
' returns a value equal to the SID of the caller's original login.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class View_VWListOfTicketsWhereWelteRiaTheContact
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the schema version to the base and then sets the three values that identify this
    ''' view.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsWhereWelteRiaTheContact"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Two grants on [dbo].[VWListOfTicketsWhereWelteRiaTheContact] to the UtentiPublic principal:
    ''' view definition, then select, with a carriage return between them.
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
    ''' Returns the text after the view name, starting at " AS". Fragments carry leading spaces so
    ''' words stay separated, and the last column lacks a comma so " from" can follow directly.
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
        Ris &= "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon,"
        Ris &= "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription,"
        Ris &= "   SIDPostazioneContatto,"
        Ris &= "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon,"
        Ris &= "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription,"
        Ris &= "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage,"
        ' This function also drives the where clause below, so each kept row calls it twice: once
        ' to filter and once to produce this column.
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
        ' Image lookup for the assigned operator, keyed by organization and operator SID.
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
        ' Equality with suser_sid(original_login()) ties the row to the login that opened the
        ' connection, even under impersonation. If the function returns NULL, the comparison is
        ' not true and the ticket is left out.
        Ris &= " where dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) = suser_sid(original_login())"

        Return Ris
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' Produces " CREATE VIEW [dbo].[VWListOfTicketsWhereWelteRiaTheContact] AS select ..." as
        ' a single string.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
