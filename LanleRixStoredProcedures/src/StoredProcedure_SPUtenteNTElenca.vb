''' <summary>
''' Produces scripts for the parameterless CLR procedure SPUtenteNTElenca, created in 2.5.0.
''' Versions 2.5.9, 3.0.0 and 3.5.0 return the same clause. That clause runs the procedure as the
''' caller, not the owner, and binds it to the CLR method named after the object. Permissions follow
''' the shared pattern: view definition for public users, execute for supervisors.
''' </summary>
Public Class StoredProcedure_SPUtenteNTElenca
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPUtenteNTElenca"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            ' The grants are split by vbCr, so the string holds two separate statements.
            s = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return s
        End Get
    End Property

#Region "Creazione Parametri nelle varie versioni"

#Region "2.5.9"

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' With no parameters, the clause starts at " WITH". EXECUTE AS CALLER keeps the caller's
        ' security context while the CLR code runs.
        Return " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Produces " CREATE PROCEDURE [dbo].[SPUtenteNTElenca] WITH EXECUTE AS CALLER AS EXTERNAL NAME
    ''' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPUtenteNTElenca]".
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region "3.0.0"
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function
#End Region

#Region "3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " WITH EXECUTE AS CALLER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
#End Region

#End Region


End Class
