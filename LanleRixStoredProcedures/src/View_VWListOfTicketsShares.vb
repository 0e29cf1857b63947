''' <summary>
''' The share lists of the ticket lists that have an Attachments view but no Shares view of their
''' own. Each lists the workstations a ticket is shared with, as VWListOfTicketsAssignedToMeShares
''' does, and keeps the tickets its Attachments sibling keeps, with the same condition.
''' </summary>
Public MustInherit Class View_VWListOfTicketsSharesGenerica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The SQL filter that each subclass supplies. It is set once, in the constructor, and pasted
    ''' verbatim after "where" in the view body, so it must be a complete, non-empty boolean
    ''' expression over StoricoChiamate columns.
    ''' </summary>
    Private ReadOnly Condizione_internal As String

    ''' <summary>
    ''' Being protected, it can only be reached through a subclass constructor, and each subclass
    ''' passes a fixed view name and its own filter.
    ''' </summary>
    Protected Sub New(ByVal VersioneSchema As Version, ByVal NomeVista As String, ByVal Condizione As String)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = NomeVista
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
        Condizione_internal = Condizione
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Unlike the WorkLog views, both view definition and select go to UtentiPublic, so the
            ' filter is the only thing limiting which rows a caller sees. The two grants are
            ' separated by a bare carriage return, which SQL Server reads as whitespace.
            Return "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr &
                   "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The result has one row per share record. The four-column inner join pairs each ticket
        ' with its StoricoChiamateCondivisioni rows, so a ticket shared with three workstations
        ' yields three rows and an unshared ticket yields none. The icon, description and image
        ' come from scalar functions called per row with the share's organization and workstation.
        Return " AS" &
            " select StoricoChiamate.SIDOrganizzazione," &
            "   StoricoChiamate.SIDTipoChiamata," &
            " " & vbTab & "StoricoChiamate.AnnoRiferimento," &
            " " & vbTab & "StoricoChiamate.NumeroChiamata," &
            "   StoricoChiamateCondivisioni.SIDPostazione," &
            "   dbo.FNWorkstationIcon(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationIcon," &
            "   dbo.FNWorkstationDescription(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationDescription," &
            "   dbo.FNWorkstationImage(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationImage," &
            "   StoricoChiamateCondivisioni.DataCreazione," &
            "   StoricoChiamateCondivisioni.SIDOperatoreCreazione" &
            " from StoricoChiamate" &
            " inner join StoricoChiamateCondivisioni" &
            "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateCondivisioni.SIDOrganizzazione" &
            "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateCondivisioni.SIDTipoChiamata" &
            "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateCondivisioni.AnnoRiferimento" &
            "   and StoricoChiamate.NumeroChiamata = StoricoChiamateCondivisioni.NumeroChiamata" &
            " where " & Condizione_internal
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The body's leading space keeps the closing bracket apart from AS. CREATE VIEW must be
        ' the only statement in its batch and fails if the view exists, so the grant script has to
        ' run in a later batch.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

Public Class View_VWListOfTicketsWhereWelteRiaTheContactShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' Keeps tickets whose contact domain user equals the SID of original_login(). That is the
        ' login that opened the connection, even under EXECUTE AS impersonation.
        MyBase.New(VersioneSchema, "VWListOfTicketsWhereWelteRiaTheContactShares", "dbo.FNTicketContactDomainUser(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = suser_sid(original_login())")
    End Sub
End Class

Public Class View_VWListOfTicketsSharedWithMeShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' The sharing test takes the full four-part ticket key, whereas the filters below take
        ' only organization and SIDOggetto.
        MyBase.New(VersioneSchema, "VWListOfTicketsSharedWithMeShares", "dbo.FNIsTicketSharedWithMe(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnEnterpriseServicesImConnectedWithShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' This filter and those in the following subclasses keep a row only when the function
        ' returns exactly 1. A NULL result makes the comparison unknown, which drops the row.
        MyBase.New(VersioneSchema, "VWListOfTicketsOnEnterpriseServicesImConnectedWithShares", "dbo.FNIsAnEnterpriseServiceImConnectedWith(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnEnterpriseServicesIOwnShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "VWListOfTicketsOnEnterpriseServicesIOwnShares", "dbo.FNIsAnEnterpriseServiceIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnWorkstationsIAssistShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' Picks out tickets on workstations the caller assists, matching the Attachments and
        ' WorkLog lists that use FNIsAWorkstationIAssist.
        MyBase.New(VersioneSchema, "VWListOfTicketsOnWorkstationsIAssistShares", "dbo.FNIsAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnWorkstationsIOwnShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "VWListOfTicketsOnWorkstationsIOwnShares", "dbo.FNIsAWorkstationIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnHardwareObjectsIAssistShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' Picks out tickets whose object is hardware the caller assists, and not only hardware the
        ' caller owns.
        MyBase.New(VersioneSchema, "VWListOfTicketsOnHardwareObjectsIAssistShares", "dbo.FNIsAnHardwareObjectIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnHardwareObjectsIOwnShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "VWListOfTicketsOnHardwareObjectsIOwnShares", "dbo.FNIsAnHardwareObjectIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' Picks out tickets on hardware objects inside workstations the caller assists, one row
        ' per share of each such ticket.
        MyBase.New(VersioneSchema, "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistShares", "dbo.FNIsAnHardwareObjectInAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class

Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnShares
    Inherits View_VWListOfTicketsSharesGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        ' Picks out tickets on hardware objects inside workstations the caller owns, using the
        ' same test as the matching WorkLog view.
        MyBase.New(VersioneSchema, "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnShares", "dbo.FNIsAnHardwareObjectInAWorkstationIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1")
    End Sub
End Class
