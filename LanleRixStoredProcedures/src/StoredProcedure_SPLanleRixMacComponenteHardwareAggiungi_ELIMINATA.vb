Public Class StoredProcedure_SPLanleRixMacComponenteHardwareAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPLanleRixMacComponenteHardwareAggiungi"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' Elimination is set at 3.0.0, and this class has no override with a suffix beyond 3_0_0.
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

        ' The fields and types match the DormeNix hardware class in this document: two
        ' uniqueidentifier keys, then @DriverClass and the description, both nvarchar(4000).
        s = "   @Ritorno [int] OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]," _
          & "   @DriverClass [nvarchar](4000)," _
          & "   @DescrizioneComponenteHardware [nvarchar](4000)" _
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
          & "   @DriverClass [nvarchar](4000)," _
          & "   @DescrizioneComponenteHardware [nvarchar](4000)" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Returns the same text as the 2_5_9 script, because both parameter lists are equal.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
End Class
