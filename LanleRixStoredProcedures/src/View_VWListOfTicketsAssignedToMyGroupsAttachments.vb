''' <summary>
''' Builds the script for a view listing, one row per attached document, the attachments of tickets
''' whose support group assignment passes the FNIsSupportGroupMember check. The constructor sets the
''' object kind, name and introducing version. ScriptServicePack_3_5_0 joins the CREATE VIEW header
''' to the body from ScriptCreazioneParametri_3_5_0. ScriptGrant opens view definition and select to
''' UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMyGroupsAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMyGroupsAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select is open to UtentiPublic, so what each caller can read rests entirely on the
            ' where clause below.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns only the text after the view name, beginning with " AS". Each appended piece starts
    ''' with a space or tab so the clauses stay separated.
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
        ' Inner join on the ticket key columns: one output row per attached document, and tickets
        ' without documents are absent.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"
        ' A row is kept only when FNIsSupportGroupMember returns exactly 1 for the ticket's
        ' organization, its two support group type columns and its support group, with the literal
        ' 0x0 as the last argument. Any other result, including NULL, drops the row.
        SQL &= " where dbo.FNIsSupportGroupMember(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoGruppoSupporto1, StoricoChiamate.SIDTipoGruppoSupporto2, StoricoChiamate.SIDGruppoSupporto, 0x0) = 1"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Concatenates the header and body into one CREATE VIEW statement for [dbo] and the name
        ' set in the constructor.
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
