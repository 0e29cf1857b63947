Public Class StoredProcedure_SPServizioAccessorioElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPServizioAccessorioElimina"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The two statements are joined by vbCr. UtentiPublic may only read the definition. Only
    ''' SupervisoriLanleRix may execute it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The string starts empty and both grants are appended to it, so the caller receives
            ' both statements in a single string.
            Dim OutputGRANT As String = ""

            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property

    ''' <summary>
    ''' The fragments are joined with no line breaks, so each leading space is the only
    ''' separator. Without them " AS" and " EXTERNAL NAME" would fuse into ASEXTERNAL. EXTERNAL
    ''' NAME binds to the method named NomeOggetto in LanleRix.Database.StoredProcedures of
    ''' assembly LanleRixDatabase. That method's parameters must match this list in order and type.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' WITH EXECUTE AS OWNER makes the procedure run in its owner's security context rather
        ' than the caller's.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' This is the same text as the 2.5.9 list, so the signature is unchanged between those two
    ''' versions.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
