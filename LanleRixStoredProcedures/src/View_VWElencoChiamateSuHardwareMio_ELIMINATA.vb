' Builds SQL Server view definitions over call history and workstation data, each class tied to a
' range of schema versions. Each constructor records the object type, the view name and a creation
' version in ElementoDatabaseGenerico's fields; the first three classes also record an elimination
' version. For each supported version, a ScriptServicePack_x method puts a CREATE VIEW header in
' front of the body returned by the ScriptCreazioneParametri_x with the same suffix, so each pair
' must change together. ScriptGrant returns the permission statements for the same view name. Some
' views filter rows by the caller's login through suser_sid().
Partial Public Class View_VWElencoChiamateSuHardwareMio_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the schema version to the base class, then fills the inherited descriptors. The name
    ''' assigned here is the view identifier that the scripts below place, through NomeOggetto,
    ''' between [dbo].[ and ].
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWElencoChiamateSuHardwareMio"
        ' Creation at 3.0.2 and elimination at 3.5.0 bound the schema versions this view is
        ' described for. The only body this class supplies is for 3.0.2.
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two statements on the dbo view, VIEW DEFINITION first and then SELECT. Both go to
    ''' the principal named by FunzioniComuni35.UtentiPublic, wrapped in brackets as a quoted
    ''' identifier.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String

            ' vbCr, a lone carriage return, separates the two grants. The second grant has no
            ' trailing separator, so a caller that appends more text must add its own.
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            TestoScript = TestoScript & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return TestoScript
        End Get
    End Property

    ''' <summary>
    ''' Returns only the part from AS onward, without the CREATE header, so ScriptServicePack_3_0_2
    ''' can prepend that header. The leading space keeps AS apart from the closing bracket of the
    ''' view name.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        ' Every join below matches on SIDOrganizzazione plus the code column, so a lookup row from
        ' another organization never matches. TipiGuasto and TipiFlag1 to TipiFlag3 are inner
        ' joins, so a call with no matching row there, for example one with a null SIDFlag2, is
        ' left out of the view. TipiSospensione and TipiRiparazione are left outer joins, so a
        ' call never suspended or repaired still appears, with NULL in DescrizioneSospensione and
        ' DescrizioneRiparazione.
        Dim TestoScript As String

        ' There is no WHERE clause: a call row survives only if its hardware appears in
        ' VWElencoHardwareMio, so that view alone decides which rows are visible. Postazioni is
        ' joined twice, once for the hardware's workstation and once, aliased
        ' PostazioniProprietario, for the owner workstation. The owner columns are renamed with as
        ' because a view cannot expose two columns with the same name.
        TestoScript = " AS" & _
                      " select StoricoChiamate.SIDOrganizzazione," & _
                      "   StoricoChiamate.AnnoRiferimento," & _
                      "   StoricoChiamate.NumeroChiamata," & _
                      "   Postazioni.SIDPostazione," & _
                      "   Postazioni.DescrizionePostazione," & _
                      "   PostazioniProprietario.SIDPostazione as SIDPostazioneProprietario," & _
                      "   PostazioniProprietario.DescrizionePostazione as DescrizionePostazioneProprietario," & _
                      "   StoricoChiamate.SIDHardware," & _
                      "   StoricoChiamate.NomeContatto," & _
                      "   StoricoChiamate.TelefonoContatto," & _
                      "   StoricoChiamate.EMailContatto," & _
                      "   StoricoChiamate.DataApertura," & _
                      "   StoricoChiamate.SIDOperatoreApertura," & _
                      "   TipiGuasto.DescrizioneGuasto," & _
                      "   StoricoChiamate.NoteGuasto," & _
                      "   StoricoChiamate.DataAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnato," & _
                      "   StoricoChiamate.DataSospensione," & _
                      "   StoricoChiamate.SIDOperatoreSospensione," & _
                      "   TipiSospensione.DescrizioneSospensione," & _
                      "   StoricoChiamate.NoteSospensione," & _
                      "   StoricoChiamate.DataChiusura," & _
                      "   StoricoChiamate.SIDOperatoreChiusura," & _
                      "   TipiRiparazione.DescrizioneRiparazione," & _
                      "   StoricoChiamate.NoteRiparazione," & _
                      "   TipiFlag1.DescrizioneFlag1," & _
                      "   StoricoChiamate.NoteFlag1," & _
                      "   TipiFlag2.DescrizioneFlag2," & _
                      "   StoricoChiamate.NoteFlag2," & _
                      "   TipiFlag3.DescrizioneFlag3," & _
                      "   StoricoChiamate.NoteFlag3," & _
                      "   StoricoChiamate.SIDOperatoreModifica," & _
                      "   StoricoChiamate.DataModifica" & _
                      " from StoricoChiamate" & _
                      " inner join VWElencoHardwareMio" & _
                      "   on StoricoChiamate.SIDOrganizzazione = VWElencoHardwareMio.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDHardware = VWElencoHardwareMio.SIDHardware" & _
                      " inner join Postazioni" & _
                      "   on VWElencoHardwareMio.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                      "   and VWElencoHardwareMio.SIDPostazione = Postazioni.SIDPostazione" & _
                      " inner join Postazioni as PostazioniProprietario" & _
                      "   on VWElencoHardwareMio.SIDOrganizzazione = PostazioniProprietario.SIDOrganizzazione" & _
                      "   and VWElencoHardwareMio.SIDPostazioneProprietario = PostazioniProprietario.SIDPostazione" & _
                      " inner join TipiGuasto" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto" & _
                      " left outer join TipiSospensione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione" & _
                      " left outer join TipiRiparazione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione" & _
                      " inner join TipiFlag1" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1" & _
                      " inner join TipiFlag2" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2" & _
                      " inner join TipiFlag3" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3"

        Return TestoScript
    End Function

    ''' <summary>
    ''' Produces the complete 3.0.2 statement, for example " CREATE VIEW
    ''' [dbo].[VWElencoChiamateSuHardwareMio] AS select StoricoChiamate.SIDOrganizzazione, ...",
    ''' keeping the header's leading space.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim TestoScript As String

        ' CREATE VIEW resolves the referenced names when it runs, so VWElencoHardwareMio,
        ' Postazioni and the lookup tables must already exist at that point.
        TestoScript = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2()

        Return TestoScript
    End Function


End Class
Partial Public Class View_VWElencoChiamateSuHardwareInPostazioniAssistiteDaMe_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Marked as created at 3.0.1 and eliminated at 3.5.0. This class supplies bodies for both
    ''' 3.0.1 and 3.0.2, and the second body adds workstation columns.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWElencoChiamateSuHardwareInPostazioniAssistiteDaMe"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 1)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Same two grants as in the other classes, built on this class's view name.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String

            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            TestoScript = TestoScript & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return TestoScript
        End Get
    End Property

    ''' <summary>
    ''' Builds the 3.0.1 body. It takes calls whose hardware is listed in
    ''' VWElencoHardwareInPostazioniAssistiteDaMe and joins them to VWElencoPostazioniAssistiteDaMe
    ''' on organization and workstation. The WHERE then keeps only rows whose SIDUtenteAssistente
    ''' equals suser_sid(), the security identifier of the login running the query. As a result, the
    ''' same view returns different rows for different logins, and a login with no assisted
    ''' workstation gets an empty result.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim TestoScript As String

        ' In this version VWElencoPostazioniAssistiteDaMe is joined only to serve the WHERE
        ' filter; none of its columns is selected.
        TestoScript = " AS" & _
                      " select StoricoChiamate.SIDOrganizzazione," & _
                      "   StoricoChiamate.AnnoRiferimento," & _
                      "   StoricoChiamate.NumeroChiamata," & _
                      "   StoricoChiamate.SIDHardware," & _
                      "   StoricoChiamate.NomeContatto," & _
                      "   StoricoChiamate.TelefonoContatto," & _
                      "   StoricoChiamate.EMailContatto," & _
                      "   StoricoChiamate.DataApertura," & _
                      "   StoricoChiamate.SIDOperatoreApertura," & _
                      "   TipiGuasto.DescrizioneGuasto," & _
                      "   StoricoChiamate.NoteGuasto," & _
                      "   StoricoChiamate.DataAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnato," & _
                      "   StoricoChiamate.DataSospensione," & _
                      "   StoricoChiamate.SIDOperatoreSospensione," & _
                      "   TipiSospensione.DescrizioneSospensione," & _
                      "   StoricoChiamate.NoteSospensione," & _
                      "   StoricoChiamate.DataChiusura," & _
                      "   StoricoChiamate.SIDOperatoreChiusura," & _
                      "   TipiRiparazione.DescrizioneRiparazione," & _
                      "   StoricoChiamate.NoteRiparazione," & _
                      "   TipiFlag1.DescrizioneFlag1," & _
                      "   StoricoChiamate.NoteFlag1," & _
                      "   TipiFlag2.DescrizioneFlag2," & _
                      "   StoricoChiamate.NoteFlag2," & _
                      "   TipiFlag3.DescrizioneFlag3," & _
                      "   StoricoChiamate.NoteFlag3," & _
                      "   StoricoChiamate.SIDOperatoreModifica," & _
                      "   StoricoChiamate.DataModifica" & _
                      " from StoricoChiamate" & _
                      " inner join VWElencoHardwareInPostazioniAssistiteDaMe" & _
                      "   on StoricoChiamate.SIDOrganizzazione = VWElencoHardwareInPostazioniAssistiteDaMe.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDHardware = VWElencoHardwareInPostazioniAssistiteDaMe.SIDHardware" & _
                      " inner join VWElencoPostazioniAssistiteDaMe" & _
                      "   on VWElencoHardwareInPostazioniAssistiteDaMe.SIDOrganizzazione = VWElencoPostazioniAssistiteDaMe.SIDOrganizzazione" & _
                      "   and VWElencoHardwareInPostazioniAssistiteDaMe.SIDPostazione = VWElencoPostazioniAssistiteDaMe.SIDPostazione" & _
                      " inner join TipiGuasto" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto" & _
                      " left outer join TipiSospensione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione" & _
                      " left outer join TipiRiparazione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione" & _
                      " inner join TipiFlag1" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1" & _
                      " inner join TipiFlag2" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2" & _
                      " inner join TipiFlag3" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3" & _
                      " where VWElencoPostazioniAssistiteDaMe.SIDUtenteAssistente = suser_sid()"

        Return TestoScript
    End Function

    ''' <summary>
    ''' Pairs the CREATE VIEW header with the 3.0.1 body. The 3.0.2 pair below repeats this pattern
    ''' with the newer body, so a change to how the header is built affects both.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim TestoScript As String

        TestoScript = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1()

        Return TestoScript
    End Function

    ''' <summary>
    ''' The 3.0.2 body differs from the 3.0.1 body only in exposing SIDPostazione and
    ''' DescrizionePostazione right after NumeroChiamata. Joins and filter are unchanged. A column
    ''' added to one body has to be added to the other on purpose if both versions should stay
    ''' alike.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim TestoScript As String

        ' SIDPostazione is read from the assisted-workstation view rather than from the hardware
        ' view. Both hold the same value, because the join condition equates them.
        TestoScript = " AS" & _
                      " select StoricoChiamate.SIDOrganizzazione," & _
                      "   StoricoChiamate.AnnoRiferimento," & _
                      "   StoricoChiamate.NumeroChiamata," & _
                      "   VWElencoPostazioniAssistiteDaMe.SIDPostazione," & _
                      "   VWElencoPostazioniAssistiteDaMe.DescrizionePostazione," & _
                      "   StoricoChiamate.SIDHardware," & _
                      "   StoricoChiamate.NomeContatto," & _
                      "   StoricoChiamate.TelefonoContatto," & _
                      "   StoricoChiamate.EMailContatto," & _
                      "   StoricoChiamate.DataApertura," & _
                      "   StoricoChiamate.SIDOperatoreApertura," & _
                      "   TipiGuasto.DescrizioneGuasto," & _
                      "   StoricoChiamate.NoteGuasto," & _
                      "   StoricoChiamate.DataAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnato," & _
                      "   StoricoChiamate.DataSospensione," & _
                      "   StoricoChiamate.SIDOperatoreSospensione," & _
                      "   TipiSospensione.DescrizioneSospensione," & _
                      "   StoricoChiamate.NoteSospensione," & _
                      "   StoricoChiamate.DataChiusura," & _
                      "   StoricoChiamate.SIDOperatoreChiusura," & _
                      "   TipiRiparazione.DescrizioneRiparazione," & _
                      "   StoricoChiamate.NoteRiparazione," & _
                      "   TipiFlag1.DescrizioneFlag1," & _
                      "   StoricoChiamate.NoteFlag1," & _
                      "   TipiFlag2.DescrizioneFlag2," & _
                      "   StoricoChiamate.NoteFlag2," & _
                      "   TipiFlag3.DescrizioneFlag3," & _
                      "   StoricoChiamate.NoteFlag3," & _
                      "   StoricoChiamate.SIDOperatoreModifica," & _
                      "   StoricoChiamate.DataModifica" & _
                      " from StoricoChiamate" & _
                      " inner join VWElencoHardwareInPostazioniAssistiteDaMe" & _
                      "   on StoricoChiamate.SIDOrganizzazione = VWElencoHardwareInPostazioniAssistiteDaMe.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDHardware = VWElencoHardwareInPostazioniAssistiteDaMe.SIDHardware" & _
                      " inner join VWElencoPostazioniAssistiteDaMe" & _
                      "   on VWElencoHardwareInPostazioniAssistiteDaMe.SIDOrganizzazione = VWElencoPostazioniAssistiteDaMe.SIDOrganizzazione" & _
                      "   and VWElencoHardwareInPostazioniAssistiteDaMe.SIDPostazione = VWElencoPostazioniAssistiteDaMe.SIDPostazione" & _
                      " inner join TipiGuasto" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto" & _
                      " left outer join TipiSospensione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione" & _
                      " left outer join TipiRiparazione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione" & _
                      " inner join TipiFlag1" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1" & _
                      " inner join TipiFlag2" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2" & _
                      " inner join TipiFlag3" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3" & _
                      " where VWElencoPostazioniAssistiteDaMe.SIDUtenteAssistente = suser_sid()"

        Return TestoScript
    End Function

    ''' <summary>
    ''' Full statement for 3.0.2, formed exactly like the 3.0.1 one but from the newer body.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim TestoScript As String

        TestoScript = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2()

        Return TestoScript
    End Function


End Class

Partial Public Class View_VWElencoChiamateSuHardwareInPostazioniMie_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The earliest of the three eliminated views: created at 3.0.0, eliminated at 3.5.0, with a
    ''' single body.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWElencoChiamateSuHardwareInPostazioniMie"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String

            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            TestoScript = TestoScript & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return TestoScript
        End Get
    End Property

    ''' <summary>
    ''' Joins calls to the Hardware table and, through it, to Postazioni. It then keeps only rows
    ''' whose workstation has SIDUtenteDominioAssociato equal to suser_sid(), that is, calls on
    ''' hardware placed at workstations associated with the calling login. Unlike the two views
    ''' above, it reads base tables rather than per-user views and selects no workstation columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim TestoScript As String

        ' A hardware row whose SIDPostazione has no match in Postazioni drops its calls through
        ' the inner join. A workstation with a null SIDUtenteDominioAssociato never passes the
        ' WHERE, because a comparison with NULL is not true.
        TestoScript = " AS" & _
                      " select StoricoChiamate.SIDOrganizzazione," & _
                      "   StoricoChiamate.AnnoRiferimento," & _
                      "   StoricoChiamate.NumeroChiamata," & _
                      "   StoricoChiamate.SIDHardware," & _
                      "   StoricoChiamate.NomeContatto," & _
                      "   StoricoChiamate.TelefonoContatto," & _
                      "   StoricoChiamate.EMailContatto," & _
                      "   StoricoChiamate.DataApertura," & _
                      "   StoricoChiamate.SIDOperatoreApertura," & _
                      "   TipiGuasto.DescrizioneGuasto," & _
                      "   StoricoChiamate.NoteGuasto," & _
                      "   StoricoChiamate.DataAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnazione," & _
                      "   StoricoChiamate.SIDOperatoreAssegnato," & _
                      "   StoricoChiamate.DataSospensione," & _
                      "   StoricoChiamate.SIDOperatoreSospensione," & _
                      "   TipiSospensione.DescrizioneSospensione," & _
                      "   StoricoChiamate.NoteSospensione," & _
                      "   StoricoChiamate.DataChiusura," & _
                      "   StoricoChiamate.SIDOperatoreChiusura," & _
                      "   TipiRiparazione.DescrizioneRiparazione," & _
                      "   StoricoChiamate.NoteRiparazione," & _
                      "   TipiFlag1.DescrizioneFlag1," & _
                      "   StoricoChiamate.NoteFlag1," & _
                      "   TipiFlag2.DescrizioneFlag2," & _
                      "   StoricoChiamate.NoteFlag2," & _
                      "   TipiFlag3.DescrizioneFlag3," & _
                      "   StoricoChiamate.NoteFlag3," & _
                      "   StoricoChiamate.SIDOperatoreModifica," & _
                      "   StoricoChiamate.DataModifica" & _
                      " from StoricoChiamate" & _
                      " inner join Hardware" & _
                      "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                      " inner join Postazioni" & _
                      "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                      "   and Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                      " inner join TipiGuasto" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto" & _
                      " left outer join TipiSospensione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione" & _
                      " left outer join TipiRiparazione" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione" & _
                      " inner join TipiFlag1" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1" & _
                      " inner join TipiFlag2" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2" & _
                      " inner join TipiFlag3" & _
                      "   on StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                      "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3" & _
                      " where Postazioni.SIDUtenteDominioAssociato = suser_sid()"

        Return TestoScript
    End Function

    ''' <summary>
    ''' Full 3.0.0 statement, built the same way as in the other classes.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim TestoScript As String

        TestoScript = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

        Return TestoScript
    End Function


End Class

Partial Public Class View_VWListOfAllWorkstations
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Sets no elimination version, unlike the three classes above. Its creation version, 3.5.0, is
    ''' the same value those classes use as their elimination version.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllWorkstations"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Grants follow the same two-statement pattern on this view's name.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String

            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            TestoScript = TestoScript & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return TestoScript
        End Get
    End Property

    ''' <summary>
    ''' Returns every row of Postazioni with no filter and no joins, which is why the column names
    ''' need no table prefix. Three columns are computed by the scalar functions
    ''' dbo.FNWorkstationIcon, dbo.FNWorkstationDescription and dbo.FNWorkstationImage, each called
    ''' with the organization and workstation keys. Those functions must exist before the view is
    ''' created, and they are evaluated for each returned row.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim TestoScript As String

        ' SIDPriorità contains an accented letter, so the literal must be kept exactly as typed.
        ' Listed columns are exposed under their own names; only the three function results get
        ' aliases.
        TestoScript = " AS" & _
                      " select SIDOrganizzazione," & _
                      "   SIDArea," & _
                      "   SIDSito," & _
                      "   SIDBuilding," & _
                      "   SIDPiano," & _
                      "   SIDRoom," & _
                      "   SIDPostazione," & _
                      "   SwPublic," & _
                      "   SIDTipoPostazione," & _
                      "   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazione) as WorkstationIcon," & _
                      "   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazione) as WorkstationDescription," & _
                      "   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazione) as WorkstationImage," & _
                      "   MatricolaAziendale," & _
                      "   Prefisso," & _
                      "   DescrizionePostazione," & _
                      "   Ruolo," & _
                      "   SIDUtenteDominioAssociato," & _
                      "   ImmagineUtente," & _
                      "   Telefono," & _
                      "   Telefono2," & _
                      "   TelefonoMobile," & _
                      "   TelefonoFax," & _
                      "   TelefonoAbitazione," & _
                      "   TelefonoAbitazione2," & _
                      "   EMail," & _
                      "   Dipartimento," & _
                      "   NotePostazione," & _
                      "   SIDCentroCosto," & _
                      "   SIDCentroSubCosto," & _
                      "   SIDCentroSubSubCosto," & _
                      "   AttivaAssistenza," & _
                      "   AttivaAggiornamentoAutomatico," & _
                      "   DataUltimoAggiornamentoAutomatico," & _
                      "   SIDPostazioneManager," & _
                      "   SIDFornitoreSupporto," & _
                      "   SIDContratto," & _
                      "   SIDPriorità," & _
                      "   SIDCopertura," & _
                      "   SIDTipoGruppoSupporto1," & _
                      "   SIDTipoGruppoSupporto2," & _
                      "   SIDGruppoSupporto," & _
                      "   SIDFlag1Postazione," & _
                      "   NoteFlag1Postazione," & _
                      "   SIDFlag2Postazione," & _
                      "   NoteFlag2Postazione," & _
                      "   SIDFlag3Postazione," & _
                      "   NoteFlag3Postazione," & _
                      "   SIDOperatoreModifica," & _
                      "   DataModifica," & _
                      "   UltimoProgressivoModifica," & _
                      "   SIDOperatoreCreazione," & _
                      "   DataCreazione" & _
                      " from Postazioni"

        Return TestoScript
    End Function

    ''' <summary>
    ''' Yields, for example, " CREATE VIEW [dbo].[VWListOfAllWorkstations] AS select
    ''' SIDOrganizzazione, SIDArea, ..." from the 3.5.0 body.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim TestoScript As String

        TestoScript = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        Return TestoScript
    End Function


End Class
