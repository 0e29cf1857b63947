Public Class StoredProcedure_SPTipoGruppoSupporto2CreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoGruppoSupporto2CreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            ' Public users get view definition and supervisors get execute, with the statements
            ' separated by vbCr.
            s = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return s
        End Get
    End Property

#Region "Creazione Parametri nelle varie versioni"

#Region "3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @SwTestaDirittiEsecuzione [bit]," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
               "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
               "   @DescrizioneTipoGruppoSupporto2 [nvarchar](4000)," &
               "   @SwDisabled [bit]," &
               "   @NoteTipoGruppoSupporto2 [nvarchar](max)" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The output starts with " CREATE PROCEDURE [dbo].[SPTipoGruppoSupporto2CreaOModifica]".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

#End Region

End Class
