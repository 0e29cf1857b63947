''' <summary>
''' Generates the T-SQL for a view of ticket work-log entries, kept only for tickets that
''' dbo.FNIsTicketSharedWithMe reports with 1, plus the grants for it. The constructor marks the
''' object as a VIEW created at schema version 3.5.0. ScriptServicePack_3_5_0 joins the CREATE VIEW
''' header to the body from ScriptCreazioneParametri_3_5_0, while ScriptGrant is a separate script.
''' </summary>
Public Class View_VWListOfTicketsSharedWithMeWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Costruttore dell'oggetto che permette la generazione degli script di creazione/aggiornamento in base alla versione dello schema
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema</param>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWListOfTicketsSharedWithMeWorkLog"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select is granted to supervisors, operators and call center; the public-users role
            ' gets only view definition.
            script = script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The check here takes the full four-part ticket key (organization, type, year, number)
        ' instead of an object column, so the decision is made per ticket. A row passes only where
        ' the function returns exactly 1; a result of 0 or NULL drops it.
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
            " where dbo.FNIsTicketSharedWithMe(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' CREATE VIEW accepts a single select, so the body from ScriptCreazioneParametri_3_5_0
        ' must remain one select statement for this script to run.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
