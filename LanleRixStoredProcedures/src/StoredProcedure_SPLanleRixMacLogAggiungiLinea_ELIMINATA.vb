''' <summary>
''' Describes a CLR stored procedure that takes one log line with its server, service, indent, code
''' and object details, created at 2.5.0 and eliminated at 3.0.0. For the 2_5_9 and 3_0_0 suffixes,
''' ScriptServicePack prepends a CREATE PROCEDURE [dbo] header to the matching
''' ScriptCreazioneParametri list, and both lists are equal. ScriptGrant grants view definition to
''' UtentiPublic and execute to ConnettoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPLanleRixMacLogAggiungiLinea_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPLanleRixMacLogAggiungiLinea"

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

        ' The tinyint parameters @Indent, @CodiceRiga and @TipoOggetto accept 0 to 255.
        ' @NomeOggetto is a SQL parameter name, separate from the Me.NomeOggetto used for the
        ' procedure and method names.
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

        ' This list matches the 2_5_9 one exactly and has no @StringaErrore parameter, unlike the
        ' DormeNix log class in this document.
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
        ' The result is one CREATE PROCEDURE statement. The parameter text supplies its own
        ' leading spaces after the bracketed name.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
End Class
