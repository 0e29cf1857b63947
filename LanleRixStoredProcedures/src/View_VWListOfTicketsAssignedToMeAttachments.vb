''' <summary>
''' Builds the script for a view listing, one row per attached document, the attachments of tickets
''' whose assigned operator is the current login. The constructor sets the object kind, name and
''' introducing version. ScriptServicePack_3_5_0 prefixes the CREATE VIEW header to the body from
''' ScriptCreazioneParametri_3_5_0. ScriptGrant gives both view definition and select to
''' UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMeAttachments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMeAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#Region "GRANT"
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select is granted to UtentiPublic, but each caller still sees only the rows the
            ' where clause matches for their own login.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The body starts with " AS" and each fragment begins with whitespace, so it can be appended
    ''' straight after the CREATE VIEW header.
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
        ' Inner join on the four-column ticket key: an assigned ticket with two documents gives
        ' two rows, and one with no documents gives none.
        SQL &= " inner join StoricoChiamateDocumenti"
        SQL &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione"
        SQL &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata"
        SQL &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento"
        SQL &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata"
        ' suser_sid(original_login()) gives the SID of the login that opened the connection, so
        ' EXECUTE AS impersonation does not change which tickets match. A NULL on either side
        ' never compares equal, so those rows drop out.
        SQL &= " where StoricoChiamate.SIDOperatoreAssegnato = suser_sid(original_login())"

        Return SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String = ""

        ' Header and body together form a single CREATE VIEW statement named after NomeOggetto.
        SQL &= " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return SQL
    End Function


End Class
