''' <summary>
''' Defines the database view that lists the optional services of every ticket, created at schema
''' version 3.5.0. The constructor records the object's kind, name and creation version in fields
''' inherited from ElementoDatabaseGenerico. ScriptServicePack_3_5_0 builds the CREATE VIEW
''' statement by placing a header in front of the body from ScriptCreazioneParametri_3_5_0.
''' ScriptGrant supplies the permission statements that go with the view.
''' </summary>
Public Class View_VWListOfAllTicketsOptionalServices
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfAllTicketsOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' Assigning to the property name inside Get makes it the result variable. The two
            ' grant statements are separated only by a carriage return (vbCr), not a full line
            ' break.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Unlike the filtered views, this view gives select to three named principals instead
            ' of UtentiPublic. View definition still goes to UtentiPublic.
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & _
                FunzioniComuni35.SupervisoriLanleRix & "], [" & _
                FunzioniComuni35.TeamLeadersLanleRix & "], [" & _
                FunzioniComuni35.CallCenterLanleRix & "]"

            Return ScriptGrant

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The text begins with " AS" so it can follow the CREATE VIEW header directly. The inner
        ' joins keep only tickets that have at least one optional-service row, and a ticket with
        ' three such rows yields three rows. A service is matched on organization as well as on
        ' its own key. There is no where clause, so tickets are not filtered by user.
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
            "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio"

        Return Script

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String

        ' This concatenation depends on the body's leading space and AS keyword. The result reads
        ' "CREATE VIEW [dbo].[VWListOfAllTicketsOptionalServices] AS select ...".
        Script = " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script

    End Function

End Class
