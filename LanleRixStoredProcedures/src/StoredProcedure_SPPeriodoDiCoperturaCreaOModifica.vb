' Scripts the CLR stored procedure SPPeriodoDiCoperturaCreaOModifica. Its parameters describe a
' coverage period by weekday and start and end times, within an organization, contract and
' coverage. ScriptGrant gives the permission statements. ScriptServicePack_2_5_9, _3_0_0 and
' _3_5_0 each build CREATE PROCEDURE from the matching ScriptCreazioneParametri function. Unlike
' the deletion procedures, this one carries @StringaErrore from 2.5.9 on.
Imports System.Text

Public Class StoredProcedure_SPPeriodoDiCoperturaCreaOModifica
  Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPPeriodoDiCoperturaCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim objStrBld As New StringBuilder
            ' The bodies' WITH EXECUTE AS OWNER clause makes the procedure run under its owner's
            ' identity rather than the caller's. This grant only decides who may call it.
            objStrBld.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr)
            objStrBld.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]")
            Return objStrBld.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' There are eight parameters, with @StringaErrore already second. @GiornoDellaSettimana is
        ' a tinyint, so its values are limited to 0–255, and both times are full datetime values.
        ScriptCreazioneParametri_2_5_9 = "   @Ritorno [int] OUTPUT," & _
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

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' The text is identical to the 2.5.9 list.
        ScriptCreazioneParametri_3_0_0 = "   @Ritorno [int] OUTPUT," & _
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

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Inserts @SwTestaDirittiEsecuzione after the two outputs and @SIDFornitore after
        ' @SIDOrganizzazione. This gives ten parameters, whose order must match the bound CLR
        ' method.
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
