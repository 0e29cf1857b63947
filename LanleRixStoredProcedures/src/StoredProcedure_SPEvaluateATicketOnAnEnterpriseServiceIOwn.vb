''' <summary>
''' Builds the DDL for the SQL Server CLR procedure SPEvaluateATicketOnAnEnterpriseServiceIOwn,
''' added at schema version 3.5.0. The constructor records type, name and creation version.
''' ScriptGrant gives view definition and execute to UtentiPublic. ScriptServicePack_3_5_0 returns
''' CREATE PROCEDURE [dbo].[name] followed by the nine-parameter list and EXTERNAL NAME clause of
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPEvaluateATicketOnAnEnterpriseServiceIOwn
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPEvaluateATicketOnAnEnterpriseServiceIOwn"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StrScriptGrant = StrScriptGrant & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return StrScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
            "   @AnnoRiferimento [smallint]," & _
            "   @NumeroChiamata [int]," & _
            "   @Valutazione [tinyint]," & _
            "   @NoteValutazione [nvarchar](max)" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The leading space before CREATE keeps tokens apart if this text is appended to other script
    ''' text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
