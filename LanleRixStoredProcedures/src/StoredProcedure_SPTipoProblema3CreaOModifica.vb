''' <summary>
''' Scripts the CLR stored procedure SPTipoProblema3CreaOModifica, part of schema 3.5.0. Its
''' signature is by far the longest in the group. The constructor sets the name, kind and creation
''' version on the base element. ScriptServicePack_3_5_0 prefixes CREATE PROCEDURE to the parameter
''' list and EXTERNAL NAME binding from ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies
''' view-definition rights for UtentiPublic and execute rights for SupervisoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3CreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema3CreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            ' Only SupervisoriLanleRix receives execute. Any other role that should call this
            ' procedure must be added to this second statement.
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' After the common header and the three level SIDs come @DescrizioneTipoProblema3, a long
        ' run of Sw [bit] switches and the predefined SID references. The list ends with
        ' @NoteTipoProblema3 as nvarchar(max), the only unbounded text parameter. Every addition,
        ' removal or reordering here must be matched position by position in the assembly method.
        ' @SIDPrioritàPredefinitoAperturaChiamata contains a non-ASCII letter, which T-SQL accepts
        ' in an identifier. The source encoding must keep it intact, or the name will no longer
        ' match.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @SIDTipoProblema2 [uniqueidentifier]," & _
                "   @SIDTipoProblema3 [uniqueidentifier]," & _
                "   @DescrizioneTipoProblema3 [nvarchar](4000)," & _
                "   @SwDisabled [bit]," & _
                "   @SwUtilizzabileSenzaFornitoreEContratto [bit]," & _
                "   @SwUtilizzabileConFornitoreEContratto [bit]," & _
                "   @SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto [bit]," & _
                "   @SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata [bit]," & _
                "   @SIDFornitoreSupportoPredefinitoAperturaChiamata [uniqueidentifier]," & _
                "   @SIDContrattoPredefinitoAperturaChiamata [uniqueidentifier]," & _
                "   @SIDPrioritàPredefinitoAperturaChiamata [uniqueidentifier]," & _
                "   @SIDCoperturaPredefinitoAperturaChiamata [uniqueidentifier]," & _
                "   @SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione [bit]," & _
                "   @SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura [bit]," & _
                "   @SwIlTicketRichiedeApprovazioneEsplicita [bit]," & _
                "   @SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione [bit]," & _
                "   @SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata [bit]," & _
                "   @SIDTipoGruppoSupporto1PredefinitoAperturaChiamata [uniqueidentifier]," & _
                "   @SIDTipoGruppoSupporto2PredefinitoAperturaChiamata [uniqueidentifier]," & _
                "   @SIDGruppoSupportoPredefinitoAperturaChiamata [uniqueidentifier]," & _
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
                "   @NoteTipoProblema3 [nvarchar](max)" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The statement is one unbroken line of text, roughly ' CREATE PROCEDURE
        ' [dbo].[SPTipoProblema3CreaOModifica]   @Ritorno [int] OUTPUT,   @StringaErrore ...'. The
        ' leading spaces inside each fragment are the only whitespace between tokens.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function
End Class
