''' <summary>
''' Builds the script for a view of work-log entries on tickets on enterprise services the caller
''' is connected with.
''' </summary>
Public Class View_VWListOfTicketsOnEnterpriseServicesImConnectedWithWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Costruttore dell'oggetto che permette la generazione degli script di creazione/aggiornamento in base alla versione dello schema
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema</param>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWListOfTicketsOnEnterpriseServicesImConnectedWithWorkLog"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' UtentiPublic can see the definition. Select goes to supervisors, operators and
            ' call center.
            Dim script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            script = script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The four-column join matches each entry to its ticket by organization, type, year
        ' and number.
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
            " where dbo.FNIsAnEnterpriseServiceImConnectedWith(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Run this in its own batch, because CREATE VIEW allows no other statement there and
        ' fails if the view exists.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
