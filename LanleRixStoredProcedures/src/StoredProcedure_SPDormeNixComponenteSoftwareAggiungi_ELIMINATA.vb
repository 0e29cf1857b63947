Public Class StoredProcedure_SPDormeNixComponenteSoftwareAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPDormeNixComponenteSoftwareAggiungi"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 9)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Only ConnettoriLanleRix receives execute, while UtentiPublic gets view definition
            ' through the statement above.
            s &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim s As String

        ' @Patch is a bit, so it holds 0, 1 or NULL. It is the last parameter, so it carries no
        ' trailing comma before WITH EXECUTE AS OWNER.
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
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim s As String

        ' This list is identical to 3_0_0 except for the @StringaErrore OUTPUT line in second
        ' place.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @StringaErrore [nvarchar](4000) OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]," _
          & "   @DescrizioneComponenteSoftware [nvarchar](4000)," _
          & "   @Patch [bit]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function
End Class
