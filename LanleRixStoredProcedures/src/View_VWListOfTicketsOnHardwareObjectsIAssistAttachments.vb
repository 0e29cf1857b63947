''' <summary>
''' Builds the script for a view listing, one row per attached document, the attachments of tickets
''' whose SIDOggetto passes FNIsAnHardwareObjectIAssist. The constructor sets the object kind, name
''' and introducing version. ScriptServicePack_3_5_0 prefixes the CREATE VIEW header to the body
''' from ScriptCreazioneParametri_3_5_0. ScriptGrant grants view definition and select to
''' UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIAssistAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIAssistAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select goes to UtentiPublic, leaving row visibility to the where clause alone.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The body begins with " AS" and each appended fragment opens with whitespace, so it can
    ''' follow the view name unchanged.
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
        ' Inner join on the full ticket key: one row per attached document, and tickets with no
        ' documents yield no rows.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"
        ' Keeps a row only when FNIsAnHardwareObjectIAssist returns exactly 1 for the ticket's
        ' organization and SIDOggetto. A NULL or any other value excludes it. Swapping this
        ' function is the only change between this view and its workstation counterpart.
        SQL &= " where dbo.FNIsAnHardwareObjectIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Header and body join into one CREATE VIEW statement named from NomeOggetto.
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
