''' <summary>
''' Generates the T-SQL for a view of ticket work-log entries, restricted to tickets for which
''' dbo.FNTicketContactDomainUser returns the SID of the current login, plus the grant script. The
''' constructor records the object as a VIEW introduced at schema version 3.5.0.
''' ScriptServicePack_3_5_0 joins the CREATE VIEW header to the body built by
''' ScriptCreazioneParametri_3_5_0. ScriptGrant separately gives view definition to public users and
''' select to three roles.
''' </summary>
Public Class View_VWListOfTicketsWhereWelteRiaTheContactWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Costruttore dell'oggetto che permette la generazione degli script di creazione/aggiornamento in base alla versione dello schema
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema</param>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWListOfTicketsWhereWelteRiaTheContactWorkLog"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Supervisors, operators and call center get select in one statement, the same as the
            ' other views filtered by the caller.
            script = script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The where clause compares the value returned for the four-part ticket key with
        ' suser_sid(original_login()), so the function must yield a SID for a row to match. If it
        ' returns NULL, the comparison is unknown and the row is dropped. Using original_login
        ' keeps the check tied to the session's login even under EXECUTE AS.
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
            " where dbo.FNTicketContactDomainUser(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = suser_sid(original_login())"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' With NomeOggetto equal to VWListOfTicketsWhereWelteRiaTheContactWorkLog, the output
        ' begins " CREATE VIEW [dbo].[VWListOfTicketsWhereWelteRiaTheContactWorkLog] AS select".
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
