' Produces the T-SQL that declares a SQL CLR stored procedure taking organization, contract and
' priority identifiers, a description and minute counts, and the script that grants access to it.
' The constructor sets the object kind, name and creation version on the base class. For each
' schema version one member returns the parameter list with its EXECUTE AS and EXTERNAL NAME
' clauses, and a second member puts CREATE PROCEDURE in front of it. Each list must match, in
' order and type, the signature of the CLR method it binds to.
Imports System.Text

''' <summary>
''' Builds the scripts for the procedure that creates or updates a priority, including its response
''' and fix times in minutes.
''' </summary>
Public Class StoredProcedure_SPPrioritàCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Classe Table"
    ''' <summary>
    ''' The base constructor gets the schema version first, and only then are the three inherited
    ''' fields assigned.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPPrioritàCreaOModifica"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub
#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim objStrBld As New StringBuilder
            ' Carriage return only between the statements. Only supervisors receive execute.
            objStrBld.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr)
            ' The execute statement ends with no separator, so a caller that appends more text
            ' must add its own.
            objStrBld.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]")
            Return objStrBld.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' smallint caps each minute count at 32767, which is 32767 / 1440, or about 22.7 days.
        ScriptCreazioneParametri_2_5_9 = "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDPriorità [uniqueidentifier]," & _
        "   @DescrizionePriorità [nvarchar](4000)," & _
        "   @MinutiResponse [smallint]," & _
        "   @MinutiFix [smallint]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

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
        "   @SIDPriorità [uniqueidentifier]," & _
        "   @DescrizionePriorità [nvarchar](4000)," & _
        "   @MinutiResponse [smallint]," & _
        "   @MinutiFix [smallint]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Gives the same CREATE statement as the 2.5.9 member.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' 3.5.0 inserts @SwDisabled before @MinutiResponse and @MinutiStartProcessing between
        ' @MinutiResponse and @MinutiFix. @MinutiFix therefore moves from eighth to twelfth place.
        ScriptCreazioneParametri_3_5_0 = "   @Ritorno [int] OUTPUT," & _
        "   @StringaErrore [nvarchar](4000) OUTPUT," & _
        "   @SwTestaDirittiEsecuzione [bit]," & _
        "   @SIDOrganizzazione [uniqueidentifier]," & _
        "   @SIDFornitore [uniqueidentifier]," & _
        "   @SIDContratto [uniqueidentifier]," & _
        "   @SIDPriorità [uniqueidentifier]," & _
        "   @DescrizionePriorità [nvarchar](4000)," & _
        "   @SwDisabled [bit]," & _
        "   @MinutiResponse [smallint]," & _
        "   @MinutiStartProcessing [smallint]," & _
        "   @MinutiFix [smallint]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Only the parameter list differs from earlier versions. The CREATE prefix is the same text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
               ScriptCreazioneParametri_3_5_0()
    End Function

End Class
