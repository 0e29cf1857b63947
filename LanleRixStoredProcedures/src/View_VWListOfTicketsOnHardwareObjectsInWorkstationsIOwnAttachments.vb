''' <summary>
''' Produces the T-SQL for the dbo view
''' VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnAttachments, first created at 3.5.0. It lists
''' the attachments of StoricoChiamate rows whose SIDOggetto passes
''' dbo.FNIsAnHardwareObjectInAWorkstationIOwn. ScriptServicePack_3_5_0 builds the CREATE VIEW
''' statement from ScriptCreazioneParametri_3_5_0, and ScriptGrant returns the view definition and
''' select grants for UtentiPublic.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnAttachments
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

    ''' <summary>
    ''' Only the type, the name and a creation version of 3.5.0 are set; no deletion version is
    ''' assigned.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnAttachments"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' vbCr separates the two grants. Both target UtentiPublic, so the view's where clause
            ' is what narrows the rows returned.
            Return _
                "grant view definition on [dbo].[" & Me.NomeOggetto.ToString & "] to [" & StoredProcedures.FunzioniComuni35.UtentiPublic & "]" & vbCr &
                "grant select on [dbo].[" & Me.NomeOggetto.ToString & "] to [" & StoredProcedures.FunzioniComuni35.UtentiPublic & "]"

        End Get
    End Property


    ''' <summary>
    ''' The ticket key SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata must
    ''' match on all four columns. A document row with the same NumeroChiamata but a different
    ''' AnnoRiferimento therefore does not join. Tickets without documents produce no rows. The
    ''' filter keeps a ticket only when the function returns 1.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            " AS" &
            " select StoricoChiamate.SIDOrganizzazione," &
            "   StoricoChiamate.SIDTipoChiamata," &
            " 	StoricoChiamate.AnnoRiferimento," &
            " 	StoricoChiamate.NumeroChiamata," &
            "   StoricoChiamateDocumenti.SIDDocumento," &
            "   StoricoChiamateDocumenti.NomeDocumento," &
            "   StoricoChiamateDocumenti.IsLink," &
            "   StoricoChiamateDocumenti.ImageDocumento," &
            " 	StoricoChiamateDocumenti.SIDOperatoreModifica," &
            " 	StoricoChiamateDocumenti.DataModifica," &
            "   dbo.FNUserImage(StoricoChiamateDocumenti.SIDOrganizzazione, StoricoChiamateDocumenti.SIDOperatoreModifica) as CreatorUserImage" &
            " from StoricoChiamate" &
            " inner join StoricoChiamateDocumenti" &
            "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateDocumenti.SIDOrganizzazione" &
            "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateDocumenti.SIDTipoChiamata" &
            "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateDocumenti.AnnoRiferimento" &
            "   and StoricoChiamate.NumeroChiamata = StoricoChiamateDocumenti.NumeroChiamata" &
            " where dbo.FNIsAnHardwareObjectInAWorkstationIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"

    End Function

    ''' <summary>
    ''' This method calls ScriptCreazioneParametri_3_5_0, so changing that body changes the
    ''' statement returned here.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
            " CREATE VIEW [dbo].[" & Me.NomeOggetto.ToString & "]" & Me.ScriptCreazioneParametri_3_5_0

    End Function

End Class
