''' <summary>
''' Describes the CLR stored procedure SPTipoProblema2Elimina, whose parameters carry an
''' organization SID, a level-1 problem SID and a level-2 problem SID, and builds its scripts. The
''' constructor sets kind, name and creation version on ElementoDatabaseGenerico.
''' ScriptServicePack_3_5_0 puts a CREATE PROCEDURE header in front of the parameter and binding
''' text from ScriptCreazioneParametri_3_5_0. ScriptGrant returns the permissions.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema2Elimina"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Execute goes to SupervisoriLanleRix only, as it does for the level-2 create and add
    ''' procedures.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' SQL Server binds these parameters to the CLR method by position, not by name. Count,
        ' order and types must match the method in LanleRixDatabase, and OUTPUT parameters
        ' need by-reference parameters there.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @SIDTipoProblema2 [uniqueidentifier]" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The result has six parameters followed by WITH EXECUTE AS OWNER, so the CLR code runs under
    ''' the owner's permissions rather than the caller's.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function
End Class
