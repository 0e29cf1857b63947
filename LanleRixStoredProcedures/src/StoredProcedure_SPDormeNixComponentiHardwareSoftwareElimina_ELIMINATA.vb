Public Class StoredProcedure_SPDormeNixComponentiHardwareSoftwareElimina_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPDormeNixComponentiHardwareSoftwareElimina"

        ' The creation version is 2.5.0, while the earliest script override in this class carries
        ' the 2_5_9 suffix.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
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

        ' Only two inputs follow @Ritorno. @SIDHardware is last, so it has no comma before WITH.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' For example, the result reads " CREATE PROCEDURE [dbo].[name]   @Ritorno [int] OUTPUT,
        ' @SIDOrganizzazione [uniqueidentifier],   @SIDHardware [uniqueidentifier] WITH EXECUTE AS
        ' OWNER AS EXTERNAL NAME ...".
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim s As String

        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim s As String

        ' @StringaErrore is inserted second, so positional callers must move both GUID arguments
        ' back one place.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @StringaErrore [nvarchar](4000) OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function
End Class
