' Builds the T-SQL definition and grants of one CLR stored procedure for schema versions 2.5.9,
' 3.0.0 and 3.0.3. Besides type, name and creation version, the constructor sets a removal version
' of 3.5.0, and the class has no 3_5_0 script override. Each ScriptServicePack_x prefixes CREATE
' PROCEDURE to ScriptCreazioneParametri_x.
Imports LanleRix.StoredProcedures.BaseDati35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Public Class StoredProcedure_SPGuastoCreaOModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico
    ''' <summary>
    ''' The base constructor gets the schema version first; then the inherited fields record a
    ''' stored procedure that exists from 2.5.0 and is removed at 3.5.0.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPGuastoCreaOModifica"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' The removal version is 3.5.0, and no 3.5.0 parameter list is defined below.
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub
    ''' <summary>
    ''' View definition on the object goes to UtentiPublic; the text is rebuilt on each read.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sTmp As String
            ' vbCr alone separates the GRANT statements, and execute goes only to
            ' SupervisoriLanleRix.
            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sTmp = sTmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return sTmp
        End Get
    End Property
    ''' <summary>
    ''' Four parameters on a single line. EXECUTE AS OWNER uses the owner's security context, and
    ''' EXTERNAL NAME targets the method named like the object in class
    ''' LanleRix.Database.StoredProcedures of assembly LanleRixDatabase.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDGuasto [uniqueidentifier]," & _
               "   @DescrizioneGuasto [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
    ''' <summary>
    ''' This repeats the 2.5.9 list unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDGuasto [uniqueidentifier]," & _
               "   @DescrizioneGuasto [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim sTmp As String
        sTmp = "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDGuasto [uniqueidentifier]," & _
               "   @DescrizioneGuasto [nvarchar](4000)" & _
               " WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return sTmp
    End Function
    ''' <summary>
    ''' This is the last service pack this class scripts; no 3.5.0 counterpart follows.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function
End Class
