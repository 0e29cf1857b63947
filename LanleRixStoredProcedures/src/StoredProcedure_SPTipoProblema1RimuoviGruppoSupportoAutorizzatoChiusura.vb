''' <summary>
''' Describes fifteen SQL Server stored procedures, one per class, each deriving from
''' ElementoDatabaseGenerico and first created at schema version 3.5.0 as a CLR procedure. The
''' constructor stores the object type, name and creation version on the base class.
''' ScriptServicePack_3_5_0 puts a CREATE PROCEDURE header in front of the text from
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permissions for the same object.
''' The classes share the two OUTPUT parameters, the bit flag, SIDOrganizzazione, the execution
''' context and the assembly and class bound in EXTERNAL NAME. They differ only in the name, in how
''' many SIDTipoProblema identifiers they declare (one, two or three) and in the trailing
''' identifiers.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The caller's VersioneSchema goes only to the base constructor, which runs first. Anything it
    ''' writes to the three inherited fields is then replaced by the assignments below.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura"
        ' The creation version is fixed at 3.5.0 whatever VersioneSchema is passed. Keep it in
        ' step with the _3_5_0 suffix of the two script methods, which are the only creation
        ' scripts this class provides.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Builds two GRANT statements on the same [dbo] object. View definition goes to the principal
    ''' named by FunzioniComuni35.UtentiPublic, and execute goes to
    ''' FunzioniComuni35.SupervisoriLanleRix. From this script, only the second principal receives
    ''' execute permission.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' The statements are separated by vbCr, a lone carriage return with no line feed, and
            ' the second one ends with no terminator.
            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Returns everything after the procedure name: eight parameters, then the execution clause and
    ''' the binding. The list is two OUTPUT values (an int and an nvarchar of up to 4000
    ''' characters), a bit, and five uniqueidentifier values. EXTERNAL NAME binds the body to method
    ''' NomeOggetto of class LanleRix.Database.StoredProcedures in assembly LanleRixDatabase, so
    ''' that assembly must be registered in the database before this script runs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The fragments contain no line breaks and are joined into one long line in which the
        ' leading spaces separate the tokens. Dropping the space before AS or EXTERNAL would fuse
        ' two keywords into one word.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Same structure as the class above, but it declares three problem-type identifiers instead of
''' one. Callers pass SIDTipoProblema1 to SIDTipoProblema3 before SIDTipoGruppoSupporto1,
''' SIDTipoGruppoSupporto2 and SIDGruppoSupporto.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives the caller's schema version unchanged. The type, name and
    ''' creation version set below do not depend on it.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        ' The digit 3 in this name matches the three SIDTipoProblema parameters declared below.
        ' The level-2 and level-1 variants follow the same correspondence.
        NomeOggetto_inherited = "SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' Because UtentiPublic gets only view definition, that principal can read the
            ' procedure's metadata without receiving execute permission from this script.
            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Ten parameters: 2 OUTPUT, 1 bit, SIDOrganizzazione, 3 SIDTipoProblema and 3 trailing
    ''' identifiers. That is two more than the eight of the level-1 variant, one for each extra
    ''' problem-type level.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoProblema3 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        ' The header has to come first. The returned string is a single statement with no GO
        ' separator, so whatever runs it receives exactly one CREATE PROCEDURE.
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' The middle level of the support-group family. It declares two problem-type identifiers and so
''' has nine parameters in all.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' As in the other classes, the assignments below run after MyBase.New, which VB requires as
    ''' the first statement of a constructor that calls it.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' The first statement ends in vbCr. When editing, keep a separator there, or the two
            ' GRANT statements will be joined with nothing between them.
            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Nine parameters. SIDTipoProblema1 and SIDTipoProblema2 sit between SIDOrganizzazione and the
    ''' three group identifiers, and this order is the one SQL Server applies to positional
    ''' arguments.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' The same header-plus-parameters composition as the other classes, so a change to the
    ''' parameter method carries straight into this script.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Its parameter list matches the first class's in order, names and types. Only the object name,
''' and with it the CLR method named in EXTERNAL NAME, differs.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura"
        ' Like every class here, it reports 3.5.0 as its creation version, and its only creation
        ' script carries the matching suffix.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            ' Execute goes only to SupervisoriLanleRix, the same as in the other classes.
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Eight parameters, counted as 2 OUTPUT + 1 bit + SIDOrganizzazione + 1 SIDTipoProblema + 3
    ''' trailing identifiers. This is the shortest list in the support-group family.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Begins the family whose trailing identifiers are SIDTipoSoluzione1 to SIDTipoSoluzione3 rather
''' than group identifiers. This class is the three-level variant.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3RimuoviTipoSoluzioneAutorizzatoDisapprovazione"
        ' All six TipoSoluzione classes, both the Rimuovi and the Aggiungi ones, report the same
        ' 3.5.0 creation version.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' View definition again goes to UtentiPublic and execute to SupervisoriLanleRix. The
            ' grant text is identical across classes apart from NomeOggetto.
            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Ten parameters: 2 OUTPUT + 1 bit + SIDOrganizzazione + 3 SIDTipoProblema + 3
        ' SIDTipoSoluzione. The solution-type triple stays at three in every variant of this
        ' family, while the problem-type count goes from three down to one.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoProblema3 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        ' The object is placed in the dbo schema. The same dbo-qualified name appears in the GRANT
        ' statements, so both scripts refer to the same object.
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' The two-level variant of the TipoSoluzione family, with nine parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2RimuoviTipoSoluzioneAutorizzatoDisapprovazione"
        ' The digit 2 in the name matches the two SIDTipoProblema parameters below.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters: the two problem-type identifiers come first, then the fixed triple of
        ' solution-type identifiers, all of them uniqueidentifier.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        ' The CREATE PROCEDURE header ends in a closing bracket, and the parameter text starts
        ' with spaces, so the two join cleanly.
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' The one-level variant of the TipoSoluzione family, with eight parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Eight parameters: 2 OUTPUT + 1 bit + SIDOrganizzazione + SIDTipoProblema1 + 3
        ' SIDTipoSoluzione. WITH EXECUTE AS OWNER makes the CLR body run under the procedure
        ' owner's permissions instead of the caller's.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Declares the same parameter list as the three-level Rimuovi TipoSoluzione class, name for name.
''' The two differ only in NomeOggetto, so each binds to its own CLR method.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione"
        ' The creation version stays at 3.5.0 for every class in this group.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Ten parameters, the longest list in this group. The three problem-type levels and the
        ' three solution-type identifiers each contribute three uniqueidentifier values.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoProblema3 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        ' Returns the complete statement without running it. Executing it is left to whatever
        ' consumes ElementoDatabaseGenerico objects.
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Matches the two-level Rimuovi TipoSoluzione class parameter for parameter.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters. The two OUTPUT values come first, as in every class, so a caller reads
        ' @Ritorno and @StringaErrore back in the same positions across the whole group.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Matches the one-level Rimuovi TipoSoluzione class parameter for parameter.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Eight parameters, the shortest in the TipoSoluzione family. @StringaErrore is capped at
        ' 4000 characters, so a longer text written by the CLR method would not fit the declared
        ' type.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
            "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Its trailing identifiers are only SIDFornitore and SIDContratto. Each level therefore has one
''' parameter fewer than the matching group or solution-type variant: 9, 8 and 7 for levels 3, 2 and
''' 1.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3RimuoviFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3RimuoviFornitoreContrattoAutorizzato"
        ' This family also uses creation version 3.5.0.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters: 2 OUTPUT + 1 bit + SIDOrganizzazione + 3 SIDTipoProblema + SIDFornitore
        ' + SIDContratto.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoProblema3 [uniqueidentifier]," & _
            "   @SIDFornitore [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' The two-level Fornitore/Contratto variant, with eight parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2RimuoviFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2RimuoviFornitoreContrattoAutorizzato"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Eight parameters: 2 OUTPUT + 1 bit + SIDOrganizzazione + 2 SIDTipoProblema + 2 trailing
        ' identifiers.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDFornitore [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' The one-level Fornitore/Contratto variant, with seven parameters, the fewest of any class here.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1RimuoviFornitoreContrattoAutorizzato"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Seven parameters: 2 OUTPUT + 1 bit + SIDOrganizzazione + SIDTipoProblema1 + SIDFornitore
        ' + SIDContratto.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDFornitore [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' Declares the same parameter list as the three-level Rimuovi Fornitore/Contratto class. Only
''' NomeOggetto differs.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3AggiungiFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3AggiungiFornitoreContrattoAutorizzato"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters, in the same order as the three-level Rimuovi counterpart. A change to
        ' one list usually has to be mirrored in the other and in the CLR methods they bind to.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoProblema3 [uniqueidentifier]," & _
            "   @SIDFornitore [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class

''' <summary>
''' The two-level Aggiungi Fornitore/Contratto variant. It declares the same eight parameters as the
''' two-level Rimuovi counterpart.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives VersioneSchema unchanged before the fixed values below are
    ''' applied.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2AggiungiFornitoreContrattoAutorizzato"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            ' The second grant has no trailing separator, so anything appended after it must add
            ' its own.
            Script = Script + "grant execute on [dbo].[" + NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Eight parameters: 2 OUTPUT + 1 bit + SIDOrganizzazione + SIDTipoProblema1 +
        ' SIDTipoProblema2 + SIDFornitore + SIDContratto.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDFornitore [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        ' The result is the header followed by the parameter text and the EXTERNAL NAME binding, a
        ' single CREATE PROCEDURE statement for the dbo schema.
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function
End Class
