''' <summary>
''' Builds the script for a view listing, one row per attached document, the attachments of tickets
''' that pass FNIsTicketSharedWithMe. The constructor sets the object kind, name and introducing
''' version. ScriptServicePack_3_5_0 prefixes the CREATE VIEW header to the body from
''' ScriptCreazioneParametri_3_5_0. ScriptGrant grants view definition and select to UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsSharedWithMeAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsSharedWithMeAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select is granted to UtentiPublic, while the where clause narrows the rows each
            ' caller can see.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the body from " AS" onward, each fragment led by whitespace so it joins cleanly
    ''' after the view name.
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
        ' Inner join on the four ticket key columns: one row per attached document, and tickets
        ' without documents are left out.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"
        ' The filter passes the whole four-column ticket key to FNIsTicketSharedWithMe, unlike the
        ' object-based views, which pass only organization and SIDOggetto. Only a result of
        ' exactly 1 keeps the row; NULL or other values drop it.
        SQL &= " where dbo.FNIsTicketSharedWithMe(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = 1"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Header and body form one CREATE VIEW statement named after NomeOggetto.
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
