''' <summary>
''' Defines the view that lists optional services for tickets opened by the calling login, created
''' at schema version 3.5.0. It repeats the shared three-table join and filters on the operator who
''' opened the ticket. The constructor sets the inherited type, name and creation version.
''' ScriptServicePack_3_5_0 puts the CREATE VIEW header in front of the body from
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permissions.
''' </summary>
Public Class View_VWListOfTicketsCreatedByMeOptionalServices
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsCreatedByMeOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' View definition and select both go to UtentiPublic. The per-login filter in the view
            ' body, not the grant, limits the rows each caller sees.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]"

            Return ScriptGrant

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Script As String

        ' The inner joins drop tickets that have no optional-service rows and give one row per
        ' service. suser_sid(original_login()) yields the SID of the session's original login,
        ' even under impersonation. Comparing it with SIDOperatoreApertura keeps only the tickets
        ' that login opened. Assigned tickets are filtered in a separate view.
        Script = " AS" & _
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
            " where StoricoChiamate.SIDOperatoreApertura = suser_sid(original_login())"

        Return Script

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String

        ' The body supplies the leading " AS", so the header needs no trailing space or keyword.
        Script = " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script

    End Function

End Class
