''' <summary>
''' Generates the T-SQL that creates and grants a CLR stored procedure from schema 3.5.0 with nine
''' parameters: two OUTPUT results, a bit flag, two uniqueidentifier keys and four service strings.
''' ScriptServicePack_3_5_0 prefixes CREATE PROCEDURE to the block from
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPHardwareServizioAggiuntaManuale
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPHardwareServizioAggiuntaManuale"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Operators share execute rights with supervisors for this procedure.
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The string sizes (50 for @ServiceName and @StartMode, 150 for @DisplayName and
        ' @StartName) are the limits the CLR method receives, and the order must match its
        ' signature.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]," &
            "   @ServiceName [nvarchar](50)," &
            "   @DisplayName [nvarchar](150)," &
            "   @StartMode [nvarchar](50)," &
            "   @StartName [nvarchar](150)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The CREATE header and parameters form one statement, and the grants are produced
        ' separately by ScriptGrant.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
