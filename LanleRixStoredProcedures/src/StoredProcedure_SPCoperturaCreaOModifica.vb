' Produces the T-SQL that declares a SQL CLR stored procedure taking organization, contract and
' coverage identifiers plus a description, and the script that grants access to it. The
' constructor fixes the object kind, name and creation version. For each of the schema versions
' 2.5.9, 3.0.0 and 3.5.0, one member returns the parameter list with its binding clauses, and a
' second member prepends CREATE PROCEDURE to that list. The grant script is built apart from the
' version members.
Imports System.Text

Public Class StoredProcedure_SPCoperturaCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Classe Table"
    ''' <summary>
    ''' The base constructor receives the schema version before the inherited kind, name and
    ''' creation version are assigned.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPCoperturaCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub
#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim objStrBld As New StringBuilder
            ' Execute rights go to supervisors only. The two statements are separated by a
            ' carriage return.
            objStrBld.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr)
            ' No separator follows this last statement.
            objStrBld.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]")
            Return objStrBld.ToString
        End Get
    End Property

    ''' <summary>
    ''' WITH EXECUTE AS OWNER makes the procedure run in the security context of its owner, not the
    ''' caller. OUTPUT marks the first two parameters as values the CLR method passes back.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' 4000 is the largest fixed length nvarchar allows, so @DescrizioneCopertura cannot be
        ' declared longer without max.
        ScriptCreazioneParametri_2_5_9 = "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]," & _
        "   @DescrizioneCopertura [nvarchar](4000)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' NomeOggetto appears both after CREATE PROCEDURE and as the method part of EXTERNAL NAME, so
    ''' the SQL procedure and the CLR method share one name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' This text is the same as the 2.5.9 list.
        ScriptCreazioneParametri_3_0_0 = "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]," & _
        "   @DescrizioneCopertura [nvarchar](4000)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Gives the same statement as the 2.5.9 member.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' 3.5.0 adds @SwTestaDirittiEsecuzione third, @SIDFornitore after the organization, and
        ' @SwDisabled last. The CLR method must take the new flag at the end.
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDFornitore [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDCopertura [uniqueidentifier]," & _
        "   @DescrizioneCopertura [nvarchar](4000)," & _
        "   @SwDisabled [bit]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Only the parameter list changed. The CREATE prefix is the same.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_5_0()
    End Function

End Class
