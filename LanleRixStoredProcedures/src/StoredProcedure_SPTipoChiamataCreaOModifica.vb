''' <summary>
''' Supplies the creation script and grants for the SQL Server CLR procedure
''' SPTipoChiamataCreaOModifica, introduced at schema version 3.5.0. The constructor stores type,
''' name and creation version. ScriptGrant gives view definition to UtentiPublic and execute to
''' SupervisoriLanleRix. ScriptServicePack_3_5_0 prefixes CREATE PROCEDURE to the text of
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPTipoChiamataCreaOModifica
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPTipoChiamataCreaOModifica"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is limited to SupervisoriLanleRix, matching the other call-type catalogue
            ' procedures.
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
            "   @CodiceTipoChiamata [nvarchar](4000)," & _
            "   @DescrizioneTipoChiamata [nvarchar](4000)," & _
            "   @SwDisabled [bit]," & _
            "   @TipoIcona [varbinary](max)," & _
            "   @ModificaAnnoRiferimentoAutomaticamente [bit]," & _
            "   @AnnoRiferimentoCorrente [smallint]," & _
            "   @SwPublic [bit]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
