''' <summary>
''' Describes the CLR-backed stored procedure SPCostoCreaOModifica, created at 2.5.0 and retired at
''' 3.5.0, and produces the T-SQL that the base class ElementoDatabaseGenerico asks for. The
''' constructor stores type, name and version bounds on the base, and every script member uses
''' MyBase.NomeOggetto as the procedure name. Each ScriptServicePack method puts CREATE PROCEDURE
''' [dbo].[name] in front of the ScriptCreazioneParametri method with the same version suffix, so
''' each version's parameter list is written only once. The 2.5.9 and 3.0.0 lists are identical, and
''' 3.0.3 adds an error-text output.
''' </summary>
Public Class StoredProcedure_SPCostoCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPCostoCreaOModifica"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Yields two GRANT statements joined by vbCr. For example, the first reads grant view
    ''' definition on [dbo].[SPCostoCreaOModifica] to [role], with each role name taken from
    ''' FunzioniComuni35 and wrapped in brackets.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ComandoGrant As String
            ' UtentiPublic gets only view definition. Execute is limited to SupervisoriLanleRix.
            ComandoGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ComandoGrant &= "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ComandoGrant
        End Get
    End Property

    ''' <summary>
    ''' The order and SQL types of these parameters must match the signature of the CLR method named
    ''' in EXTERNAL NAME, or CREATE PROCEDURE fails when the script runs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]," & _
            "   @DescrizioneCentroCosto [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDCentroCosto [uniqueidentifier]," & _
            "   @DescrizioneCentroCosto [nvarchar](4000)" & _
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
            "   @DescrizioneCentroCosto [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function
End Class
