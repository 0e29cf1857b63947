''' <summary>
''' Builds the script for a database view that returns one row per document attached to a ticket,
''' across all tickets, with the editing operator's image computed for each row. The constructor
''' fixes the object kind, name and introducing version. ScriptServicePack_3_5_0 puts the CREATE
''' VIEW header in front of the body from ScriptCreazioneParametri_3_5_0. ScriptGrant supplies the
''' permissions, which can only be applied once the view exists.
''' </summary>
Public Class View_VWListOfAllTicketsAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllTicketsAttachments"

        ' Marks 3.5.0 as the version that introduces this view, matching the _3_5_0 suffix of both
        ' script methods below.
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            ' View definition goes to UtentiPublic and select to the roles that read all tickets,
            ' separated by vbCr, outside the CREATE VIEW script that must stand alone in its batch.
            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select goes only to the three named roles, while the other attachment views here
            ' grant it to UtentiPublic. This view has no where clause, so adding a role to this
            ' list exposes every ticket's attachments to it.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the view body without its header. It starts with " AS" so it can directly follow the
    ''' CREATE VIEW text, and each fragment opens with a space so the appended pieces never fuse
    ''' into one token.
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
        ' Joins on the full four-column ticket key. A ticket with three documents yields three
        ' rows, and a ticket with no documents yields none.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Produces " CREATE VIEW [dbo].[VWListOfAllTicketsAttachments] AS select ...". NomeOggetto
        ' is the name set in the constructor, so renaming it there changes this script and the
        ' grants together.
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
