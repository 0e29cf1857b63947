''' <summary>
''' Describes the retired procedure SPRiparazioneCreaOModifica, created at 2.5.0 and removed at
''' 3.5.0. Its scripts stop at 3.0.3.
''' </summary>
Public Class StoredProcedure_SPRiparazioneCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor gets the schema version first. The fields below are then set
    ''' unconditionally, so every instance describes this same procedure whatever version is passed.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' Every grant and script below puts NomeOggetto in brackets after [dbo]. The name must
        ' therefore stay a valid identifier without a closing bracket.
        NomeOggetto_inherited = "SPRiparazioneCreaOModifica"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' This sets the 3.5.0 retirement version. There is deliberately no 3.5.0 script
        ' override.
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' View definition is granted to UtentiPublic. Execute is granted only to SupervisoriLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The two GRANT statements are joined by a single vbCr (a carriage return), and the
            ' second has no trailing separator. The result is two lines: the view-definition
            ' grant, then the execute grant.
            Dim OutputGRANT As String = ""

            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' The fragments are concatenated with no line breaks, so each one begins with spaces to
        ' keep the tokens apart. Every parameter except the last ends with a comma, and the last
        ' runs straight into WITH EXECUTE AS OWNER.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDRiparazione [uniqueidentifier]," &
           "   @DescrizioneRiparazione [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        ' The parameter list is appended directly after the bracketed name, without parentheses.
        ' For example: " CREATE PROCEDURE [dbo].[SPRiparazioneCreaOModifica]   @Ritorno [int]
        ' OUTPUT,   @SIDOrganizzazione ...".
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function


    ''' <summary>
    ''' Identical to 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' This is a separate copy of the text, so editing the 2.5.9 list leaves this one
        ' unchanged.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDRiparazione [uniqueidentifier]," &
           "   @DescrizioneRiparazione [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' @StringaErrore is inserted second, right after @Ritorno, which gives five parameters.
        ' SQL Server binds a CLR procedure to its method signature, so the CLR method must take
        ' the parameters in this order and with these types, and both OUTPUT parameters must be
        ' passed by reference.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDRiparazione [uniqueidentifier]," &
           "   @DescrizioneRiparazione [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Plain CREATE, so an existing procedure of this name makes it fail.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

End Class
