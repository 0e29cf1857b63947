''' <summary>
''' Produces the creation and grant scripts for the CLR stored procedure
''' SPDocumentoServizioEnterpriseElimina under schema versions 3.0.2 and 3.5.0. Both
''' ScriptServicePack methods build ' CREATE PROCEDURE [dbo].[name]' and then add the parameter list
''' for their own version. Each list ends with the WITH EXECUTE AS OWNER and EXTERNAL NAME clauses.
''' </summary>
Public Class StoredProcedure_SPDocumentoServizioEnterpriseElimina
   Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoServizioEnterpriseElimina"
        ' 3.0.2 is recorded as the creation version, matching the earliest ScriptServicePack
        ' override below.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String
            Sql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute is granted to both SupervisoriLanleRix and OperatoriLanleRix, and a carriage
            ' return separates it from the view-definition grant.
            Sql &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "]"
            Return Sql
        End Get
    End Property

#Region "Versione 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Sql As String

        Sql = "   @Ritorno [int] OUTPUT,"
        Sql &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        ' In 3.0.2 the list has six parameters and stops at SIDDocumento, which has no comma.
        Sql &= "   @SIDDocumento [uniqueidentifier]"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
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
        ' Adding this bit makes seven parameters; the CLR method for 3.5.0 must accept it third,
        ' after StringaErrore.
        Sql &= "   @SwTestaDirittiEsecuzione [bit],"
        Sql &= "   @SIDOrganizzazione [uniqueidentifier],"
        Sql &= "   @SIDGruppoDiServizi [uniqueidentifier],"
        Sql &= "   @SIDServizioEnterprise [uniqueidentifier],"
        Sql &= "   @SIDDocumento [uniqueidentifier]"
        Sql &= " WITH EXECUTE AS OWNER"
        Sql &= " AS"
        ' EXTERNAL NAME targets the same assembly, class and method name in both versions.
        Sql &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Sql

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Sql As String
        Sql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]"
        Sql &= Me.ScriptCreazioneParametri_3_5_0()
        Return Sql
    End Function

#End Region

End Class
