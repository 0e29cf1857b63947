''' <summary>
''' Describes a CLR stored procedure taking an organization and hardware GUID, a software
''' description and a patch bit, created at 2.5.0 and eliminated at 3.0.0. For each of the 2_5_9 and
''' 3_0_0 suffixes, ScriptServicePack wraps the matching ScriptCreazioneParametri list in CREATE
''' PROCEDURE [dbo]. The two lists are equal.
''' </summary>
Public Class StoredProcedure_SPLanleRixMacComponenteSoftwareAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPLanleRixMacComponenteSoftwareAggiungi"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' The elimination version, 3.0.0, matches the latest suffix among this class's overrides.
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

        ' @Patch is last and has no trailing comma. The leading space in " WITH" keeps it apart
        ' from "[bit]".
        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]," _
          & "   @DescrizioneComponenteSoftware [nvarchar](4000)," _
          & "   @Patch [bit]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim s As String

        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]," _
          & "   @DescrizioneComponenteSoftware [nvarchar](4000)," _
          & "   @Patch [bit]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' The output differs from the 2_5_9 script only if the two parameter lists are made to
        ' differ.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

End Class
