Public Class StoredProcedure_SPSubCostoCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPSubCostoCreaOModifica"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Builds its text from MyBase.NomeOggetto and two FunzioniComuni35 role names. Nothing is
    ''' cached, so each read rebuilds the string.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ComandoGrant As String
            ' The two grants are separated only by vbCr, which T-SQL reads as whitespace.
            ' UtentiPublic may read the definition, and only SupervisoriLanleRix may execute it.
            ComandoGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ComandoGrant &= "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ComandoGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]," & _
            "   @SIDCentroSubCosto [uniqueidentifier]," & _
            "   @DescrizioneCentroSubCosto [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    ''' <summary>
    ''' Same text as 2.5.9, so the two versions create an identical signature.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]," & _
            "   @SIDCentroSubCosto [uniqueidentifier]," & _
            "   @DescrizioneCentroSubCosto [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]," & _
            "   @SIDCentroSubCosto [uniqueidentifier]," & _
            "   @DescrizioneCentroSubCosto [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

End Class
