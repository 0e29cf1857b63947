Public Class StoredProcedure_SPDormeNixComponenteHardwareAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPDormeNixComponenteHardwareAggiungi"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 9)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Any member of UtentiPublic may read the definition. vbCr is the only separator
            ' before the next GRANT, which T-SQL accepts within one batch.
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is granted to three roles here, unlike the other classes in this document,
            ' which grant it to ConnettoriLanleRix alone.
            s &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim s As String

        ' The fragments are joined with no line breaks, so each one starts with spaces to keep
        ' tokens apart. The CLR method named in EXTERNAL NAME is Me.NomeOggetto, so the SQL
        ' procedure and its bound method always share one name.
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
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim s As String

        ' @StringaErrore comes second, straight after @Ritorno. A caller that passes arguments by
        ' position therefore sees every input shifted one place compared with the 3_0_0 list.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @StringaErrore [nvarchar](4000) OUTPUT," _
          & "   @SIDOrganizzazione [uniqueidentifier]," _
          & "   @SIDHardware [uniqueidentifier]," _
          & "   @DriverClass [nvarchar](4000)," _
          & "   @DescrizioneComponenteHardware [nvarchar](4000)" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function
End Class
