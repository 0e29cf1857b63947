' Each class describes one SQL Server stored procedure whose body is a CLR method, and supplies
' the T-SQL needed to grant permissions on it and to create it at specific schema levels. Each
' constructor hands the schema version to ElementoDatabaseGenerico and then records the object
' type, the procedure name and the schema version that introduces it. The classes marked
' _ELIMINATA also record the version that removes it. Each ScriptServicePack_x method prefixes
' "CREATE PROCEDURE [dbo].[name]" to the text of the matching ScriptCreazioneParametri_x, which
' ends with EXECUTE AS OWNER and an EXTERNAL NAME binding. All of these strings embed NomeOggetto
' inside brackets, so every script depends on the name set in the constructor.
#Region " Option "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System

#End Region

#Region " StoredProcedure_SPTipoHardwareCreaOModifica "

''' <summary>
''' Describes SPTipoHardwareCreaOModifica, the only class here that is still live and has creation
''' scripts at three schema levels: 2.5.9, 3.0.0 and 3.5.0.
''' </summary>
Public Class StoredProcedure_SPTipoHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Everyone in UtentiPublic may see the definition, but this script grants execute
            ' only to SupervisoriLanleRix. The two statements are separated only by a carriage
            ' return and no semicolon, which T-SQL reads as whitespace between two statements.
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            ' Worked example: with NomeOggetto "SPTipoHardwareCreaOModifica" the result is "grant
            ' view definition on [dbo].[SPTipoHardwareCreaOModifica] to [" plus UtentiPublic plus
            ' "]", a carriage return, then the execute grant to SupervisoriLanleRix. Role names
            ' are bracketed without escaping, so they must not contain "]" either.
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    ''' <summary>
    ''' VersioneSchema is only forwarded to the base constructor; nothing in this class reads it.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        ' These assignments run after MyBase.New has returned, so they replace any value the base
        ' constructor may have stored in the same fields.
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Must match the method name in LanleRix.Database.StoredProcedures, because EXTERNAL NAME
        ' uses the same value. It is placed inside brackets without escaping, so it must not
        ' contain "]".
        Me.NomeOggetto_inherited = "SPTipoHardwareCreaOModifica"
        ' The creation level 2.5.0 is lower than the earliest script level this class overrides,
        ' 2.5.9; no 2.5.0 script is defined here.
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    ''' <summary>
    ''' The fragments are joined with no line breaks, so each one starts with spaces to keep tokens
    ''' apart. For example, if " AS" lost its leading space, the text would read "OWNERAS". Every
    ''' parameter except the last ends in a comma, so appending a parameter means moving that comma
    ''' as well.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' OUTPUT marks @Ritorno and @StringaErrore as values the procedure returns to the caller.
        ' nvarchar(4000) and varbinary(8000) are the largest fixed lengths SQL Server allows for
        ' those types.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @DescrizioneTipoHardware [nvarchar](4000)," & _
               "   @TipoIcona [varbinary](8000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        ' Worked example: with NomeOggetto "SPTipoHardwareCreaOModifica" the statement ends in
        ' "EXTERNAL NAME
        ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPTipoHardwareCreaOModifica]".
        ' This is the assembly, then the class (bracketed as one identifier despite its dots),
        ' then the method.
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' Returns exactly the same text as ScriptCreazioneParametri_2_5_9, so the signature does not
    ''' change at schema level 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @DescrizioneTipoHardware [nvarchar](4000)," & _
               "   @TipoIcona [varbinary](8000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Same construction as ScriptServicePack_2_5_9, but it draws on the 3.0.0 parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @SwTestaDirittiEsecuzione is inserted third, right after @StringaErrore. A caller
        ' passing arguments by position must shift every later argument by one; callers passing
        ' them by name are unaffected. The bound CLR method must accept the same parameters in the
        ' same order.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @DescrizioneTipoHardware [nvarchar](4000)," & _
               "   @TipoIcona [varbinary](max)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The CREATE statement at 3.5.0, built the same way as the earlier levels from the 3.5.0
    ''' parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

'------------------------- LANLERIX 3.5.0 - Start block

#Region " StoredProcedure_SPTipoPostazioneElimina "

''' <summary>
''' Describes SPTipoPostazioneElimina, which is introduced at 3.5.0 and therefore overrides only the
''' 3.5.0 pair of script methods.
''' </summary>
Public Class StoredProcedure_SPTipoPostazioneElimina
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Here the result is "grant view definition on [dbo].[SPTipoPostazioneElimina] to ["
            ' plus UtentiPublic plus "]", followed by a carriage return and the matching execute
            ' grant. Apart from NomeOggetto, this getter is character-for-character the same in
            ' every class in this file.
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoPostazioneElimina"
        ' The creation level equals the only script level overridden below, 3.5.0.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoPostazione [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces " CREATE PROCEDURE [dbo].[SPTipoPostazioneElimina]" followed by the five-parameter
    ''' list, when NomeOggetto holds that name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPTipoPostazioneCreaOModifica "

''' <summary>
''' Describes SPTipoPostazioneCreaOModifica, created at 3.5.0. Its parameter list follows the same
''' pattern as the hardware-type procedure at 3.5.0.
''' </summary>
Public Class StoredProcedure_SPTipoPostazioneCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name appears both in "[dbo].[...]" and as the method name in EXTERNAL NAME, so
        ' renaming it changes the procedure and the bound method together.
        Me.NomeOggetto_inherited = "SPTipoPostazioneCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Unlike the hardware-type procedure at 3.5.0, @TipoIcona stays at varbinary(8000) here,
        ' so this procedure receives icons of at most 8000 bytes.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoPostazione [uniqueidentifier]," & _
               "   @DescrizioneTipoPostazione [nvarchar](4000)," & _
               "   @TipoIcona [varbinary](8000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Joins "CREATE PROCEDURE [dbo].[name]" to the seven-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPCentroSubSubCostoElimina "

''' <summary>
''' Describes SPCentroSubSubCostoElimina, created at 3.5.0. It is identified by three
''' uniqueidentifier keys in addition to the organization.
''' </summary>
Public Class StoredProcedure_SPCentroSubSubCostoElimina
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCentroSubSubCostoElimina"
        ' Creation level 3.5.0 matches the version in which
        ' StoredProcedure_SPSubSubCostoElimina_ELIMINATA is removed, but that class uses a
        ' different procedure name.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The keys run from the outer level to the inner one: @SIDCentroCosto, @SIDCentroSubCosto,
        ' @SIDCentroSubSubCosto. Positional callers and the CLR method must follow this same
        ' order.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement for the three-key delete at 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPCentroSubSubCostoCreaOModifica "

''' <summary>
''' Describes SPCentroSubSubCostoCreaOModifica, created at 3.5.0. It takes the same keys as the
''' delete procedure above, plus a description and a flag.
''' </summary>
Public Class StoredProcedure_SPCentroSubSubCostoCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCentroSubSubCostoCreaOModifica"
        ' Created at 3.5.0, the same level at which
        ' StoredProcedure_SPSubSubCostoCreaOModifica_ELIMINATA, which uses a different name, is
        ' removed.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters. @SwDisabled [bit] comes last and has no comma, and the earlier
        ' parameters share their order with StoredProcedure_SPCentroSubSubCostoElimina.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
               "   @DescrizioneCentroSubSubCosto [nvarchar](4000)," & _
               "   @SwDisabled [bit]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the nine-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPCentroSubCostoElimina "

''' <summary>
''' Describes SPCentroSubCostoElimina, created at 3.5.0, keyed by organization, centro costo and
''' centro sub costo.
''' </summary>
Public Class StoredProcedure_SPCentroSubCostoElimina
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCentroSubCostoElimina"
        ' A single creation level, with no removal level set in this constructor.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Same layout as the SubSub delete but without @SIDCentroSubSubCosto, so
        ' @SIDCentroSubCosto closes the list with no comma.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the six-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPCentroSubCostoCreaOModifica "

''' <summary>
''' Describes SPCentroSubCostoCreaOModifica, created at 3.5.0.
''' </summary>
Public Class StoredProcedure_SPCentroSubCostoCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCentroSubCostoCreaOModifica"
        ' Shares creation level 3.5.0 with every class between the 3.5.0 start and end markers.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The key parameters match SPCentroSubCostoElimina, followed by @DescrizioneCentroSubCosto
        ' and @SwDisabled, for eight parameters in all.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @DescrizioneCentroSubCosto [nvarchar](4000)," & _
               "   @SwDisabled [bit]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the eight-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPCentroCostoElimina "

''' <summary>
''' Describes SPCentroCostoElimina, created at 3.5.0. It has the shortest signature of the delete
''' procedures at this level.
''' </summary>
Public Class StoredProcedure_SPCentroCostoElimina
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCentroCostoElimina"
        ' Creation level 3.5.0, the only level for which this class overrides scripts.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Five parameters. @SIDCentroCosto is the only key below the organization, and it ends the
        ' list.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPCentroCostoCreaOModifica "

''' <summary>
''' Describes SPCentroCostoCreaOModifica, created at 3.5.0.
''' </summary>
Public Class StoredProcedure_SPCentroCostoCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region " Campi "

#End Region

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPCentroCostoCreaOModifica"
        ' Created at 3.5.0 like the other classes in the 3.5.0 block.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Seven parameters: the two outputs, the rights-check flag, two keys, the description, and
        ' @SwDisabled as the last parameter without a comma.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @DescrizioneCentroCosto [nvarchar](4000)," & _
               "   @SwDisabled [bit]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the seven-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class

#End Region

'------------------------- LANLERIX 3.5.0 - End block

#Region " StoredProcedure_SPSubSubCostoElimina_ELIMINATA "

''' <summary>
''' Describes SPSubSubCostoElimina. The _ELIMINATA suffix appears only in the class name; the object
''' name set below has no suffix.
''' </summary>
Public Class StoredProcedure_SPSubSubCostoElimina_ELIMINATA
    Inherits ElementoDatabaseGenerico

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPSubSubCostoElimina"
        ' Both a creation level (2.5.0) and a removal level (3.5.0) are set. Every script level
        ' overridden here (2.5.9, 3.0.0, 3.0.3) lies between the two.
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
        Me.VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' At 2.5.9 there is no @StringaErrore, so @Ritorno is the only OUTPUT parameter.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 2.5.9 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Same text as ScriptCreazioneParametri_2_5_9, so the signature is unchanged at 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 3.0.0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 3.0.3 parameter list, the last level this class
    ''' supplies before its removal level 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPSubSubCostoCreaOModifica_ELIMINATA "

''' <summary>
''' Describes SPSubSubCostoCreaOModifica, with scripts at 2.5.9, 3.0.0 and 3.0.3.
''' </summary>
Public Class StoredProcedure_SPSubSubCostoCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPSubSubCostoCreaOModifica"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
        ' Removal level 3.5.0, the same level at which
        ' StoredProcedure_SPCentroSubSubCostoCreaOModifica is created.
        Me.VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
               "   @DescrizioneCentroSubSubCosto [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 2.5.9 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Identical to the 2.5.9 text, so 3.0.0 leaves the signature as it was.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
               "   @DescrizioneCentroSubSubCosto [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 3.0.0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]," & _
               "   @SIDCentroSubSubCosto [uniqueidentifier]," & _
               "   @DescrizioneCentroSubSubCosto [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 3.0.3 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#End Region

End Class

#End Region

#Region " StoredProcedure_SPSubCostoElimina_ELIMINATA "

''' <summary>
''' Describes SPSubCostoElimina, with scripts at 2.5.9, 3.0.0 and 3.0.3.
''' </summary>
Public Class StoredProcedure_SPSubCostoElimina_ELIMINATA
    Inherits ElementoDatabaseGenerico

#Region " Proprieta' "

    ''' <summary>
    ''' Script che esegue le grant per questi elementi.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" &
                             FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" &
                 FunzioniComuni35.SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

#End Region

#Region " Costruttori "

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPSubCostoElimina"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
        ' Removed at 3.5.0, the same level at which StoredProcedure_SPCentroSubCostoElimina is
        ' created.
        Me.VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)

    End Sub

#End Region

#Region " Interfaccia "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Four parameters. @SIDCentroSubCosto closes the list, with no comma before " WITH".
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 2.5.9 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Same text as the 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 3.0.0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDCentroCosto [uniqueidentifier]," & _
               "   @SIDCentroSubCosto [uniqueidentifier]" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces the CREATE statement using the 3.0.3 parameter list, the last script level this
    ''' class supplies.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & _
               NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#End Region

End Class

#End Region
