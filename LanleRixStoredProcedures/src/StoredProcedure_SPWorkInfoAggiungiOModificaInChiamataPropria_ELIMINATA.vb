''' <summary>
''' Declares the CLR-backed stored procedure SPWorkInfoAggiungiOModificaInChiamataPropria, with
''' creation version 3.0.2 and elimination version 3.5.0 set in inherited fields. Its only script
''' step, ScriptServicePack_3_0_2, returns the CREATE PROCEDURE header followed by
''' ScriptCreazioneParametri_3_0_2. That text lists the parameters and binds the procedure to the
''' CLR method of the same name, while ScriptGrant returns the permissions.
''' </summary>
Public Class StoredProcedure_SPWorkInfoAggiungiOModificaInChiamataPropria_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPWorkInfoAggiungiOModificaInChiamataPropria"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
            ' Execute is granted only to SupervisoriLanleRix.
            TestoScript = TestoScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return TestoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Script As String
        Script = "   @Ritorno [int] OUTPUT,"
        Script = Script & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        Script = Script & "   @SIDOrganizzazione [uniqueidentifier],"
        Script = Script & "   @AnnoRiferimento [smallint],"
        Script = Script & "   @NumeroChiamata [int],"
        ' Here @AnnoRiferimento, @NumeroChiamata and @DataCreazione come before the SID inputs.
        ' Later procedures such as SPChiamataMiaRimuoviWorkinfo also take @SIDTipoChiamata, which
        ' this 3.0.2 signature lacks.
        Script = Script & "   @DataCreazione [datetime],"
        Script = Script & "   @SIDGruppoSupporto [uniqueidentifier],"
        Script = Script & "   @SIDOperatoreCreazioneWorkInfo [uniqueidentifier],"
        Script = Script & "   @SIDTipoWorkInfo [uniqueidentifier],"
        ' @TestoWorkInfo is nvarchar(MAX), so it accepts text longer than the 4000-character limit
        ' of the nvarchar(4000) parameters.
        Script = Script & "   @TestoWorkInfo [nvarchar](MAX)"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function

End Class
