''' <summary>
''' Creazione del elemento di database StoredProcedureSpAttachADocumentToATicketOnAnHardwareObjectIOwn
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAnHardwareObjectIOwn
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' The base constructor takes the schema version first. Each class here then sets the same
        ' three inherited fields, in the same order, before any script member is read.
        MyBase.New(VersioneSchema)

        ' Marks the element as a stored procedure. This matches the CREATE PROCEDURE text that
        ' ScriptServicePack_3_5_0 builds.
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The scripts below build two things from NomeOggetto: the [dbo] procedure name and the
        ' method name in the EXTERNAL NAME clause. This text therefore has to match the CLR method
        ' name exactly. Because it is placed between square brackets by plain concatenation, it
        ' must contain no closing bracket.
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAnHardwareObjectIOwn"
        ' The element first exists at schema version 3.5.0. It overrides only the 3.5.0 pair of
        ' script members, so there is no earlier parameter list to keep in step with.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' The getter uses the property name as its result variable and appends the second
            ' statement to it. The two GRANT statements are separated by vbCr alone, a carriage
            ' return with no line feed. Any runner that splits this text into statements has to
            ' accept that separator.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Example: the result is "grant view definition on
            ' [dbo].[SPAttachADocumentToATicketOnAnHardwareObjectIOwn] to [X]", a carriage return,
            ' then "grant execute on [dbo].[SPAttachADocumentToATicketOnAnHardwareObjectIOwn] to
            ' [X]", where X is the value of UtentiPublic. Both rights go to that one principal.
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            ' Nothing is cached. Each read rebuilds the string from the current NomeOggetto and
            ' UtentiPublic.
            Return ScriptGrant
        End Get
    End Property

    ''' <summary>
    ''' Returns everything that follows the procedure name: the parameter list, the execution
    ''' context and the CLR binding. Every parameter except the last ends with a comma. A parameter
    ''' appended at the end therefore also needs a comma added to the line that was last before it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The order and SQL types of these parameters must match the signature of the CLR
        ' method named NomeOggetto in assembly LanleRixDatabase. SQL Server binds an external
        ' procedure by position and type, and each OUTPUT parameter pairs with a by-reference
        ' argument of that method.
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    ''' <summary>
    ''' Builds the complete creation statement for schema 3.5.0. It calls
    ''' ScriptCreazioneParametri_3_5_0 instead of repeating the parameter list, so a change to the
    ''' signature needs only one edit.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The leading space here and the three spaces that open the parameter text keep tokens
        ' apart when the pieces are joined. CREATE PROCEDURE raises an error if [dbo] already has
        ' a procedure with this name. It also requires the assembly LanleRixDatabase to be
        ' registered in the database beforehand.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class

''' <summary>
''' Creazione del elemento di database StoredProcedure_SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' Same construction sequence as the previous class. Only the name differs, so the two
        ' classes produce different scripts only through NomeOggetto.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name is used both as the [dbo] procedure name and as the CLR method name in the
        ' binding. At about sixty-five characters it stays well below the 128-character limit for
        ' SQL Server identifiers.
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIAssist"
        ' Creation version 3.5.0 again, with only the 3.5.0 script pair overridden below.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' As in the previous class, both view definition and execute are granted to
            ' UtentiPublic. The SPDocumentoChiamata classes further down grant execute to three
            ' other principals instead.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptGrant
        End Get
    End Property

    ''' <summary>
    ''' These thirteen parameters match, name for name and type for type, those of the other attach
    ''' classes and the 3.5.0 lists of SPDocumentoChiamataMiaCreaOModifica and
    ''' SPDocumentoChiamataCreaOModifica. The bound CLR methods must therefore accept that same
    ''' shape. If one list changes without its method, SQL Server rejects that procedure's CREATE.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Joins the CREATE header to the parameter text. The only thing that varies between classes is
    ''' NomeOggetto.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result is a single statement without a batch separator. Any GO needed between
        ' objects has to be added by whatever concatenates these scripts.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class

''' <summary>
''' Creazione del elemento di database StoredProcedureSpAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' Same construction pattern: the base constructor runs first, then type, name and creation
        ' version are set.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The name must match a method in the CLR class LanleRix.Database.StoredProcedures. The
        ' binding clause reuses the same NomeOggetto for both the procedure and the method.
        NomeOggetto_inherited = "SPAttachADocumentToATicketOnAnHardwareObjectInAWorkstationIOwn"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' Builds the two GRANT statements joined by a bare carriage return. View definition
            ' lets holders read the procedure's metadata; execute lets them run it.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Same composition as the other classes: header plus parameter text. Changing the name in the
    ''' constructor changes both the created name and the bound method.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class
''' <summary>
''' Creazione del elemento di database StoredProcedureSpAttachADocumentToATicketWhereWelteRiaTheContact
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketWhereWelteRiaTheContact
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' Same construction sequence. The creation version set below decides that 3.5.0 is the
        ' first schema this element belongs to.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Used as given for both the [dbo] name and the CLR method name; the method must exist
        ' under exactly this spelling.
        NomeOggetto_inherited = "SPAttachADocumentToATicketWhereWelteRiaTheContact"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' Builds the same pair of grants as the other attach classes, both to UtentiPublic.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The two OUTPUT parameters come first, @Ritorno and then @StringaErrore. A caller must
        ' pass them with the OUTPUT keyword to read back the integer result and the message. The
        ' message is capped at 4000 characters.
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Header plus the 3.5.0 parameter text. There are no earlier-version overrides, since the
    ''' element is created at 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class
''' <summary>
''' Creazione del elemento di database StoredProcedureSpAttachADocumentToATicketCreatedByMe
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketCreatedByMe
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' Same constructor pattern: base call, then type, name and creation version.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketCreatedByMe"
        ' The creation version is 3.5.0, and the class overrides only the 3.5.0 script pair.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' View definition and execute are both granted to UtentiPublic, joined by vbCr.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @SwTestaDirittiEsecuzione, @IsLink and @SwPublic are bit parameters. A bit takes 0, 1 or
        ' NULL, and SQL Server converts any nonzero number passed to a bit into 1.
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Concatenates the CREATE header with the parameter list above; the leading space separates it
    ''' from any text placed before it.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class

''' <summary>
''' Creazione del elemento di database StoredProcedureSpAttachADocumentToATicketAssignedToMyGroups
''' </summary>
Public Class StoredProcedure_SPAttachADocumentToATicketAssignedToMyGroups
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' Same constructor sequence as the other attach classes.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPAttachADocumentToATicketAssignedToMyGroups"
        ' Created at schema 3.5.0, with only the 3.5.0 script pair overridden.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' Grants view definition and execute to UtentiPublic, as the other five attach classes
            ' do.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' WITH EXECUTE AS OWNER makes the database work the procedure performs run under the
        ' owner's security context rather than the caller's. Holding execute on the procedure is
        ' therefore enough for callers, without rights on the objects it touches.
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Header plus parameter text. The result is a single CREATE statement with no trailing
    ''' separator.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class

''' <summary>
''' Creazione del elemento di database StoredProcedureSPDocumentoChiamataModificaNome
''' </summary>
Public Class StoredProcedure_SPDocumentoChiamataModificaNome
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoChiamataModificaNome"
        ' The creation version is 2.5.0, but the earliest script pair this class overrides is
        ' 2.5.9. It then overrides pairs for 3.0.0, 3.0.2 and 3.5.0, one CREATE per schema
        ' version.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ' View definition goes to UtentiPublic, as in the attach classes.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute goes to SupervisoriLanleRix, OperatoriLanleRix and CallCenterLanleRix,
            ' listed in one GRANT with comma separators. Members of UtentiPublic outside those
            ' three can see the definition but cannot run the procedure.
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return ScriptGrant
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @AnnoRiferimento [smallint]," & _
          "   @NumeroChiamata [int]," & _
          "   @SIDDocumento [uniqueidentifier]," & _
          "   @NomeDocumento [nvarchar](4000)" & _
          " WITH EXECUTE AS OWNER" & _
          " AS" & _
          " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Builds the 2.5.9 CREATE from the 2.5.9 parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' The text matches the 2.5.9 list apart from whitespace, so the 3.0.0 procedure has the same
    ''' six-parameter signature and binds to a method of the same shape.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
              "   @NumeroChiamata [int]," & _
              "   @SIDDocumento [uniqueidentifier]," & _
              "   @NomeDocumento [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
              " AS" & _
              " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    ''' <summary>
    ''' Builds the 3.0.0 CREATE from the 3.0.0 parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," & _
                 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SIDOrganizzazione [uniqueidentifier]," & _
                 "   @AnnoRiferimento [smallint]," & _
                 "   @NumeroChiamata [int]," & _
                 "   @SIDDocumento [uniqueidentifier]," & _
                 "   @NomeDocumento [nvarchar](4000)" & _
                  " WITH EXECUTE AS OWNER" & _
                 " AS" & _
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    ''' <summary>
    ''' Builds the 3.0.2 CREATE from the 3.0.2 parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoChiamata [uniqueidentifier]," & _
               "   @AnnoRiferimento [smallint]," & _
               "   @NumeroChiamata [int]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
                " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Builds the 3.5.0 CREATE from the nine-parameter text above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class

''' <summary>
''' Creazione del elemento di database StoredProcedureSPDocumentoChiamataElimina
''' </summary>
Public Class StoredProcedure_SPDocumentoChiamataElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoChiamataElimina"
        ' Also created at 2.5.0, with script pairs overridden for 2.5.9, 3.0.0, 3.0.2 and 3.5.0.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Same grant split as SPDocumentoChiamataModificaNome: view definition to
            ' UtentiPublic, execute to the three named principals.
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return ScriptGrant
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @AnnoRiferimento [smallint]," & _
          "   @NumeroChiamata [int]," & _
          "   @SIDDocumento [uniqueidentifier]" & _
          " WITH EXECUTE AS OWNER" & _
          " AS" & _
          " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' Same five parameters as 2.5.9, so the signature does not change at 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
              "   @NumeroChiamata [int]," & _
              "   @SIDDocumento [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
              " AS" & _
              " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," & _
                 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SIDOrganizzazione [uniqueidentifier]," & _
                 "   @AnnoRiferimento [smallint]," & _
                 "   @NumeroChiamata [int]," & _
                 "   @SIDDocumento [uniqueidentifier]" & _
                  " WITH EXECUTE AS OWNER" & _
                 " AS" & _
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoChiamata [uniqueidentifier]," & _
               "   @AnnoRiferimento [smallint]," & _
               "   @NumeroChiamata [int]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @TestoWorkInfo [nvarchar](max)," & _
               "   @SwPublic [bit]" & _
                " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Builds the 3.5.0 CREATE from the ten-parameter text above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class

''' <summary>
''' Creazione del elemento di database StoredProcedureSPDocumentoChiamataMiaCreaOModifica
''' </summary>
Public Class StoredProcedure_SPDocumentoChiamataMiaCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoChiamataMiaCreaOModifica"
        ' Unlike SPDocumentoChiamataCreaOModifica below, which starts at 2.5.0, this element
        ' starts at 3.5.0 and overrides only the 3.5.0 pair.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' View definition to UtentiPublic; execute only to the three named principals.
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return ScriptGrant
        End Get
    End Property

    ''' <summary>
    ''' The same thirteen-parameter list as the attach classes and the 3.5.0 list of
    ''' SPDocumentoChiamataCreaOModifica. The method named by NomeOggetto must accept that shape.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDTipoChiamata [uniqueidentifier]," & _
        "   @AnnoRiferimento [smallint]," & _
        "   @NumeroChiamata [int]," & _
        "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
        "   @IsLink [bit]," & _
        "   @ImageDocumento [varbinary](max)," & _
        "   @TestoWorkInfo [nvarchar](max)," & _
        "   @SwPublic [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Header plus the 3.5.0 parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class
''' <summary>
''' Creazione del elemento di database StoredProcedureSPDocumentoChiamataCreaOModifica
''' </summary>
Public Class StoredProcedure_SPDocumentoChiamataCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Apertura del costruttore di ElementoDatabaseGenerico
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoChiamataCreaOModifica"
        ' Created at 2.5.0, with script pairs for 2.5.9, 3.0.0, 3.0.2 and 3.5.0.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Viene specificato il risultato dell'operazione
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Grants follow the same split as the other SPDocumentoChiamata classes.
            ScriptGrant = ScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return ScriptGrant
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @AnnoRiferimento [smallint]," & _
          "   @NumeroChiamata [int]," & _
          "   @SIDDocumento [uniqueidentifier]," & _
          "   @NomeDocumento [nvarchar](4000)," & _
          "   @IsLink [bit]," & _
          "   @ImageDocumento [varbinary](max)" & _
          " WITH EXECUTE AS OWNER" & _
          " AS" & _
          " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' Same eight parameters as 2.5.9, so the 3.0.0 signature is unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
              "   @NumeroChiamata [int]," & _
              "   @SIDDocumento [uniqueidentifier]," & _
              "   @NomeDocumento [nvarchar](4000)," & _
              "   @IsLink [bit]," & _
              "   @ImageDocumento [varbinary](max)" & _
               " WITH EXECUTE AS OWNER" & _
              " AS" & _
              " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," & _
                 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SIDOrganizzazione [uniqueidentifier]," & _
                 "   @AnnoRiferimento [smallint]," & _
                 "   @NumeroChiamata [int]," & _
                 "   @SIDDocumento [uniqueidentifier]," & _
                 "   @NomeDocumento [nvarchar](4000)," & _
                 "   @IsLink [bit]," & _
                 "   @ImageDocumento [varbinary](max)" & _
                  " WITH EXECUTE AS OWNER" & _
                 " AS" & _
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

    End Function


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoChiamata [uniqueidentifier]," & _
               "   @AnnoRiferimento [smallint]," & _
               "   @NumeroChiamata [int]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)," & _
               "   @IsLink [bit]," & _
               "   @ImageDocumento [varbinary](max)," & _
               "   @TestoWorkInfo [nvarchar](max)," & _
               "   @SwPublic [bit]" & _
                " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Builds the 3.5.0 CREATE. Like every ScriptServicePack member here, it emits CREATE rather
    ''' than ALTER.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function


End Class
