Public Class StoredProcedure_SPModelloHardwareElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPModelloHardwareElimina"
        ' The creation version is 2.5.0, but the scripts below start at 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' Two GRANT statements joined by vbCr: view definition for
            ' FunzioniComuni35.UtentiPublic and execute for FunzioniComuni35.SupervisoriLanleRix.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Six parameters: the return code and error text as OUTPUT, then four uniqueidentifier
        ' inputs, none of them OUTPUT. The EXTERNAL NAME method must take them in this order.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Joins CREATE PROCEDURE [dbo].[name] to the 2.5.9 list. The procedure must not already
        ' exist when this runs.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Same text as the 2.5.9 list, with six parameters.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Same CREATE prefix as the 2.5.9 method; only the source of the parameter list differs.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Puts @SwTestaDirittiEsecuzione [bit] third, which moves the four identifiers one
        ' position later, for seven parameters in all.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Builds the 3.5.0 declaration from the seven-parameter list.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
