''' <summary>
''' Describes a CLR stored procedure created at schema version 3.5.0, with no elimination version
''' set in its constructor. Its only version-specific overrides are 3_5_0: ScriptServicePack_3_5_0
''' puts a CREATE PROCEDURE [dbo] header before the list from ScriptCreazioneParametri_3_5_0.
''' ScriptGrant gives view definition to UtentiPublic and execute to ConnettoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPDormeNixUtenteCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPDormeNixUtenteCreaOModifica"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim s As String

        ' Both OUTPUT parameters come first. @NoteApprovazione is nvarchar(max), and
        ' @MainXMLObject is typed xml, so SQL Server rejects input that is not well-formed XML.
        ' The smallint limits cap @LimitePostazioniNuoveInIngresso and @UniquenessType at 32767.
        s = "   @Ritorno [int] OUTPUT," _
          & "   @StringaErrore [nvarchar](4000) OUTPUT," _
          & "   @SwTestaDirittiEsecuzione [bit]," _
          & "   @GUIDConnettore [uniqueidentifier]," _
          & "   @NomeServerConnettore [nvarchar](4000)," _
          & "   @GUIDSoftwareClient [uniqueidentifier]," _
          & "   @VersioneSoftwareClient [nvarchar](4000)," _
          & "   @GUIDOggetto [uniqueidentifier]," _
          & "   @NoteApprovazione [nvarchar](max)," _
          & "   @SIDOrganizzazioneLimite [uniqueidentifier]," _
          & "   @SwCreaPostazioniNuoveInIngresso [bit]," _
          & "   @LimitePostazioniNuoveInIngresso [smallint]," _
          & "   @DominioWorkGroupLimite [nvarchar](4000)," _
          & "   @UniquenessType [smallint]," _
          & "   @MainXMLObject [xml]" _
          & " WITH EXECUTE AS OWNER" _
          & " AS" _
          & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return s
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' EXTERNAL NAME reuses Me.NomeOggetto, so renaming the procedure also changes which CLR
        ' method it binds to.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class
