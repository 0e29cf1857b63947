''' <summary>
''' Defines the SQL Server CLR procedure SPTipoChiamataAggiungiTipoProblemaAutorizzato, present from
''' schema version 3.5.0. The constructor sets identity in the base class. ScriptGrant restricts
''' execute to SupervisoriLanleRix while granting view definition to UtentiPublic.
''' ScriptServicePack_3_5_0 wraps the parameter and binding text of ScriptCreazioneParametri_3_5_0
''' in CREATE PROCEDURE [dbo].[name].
''' </summary>
Public Class StoredProcedure_SPTipoChiamataAggiungiTipoProblemaAutorizzato
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPTipoChiamataAggiungiTipoProblemaAutorizzato"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Only the supervisors role receives execute. The public role can see the definition
            ' but gets no execute grant here.
            StrScriptGrant = StrScriptGrant & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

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
            "   @SIDTipoProblema1 [uniqueidentifier]," & _
            "   @SIDTipoProblema2 [uniqueidentifier]," & _
            "   @SIDTipoProblema3 [uniqueidentifier]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
