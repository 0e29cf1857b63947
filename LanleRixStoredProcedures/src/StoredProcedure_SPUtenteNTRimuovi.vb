Public Class StoredProcedure_SPUtenteNTRimuovi
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPUtenteNTRimuovi"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            ' Definition is visible to UtentiPublic and execute is limited to SupervisoriLanleRix,
            ' with the two statements separated by vbCr.
            s = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return s
        End Get
    End Property

#Region "Creazione Parametri nelle varie versioni"

#Region "2.5.9"

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @LoginOperatore [nvarchar](4000)" &
               " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region "3.0.0"
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @LoginOperatore [nvarchar](4000)" &
               " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function
#End Region

#Region "3.0.3"
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @LoginOperatore [nvarchar](4000)" &
               " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function
#End Region

#Region "3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @SwTestaDirittiEsecuzione [bit]," &
               "   @LoginOperatore [nvarchar](4000)" &
               " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Combines the [dbo] CREATE PROCEDURE header with the 3.5.0 clause. The leading spaces of both
    ''' parts keep the tokens apart.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
#End Region

#End Region

End Class
