Public Class StoredProcedure_SPDormeNixLogAggiungiLinea_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPDormeNixLogAggiungiLinea"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 9)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Grants view definition to UtentiPublic. The vbCr ends this statement before the
            ' execute grant is appended.
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to ConnettoriLanleRix only.
            s &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim s As String

        ' @Indent, @CodiceRiga and @TipoOggetto are tinyint, so values outside 0 to 255 are
        ' rejected on the SQL side. @NomeOggetto here is a literal SQL parameter name, unrelated
        ' to Me.NomeOggetto, which only fills the EXTERNAL NAME method part.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @NomeServerConnettore [nvarchar](4000)," _
          & "   @NomeServizioNT [nvarchar](4000)," _
          & "   @Indent [tinyint]," _
          & "   @CodiceRiga [tinyint]," _
          & "   @RigaLog [nvarchar](4000)," _
          & "   @TipoOggetto [tinyint]," _
          & "   @NomeOggetto [nvarchar](4000)" _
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

        ' This list is character for character the same as the 2_5_9 one, so an edit to either
        ' must be repeated here if both scripts are to stay equal.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @NomeServerConnettore [nvarchar](4000)," _
          & "   @NomeServizioNT [nvarchar](4000)," _
          & "   @Indent [tinyint]," _
          & "   @CodiceRiga [tinyint]," _
          & "   @RigaLog [nvarchar](4000)," _
          & "   @TipoOggetto [tinyint]," _
          & "   @NomeOggetto [nvarchar](4000)" _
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

        ' Identical to 3_0_0 apart from @StringaErrore [nvarchar](4000) OUTPUT in second position,
        ' which shifts every later parameter by one for positional callers.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @StringaErrore [nvarchar](4000) OUTPUT," _
          & "   @NomeServerConnettore [nvarchar](4000)," _
          & "   @NomeServizioNT [nvarchar](4000)," _
          & "   @Indent [tinyint]," _
          & "   @CodiceRiga [tinyint]," _
          & "   @RigaLog [nvarchar](4000)," _
          & "   @TipoOggetto [tinyint]," _
          & "   @NomeOggetto [nvarchar](4000)" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        ' The CREATE header ends with a bracket and the list starts with spaces, so plain
        ' concatenation yields valid spacing.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function
End Class
