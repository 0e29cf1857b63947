Public Class StoredProcedure_SPHardwareServizioElimina
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPHardwareServizioElimina"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Grants view definition to public users and execute to supervisors and operators,
            ' with the two statements separated by vbCr.
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @ServiceName [nvarchar](50) comes last, so it carries no comma before WITH EXECUTE AS
        ' OWNER, which runs the CLR code under the owner's security context.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]," &
            "   @ServiceName [nvarchar](50)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
