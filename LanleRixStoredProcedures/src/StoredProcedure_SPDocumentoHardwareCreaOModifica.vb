''' <summary>
''' Script source for SPDocumentoHardwareCreaOModifica, the only hardware procedure here that
''' receives the document content.
''' </summary>
Public Class StoredProcedure_SPDocumentoHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Fixes what the base class is told about this object: a stored procedure named
    ''' SPDocumentoHardwareCreaOModifica with creation version 2.5.0. VersioneSchema goes unchanged
    ''' to the base constructor before these three inherited fields are set.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoHardwareCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Execute goes to supervisors, operators, call center and connectors. View definition for
    ''' the public role lets any user read the signature without running it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Builds two statements separated by a bare carriage return (vbCr), not vbCrLf. The
            ' first grants view definition to the public role. The second is one execute grant
            ' whose four role names are each bracketed and joined by "], [", for example to [A],
            ' [B], [C], [D]. Only the last role closes with a plain "]".
            Dim StringaOut As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StringaOut &= "grant execute on [dbo].[" & NomeOggetto & "] to ["
            StringaOut &= FunzioniComuni35.SupervisoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.OperatoriLanleRix & "], ["
            StringaOut &= FunzioniComuni35.CallCenterLanleRix & "], ["
            StringaOut &= FunzioniComuni35.ConnettoriLanleRix & "]"
            Return StringaOut
        End Get
    End Property

#Region "Versione 2.5.9"

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)," _
            & "   @IsLink [bit]," _
            & "   @ImageDocumento [varbinary](max)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Puts a plain CREATE header, qualified with dbo, in front of the 2.5.9 parameter text. There
    ''' is no ALTER and no existence check.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_2_5_9()
    End Function
#End Region
#Region "Versione 3.0.0"

    ''' <summary>
    ''' Identical to 2.5.9, so a schema moving from 2.5.9 to 3.0.0 sees the same signature.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)," _
            & "   @IsLink [bit]," _
            & "   @ImageDocumento [varbinary](max)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Same as 2.5.9 except that it reads the 3.0.0 parameter method, so an edit to one version's
    ''' list does not reach the other.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_0()
    End Function
#End Region
#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)," _
            & "   @IsLink [bit]," _
            & "   @ImageDocumento [varbinary](max)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
#End Region
#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione [bit]," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @SIDDocumento [uniqueidentifier]," _
            & "   @NomeDocumento [nvarchar](4000)," _
            & "   @IsLink [bit]," _
            & "   @ImageDocumento [varbinary](max)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' The name and the parameter text are joined with no separator. The leading spaces of the
    ''' parameter string keep them apart.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
