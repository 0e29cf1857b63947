''' <summary>
''' Produces scripts for the CLR procedure SPTipoGruppoSupporto2Elimina, which exists from 3.5.0
''' only. It takes six parameters and runs as owner. The single parameter method feeds the
''' ServicePack method, and ScriptGrant grants to the same two roles as the other procedures.
''' </summary>
Public Class StoredProcedure_SPTipoGruppoSupporto2Elimina
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoGruppoSupporto2Elimina"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            ' View definition goes to UtentiPublic and execute to SupervisoriLanleRix, joined by
            ' vbCr.
            s = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return s
        End Get
    End Property

#Region "Creazione Parametri nelle varie versioni"

#Region "3.5.0"

    ''' <summary>
    ''' The keys are organization, then level-1 type, then level-2 type. The level-2 key is last and
    ''' has no trailing comma before " WITH".
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @SwTestaDirittiEsecuzione [bit]," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
               "   @SIDTipoGruppoSupporto2 [uniqueidentifier]" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Puts the CREATE PROCEDURE header for [dbo] in front of the 3.5.0 clause.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

#End Region

End Class
