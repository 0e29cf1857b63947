''' <summary>
''' Describes the CLR stored procedure SPTipoProblema1CreaOModifica and builds its scripts. The
''' constructor passes the schema version to ElementoDatabaseGenerico and sets kind, name and
''' creation version. ScriptServicePack_3_5_0 reuses ScriptCreazioneParametri_3_5_0 as the rest of
''' its CREATE PROCEDURE statement, so the long parameter list is written once. ScriptGrant returns
''' the permissions as separate text. There is no T-SQL body: the work is done by a method in the
''' LanleRixDatabase assembly.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1CreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema1CreaOModifica"
        ' The creation version 3.5.0 matches the _3_5_0 suffix of the script overrides below.
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            ' View definition goes to UtentiPublic, but execute goes only to
            ' SupervisoriLanleRix. This script gives execute to no other role.
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @SwTestaDirittiEsecuzione, like every parameter here, has no default, so each caller
        ' must pass a value for it explicitly.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @DescrizioneTipoProblema1 [nvarchar](4000)," & _
                "   @SwDisabled [bit]," & _
                "   @SwUtilizzabileSenzaFornitoreEContratto [bit]," & _
                "   @SwUtilizzabileConFornitoreEContratto [bit]," & _
                "   @SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto [bit]," & _
                "   @SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione [bit]," & _
                "   @SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura [bit]," & _
                "   @SwIlTicketRichiedeApprovazioneEsplicita [bit]," & _
                "   @SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione [bit]," & _
                "   @SwAutorizzatoPerServiziEnterprise [bit]," & _
                "   @SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers [bit]," & _
                "   @SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService [bit]," & _
                "   @SwAutorizzatoPerPostazioni [bit]," & _
                "   @SwAutorizzatoPerPostazioniOggettiHardwareContenuti [bit]," & _
                "   @SwAutorizzatoPerPostazioniConsentiAperturaAllUsers [bit]," & _
                "   @SwAutorizzatoPerPostazioniConsentiAperturaSelfService [bit]," & _
                "   @SwAutorizzatoPerOggettiHardware [bit]," & _
                "   @SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers [bit]," & _
                "   @SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService [bit]," & _
                "   @NoteTipoProblema1 [nvarchar](max)" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Running this CREATE where the procedure already exists makes SQL Server raise an error,
    ''' because nothing here drops the procedure first.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function
End Class
