''' <summary>
''' Provides the creation and permission scripts for the SQL Server CLR procedure
''' SPEvaluateATicketOnAWorkstationIOwn, present from schema version 3.5.0. The constructor sets
''' identity in the base class. ScriptGrant emits view-definition and execute grants.
''' ScriptServicePack_3_5_0 concatenates CREATE PROCEDURE [dbo].[name] with the parameter list and
''' binding clause from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPEvaluateATicketOnAWorkstationIOwn
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPEvaluateATicketOnAWorkstationIOwn"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Appended without a trailing vbCr, so this execute grant is the last statement in the
            ' returned text.
            StrScriptGrant = StrScriptGrant & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return StrScriptGrant
        End Get
    End Property

    ''' <summary>
    ''' WITH EXECUTE AS OWNER runs the procedure under the owner's security context, so database
    ''' access inside it is checked against the owner's rights, not the caller's.
    ''' </summary>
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
