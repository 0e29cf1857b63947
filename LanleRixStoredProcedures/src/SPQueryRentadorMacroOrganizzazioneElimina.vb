''' <summary>
''' Describes the CLR stored procedure SPQueryRentadorMacroOrganizzazioneElimina. For each
''' schema version it supplies the parameter list, the CREATE script built from that list, and
''' the grants applied to the procedure.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorMacroOrganizzazioneElimina

    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema is only forwarded to the base constructor. Nothing in this class reads it,
    ''' and every instance describes the same procedure whatever version it receives.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' Every script below embeds this name twice: once as the [dbo] procedure name and once as
        ' the method in the EXTERNAL NAME clause. Changing it here therefore also changes which
        ' CLR method SQL Server looks up in LanleRix.Database.StoredProcedures.
        NomeOggetto_inherited = "SPQueryRentadorMacroOrganizzazioneElimina"

        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    ''' <summary>
    ''' Everyone in the public users role may view the definition, but only the LanleRix
    ''' supervisors role may execute the procedure. The two statements are separated by a bare
    ''' carriage return (vbCr), so whatever runs this script must treat CR alone as a line
    ''' break.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' No separator follows the execute grant. Anything appended to this script later must
            ' start with its own line break.
            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    ''' <summary>
    ''' The fragment is meant to follow directly after the procedure name, with no parentheses
    ''' around the parameters, which T-SQL accepts. The pieces are joined with no newline, so the
    ''' leading spaces of each piece keep the tokens apart. Only the last parameter has no trailing
    ''' comma. SQL Server binds parameters to the CLR method by position, so their order and types
    ''' must match that method's signature.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        ' For this class the result reads " CREATE PROCEDURE
        ' [dbo].[SPQueryRentadorMacroOrganizzazioneElimina]   @Ritorno [int] OUTPUT,
        ' @SIDMacroOrganizzazione [uniqueidentifier] WITH EXECUTE AS OWNER AS EXTERNAL NAME
        ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPQueryRentadorMacroOrganizzazioneElimina]",
        ' all on one line.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' The text is identical to the 2.5.9 list. For this procedure the 3.0.0 schema adds no
    ''' parameter.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' This matches the earlier ServicePack methods but picks up the three-parameter list. Every
    ''' ServicePack method must call the ScriptCreazioneParametri overload with its own suffix, or
    ''' the CREATE script would declare another version's signature.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The fragment is already complete, so this returns a full CREATE statement with no
        ' trailing batch separator or terminator.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class

''' <summary>
''' The class follows the same pattern as the Elimina class above, with the same grants and the same
''' versioned pairs of methods. Its parameter lists differ by one trailing description input placed
''' after the key in every version.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorMacroOrganizzazioneCreaOModifica

    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' As in every class here, only the name sets this class apart from the others in its
    ''' constructor. The type and the 2.5.0 creation version are the same.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPQueryRentadorMacroOrganizzazioneCreaOModifica"

        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    ''' <summary>
    ''' The grant text is the same as in the other classes here, again with a bare vbCr between the
    ''' two statements. Only the embedded procedure name differs.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    ''' <summary>
    ''' The key comes first and then the description as nvarchar(4000) input. The comma after the
    ''' key is needed because the key is no longer the last parameter, unlike in the Elimina lists.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]," &
            "   @DescrizioneMacroOrganizzazione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' This repeats the 2.5.9 text exactly, so the procedure signature does not change at 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]," &
            "   @DescrizioneMacroOrganizzazione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]," &
            "   @DescrizioneMacroOrganizzazione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The 3.5.0 order is @Ritorno, @StringaErrore, @SwTestaDirittiEsecuzione,
        ' @SIDMacroOrganizzazione, @DescrizioneMacroOrganizzazione. The CLR method must declare
        ' five arguments in this same sequence with compatible types.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDMacroOrganizzazione [uniqueidentifier]," &
            "   @DescrizioneMacroOrganizzazione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' This produces the same single-line CREATE text as the Elimina class. Only the name and
        ' the trailing description parameter differ.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class

''' <summary>
''' This class describes a third procedure of the same shape. Its inputs are three uniqueidentifier
''' keys, where the classes above take a single key.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorRegioneComponenteElimina

    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' This name again serves as both the dbo procedure name and the CLR method name in the
        ' EXTERNAL NAME clause.
        NomeOggetto_inherited = "SPQueryRentadorRegioneComponenteElimina"

        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    ''' <summary>
    ''' The text is unchanged from 2.5.9 apart from the method suffix.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' The list reads @Ritorno, @StringaErrore, @SIDRegione, @SIDOrganizzazione, @SIDArea. That
        ' is five parameters, two of them outputs.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' This gives six parameters. The flag sits between the outputs and the three keys,
        ' matching where it sits in the other classes.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' This returns the full 3.5.0 CREATE text for the region-component delete procedure.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class

''' <summary>
''' Every version's parameter list is identical to the one in
''' StoredProcedure_SPQueryRentadorRegioneComponenteElimina. Only the procedure name, and thus
''' the bound method, differs.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorRegioneComponenteCreaOModifica

    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' This name is the only value that tells this class apart from
        ' StoredProcedure_SPQueryRentadorRegioneComponenteElimina. The EXTERNAL NAME it produces
        ' must therefore point to a distinct CLR method of the same signature.
        NomeOggetto_inherited = "SPQueryRentadorRegioneComponenteCreaOModifica"

        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ' The view definition grant goes to the public users role and is followed by a bare
            ' carriage return.
            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Execute rights are limited to the supervisors role, as for the other procedures in
            ' this file.
            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' Although this procedure creates or modifies, it takes only the three keys. It has no
        ' descriptive input, unlike the MacroOrganizzazione CreaOModifica list.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' This matches the 3.0.3 list of the Elimina class parameter for parameter.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' This matches the 3.5.0 list of the Elimina class. Any later change to one signature must
        ' be mirrored in the other class only if the CLR methods change together.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDArea [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' This returns the final CREATE text, built the same way as every other ServicePack method
        ' in this file.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
