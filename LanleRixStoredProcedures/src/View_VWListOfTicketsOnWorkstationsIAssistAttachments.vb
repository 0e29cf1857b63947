''' <summary>
''' Builds the script for a view listing, one row per attached document, the attachments of tickets
''' whose SIDOggetto passes FNIsAWorkstationIAssist. The constructor sets the object kind, name and
''' introducing version. ScriptServicePack_3_5_0 puts the CREATE VIEW header before the body from
''' ScriptCreazioneParametri_3_5_0. ScriptGrant gives view definition and select to UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsOnWorkstationsIAssistAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIAssistAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' UtentiPublic receives select, so the function in the where clause decides which rows
            ' each caller sees.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns text starting at " AS"; every piece starts with a space or tab so the clauses stay
    ''' separate after concatenation.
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
        ' Inner join on the four key columns: three documents on one ticket mean three rows, and a
        ' ticket with none is skipped.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"
        ' A row survives only when FNIsAWorkstationIAssist returns exactly 1 for the ticket's
        ' organization and SIDOggetto. Any other result, including NULL, removes it. The rest of
        ' the query is the same as in the other attachment views.
        SQL &= " where dbo.FNIsAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Combines header and body into a single CREATE VIEW statement in [dbo].
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
