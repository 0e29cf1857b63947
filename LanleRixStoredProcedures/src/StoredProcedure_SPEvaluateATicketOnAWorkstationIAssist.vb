''' <summary>
''' Describes the SQL Server CLR procedure SPEvaluateATicketOnAWorkstationIAssist for schema version
''' 3.5.0 onward, giving the tooling its creation script and permissions. The constructor stores
''' identity in the base class. ScriptServicePack_3_5_0 builds the CREATE PROCEDURE statement by
''' appending ScriptCreazioneParametri_3_5_0, whose EXTERNAL NAME uses the object name as the .NET
''' method name.
''' </summary>
Public Class StoredProcedure_SPEvaluateATicketOnAWorkstationIAssist
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPEvaluateATicketOnAWorkstationIAssist"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to the same UtentiPublic role as view definition. The call-type
            ' catalogue classes grant it to SupervisoriLanleRix instead.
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

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
