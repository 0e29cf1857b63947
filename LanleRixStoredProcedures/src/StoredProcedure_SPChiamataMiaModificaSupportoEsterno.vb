''' <summary>
''' Supplies the T-SQL for the SPChiamataMiaModificaSupportoEsterno CLR procedure, which has a
''' creation version of 3.5.0 and no elimination version set. ScriptServicePack_3_5_0 puts a CREATE
''' PROCEDURE [dbo] header in front of the text from ScriptCreazioneParametri_3_5_0. ScriptGrant
''' gives both view definition and execute to the public users principal.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaModificaSupportoEsterno
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataMiaModificaSupportoEsterno"

        Me.VersioneDiCreazione_inherited = New System.Version("3.5.0")
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim SQL As String

            ' Execute goes to UtentiPublic here, whereas SPChiamataModificaSupportoEsterno, which
            ' has the same parameters, grants execute only to SupervisoriLanleRix.
            SQL = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            SQL += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = SQL
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL As String

        ' Sixteen parameters, bound by position to the CLR method. @CodiceChiamataEsterna is
        ' nchar(40), so shorter values are padded with spaces to 40 characters.
        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SwTestaDirittiEsecuzione [bit],"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @SIDTipoChiamata [uniqueidentifier],"
        SQL += "   @AnnoRiferimento [smallint],"
        SQL += "   @NumeroChiamata [int],"
        SQL += "   @SIDFornitoreSupporto [uniqueidentifier],"
        SQL += "   @SIDContratto [uniqueidentifier],"
        SQL += "   @SIDCopertura [uniqueidentifier],"
        SQL += "   @SIDPriorità [uniqueidentifier],"
        SQL += "   @CodiceChiamataEsterna [nchar](40),"
        SQL += "   @DataScadenzaAttività [datetime],"
        SQL += "   @PercentualeCompletamento [tinyint],"
        SQL += "   @TestoWorkinfo [nvarchar](MAX),"
        SQL += "   @SwPublic [bit]"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_3_5_0 = SQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim SQL As String

        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = SQL
    End Function

End Class
