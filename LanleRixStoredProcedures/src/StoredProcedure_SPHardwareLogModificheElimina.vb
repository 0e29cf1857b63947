Public Class StoredProcedure_SPHardwareLogModificheElimina
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPHardwareLogModificheElimina"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 0, 1)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Only view definition is granted here, with a trailing vbCr, so this script issues no
            ' execute permission on the procedure.
            Return "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ' The two OUTPUT parameters come first, and the last parameter has no trailing comma so
        ' that WITH follows it directly.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_1() As String
        ' The result starts " CREATE PROCEDURE [dbo].[SPHardwareLogModificheElimina]   @Ritorno
        ' [int] OUTPUT," because the parameter text supplies its own leading spaces.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Same header as the 3.0.1 variant; only the appended parameter block changes between
        ' versions.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
