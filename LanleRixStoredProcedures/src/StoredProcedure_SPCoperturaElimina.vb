' Holds the SQL Server definition of SPCoperturaElimina, a CLR stored procedure addressed by
' organization, contract and coverage identifiers. The constructor sets its kind, name and 2.5.0
' creation version. ScriptGrant and the per-version ScriptServicePack_X functions return script
' text, each ScriptServicePack_X pairing with the ScriptCreazioneParametri_X of its own version.
' Nothing runs here; the strings are only built and returned.
Imports System.Text

Public Class StoredProcedure_SPCoperturaElimina
  Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPCoperturaElimina"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim objStrBld As New StringBuilder
            ' Execution is granted to SupervisoriLanleRix alone; UtentiPublic can read the
            ' definition but not run it.
            objStrBld.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr)
            objStrBld.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]")
            Return objStrBld.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Each fragment starts with three spaces. Joined after "[dbo].[SPCoperturaElimina]", the
        ' text reads "[dbo].[SPCoperturaElimina]   @Ritorno [int] OUTPUT,   @SIDOrganizzazione
        ' ...", with every parameter separated.
        ScriptCreazioneParametri_2_5_9 = "   @Ritorno [int] OUTPUT," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The header starts with a space and puts no parentheses around the parameters, which T-SQL
    ''' allows for CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ScriptCreazioneParametri_3_0_0 = "   @Ritorno [int] OUTPUT," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        ' From 3.0.2 on, the second argument is the @StringaErrore output of up to 4000 Unicode
        ' characters.
        ScriptCreazioneParametri_3_0_2 = "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]," & _
            "   @SIDCopertura [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The 3.5.0 list has seven parameters. They must match the CLR method named in EXTERNAL
        ' NAME in count, order and type, so reordering them here requires the same change in that
        ' method.
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDFornitore [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_5_0()
    End Function

End Class
