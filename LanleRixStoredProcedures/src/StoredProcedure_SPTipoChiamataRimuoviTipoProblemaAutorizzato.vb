''' <summary>
''' Provides the creation script and grants for the SQL Server CLR procedure
''' SPTipoChiamataRimuoviTipoProblemaAutorizzato, from schema version 3.5.0. The constructor records
''' identity in the base class. ScriptGrant restricts execute to SupervisoriLanleRix.
''' ScriptServicePack_3_5_0 prepends CREATE PROCEDURE [dbo].[name] to the parameter and EXTERNAL
''' NAME text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPTipoChiamataRimuoviTipoProblemaAutorizzato
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPTipoChiamataRimuoviTipoProblemaAutorizzato"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes only to SupervisoriLanleRix. The public role receives view definition
            ' alone.
            StrScriptGrant = StrScriptGrant & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return StrScriptGrant
        End Get
    End Property

    ''' <summary>
    ''' Same eight parameters, in the same order, as SPTipoChiamataAggiungiTipoProblemaAutorizzato.
    ''' Only the CLR method bound through EXTERNAL NAME differs, since the object name is used as
    ''' the method name.
    ''' </summary>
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
