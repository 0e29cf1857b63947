''' <summary>
''' Builds the T-SQL that registers and grants a CLR stored procedure. The constructor sets type,
''' name and creation version on the base. ScriptServicePack_3_5_0 wraps the parameter block from
''' ScriptCreazioneParametri_3_5_0 in a CREATE PROCEDURE header, and ScriptGrant supplies the
''' permissions.
''' </summary>
Public Class StoredProcedure_SPHardwareInterfacciaManualeCreaOModifica
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = Global.LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPHardwareInterfacciaManualeCreaOModifica"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The two grant statements are separated by vbCr alone, not CR+LF, and execute goes
            ' only to the supervisors principal.
            Dim sContenitore As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            sContenitore = sContenitore & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return sContenitore
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Parameter order and SQL types must match the assembly method that EXTERNAL NAME binds
        ' to, which has the same name as NomeOggetto.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]," &
            "   @SIDInterfaccia [uniqueidentifier]," &
            "   @DescrizioneInterfaccia [nvarchar](4000)," &
            "   @MACAddress [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' No space is added after the closing bracket because the parameter text already starts
        ' with spaces.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function
End Class
