' Declares SQL Server views, one class per view, each deriving from ElementoDatabaseGenerico and
' returning T-SQL text rather than running it. Each constructor tags the object as a VIEW and sets
' its database name and a creation version. The three classes in this first region also carry an
' elimination version of 3.5.0. For each schema step a class overrides, ScriptCreazioneParametri_X
' builds the view body starting at AS, and ScriptServicePack_X puts CREATE VIEW [dbo].[name] in
' front of that body, so the two methods of a step must be changed together. ScriptGrant returns
' two grant statements for the view, joined by a carriage return.
#Region " View 2.5.6 "


''' <summary>
''' Describes the view over StoricoChiamate that keeps only rows with a closing date. It is defined
''' the same way at steps 2.5.9 and 3.0.0 and is marked for removal at 3.5.0.
''' </summary>
Public Class View_VWStoricoChiamateChiuse_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes straight to the base constructor, and the inherited fields are set
    ''' afterwards, so every instance holds these same values whatever VersioneSchema is passed.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        ' The name is stored bare; each script adds the [dbo] schema and the square brackets
        ' itself.
        Me.NomeOggetto_inherited = "VWStoricoChiamateChiuse"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 6)
        ' 3.5.0 is also the creation version of the views in the next region.
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Builds two statements: view definition for UtentiPublic, then select for OperatoriLanleRix.
    ''' The first ends with vbCr, a lone carriage return, which is the only separator between them.
    ''' The second has no trailing separator, so a caller that appends more text must add its own.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            ' View definition goes to UtentiPublic, but select goes only to OperatoriLanleRix,
            ' so this script alone lets UtentiPublic see the view's text without reading its
            ' rows.
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return stb.ToString
        End Get
    End Property


    ''' <summary>
    ''' Each fragment starts with a space so the pieces join into separate tokens: " AS" followed by
    ''' " SELECT ..." gives " AS SELECT SIDOrganizzazione, ...". Without the space in " FROM
    ''' StoricoChiamate" the text would read "NumeroChiamataMadreFROM". Every column line ends with
    ''' a comma except the last one, which comes just before FROM.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        ' Only DataChiusura is tested. A row whose DataChiusura is NULL is left out even if other
        ' closing columns, such as SIDOperatoreChiusura, hold values.
        stb.Append(" WHERE DataChiusura IS NOT NULL")

        Return stb.ToString
    End Function


    ''' <summary>
    ''' Example: with NomeOggetto "VWStoricoChiamateChiuse" this returns " CREATE VIEW
    ''' [dbo].[VWStoricoChiamateChiuse] AS SELECT ...". No extra space is needed because the body
    ''' already begins with " AS".
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9

    End Function
    ''' <summary>
    ''' Returns exactly the same text as ScriptCreazioneParametri_2_5_9, so a change meant for both
    ''' steps has to be made in both methods.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        stb.Append(" WHERE DataChiusura IS NOT NULL")

        Return stb.ToString

    End Function
    ''' <summary>
    ''' Joins with ScriptCreazioneParametri_3_0_0 in the same way the 2.5.9 method joins with its
    ''' body.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()
    End Function

End Class


''' <summary>
''' Describes a view over StoricoChiamate with three definitions. Steps 2.5.9 and 3.0.0 share one
''' filter, and step 3.0.2 adds a function test to the branch that keeps unassigned rows.
''' </summary>
Public Class View_VWStoricoChiamateNonAssegnateEAssegnateAMe_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWStoricoChiamateNonAssegnateEAssegnateAMe"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 6)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            ' Select is granted to OperatoriLanleRix, as for the closed-ticket view.
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return stb.ToString
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        ' SUSER_SID() with no argument gives the security identifier of the login running the
        ' query, so each login sees different rows. Under SQL three-valued logic, a NULL
        ' SIDOperatoreAssegnato makes the equality unknown rather than false, so such a row passes
        ' only through DataAssegnazione IS NULL. Any row with DataAssegnazione NULL is returned to
        ' every caller.
        stb.Append(" WHERE SIDOperatoreAssegnato = SUSER_SID() or DataAssegnazione IS NULL")

        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9

    End Function

    ''' <summary>
    ''' Same text as the 2.5.9 body, including the two-branch filter.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        stb.Append(" WHERE SIDOperatoreAssegnato = SUSER_SID() or DataAssegnazione IS NULL")

        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function
    ''' <summary>
    ''' From this step, an unassigned row also needs dbo.FNIsSupportGroupMember(SIDOrganizzazione,
    ''' SIDGruppoSupporto) to return exactly 1. Example: a row with DataAssegnazione NULL, an
    ''' operator other than the caller and a function result of 0 or NULL appears under 2.5.9 and
    ''' 3.0.0 but not under 3.0.2. A row assigned to the caller appears under all three, because the
    ''' first branch alone is enough.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        stb.Append(" WHERE SIDOperatoreAssegnato = SUSER_SID()")
        ' AND already binds tighter than OR in T-SQL, so the parentheses state the grouping rather
        ' than change it. The leading spaces keep "SUSER_SID()" and "or" apart when the fragments
        ' are joined.
        stb.Append("   or (dbo.FNIsSupportGroupMember(SIDOrganizzazione, SIDGruppoSupporto) = 1 and DataAssegnazione IS NULL)")
        Return stb.ToString
    End Function
    ''' <summary>
    ''' Only this class in the region has a 3.0.2 pair; the other two views stop at 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function
End Class


''' <summary>
''' Describes a view of StoricoChiamate limited to rows whose SIDOperatoreAssegnato equals the
''' caller's login SID. Rows with a NULL operator never match, so unassigned rows are excluded.
''' </summary>
Public Class View_VWStoricoChiamateAssegnateAMe_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWStoricoChiamateAssegnateAMe"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 6)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Unlike the other two views in this region, select here goes to UtentiPublic, and the
    ''' SUSER_SID() filter in the body decides which rows each login reads.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        stb.Append(" WHERE SIDOperatoreAssegnato = SUSER_SID()")

        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9

    End Function

    ''' <summary>
    ''' Same text as the 2.5.9 body; both versions filter only on the assigned operator.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim stb As New System.Text.StringBuilder

        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto,")
        stb.Append("   TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura,")
        stb.Append("   DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto,")
        stb.Append("   DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione,")
        stb.Append("   SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura,")
        stb.Append("   SIDOperatoreChiusura,  SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1,")
        stb.Append("   SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica,")
        stb.Append("   AnnoRiferimentoChiamataMadre, NumeroChiamataMadre")
        stb.Append(" FROM StoricoChiamate")
        stb.Append(" WHERE SIDOperatoreAssegnato = SUSER_SID()")

        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

End Class

#End Region

#Region " View 3.5 "

''' <summary>
''' Lists rows from TipiChiamata. Like the four views after it, it sets only a creation version of
''' 3.5.0 and defines a single 3.5.0 body, with no elimination version.
''' </summary>
Public Class View_VWListOfPublicTicketTypes
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfPublicTicketTypes"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    ''' <summary>
    ''' Both statements go to UtentiPublic, as in each remaining view of this region.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property

    ''' <summary>
    ''' There is no WHERE clause, so every row of TipiChiamata is returned. SwDisabled is passed out
    ''' as a column and not used as a filter, so readers of the view must test it themselves.
    ''' TipoIcona, the last column, has no comma because FROM follows.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim stb As New System.Text.StringBuilder
        stb.Append(" AS")
        stb.Append(" SELECT SIDOrganizzazione,")
        stb.Append("   SIDTipoChiamata,")
        stb.Append("   CodiceTipoChiamata,")
        stb.Append("   DescrizioneTipoChiamata,")
        stb.Append("   SwDisabled,")
        stb.Append("   TipoIcona")
        stb.Append(" FROM TipiChiamata")
        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class


''' <summary>
''' Reads documents from SEGruppiDiServiziServiziEnterpriseDocumenti, keeping a row only when
''' dbo.FNIsAnEnterpriseServiceImConnectedWith returns 1 for that row's organization and service.
''' </summary>
Public Class View_VWListOfEnterpriseServicesImConnectedWithDocuments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesImConnectedWithDocuments"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim stb As New System.Text.StringBuilder
        stb.Append(" AS")
        stb.Append(" select SIDOrganizzazione, ")
        stb.Append("   SIDGruppoDiServizi,")
        stb.Append("   SIDServizioEnterprise,")
        stb.Append("   SIDDocumento,")
        stb.Append("   Nomedocumento,")
        stb.Append("   IsLink,")
        stb.Append("   ImageDocumento,")
        stb.Append("   SIDOperatoreModifica,")
        stb.Append("   DataModifica")
        stb.Append(" from SEGruppiDiServiziServiziEnterpriseDocumenti")
        ' The test is "= 1", so a row where the function returns 0 or NULL is dropped.
        ' VWListOfEnterpriseServicesImConnectedWith filters on the same function with the same
        ' argument pair.
        stb.Append(" where dbo.FNIsAnEnterpriseServiceImConnectedWith(SIDOrganizzazione, SIDServizioEnterprise) = 1")
        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class


''' <summary>
''' Reads service rows from SEGruppiDiServiziServiziEnterprise, filtered with the same function as
''' the document view above, and adds three computed owner columns.
''' </summary>
Public Class View_VWListOfEnterpriseServicesImConnectedWith
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesImConnectedWith"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim stb As New System.Text.StringBuilder
        stb.Append(" AS")
        stb.Append(" select SIDOrganizzazione, ")
        stb.Append("   SIDGruppoDiServizi,")
        stb.Append("   SIDServizioEnterprise,")
        stb.Append("   TipoIcona,")
        stb.Append("   DescrizioneServizioEnterprise,")
        stb.Append("   SwPublic,")
        stb.Append("   SIDCentroCosto,")
        stb.Append("   SIDCentroSubCosto,")
        stb.Append("   SIDCentroSubSubCosto,")
        stb.Append("   SIDFornitoreSupporto,")
        stb.Append("   SIDContratto,")
        stb.Append("   SIDPriorità,")
        stb.Append("   SIDCopertura,")
        stb.Append("   SIDPostazioneProprietario,")
        ' The three owner columns call scalar functions with the same pair (SIDOrganizzazione,
        ' SIDPostazioneProprietario) for each returned row. Readers see the results under the
        ' aliases OwnerIcon, OwnerDescription and OwnerImage, next to the raw
        ' SIDPostazioneProprietario.
        stb.Append("   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazioneProprietario) as OwnerIcon,")
        stb.Append("   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazioneProprietario) as OwnerDescription,")
        stb.Append("   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazioneProprietario) as OwnerImage,")
        stb.Append("   AttivaAssistenza,")
        stb.Append("   SIDTipoGruppoSupporto1,")
        stb.Append("   SIDTipoGruppoSupporto2,")
        stb.Append("   SIDGruppoSupporto,")
        stb.Append("   Health,")
        stb.Append("   HealthThreshold,")
        stb.Append("   HealthDescription,")
        stb.Append("   SIDFlag1ServizioEnterprise,")
        stb.Append("   NoteFlag1ServizioEnterprise,")
        stb.Append("   SIDFlag2ServizioEnterprise,")
        stb.Append("   NoteFlag2ServizioEnterprise,")
        stb.Append("   SIDFlag3ServizioEnterprise,")
        stb.Append("   NoteFlag3ServizioEnterprise,")
        stb.Append("   Note,")
        stb.Append("   SIDOperatoreModifica,")
        stb.Append("   DataModifica,")
        stb.Append("   SIDOperatoreCreazione,")
        stb.Append("   DataCreazione")
        stb.Append(" from SEGruppiDiServiziServiziEnterprise")
        ' A row is kept only when the function returns exactly 1; a result of 0 or NULL drops the
        ' service together with its computed owner columns.
        stb.Append(" where dbo.FNIsAnEnterpriseServiceImConnectedWith(SIDOrganizzazione, SIDServizioEnterprise) = 1")
        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class

''' <summary>
''' Reads documents from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici, keeping rows where
''' dbo.FNIsAnEnterpriseServiceIOwn returns 1.
''' </summary>
Public Class View_VWListOfEnterpriseServicesIOwnPublicDocuments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesIOwnPublicDocuments"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim stb As New System.Text.StringBuilder
        stb.Append(" AS")
        stb.Append(" select SIDOrganizzazione, ")
        stb.Append("   SIDGruppoDiServizi,")
        stb.Append("   SIDServizioEnterprise,")
        stb.Append("   SIDDocumento,")
        stb.Append("   Nomedocumento,")
        stb.Append("   IsLink,")
        stb.Append("   ImageDocumento,")
        stb.Append("   SIDOperatoreModifica,")
        stb.Append("   DataModifica")
        stb.Append(" from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici")
        ' Uses the same function as VWListOfEnterpriseServicesIOwnDocuments but reads the
        ' public-documents table. The two views return the same nine columns and differ only in
        ' their FROM source.
        stb.Append(" where dbo.FNIsAnEnterpriseServiceIOwn(SIDOrganizzazione, SIDServizioEnterprise) = 1")
        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class


''' <summary>
''' Same column list and source table as VWListOfEnterpriseServicesImConnectedWithDocuments; only
''' the filter function changes, to dbo.FNIsAnEnterpriseServiceIOwn.
''' </summary>
Public Class View_VWListOfEnterpriseServicesIOwnDocuments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesIOwnDocuments"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim stb As New System.Text.StringBuilder
        stb.Append(" AS")
        stb.Append(" select SIDOrganizzazione, ")
        stb.Append("   SIDGruppoDiServizi,")
        stb.Append("   SIDServizioEnterprise,")
        stb.Append("   SIDDocumento,")
        stb.Append("   Nomedocumento,")
        stb.Append("   IsLink,")
        stb.Append("   ImageDocumento,")
        stb.Append("   SIDOperatoreModifica,")
        stb.Append("   DataModifica")
        stb.Append(" from SEGruppiDiServiziServiziEnterpriseDocumenti")
        stb.Append(" where dbo.FNIsAnEnterpriseServiceIOwn(SIDOrganizzazione, SIDServizioEnterprise) = 1")
        Return stb.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class


''' <summary>
''' Reads the same table and columns as VWListOfEnterpriseServicesIOwnPublicDocuments; only the
''' filter function differs.
''' </summary>
Public Class View_VWListOfEnterpriseServicesSharedToThePublicPublicDocuments
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesSharedToThePublicPublicDocuments"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim stb As New System.Text.StringBuilder

            stb.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            stb.Append("grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return stb.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim stb As New System.Text.StringBuilder
        stb.Append(" AS")
        stb.Append(" select SIDOrganizzazione, ")
        stb.Append("   SIDGruppoDiServizi,")
        stb.Append("   SIDServizioEnterprise,")
        stb.Append("   SIDDocumento,")
        stb.Append("   Nomedocumento,")
        stb.Append("   IsLink,")
        stb.Append("   ImageDocumento,")
        stb.Append("   SIDOperatoreModifica,")
        stb.Append("   DataModifica")
        stb.Append(" from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici")
        ' Both arguments come from the document row itself, so the caller's identity does not
        ' appear in this predicate directly. Any row where the function returns something other
        ' than 1 is left out.
        stb.Append(" where dbo.FNIsAPublicEnterpriseService(SIDOrganizzazione, SIDServizioEnterprise) = 1")
        Return stb.ToString
    End Function

    ''' <summary>
    ''' Example: when NomeOggetto holds the name set in the constructor, this returns " CREATE VIEW
    ''' [dbo].[VWListOfEnterpriseServicesSharedToThePublicPublicDocuments] AS select
    ''' SIDOrganizzazione, ...".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class

#End Region
