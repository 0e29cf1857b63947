''' <summary>
''' Describes the CLR-backed procedure SPLanleRixConComponenteSoftwareAggiungi, created at 2.5.0 and
''' retired at 3.5.0. It overrides only the 2.5.9 and 3.0.0 scripts.
''' </summary>
Public Class StoredProcedure_SPLanleRixConComponenteSoftwareAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPLanleRixConComponenteSoftwareAggiungi"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' The view-definition grant comes first and the execute grant second. Both are built fresh
    ''' from MyBase.NomeOggetto on every read of the property.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ComandoGrant As String
            ComandoGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' UtentiPublic may read the definition, and only ConnettoriLanleRix may execute it.
            ComandoGrant &= "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ComandoGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDHardware [uniqueidentifier]," & _
            "   @DescrizioneComponenteSoftware [nvarchar](4000)," & _
            "   @Patch [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    ''' <summary>
    ''' Identical to the 2.5.9 list, so the two must be edited together to keep the generated
    ''' procedures the same.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDHardware [uniqueidentifier]," & _
            "   @DescrizioneComponenteSoftware [nvarchar](4000)," & _
            "   @Patch [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

End Class
