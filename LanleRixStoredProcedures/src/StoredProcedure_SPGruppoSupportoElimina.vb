''' <summary>
''' Produces scripts for the CLR procedure SPGruppoSupportoElimina, created in 2.5.0. Every version
''' passes the organization and group identifiers. Their count and position change across versions:
''' 3 parameters in 2.5.9 and 3.0.0, 4 in 3.0.2, and 7 in 3.5.0. ScriptGrant and the ServicePack
''' methods follow the same pattern as the other procedure classes.
''' </summary>
Public Class StoredProcedure_SPGruppoSupportoElimina
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPGruppoSupportoElimina"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            ' View definition goes to UtentiPublic and execute to SupervisoriLanleRix, separated
            ' by vbCr.
            s = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return s
        End Get
    End Property

#Region "Creazione Parametri nelle varie versioni"

#Region "2.5.9"

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDGruppoSupporto [uniqueidentifier]" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region "3.0.0"

    ''' <summary>
    ''' Same three parameters as 2.5.9, repeated in a separate override.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDGruppoSupporto [uniqueidentifier]" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region "3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDGruppoSupporto [uniqueidentifier]" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function

#End Region

#Region "3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @SwTestaDirittiEsecuzione [bit]," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
               "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
               "   @SIDGruppoSupporto [uniqueidentifier]" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Combines the [dbo] CREATE PROCEDURE header with the 3.5.0 clause; EXECUTE AS OWNER applies
    ''' to the procedure as a whole.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

#End Region

End Class
