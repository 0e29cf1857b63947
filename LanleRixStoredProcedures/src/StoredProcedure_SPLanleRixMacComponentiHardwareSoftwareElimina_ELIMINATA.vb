''' <summary>
''' Describes a CLR stored procedure taking an organization and hardware GUID, created at 2.5.0 and
''' eliminated at 3.0.0. Its only version-specific pair is 2_5_9, where ScriptServicePack prepends a
''' CREATE PROCEDURE [dbo] header to the ScriptCreazioneParametri list.
''' </summary>
Public Class StoredProcedure_SPLanleRixMacComponentiHardwareSoftwareElimina_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPLanleRixMacComponentiHardwareSoftwareElimina"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 0, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim s As String

        ' Two uniqueidentifier inputs follow @Ritorno, with no @StringaErrore.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The result is a single CREATE PROCEDURE statement with no batch separator.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

End Class
