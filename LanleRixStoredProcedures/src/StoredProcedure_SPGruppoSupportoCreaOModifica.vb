''' <summary>
''' Builds the deployment scripts for the CLR procedure SPGruppoSupportoCreaOModifica, which was
''' created in 2.5.0. Its parameter list grows from version to version. There are 4 parameters in
''' 2.5.9 and 3.0.0, 7 in 3.0.1 and 12 in 3.5.0. Each ServicePack method wraps its own version's
''' parameter clause in a CREATE PROCEDURE header for [dbo]. ScriptGrant grants the definition to
''' public users and execution to supervisors.
''' </summary>
Public Class StoredProcedure_SPGruppoSupportoCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPGruppoSupportoCreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            ' vbCr alone separates the two grants, so the result is two statements on separate
            ' lines of a single string.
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
               "   @SIDGruppoSupporto [uniqueidentifier]," &
               "   @DescrizioneGruppoSupporto [nvarchar](4000)" &
               " WITH EXECUTE AS OWNER" &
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
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDGruppoSupporto [uniqueidentifier]," &
               "   @DescrizioneGruppoSupporto [nvarchar](4000)" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region "3.0.1"

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Return "   @Ritorno [int] OUTPUT," &
               "   @StringaErrore [nvarchar](4000) OUTPUT," &
               "   @SIDOrganizzazione [uniqueidentifier]," &
               "   @SIDGruppoSupporto [uniqueidentifier]," &
               "   @DescrizioneGruppoSupporto [nvarchar](4000)," &
               "   @EMailGruppoSupporto [nvarchar](4000)," &
               "   @NoteGruppoSupporto [nvarchar](max)" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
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
               "   @SIDGruppoSupporto [uniqueidentifier]," &
               "   @DescrizioneGruppoSupporto [nvarchar](4000)," &
               "   @SwDisabled [bit]," &
               "   @EMailGruppoSupporto [nvarchar](4000)," &
               "   @TelefonoGruppoSupporto [nvarchar](4000)," &
               "   @NoteGruppoSupporto [nvarchar](max)" &
               " WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Only the 3.5.0 clause changes what this returns; the header is the same for every version.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

#End Region

End Class
