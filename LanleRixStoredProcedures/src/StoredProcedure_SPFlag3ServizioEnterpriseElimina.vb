Public Class StoredProcedure_SPFlag3ServizioEnterpriseElimina
    Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

    ''' <summary>
    ''' This script lets UtentiPublic only read the definition; here, execute goes to
    ''' SupervisoriLanleRix alone.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' The vbCr between the two statements is whitespace to T-SQL, so the grant text holds
            ' two statements with only that between them.
            Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return Script
        End Get
    End Property

#End Region

#Region " SQL Server 2008 "

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Script$

        ' EXTERNAL NAME lists assembly, class and method, and the method part is NomeOggetto. SQL
        ' Server maps these four parameters by position onto that method, with the OUTPUT ones
        ' passed by reference.
        Script = "   @Ritorno [int] OUTPUT," & _
                 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SIDOrganizzazione [uniqueidentifier]," & _
                 "   @SIDFlag3ServizioEnterprise [uniqueidentifier]" & _
                 " WITH EXECUTE AS OWNER" & _
                 " AS" & _
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Script$

        'Creazione oggetto
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                           ScriptCreazioneParametri_3_0_2()

        Return Script
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script$

        Script = "   @Ritorno [int] OUTPUT," & _
                 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                 "   @SwTestaDirittiEsecuzione bit," & _
                 "   @SIDOrganizzazione [uniqueidentifier]," & _
                 "   @SIDFlag3ServizioEnterprise [uniqueidentifier]" & _
                 " WITH EXECUTE AS OWNER" & _
                 " AS" & _
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script$

        'Creazione oggetto
        Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                           ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag3ServizioEnterpriseElimina"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

End Class
