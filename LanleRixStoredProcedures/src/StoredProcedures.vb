' Each class describes one database view through the base class ElementoDatabaseGenerico. Its
' constructor records the object kind, the view name and the schema version that introduced it.
' ScriptGrant produces the permission statements. Each ScriptServicePack_x_y_z function builds the
' full CREATE VIEW statement by putting the bracketed name in front of the matching
' ScriptCreazioneParametri_x_y_z body. The bodies are T-SQL SELECTs over StoricoChiamate joined on
' its four-column key to StoricoChiamateCondivisioni, StoricoChiamateWorkLog or nothing, filtered
' by the caller's login SID, by a dbo function returning 1, or not at all. Two classes also record
' a removal version and supply bodies only for 2.5.9 and 3.0.0.
Imports System.Data.SqlClient

#Region "Viste LanleRix 3.5.0"
''' <summary>
''' Gives one output row per StoricoChiamateCondivisioni row whose ticket has SIDOperatoreApertura
''' equal to the caller's original login SID, with three workstation values computed per row by dbo
''' functions.
''' </summary>
Public Class View_VWListOfTicketsCreatedByMeShares
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        ' The kind, name and creation version are written into inherited fields rather than passed
        ' to MyBase.New, so they are assigned only after the base constructor has run with
        ' VersioneSchema.
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsCreatedByMeShares"
        ' The version 3.5.0 matches the only script overrides this class supplies,
        ' ScriptCreazioneParametri_3_5_0 and ScriptServicePack_3_5_0.
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Returns two statements in one string, joined by a single carriage return (vbCr): VIEW
    ''' DEFINITION and SELECT on dbo.&lt;name&gt;, both granted to the principal held in
    ''' UtentiPublic.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Returns only the text after the view name, starting with " AS". Every fragment begins with a
    ''' space because the pieces are joined with &amp; and no separator. Without it, " from
    ''' StoricoChiamate" would fuse with the preceding column into "SIDOperatoreCreazionefrom".
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The inner join on all four key columns means a ticket with no share rows yields nothing,
        ' and a ticket shared to three workstations yields three rows. suser_sid(original_login())
        ' takes the SID of the login that opened the connection, so an EXECUTE AS context does not
        ' change whose tickets are returned.
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateCondivisioni.SIDPostazione," & _
"   dbo.FNWorkstationIcon(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationIcon," & _
"   dbo.FNWorkstationDescription(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationDescription," & _
"   dbo.FNWorkstationImage(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationImage," & _
"   StoricoChiamateCondivisioni.DataCreazione," & _
"   StoricoChiamateCondivisioni.SIDOperatoreCreazione" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateCondivisioni" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateCondivisioni.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateCondivisioni.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateCondivisioni.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateCondivisioni.NumeroChiamata" & _
"  where StoricoChiamate.SIDOperatoreApertura = suser_sid(original_login())"
    End Function

    ''' <summary>
    ''' Puts the creation header in front of the body, e.g. " CREATE VIEW
    ''' [dbo].[VWListOfTicketsCreatedByMeShares] AS select ...". Editing the body function therefore
    ''' changes the created view without touching this method.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Same columns and join as VWListOfTicketsCreatedByMeShares, but row selection is delegated to
''' dbo.FNIsSupportGroupMember on the ticket's organization and support-group columns instead of the
''' opener's SID.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMyGroupsShares
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMyGroupsShares"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Same grant pair as the other 3.5.0 views here: VIEW DEFINITION and SELECT, both to
    ''' UtentiPublic.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' A row passes only when dbo.FNIsSupportGroupMember returns exactly 1, so any other result,
    ''' including NULL, drops it. The fifth argument is the literal 0x0, passed unchanged for every
    ''' row.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateCondivisioni.SIDPostazione," & _
"   dbo.FNWorkstationIcon(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationIcon," & _
"   dbo.FNWorkstationDescription(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationDescription," & _
"   dbo.FNWorkstationImage(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationImage," & _
"   StoricoChiamateCondivisioni.DataCreazione," & _
"   StoricoChiamateCondivisioni.SIDOperatoreCreazione" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateCondivisioni" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateCondivisioni.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateCondivisioni.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateCondivisioni.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateCondivisioni.NumeroChiamata" & _
" where dbo.FNIsSupportGroupMember(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoGruppoSupporto1, StoricoChiamate.SIDTipoGruppoSupporto2, StoricoChiamate.SIDGruppoSupporto, 0x0) = 1"
    End Function

    ''' <summary>
    ''' Same header-plus-body construction as in every view class here, using this class's
    ''' NomeOggetto.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Per-caller view over GruppiSupportoOperatori, recorded as created at 2.5.8 and removed at 3.5.0.
''' It overrides only the 2.5.9 and 3.0.0 script hooks.
''' </summary>
Public Class View_VWGruppiSupportoOperatoriSoloIo_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWGruppiSupportoOperatoriSoloIo"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 8)
        ' Only this class and View_VWGruppiSupportoOperatori_ELIMINATA set
        ' VersioneDiEliminazione_inherited, both to 3.5.0, the level at which the ticket-list
        ' views in this region are created.
        Me.VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' VIEW DEFINITION still goes to UtentiPublic, but SELECT goes to three role principals listed
    ''' in a single statement rather than to UtentiPublic.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & _
                SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' SUSER_SID() without an argument yields the SID of the current execution context's login, not
    ''' the original login used by the 3.5.0 views. Rows are kept when SIDOperatoreNT equals it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return " AS" & _
" SELECT SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT," & _
"   SIDOperatore, DescrizioneOperatore, SIDOperatoreModifica, DataModifica" & _
" FROM GruppiSupportoOperatori" & _
" WHERE SIDOperatoreNT = SUSER_SID()"
    End Function

    ''' <summary>
    ''' Builds the 2.5.9 creation statement from the 2.5.9 body; each version level pairs a
    ''' ServicePack function with its own body function.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Returns text identical to ScriptCreazioneParametri_2_5_9. Each level has its own override,
    ''' so an edit to one does not reach the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " AS" & _
" SELECT SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT," & _
"   SIDOperatore, DescrizioneOperatore, SIDOperatoreModifica, DataModifica" & _
" FROM GruppiSupportoOperatori" & _
" WHERE SIDOperatoreNT = SUSER_SID()"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
End Class


''' <summary>
''' Same columns, versions and grants as View_VWGruppiSupportoOperatoriSoloIo_ELIMINATA, but with no
''' WHERE clause, so every GruppiSupportoOperatori row is visible to the granted roles.
''' </summary>
Public Class View_VWGruppiSupportoOperatori_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWGruppiSupportoOperatori"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 8)
        Me.VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & _
                SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Selects the same seven columns as the per-caller variant with no filter; a table with no
    ''' rows gives an empty view, not an error.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return " AS" & _
" SELECT SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT," & _
"   SIDOperatore, DescrizioneOperatore, SIDOperatoreModifica, DataModifica" & _
" FROM GruppiSupportoOperatori"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Identical to ScriptCreazioneParametri_2_5_9 above; both levels produce the same view.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " AS" & _
" SELECT SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT," & _
"   SIDOperatore, DescrizioneOperatore, SIDOperatoreModifica, DataModifica" & _
" FROM GruppiSupportoOperatori"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
End Class


''' <summary>
''' Lists every StoricoChiamateWorkLog entry, public or not, for tickets whose SIDOperatoreAssegnato
''' equals the caller's original login SID. The creator's image comes from dbo.FNUserImage.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMeWorkLog
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMeWorkLog"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Grants both permissions to UtentiPublic; the per-user WHERE clause in the body, not the
    ''' grant, narrows the rows each caller sees.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' There is no SwPublic condition here, unlike View_VWListOfTicketsAssignedToMePublicWorkLog,
    ''' which has this same body plus SwPublic = 1. SwPublic is still returned as a column. A ticket
    ''' with no work-log rows produces no output because of the inner join.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateWorkLog.DataCreazione," & _
"   StoricoChiamateWorkLog.SIDUnico," & _
"   StoricoChiamateWorkLog.TestoWorkinfo," & _
" 	StoricoChiamateWorkLog.SwPublic," & _
" 	StoricoChiamateWorkLog.SIDOperatoreCreazione," & _
"   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateWorkLog" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" & _
" where StoricoChiamate.SIDOperatoreAssegnato = suser_sid(original_login())"
    End Function

    ''' <summary>
    ''' Same header-plus-body construction; the name comes from NomeOggetto set in the constructor.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Unfiltered share list: every StoricoChiamateCondivisioni row joined to its ticket, with the same
''' workstation columns as the per-user share views.
''' </summary>
Public Class View_VWListOfAllTicketsShares
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllTicketsShares"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' SELECT goes to three role principals rather than UtentiPublic, since the body has no
    ''' per-user filter, while VIEW DEFINITION stays with UtentiPublic.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & _
                SupervisoriLanleRix & "], [" & TeamLeadersLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Same select list and four-column join as VWListOfTicketsCreatedByMeShares without its WHERE
    ''' clause. A ticket with n share rows appears n times, and one with none does not appear.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateCondivisioni.SIDPostazione," & _
"   dbo.FNWorkstationIcon(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationIcon," & _
"   dbo.FNWorkstationDescription(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationDescription," & _
"   dbo.FNWorkstationImage(StoricoChiamateCondivisioni.SIDOrganizzazione, StoricoChiamateCondivisioni.SIDPostazione) as WorkstationImage," & _
"   StoricoChiamateCondivisioni.DataCreazione," & _
"   StoricoChiamateCondivisioni.SIDOperatoreCreazione" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateCondivisioni" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateCondivisioni.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateCondivisioni.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateCondivisioni.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateCondivisioni.NumeroChiamata"
    End Function

    ''' <summary>
    ''' Returns " CREATE VIEW [dbo].[VWListOfAllTicketsShares] AS select ..." built from the body
    ''' above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

#End Region

''' <summary>
''' Same as VWListOfTicketsAssignedToMeWorkLog, with one extra condition that keeps only public
''' notes.
''' </summary>
Public Class View_VWListOfTicketsAssignedToMePublicWorkLog
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMePublicWorkLog"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Same UtentiPublic grant pair as the non-public work-log view, so both views are readable by
    ''' the same principal.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Both conditions must hold: the assigned SID equals suser_sid(original_login()) and SwPublic
    ''' = 1. A note with SwPublic 0 or NULL is excluded, so a ticket whose notes are all non-public
    ''' returns no rows.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateWorkLog.DataCreazione," & _
"   StoricoChiamateWorkLog.SIDUnico," & _
"   StoricoChiamateWorkLog.TestoWorkinfo," & _
" 	StoricoChiamateWorkLog.SwPublic," & _
" 	StoricoChiamateWorkLog.SIDOperatoreCreazione," & _
"   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateWorkLog" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" & _
" where StoricoChiamate.SIDOperatoreAssegnato = suser_sid(original_login())" & _
"   and StoricoChiamateWorklog.SwPublic = 1"
    End Function

    ''' <summary>
    ''' Builds the creation statement from the 3.5.0 body; the name is bracket-quoted and the schema
    ''' is fixed to dbo.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Schema element created at 3.5.0; its filter is on the ticket's object and on public
''' notes.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIAssistPublicWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Sets the same inherited fields as the other 3.5.0 views; only the name differs.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIAssistPublicWorkLog"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Grants VIEW DEFINITION and SELECT to UtentiPublic; row selection is left to the function
    ''' call in the body.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' The check receives StoricoChiamate.SIDOggetto together with the organization. Nothing in the
    ''' body compares a column with the caller's SID directly, so any per-user narrowing rests
    ''' inside dbo.FNIsAnHardwareObjectIAssist.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Rows are kept only when the function returns 1 for the ticket's object and the
        ' note has SwPublic = 1.
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateWorkLog.DataCreazione," & _
"   StoricoChiamateWorkLog.SIDUnico," & _
"   StoricoChiamateWorkLog.TestoWorkinfo," & _
" 	StoricoChiamateWorkLog.SwPublic," & _
" 	StoricoChiamateWorkLog.SIDOperatoreCreazione," & _
"   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateWorkLog" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" & _
" where dbo.FNIsAnHardwareObjectIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1" & _
"   and StoricoChiamateWorklog.SwPublic = 1"
    End Function

    ''' <summary>
    ''' Same CREATE VIEW construction as the other classes, using the long view name set in the
    ''' constructor.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Schema element created at 3.5.0; its filter is on the ticket's object and on public
''' notes.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIOwnPublicWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Identical in structure to View_VWListOfTicketsOnHardwareObjectsIAssistPublicWorkLog; only
    ''' the name and the filter function differ.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIOwnPublicWorkLog"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Differs from the IAssist variant only in calling dbo.FNIsAnHardwareObjectIOwn. The select
    ''' list, join and SwPublic condition are unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Rows are kept only when the function returns 1 for the ticket's object and the
        ' note has SwPublic = 1.
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateWorkLog.DataCreazione," & _
"   StoricoChiamateWorkLog.SIDUnico," & _
"   StoricoChiamateWorkLog.TestoWorkinfo," & _
" 	StoricoChiamateWorkLog.SwPublic," & _
" 	StoricoChiamateWorkLog.SIDOperatoreCreazione," & _
"   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateWorkLog" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" & _
" where dbo.FNIsAnHardwareObjectIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1" & _
"   and StoricoChiamateWorklog.SwPublic = 1"
    End Function

    ''' <summary>
    ''' Concatenates the header and the 3.5.0 body with no separator beyond the body's leading
    ''' space.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Schema element created at 3.5.0; its filter is on the ticket's object and on public
''' notes.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistPublicWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same constructor pattern; the name stored here is the one bracket-quoted into both grants
    ''' and the CREATE VIEW statement.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistPublicWorkLog"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Differs from the other object-based views only in calling
    ''' dbo.FNIsAnHardwareObjectInAWorkstationIAssist on the same organization and SIDOggetto pair.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Rows are kept only when the function returns 1 for the ticket's object and the
        ' note has SwPublic = 1.
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateWorkLog.DataCreazione," & _
"   StoricoChiamateWorkLog.SIDUnico," & _
"   StoricoChiamateWorkLog.TestoWorkinfo," & _
" 	StoricoChiamateWorkLog.SwPublic," & _
" 	StoricoChiamateWorkLog.SIDOperatoreCreazione," & _
"   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateWorkLog" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" & _
" where dbo.FNIsAnHardwareObjectInAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1" & _
"   and StoricoChiamateWorklog.SwPublic = 1"
    End Function

    ''' <summary>
    ''' Produces " CREATE VIEW
    ''' [dbo].[VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistPublicWorkLog] AS select ...".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Schema element created at 3.5.0; its filter is on the ticket's object and on public
''' notes.
''' </summary>
Public Class View_VWListOfTicketsOnWorkstationsIOwnPublicWorkLog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same constructor pattern with creation version 3.5.0 and no removal version.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIOwnPublicWorkLog"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Passes the same SIDOggetto column to dbo.FNIsAWorkstationIOwn, so a ticket passes when the
    ''' function returns 1 for that object. Each public note of such a ticket then becomes one
    ''' output row.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Rows are kept only when the function returns 1 for the ticket's object and the
        ' note has SwPublic = 1.
        Return " AS" & _
" select StoricoChiamate.SIDOrganizzazione," & _
"   StoricoChiamate.SIDTipoChiamata," & _
" 	StoricoChiamate.AnnoRiferimento," & _
" 	StoricoChiamate.NumeroChiamata," & _
"   StoricoChiamateWorkLog.DataCreazione," & _
"   StoricoChiamateWorkLog.SIDUnico," & _
"   StoricoChiamateWorkLog.TestoWorkinfo," & _
" 	StoricoChiamateWorkLog.SwPublic," & _
" 	StoricoChiamateWorkLog.SIDOperatoreCreazione," & _
"   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage" & _
" from StoricoChiamate" & _
" inner join StoricoChiamateWorkLog" & _
"   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione" & _
"   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata" & _
"   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento" & _
"   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata" & _
" where dbo.FNIsAWorkstationIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1" & _
"   and StoricoChiamateWorklog.SwPublic = 1"
    End Function

    ''' <summary>
    ''' Final header-plus-body construction; like every ScriptServicePack override here, it calls
    ''' its same-level body function.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
