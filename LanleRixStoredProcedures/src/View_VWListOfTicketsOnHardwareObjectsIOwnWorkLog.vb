''' <summary>
''' Builds the script for a view listing work-log entries of tickets on hardware objects the
''' caller owns.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIOwnWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Costruttore dell'oggetto che permette la generazione degli script di creazione/aggiornamento in base alla versione dello schema
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema</param>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' The constructor sets only the object type, the view name and 3.5.0 as the schema version
        ' that introduces the view.
        TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIOwnWorkLog"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The two grants are separated by vbCr. First comes view definition for the
            ' public-users role, then a single statement granting select to supervisors, operators
            ' and call center.
            Dim script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            script = script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Rows are kept only where dbo.FNIsAnHardwareObjectIOwn, given the ticket's organization
        ' and SIDOggetto, returns 1. Because the join is inner, a matching ticket with three
        ' work-log entries gives three rows; each repeats the ticket key and carries its own
        ' CreatorUserImage.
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
            " where dbo.FNIsAnHardwareObjectIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The header and body together form the whole statement. With NomeOggetto equal to
        ' VWListOfTicketsOnHardwareObjectsIOwnWorkLog, the result begins " CREATE VIEW
        ' [dbo].[VWListOfTicketsOnHardwareObjectsIOwnWorkLog] AS select".
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
