''' <summary>
''' Builds the script for a view listing, one row per attached document, the attachments of tickets
''' whose SIDOggetto passes FNIsAnEnterpriseServiceImConnectedWith. The constructor sets the object
''' kind, name and introducing version. ScriptServicePack_3_5_0 places the CREATE VIEW header before
''' the body from ScriptCreazioneParametri_3_5_0. ScriptGrant gives view definition and select to
''' UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsOnEnterpriseServicesImConnectedWithAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnEnterpriseServicesImConnectedWithAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select is granted to UtentiPublic, so the where clause is what restricts each
            ' caller's rows.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the view body from " AS" onward. Leading spaces and tabs on each piece keep the
    ''' concatenated clauses from running together.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL As String = ""

        SQL &= " AS"
        SQL &= " select StoricoChiamate.SIDOrganizzazione,"
        SQL &= "   StoricoChiamate.SIDTipoChiamata,"
        SQL &= " " & vbTab & "StoricoChiamate.AnnoRiferimento,"
        SQL &= " " & vbTab & "StoricoChiamate.NumeroChiamata,"
        SQL &= "   StoricoChiamateDocumenti.SIDDocumento,"
        SQL &= "   StoricoChiamateDocumenti.NomeDocumento,"
        SQL &= "   StoricoChiamateDocumenti.IsLink,"
        SQL &= "   StoricoChiamateDocumenti.ImageDocumento,"
        SQL &= " " & vbTab & "StoricoChiamateDocumenti.SIDOperatoreModifica,"
        SQL &= " " & vbTab & "StoricoChiamateDocumenti.DataModifica,"
        SQL &= "   dbo.FNUserImage(StoricoChiamateDocumenti.SIDOrganizzazione, StoricoChiamateDocumenti.SIDOperatoreModifica) as CreatorUserImage"
        SQL &= " from StoricoChiamate"
        ' Inner join on the four key columns: a ticket with two documents returns two rows, while
        ' a ticket without documents is absent.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"
        ' Only a result of exactly 1 from FNIsAnEnterpriseServiceImConnectedWith, given the
        ' ticket's organization and SIDOggetto, keeps the row; NULL or any other value drops it.
        ' This is the only line that differs from the enterprise-services-I-own view.
        SQL &= " where dbo.FNIsAnEnterpriseServiceImConnectedWith(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Forms the complete CREATE VIEW statement in [dbo] using the constructor's name.
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
