''' <summary>
''' Defines a SQL Server view object and generates its T-SQL. The constructor fixes the object's
''' kind, name and introducing schema version. ScriptServicePack_3_5_0 puts a CREATE VIEW header in
''' front of the body that ScriptCreazioneParametri_3_5_0 returns, and ScriptGrant grants
''' view-definition and select rights on that view. The view joins StoricoChiamate rows to their
''' StoricoChiamateCondivisioni rows and keeps only those whose SIDOperatoreAssegnato matches the
''' caller's login SID.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMeShares
    Inherits ElementoDatabaseGenerico


    Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsAssignedToMeShares"
        ' Records schema version 3.5.0 as the version that introduces this object, matching the
        ' _3_5_0 script methods below.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Riga As String
            ' Only a carriage return (vbCr) separates the two GRANT statements, and both grant to
            ' the same principal, FunzioniComuni35.UtentiPublic.
            Riga = "grant view definition on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Riga = Riga + "grant select on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Riga
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The body begins with " AS" so it can be appended straight after the CREATE VIEW header.
        ' The fragments contain no line breaks, so each one's leading spaces are what keep tokens
        ' apart.
        ScriptCreazioneParametri_3_5_0 = ""
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & " AS"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & " select StoricoChiamate.SIDOrganizzazione,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   StoricoChiamate.SIDTipoChiamata,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & " " & vbTab & "StoricoChiamate.AnnoRiferimento,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & " " & vbTab & "StoricoChiamate.NumeroChiamata,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   StoricoChiamateCondivisioni.SIDPostazione,"
        ' These three columns are filled per row by scalar functions, each called with the share
        ' row's organization and workstation SIDs.
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   dbo.FNWorkstationIcon(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationIcon,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   dbo.FNWorkstationDescription(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationDescription,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   dbo.FNWorkstationImage(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationImage,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   StoricoChiamateCondivisioni.DataCreazione,"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   StoricoChiamateCondivisioni.SIDOperatoreCreazione"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & " from StoricoChiamate"
        ' Because this is an inner join, a call with no share rows is left out, and a call with
        ' three share rows produces three rows.
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & " inner join StoricoChiamateCondivisioni"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateCondivisioni.SIDOrganizzazione"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateCondivisioni.SIDTipoChiamata"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateCondivisioni.AnnoRiferimento"
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "   and StoricoChiamate.NumeroChiamata = StoricoChiamateCondivisioni.NumeroChiamata"
        ' original_login() returns the login that opened the session, even under EXECUTE AS
        ' impersonation, so the filter matches that login's SID.
        ScriptCreazioneParametri_3_5_0 = ScriptCreazioneParametri_3_5_0 & "  where StoricoChiamate.SIDOperatoreAssegnato = suser_sid(original_login())"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Riga As String

        Riga = ""

        ' This header has no AS of its own. With the body appended, the script reads " CREATE VIEW
        ' [dbo].[VWListOfTicketsAssignedToMeShares] AS select ...".
        Riga = Riga & " CREATE VIEW [dbo].[" & NomeOggetto & "]"

        Riga = Riga & ScriptCreazioneParametri_3_5_0()

        Return Riga

    End Function


End Class
