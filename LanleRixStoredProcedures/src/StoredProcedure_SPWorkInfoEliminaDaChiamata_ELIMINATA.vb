''' <summary>
''' Declares the CLR-backed stored procedure SPWorkInfoEliminaDaChiamata, with creation version
''' 3.0.2 and elimination version 3.5.0 set in inherited fields. ScriptServicePack_3_0_2 builds its
''' CREATE PROCEDURE text from the fixed header and ScriptCreazioneParametri_3_0_2. ScriptGrant
''' returns view definition for UtentiPublic and execute for SupervisoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPWorkInfoEliminaDaChiamata_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' !!! ATTENZIONE: Modificare in accordo.... !!!
        ' ElementoPrincipale ==> Sub New
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPWorkInfoEliminaDaChiamata"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim TestoScript As String
            TestoScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & Chr(13)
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
        ' There are four inputs after the OUTPUT pair. They match the first four inputs of
        ' SPWorkInfoAggiungiOModificaInChiamataPropria and stop at @DataCreazione, with no
        ' trailing comma.
        Script = Script & "   @DataCreazione [datetime]"
        Script = Script & " WITH EXECUTE AS OWNER"
        Script = Script & " AS"
        Script = Script & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        ' The header ends at the closing bracket; the parameter text supplies its own leading
        ' spaces.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function

End Class
