' Builds the T-SQL that creates and grants permissions on a set of SQL Server CLR stored
' procedures, one class per procedure, each derived from ElementoDatabaseGenerico. Each
' constructor passes the schema version to the base and then records the object type, the
' procedure name and the version in which the procedure first appears. For every schema version a
' class covers, ScriptCreazioneParametri_x returns the parameter list, the execution context and
' the EXTERNAL NAME binding, and ScriptServicePack_x puts CREATE PROCEDURE [dbo].[name] in front
' of it. ScriptGrant returns the GRANT statements, which SQL Server accepts only once the
' procedure exists. In every class the parameter text must stay in step with the CLR method it
' binds to.
#Region "Imports"


#End Region

''' <summary>
''' Procedure taking an organisation, area and site GUID plus a description, with four versioned
''' parameter lists that add output and flag parameters over time.
''' </summary>
Public Class StoredProcedure_SPSitoCreaOModifica

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' The base constructor runs first with the schema version. The three inherited fields are set
    ''' afterwards, so they carry this procedure's type, name and first version 2.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPSitoCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    ''' <summary>
    ''' Two GRANTs: VIEW DEFINITION lets UtentiPublic see the procedure's metadata without running
    ''' it, and EXECUTE lets SupervisoriLanleRix and CallCenterLanleRix call it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            ' vbCr is a bare carriage return. SQL Server reads it as whitespace between the two
            ' statements, so no semicolon is needed when both are sent as one text.
            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 2.5.9"

    ''' <summary>
    ''' First parameter list: one output code followed by three GUID inputs and a text input, five
    ''' parameters in all.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim Script As String = ""

        ' The fragments are joined with no line breaks. Each one starts with spaces so the tokens
        ' stay apart, and each carries its own trailing comma. The last parameter has no comma, so
        ' the list ends cleanly before WITH. Adding a parameter after it means adding a comma to
        ' it as well.
        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        Script &= "   @SIDSito [uniqueidentifier],"
        Script &= "   @DescrizioneSito [nvarchar](4000)"
        ' EXECUTE AS OWNER runs the procedure body under its owner's security context instead of
        ' the caller's. Callers still need the EXECUTE permission from ScriptGrant to start it.
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        ' The three-part name must match an assembly registered in the database as
        ' LanleRixDatabase, the class LanleRix.Database.StoredProcedures inside it, and a method
        ' named exactly like NomeOggetto. SQL Server rejects the CREATE if any of these is
        ' missing, or if the parameters above differ from that method's signature in count,
        ' order or type.
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

#End Region


#Region "Versione 3.0.0"

    ''' <summary>
    ''' The text is identical to version 2.5.9: the same five parameters in the same order, with the
    ''' same execution context and binding.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        Script &= "   @SIDSito [uniqueidentifier],"
        Script &= "   @DescrizioneSito [nvarchar](4000)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Same header as in every other version here. Only the parameter method called changes.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

#End Region


#Region "Versione 3.0.3"

    ''' <summary>
    ''' Adds an error-text output, so the procedure has six parameters from this version on.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        ' @StringaErrore goes second, straight after @Ritorno, and every later parameter moves one
        ' place down. A caller that binds by position must follow the new order, and the CLR
        ' method must take the new parameter in the same slot.
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        Script &= "   @SIDSito [uniqueidentifier],"
        Script &= "   @DescrizioneSito [nvarchar](4000)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Builds the 3.0.3 CREATE text from the six-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' Seven parameters: the 3.0.3 list with a bit flag added.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' The flag goes third, ahead of the GUIDs. From this version on, every list in these
        ' classes opens with @Ritorno, @StringaErrore, @SwTestaDirittiEsecuzione and
        ' @SIDOrganizzazione in that order. A bit parameter takes 0, 1 or NULL, and any nonzero
        ' number passed to it is converted to 1.
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        Script &= "   @SIDSito [uniqueidentifier],"
        Script &= "   @DescrizioneSito [nvarchar](4000)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Builds the 3.5.0 CREATE text from the seven-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Procedure created in 3.5.0 with a single parameter list. It identifies an area and a document by
''' GUID and takes a document name as text.
''' </summary>
Public Class StoredProcedure_SPDocumentoAreaModificaNome

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' The first version is 3.5.0, so this class covers only the Versione 3.5.0 region and has no
    ''' earlier parameter lists.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoAreaModificaNome"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Unlike the other area and building document procedures in this file, this one
            ' also grants execute to OperatoriLanleRix.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        ' 4000 is the largest length nvarchar takes short of max. This is the last parameter, so
        ' it has no trailing comma.
        Script &= "   @NomeDocumento [nvarchar](4000)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Prefixes the seven-parameter list with the CREATE header for this procedure's name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Procedure taking only identifiers after the common leading parameters: an area GUID and a
''' document GUID, with no text or binary input.
''' </summary>
Public Class StoredProcedure_SPDocumentoAreaElimina

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0. Only the 3.5.0 methods are overridden below.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoAreaElimina"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute goes to SupervisoriLanleRix alone.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' Six parameters. It is the shortest list among the area procedures here.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        ' @SIDDocumento ends the list, so it carries no comma before WITH.
        Script &= "   @SIDDocumento [uniqueidentifier]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for the six-parameter list. ScriptGrant can only be applied after this has
    ''' run.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Procedure taking an area and a document GUID, a name, a link flag and binary content, nine
''' parameters in all.
''' </summary>
Public Class StoredProcedure_SPDocumentoAreaCreaOModifica

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoAreaCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    ''' <summary>
    ''' Only SupervisoriLanleRix may execute it, while UtentiPublic can still view its definition.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDArea [uniqueidentifier],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        ' A bit flag like @SwTestaDirittiEsecuzione: 0, 1 or NULL, with nonzero numbers becoming
        ' 1.
        Script &= "   @IsLink [bit],"
        ' varbinary(max) holds up to 2^31-1 bytes, so a whole document's content fits in one
        ' parameter value. As the last parameter it has no comma.
        Script &= "   @ImageDocumento [varbinary](max)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Builds the CREATE text from the nine-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

Public Class StoredProcedure_SPDocumentoBuildingModificaNome

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoBuildingModificaNome"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' Seven parameters, in the same order and of the same types as the area version except for the
    ''' fifth GUID.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        ' Building GUID in place of the area GUID. Its position decides which argument of the CLR
        ' method receives it.
        Script &= "   @SIDBuilding [uniqueidentifier],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for the seven-parameter building list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Building counterpart of the six-parameter area procedure that takes only GUIDs.
''' </summary>
Public Class StoredProcedure_SPDocumentoBuildingElimina

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoBuildingElimina"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDBuilding [uniqueidentifier],"
        ' The last parameter, so it has no comma.
        Script &= "   @SIDDocumento [uniqueidentifier]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for the six-parameter building list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Building counterpart of the nine-parameter area procedure, with the same link flag and binary
''' content at the end.
''' </summary>
Public Class StoredProcedure_SPDocumentoBuildingCreaOModifica

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoBuildingCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDBuilding [uniqueidentifier],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        ' varbinary(max) carries the content, up to 2^31-1 bytes, as the last parameter.
        Script &= "   @ImageDocumento [varbinary](max)"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for the nine-parameter building list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Thirteen-parameter procedure that identifies a call by type GUID, year and number, then takes a
''' document, work-info text and a public flag.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketAssignedToMe

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketAssignedToMe"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    ''' <summary>
    ''' Unlike the area and building procedures, both VIEW DEFINITION and EXECUTE go to
    ''' UtentiPublic, so the same principal can see and run it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        ' smallint covers -32768 to 32767. A larger year value does not fit this parameter.
        Script &= "   @AnnoRiferimento [smallint],"
        ' int covers up to 2147483647.
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        ' nvarchar(max) here, unlike the 4000-character document name, so the work-info text is
        ' not limited to 4000 characters.
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        ' A bit flag and the last parameter, so it has no trailing comma.
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Prefixes the thirteen-parameter list with the CREATE header for this name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Its parameter text and grants are identical to SPAttachADocumentToATicketAssignedToMe. Only the
''' procedure name differs, and with it the CLR method the EXTERNAL NAME binds to.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketSharedWithMe

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketSharedWithMe"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' The same thirteen parameters in the same order. The CLR method named after this procedure
    ''' must match them exactly.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        Script &= "   @AnnoRiferimento [smallint],"
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' Builds the CREATE text for the thirteen-parameter list under this procedure's own name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Another procedure with the thirteen-parameter attach signature and EXECUTE granted to
''' UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0. The name is used as written in both the CREATE
    ''' header and the EXTERNAL NAME binding.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAnEnterpriseServiceImConnectedWith"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' The same thirteen-parameter list as the other attach procedures. A change to it must be
    ''' matched in the CLR method of the same name.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        Script &= "   @AnnoRiferimento [smallint],"
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for this name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Same parameters and grants as the other attach procedures, bound to its own CLR method.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' The same thirteen parameters. The four-part call key sits between the common leading
    ''' parameters and the document fields.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        Script &= "   @AnnoRiferimento [smallint],"
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for this name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Same parameter text and grants as the other attach procedures in this file.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAWorkstationIAssist

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAWorkstationIAssist"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' The same thirteen parameters. The order decides which CLR argument receives each value.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        Script &= "   @AnnoRiferimento [smallint],"
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for this name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' Same parameter text and grants as the other attach procedures in this file.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAWorkstationIOwn

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAWorkstationIOwn"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    ''' <summary>
    ''' The same thirteen parameters, ending with the work-info text and the public flag.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        Script &= "   @AnnoRiferimento [smallint],"
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for this name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class

''' <summary>
''' The last attach procedure here, with the same parameter text and UtentiPublic grants as the
''' rest.
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAnHardwareObjectIAssist

    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    ''' <summary>
    ''' Stored procedure first created in 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAnHardwareObjectIAssist"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

#End Region


#Region "Funzioni Rentador di creazione oggetto"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String = ""

            Script &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return Script
        End Get
    End Property

#End Region


#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String = ""

        Script &= "   @Ritorno [int] OUTPUT,"
        Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script &= "   @SwTestaDirittiEsecuzione [bit],"
        Script &= "   @SIDOrganizzazione [uniqueidentifier],"
        Script &= "   @SIDTipoChiamata [uniqueidentifier],"
        Script &= "   @AnnoRiferimento [smallint],"
        Script &= "   @NumeroChiamata [int],"
        Script &= "   @SIDDocumento [uniqueidentifier],"
        Script &= "   @NomeDocumento [nvarchar](4000),"
        Script &= "   @IsLink [bit],"
        Script &= "   @ImageDocumento [varbinary](max),"
        Script &= "   @TestoWorkInfo [nvarchar](max),"
        Script &= "   @SwPublic [bit]"
        Script &= " WITH EXECUTE AS OWNER"
        Script &= " AS"
        Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    ''' <summary>
    ''' The CREATE text for this name. The matching ScriptGrant text depends on the procedure
    ''' existing first.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region


End Class
