''' <summary>
''' Defines the view that lists optional services for tickets whose support group the caller belongs
''' to, created at schema version 3.5.0. It shares the join of the other optional-service views and
''' filters rows through dbo.FNIsSupportGroupMember. The constructor sets the inherited type, name
''' and creation version. ScriptServicePack_3_5_0 puts the CREATE VIEW header in front of the body
''' from ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permissions.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMyGroupsOptionalServices
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsAssignedToMyGroupsOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' View definition and select both go to UtentiPublic. Which rows a caller actually
            ' gets is decided by the membership test inside the view.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]"

            Return ScriptGrant

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The inner joins keep only tickets that have optional-service rows, one output row per
        ' service. A row survives only when dbo.FNIsSupportGroupMember returns exactly 1. The
        ' function receives the ticket's organization, its two support group type columns and its
        ' support group column, plus the constant 0x0 as the last argument. A result of 0 or NULL
        ' excludes the row.
        Dim Script As String = " AS" & _
            " select StoricoChiamate.SIDOrganizzazione," & _
            "   StoricoChiamate.SIDTipoChiamata," & _
            " 	StoricoChiamate.AnnoRiferimento," & _
            " 	StoricoChiamate.NumeroChiamata," & _
            " 	ServiziAccessori.SIDServizioAccessorio," & _
            " 	ServiziAccessori.DescrizioneServizioAccessorio," & _
            "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," & _
            "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," & _
            "   StoricoChiamateServiziAccessori.DataModifica" & _
            " from StoricoChiamate" & _
            " inner join StoricoChiamateServiziAccessori" & _
            "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
            "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" & _
            "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
            "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" & _
            " inner join ServiziAccessori" & _
            "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" & _
            "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" & _
            " where dbo.FNIsSupportGroupMember(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoGruppoSupporto1, StoricoChiamate.SIDTipoGruppoSupporto2, StoricoChiamate.SIDGruppoSupporto, 0x0) = 1"

        Return Script

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String

        ' The leading " AS" of the body joins it to this header. The function the where clause
        ' calls must already exist, or creating the view fails.
        Script = " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script

    End Function

End Class
