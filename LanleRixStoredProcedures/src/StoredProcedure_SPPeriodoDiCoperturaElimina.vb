' Builds the SQL Server scripts for SPPeriodoDiCoperturaElimina. This CLR stored procedure
' receives a coverage period's weekday and start and end times, along with its organization,
' contract and coverage identifiers. The constructor fixes the object's kind, name and 2.5.0
' creation version, and ScriptGrant returns its GRANT text. Four ScriptServicePack_X functions
' wrap the ScriptCreazioneParametri_X body of the same version in a CREATE PROCEDURE header. The
' parameter lists grow in two steps, at 3.0.2 and at 3.5.0.
Imports System.Text

Public Class StoredProcedure_SPPeriodoDiCoperturaElimina
  Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The schema version goes to the base constructor. The creation version stays 2.5.0 whatever
    ''' schema is passed.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPPeriodoDiCoperturaElimina"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim objStrBld As New StringBuilder
            objStrBld.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr)
            objStrBld.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]")
            Return objStrBld.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Seven parameters, with @Ritorno as the only output. Unlike
        ' SPPeriodoDiCoperturaCreaOModifica, there is no @StringaErrore before 3.0.2.
        ScriptCreazioneParametri_2_5_9 = "   @Ritorno [int] OUTPUT," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]," & _
        "   @GiornoDellaSettimana [tinyint]," & _
        "   @OraInizio [datetime]," & _
        "   @OraFine [datetime]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' The text is the same as the 2.5.9 list; only the source indentation differs, not the
        ' produced string.
        ScriptCreazioneParametri_3_0_0 = "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]," & _
            "   @SIDCopertura [uniqueidentifier]," & _
            "   @GiornoDellaSettimana [tinyint]," & _
            "   @OraInizio [datetime]," & _
            "   @OraFine [datetime]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        ' Adds @StringaErrore as the second parameter, a Unicode output of up to 4000 characters,
        ' making eight parameters.
        ScriptCreazioneParametri_3_0_2 = "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]," & _
            "   @SIDCopertura [uniqueidentifier]," & _
            "   @GiornoDellaSettimana [tinyint]," & _
            "   @OraInizio [datetime]," & _
            "   @OraFine [datetime]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Ten parameters: @SwTestaDirittiEsecuzione follows the two outputs, and @SIDFornitore
        ' follows @SIDOrganizzazione. If this order changes without a matching change to the CLR
        ' method signature, CREATE PROCEDURE fails.
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFornitore [uniqueidentifier]," & _
            "   @SIDContratto [uniqueidentifier]," & _
            "   @SIDCopertura [uniqueidentifier]," & _
            "   @GiornoDellaSettimana [tinyint]," & _
            "   @OraInizio [datetime]," & _
            "   @OraFine [datetime]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_5_0()
    End Function

End Class
