Public Class StoredProcedure_SPRiparazioneElimina_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPRiparazioneElimina"
        ' The creation version is 2.5.0, but the earliest script suffix is 2_5_9. The next line
        ' adds a removal version of 3.5.0, which no other class shown here sets.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Everyone in UtentiPublic may read the definition. Only SupervisoriLanleRix may execute it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim OutputGRANT As String = ""

            ' vbCr is a lone carriage return with no line feed, and it separates the two
            ' statements. The second statement ends with no separator.
            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property

    ''' <summary>
    ''' These fragments carry no line breaks, so the leading spaces keep tokens apart. The list
    ''' must match the signature of the method NomeOggetto in LanleRix.Database.StoredProcedures.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDRiparazione [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' This text is identical to the 2.5.9 list, so the signature did not change between those
    ''' versions.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDRiparazione [uniqueidentifier]" &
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
           "   @SIDRiparazione [uniqueidentifier]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

End Class
