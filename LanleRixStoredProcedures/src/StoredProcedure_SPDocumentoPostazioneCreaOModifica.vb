''' <summary>
''' Generates the T-SQL that registers SPDocumentoPostazioneCreaOModifica as a CLR stored procedure
''' and grants access to it, with parameter lists for schema versions 3.0.2 and 3.5.0. Each
''' ScriptServicePack method puts CREATE PROCEDURE in front of the parameter script for its own
''' version.
''' </summary>
Public Class StoredProcedure_SPDocumentoPostazioneCreaOModifica
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoPostazioneCreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            ' The carriage return separates two GRANT statements: view definition goes to the
            ' UtentiPublic principal, and execute goes to both SupervisoriLanleRix and
            ' OperatoriLanleRix.
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Sql &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "]"
            Return Sql
        End Get
    End Property

#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Sql As String

        ' Each fragment begins with spaces so the concatenated tokens stay apart; the OUTPUT
        ' parameters return values to the caller.
        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDPostazione [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        Sql &= "   @ImageDocumento [varbinary](max)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        ' SQL Server binds this procedure to the method with the same name in class
        ' LanleRix.Database.StoredProcedures of assembly LanleRixDatabase, and that method's
        ' parameters must match this list in order and type.
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Sql As String
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_0_2()
        Return Sql
    End Function

#End Region

#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Sql As String

        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' The 3.5.0 list differs from the 3.0.2 list only by this flag inserted third, which moves
        ' every later parameter one place.
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDPostazione [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier],"
        Sql &= "   @NomeDocumento [nvarchar](4000),"
        Sql &= "   @IsLink [bit],"
        Sql &= "   @ImageDocumento [varbinary](max)"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        ' Example: the result starts ' CREATE PROCEDURE [dbo].[SPDocumentoPostazioneCreaOModifica]
        ' @Ritorno [int] OUTPUT,' and ends with the EXTERNAL NAME clause.
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

#End Region

End Class
