Public Class StoredProcedure_SPSospensioneElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPSospensioneElimina"
        ' No removal version is assigned here, unlike the _ELIMINATA class, so only creation is
        ' recorded.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The two grants are joined by vbCr. UtentiPublic gets only view definition. Only
    ''' SupervisoriLanleRix gets execute.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The value is built by concatenation from an empty string, so both grant statements
            ' come back in one value.
            Dim OutputGRANT As String = ""

            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property

    ''' <summary>
    ''' The fragments have no line breaks, so the leading spaces are the only token separators.
    ''' For example, " AS" followed by " EXTERNAL NAME" needs its space. The list must match the
    ''' method NomeOggetto in LanleRix.Database.StoredProcedures of assembly LanleRixDatabase, in
    ''' order and type.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' @Ritorno is OUTPUT, so the bound CLR method receives it by reference. WITH EXECUTE AS
        ' OWNER runs the procedure in its owner's security context.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDSospensione [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' This repeats the 2.5.9 list word for word.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDSospensione [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' Adds @StringaErrore [nvarchar](4000) OUTPUT as the second parameter. Every later
        ' parameter moves one place down, and the CLR method's parameter order must follow.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDSospensione [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' Adds @SwTestaDirittiEsecuzione [bit] in third place, after the two OUTPUT parameters and
        ' before @SIDOrganizzazione.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDSospensione [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class
