''' <summary>
''' Describes SPHardwareDriverClassElimina, created at 2.5.0 with no drop version. Its parameter
''' list changes at 3.0.3 and again at 3.5.0.
''' </summary>
Public Class StoredProcedure_SPHardwareDriverClassElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The constructor sets the object kind, the database name and the creation version. The schema
    ''' version passed in goes straight to the base class.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareDriverClassElimina"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String
            ' Chr(13) ends the view-definition grant so the execute grant starts on its own line.
            ' The last statement carries no terminator.
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            ' Execute goes to supervisors, operators and call-center users, which is wider than
            ' for the CreaOModifica entry.
            TestoScript = TestoScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
            Return TestoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @DriverClass [nvarchar](4000)"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        ' EXTERNAL NAME binds the procedure to the same-named CLR method in class
        ' LanleRix.Database.StoredProcedures of assembly LanleRixDatabase. SQL Server matches the
        ' declared parameters to that method by position and type, so their order and types must
        ' follow its signature.
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Builds the whole CREATE statement by putting the header in front of the 2.5.9 parameter
        ' list. It holds no grants; those come only from ScriptGrant.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

    ''' <summary>
    ''' Identical to the 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @DriverClass [nvarchar](4000)"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script = Script & "   @DriverClass [nvarchar](4000)"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script = Script & "   @SwTestaDirittiEsecuzione [bit],"
        Script = Script & "   @DriverClass [nvarchar](4000)"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    ''' <summary>
    ''' Each version's CREATE pairs with the parameter list of the same version. Mixing them would
    ''' bind to a different CLR signature.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

End Class
