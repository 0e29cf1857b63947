''' <summary>
''' Describes the CLR-backed procedure SPCostoElimina, created at schema 2.5.0 and retired at 3.5.0.
''' It takes only the organization and cost centre identifiers.
''' </summary>
Public Class StoredProcedure_SPCostoElimina_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPCostoElimina"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ComandoGrant As String
            ' Execute goes only to SupervisoriLanleRix. UtentiPublic can see the definition but
            ' cannot run it.
            ComandoGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ComandoGrant &= "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ComandoGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Example result: " CREATE PROCEDURE [dbo].[SPCostoElimina]   @Ritorno [int] OUTPUT,
        ' @SIDOrganizzazione ..." The leading spaces of the parameter text keep the closing
        ' bracket apart from the first parameter.
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Same names, order and types as the 2.5.9 list.
        Return "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        ' The 3.0.3 list inserts @StringaErrore as an output right after @Ritorno, and the CLR
        ' method must follow that order.
        Return "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

End Class
