''' <summary>
''' Produces SQL Server scripts for ten views that pair ticket keys from StoricoChiamate with the
''' ServiziAccessori rows linked to them, one class per view, all derived from
''' ElementoDatabaseGenerico and tagged as created in schema version 3.5.0. Each constructor fills
''' the inherited type, name and version fields, and the script members build their SQL around
''' NomeOggetto. ScriptServicePack_3_5_0 puts a CREATE VIEW header in front of the AS clause from
''' ScriptCreazioneParametri_3_5_0. ScriptGrant returns select and view-definition grants for the
''' UtentiPublic principal. All ten queries share one select list and join chain and differ only in
''' the WHERE test that decides which tickets a row may come from.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnOptionalServices
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' Runs the base constructor with the schema version first, because VB requires MyBase.New to
    ''' be the first statement. The three inherited fields set below therefore always end up with
    ''' this class's values, whatever the base constructor stored in them.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        ' Bare view name, with no schema prefix and no brackets; the script members add [dbo].[
        ' and ] around NomeOggetto themselves.
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsInWorkstationsIOwnOptionalServices"
        ' Version 3.5.0 pairs with the _3_5_0 suffix on the two script overrides below, which
        ' supply this view's SQL for that schema step.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    ''' <summary>
    ''' Returns two GRANT statements for the same object in one string. They are joined by vbCr,
    ''' which is a lone carriage return (Chr(13)) rather than a CR plus LF pair.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Assigning to the property name sets the Get's return value, and the next line
            ' appends to it. Example: for view N and principal P the result is grant view
            ' definition on [dbo].[N] to [P], then a carriage return, then grant select on
            ' [dbo].[N] to [P].
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' Returns only the AS clause and its query, without any CREATE keyword, and starts with a
    ''' space so it can follow a header directly. The implicit return variable starts as Nothing,
    ''' and VB's &amp; operator treats Nothing as an empty string, so &amp;= yields exactly the
    ''' literal on every call.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Both joins are inner, so a ticket with no StoricoChiamateServiziAccessori rows is left
        ' out and a ticket with several gets one row each. The first join matches the four-part
        ' ticket key (organization, type, reference year, number); the second finds the service by
        ' organization and service ID. Example: a ticket with org 1, type 2, number 7 and link
        ' rows for services 10 and 11 yields two rows, each with its own description and quantity.
        ' Tabs inside the literals are plain whitespace to SQL. The WHERE keeps a row only on 1; a
        ' result of 0 or NULL drops it.
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAnHardwareObjectInAWorkstationIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' Prefixes the body with the CREATE VIEW header in the dbo schema. The body's leading space
    ''' separates the closing bracket from AS, so for a name N the text reads CREATE VIEW [dbo].[N]
    ''' AS select ..., after one leading space. The body is rebuilt on each call.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Same columns and joins as the previous view; only the WHERE differs, passing the ticket's
''' organization and SIDOggetto to dbo.FNIsAnHardwareObjectInAWorkstationIAssist and keeping rows
''' where it returns 1.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsInWorkstationsIAssistOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' Each of the ten classes holds its own full copy of this select list and join chain. A change
    ''' to either must be repeated in every class, or the views will return different shapes.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAnHardwareObjectInAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    ''' <summary>
    ''' CREATE VIEW raises an error in SQL Server when an object with that name already exists, so
    ''' this script only serves the first creation of the view.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Filters through dbo.FNIsAnHardwareObjectIOwn on the ticket's organization and SIDOggetto. Unlike
''' the first view, the function name has no workstation part.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIOwnOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIOwnOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' The order of the select list fixes the view's column order. Code that reads columns by
    ''' position sees the same layout in all ten views only while these lists stay identical.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAnHardwareObjectIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Filters through dbo.FNIsAnHardwareObjectIAssist on the ticket's organization and SIDOggetto,
''' keeping rows where it returns 1.
''' </summary>
Public Class View_VWListOfTicketsOnHardwareObjectsIAssistOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnHardwareObjectsIAssistOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' SIDOggetto appears only in the WHERE and is not selected, so the view exposes the ticket key
    ''' but no object identifier.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAnHardwareObjectIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Filters through dbo.FNIsAWorkstationIOwn on the ticket's organization and SIDOggetto, keeping
''' rows where it returns 1.
''' </summary>
Public Class View_VWListOfTicketsOnWorkstationsIOwnOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIOwnOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' The ticket key columns come from StoricoChiamate, while quantity, SIDOperatoreModifica and
    ''' DataModifica come from the link table. The last two therefore describe the link row, not the
    ''' ticket.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAWorkstationIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Filters through dbo.FNIsAWorkstationIAssist on the ticket's organization and SIDOggetto, keeping
''' rows where it returns 1.
''' </summary>
Public Class View_VWListOfTicketsOnWorkstationsIAssistOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIAssistOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' The service join uses SIDOrganizzazione as well as SIDServizioAccessorio, so a link row only
    ''' matches a ServiziAccessori entry of the same organization.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Filters through dbo.FNIsAnEnterpriseServiceIOwn on the ticket's organization and SIDOggetto,
''' keeping rows where it returns 1.
''' </summary>
Public Class View_VWListOfTicketsOnEnterpriseServicesIOwnOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnEnterpriseServicesIOwnOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' The filter reads StoricoChiamate columns only, so either all of a ticket's service rows pass
    ''' or none of them do.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAnEnterpriseServiceIOwn(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Filters through dbo.FNIsAnEnterpriseServiceImConnectedWith on the ticket's organization and
''' SIDOggetto, keeping rows where it returns 1.
''' </summary>
Public Class View_VWListOfTicketsOnEnterpriseServicesImConnectedWithOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsOnEnterpriseServicesImConnectedWithOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsAnEnterpriseServiceImConnectedWith(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Unlike the object-based views, the filter passes the full four-part ticket key to
''' dbo.FNIsTicketSharedWithMe instead of the organization and SIDOggetto.
''' </summary>
Public Class View_VWListOfTicketsSharedWithMeOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsSharedWithMeOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' The filter is decided per ticket key rather than per object, so SIDOggetto plays no part in
    ''' this view.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNIsTicketSharedWithMe(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = 1"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' The filter compares dbo.FNTicketContactDomainUser, called with the four-part ticket key, against
''' the caller's security identifier instead of testing for 1.
''' </summary>
Public Class View_VWListOfTicketsWhereWelteRiaTheContactOptionalServices
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfTicketsWhereWelteRiaTheContactOptionalServices"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
        End Get
    End Property
    ''' <summary>
    ''' original_login() gives the login that opened the session, even when the session is
    ''' impersonating another one through EXECUTE AS, and suser_sid turns it into that login's SID.
    ''' A row stays only when the two values are equal, so a NULL from the function drops every
    ''' service row of that ticket.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 &= " " &
        "AS" &
        " select StoricoChiamate.SIDOrganizzazione," &
        "   StoricoChiamate.SIDTipoChiamata," &
        " 	StoricoChiamate.AnnoRiferimento," &
        " 	StoricoChiamate.NumeroChiamata," &
        " 	ServiziAccessori.SIDServizioAccessorio," &
        " 	ServiziAccessori.DescrizioneServizioAccessorio," &
        "   StoricoChiamateServiziAccessori.ServizioAccessorioQuantità," &
        "   StoricoChiamateServiziAccessori.SIDOperatoreModifica," &
        "   StoricoChiamateServiziAccessori.DataModifica" &
        " from StoricoChiamate" &
        " inner join StoricoChiamateServiziAccessori" &
        "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateServiziAccessori.SIDTipoChiamata" &
        "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" &
        "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata" &
        " inner join ServiziAccessori" &
        "   on StoricoChiamateServiziAccessori.SIDOrganizzazione = ServiziAccessori.SIDOrganizzazione" &
        "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = ServiziAccessori.SIDServizioAccessorio" &
        " where dbo.FNTicketContactDomainUser(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = suser_sid(original_login())"
    End Function

    ''' <summary>
    ''' Same header construction as the other views: the body's leading space keeps the closing
    ''' bracket and AS apart.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
