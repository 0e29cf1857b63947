''' <summary>
''' Generates the T-SQL for a view of ticket work-log entries, kept only where
''' dbo.FNIsSupportGroupMember returns 1 for the ticket's support-group columns, together with its
''' grants. The constructor marks the object as a VIEW created at schema version 3.5.0.
''' ScriptServicePack_3_5_0 wraps the body from ScriptCreazioneParametri_3_5_0 in a CREATE VIEW
''' statement, and ScriptGrant returns the permissions separately.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMyGroupsWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Costruttore dell'oggetto che permette la generazione degli script di creazione/aggiornamento in base alla versione dello schema
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema</param>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMyGroupsWorkLog"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Both view definition and select go to the public-users role, so any restriction on
            ' which rows a user sees comes from the view's where clause.
            script = script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The select list and the four-column join match the unfiltered work-log view. The where
        ' clause passes the ticket's organization, both support-group type columns, the group and
        ' a fixed 0x0 to dbo.FNIsSupportGroupMember, and keeps a row only when the result equals
        ' 1, so a result of 0 or NULL excludes it.
        Return " AS" &
            " select StoricoChiamate.SIDOrganizzazione," &
            "   StoricoChiamate.SIDTipoChiamata," &
            " " & vbTab & "StoricoChiamate.AnnoRiferimento," &
            " " & vbTab & "StoricoChiamate.NumeroChiamata," &
            "   StoricoChiamateWorkLog.DataCreazione," &
            "   StoricoChiamateWorkLog.SIDUnico," &
            "   StoricoChiamateWorkLog.TestoWorkinfo," &
            " " & vbTab & "StoricoChiamateWorkLog.SwPublic," &
            " " & vbTab & "StoricoChiamateWorkLog.SIDOperatoreCreazione," &
            "   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" &
            " from StoricoChiamate" &
            " inner join StoricoChiamateWorkLog" &
            "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" &
            "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" &
            "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" &
            "   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" &
            " where dbo.FNIsSupportGroupMember(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoGruppoSupporto1, StoricoChiamate.SIDTipoGruppoSupporto2, StoricoChiamate.SIDGruppoSupporto, 0x0) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result is a single CREATE VIEW batch; the grants come from ScriptGrant, not from
        ' here.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
