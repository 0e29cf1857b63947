''' <summary>
''' Supplies the T-SQL that creates SPProduttoreHardwareCreaOModifica as a CLR stored procedure
''' bound to the LanleRixDatabase assembly, along with its grants. For 2.5.9, 3.0.0 and 3.5.0, each
''' ScriptServicePack_ method prepends CREATE PROCEDURE to the parameter list of the same version.
''' The 2.5.9 and 3.0.0 lists match exactly.
''' </summary>
Public Class StoredProcedure_SPProduttoreHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPProduttoreHardwareCreaOModifica"
        ' Records 2.5.0 as the creation version; the earliest overridden scripts are for 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' The public-users principal gets only view definition. vbCr then starts the execute
            ' grant for FunzioniComuni35.SupervisoriLanleRix.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Unlike SPModelloHardwareCreaOModifica, no identifier here is OUTPUT. The procedure
        ' returns only @Ritorno and @StringaErrore and takes three uniqueidentifier inputs plus an
        ' nvarchar(4000) description.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @DescrizioneProduttore [nvarchar](4000)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Adds CREATE PROCEDURE to the 2.5.9 list; it fails if the procedure is already defined.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return Tmp
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' The text is identical to the 2.5.9 list, with six parameters.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @DescrizioneProduttore [nvarchar](4000)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Same prefix as the 2.5.9 method, but it reads the 3.0.0 list.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @SwTestaDirittiEsecuzione [bit] comes third, making seven parameters. The CLR method
        ' must take a matching bit argument there, before @SIDOrganizzazione.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @DescrizioneProduttore [nvarchar](4000)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Builds the 3.5.0 declaration. EXECUTE AS OWNER and the EXTERNAL NAME binding come from
        ' the list, not from this prefix.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
