''' <summary>
''' Defines the view that lists optional services for the tickets assigned to the calling login,
''' created at schema version 3.5.0. It uses the same three-table join as the all-tickets view and
''' adds a filter on the assigned operator. The constructor sets the inherited type, name and
''' creation version. ScriptServicePack_3_5_0 puts the CREATE VIEW header in front of the body from
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the matching permissions.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMeOptionalServices
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsAssignedToMeOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' Both view definition and select go to UtentiPublic. Narrowing which rows a caller
            ' sees is left to the where clause in the view body, not to the grant.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]"

            Return ScriptGrant

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The inner joins drop tickets that have no optional-service rows and repeat a ticket once
        ' per service row. original_login() gives the login that opened the session, even under
        ' EXECUTE AS, and suser_sid turns it into a SID to compare with SIDOperatoreAssegnato.
        ' Because the filter is evaluated when the view is queried, each caller sees only the
        ' tickets assigned to their own login.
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
            " where StoricoChiamate.SIDOperatoreAssegnato = suser_sid(original_login())"

        Return Script

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String

        ' The body must start with " AS" for this concatenation to form a valid CREATE VIEW
        ' statement.
        Script = " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script

    End Function

End Class
