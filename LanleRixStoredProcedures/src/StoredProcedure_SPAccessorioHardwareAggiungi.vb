Public Class StoredProcedure_SPAccessorioHardwareAggiungi
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The scripts below use NomeOggetto both as the T-SQL procedure name and as the CLR method
        ' name in EXTERNAL NAME, so the two must match.
        NomeOggetto_inherited = "SPAccessorioHardwareAggiungi"
        VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' A lone vbCr separates the two GRANT statements. T-SQL reads it as whitespace, so
            ' both run in one batch.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property

    ''' <summary>
    ''' The body is EXTERNAL NAME, so these nine parameters must match the CLR method's signature in
    ''' order and type. EXECUTE AS OWNER runs the method under the owner's security context.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]," &
                            "   @SIDTipoHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDProduttoreHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDModelloHardwareAccessorio [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' This is CREATE, not ALTER, so the procedure must not already exist when this runs.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]," &
                            "   @SIDTipoHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDProduttoreHardwareAccessorio [uniqueidentifier]," &
                            "   @SIDModelloHardwareAccessorio [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
