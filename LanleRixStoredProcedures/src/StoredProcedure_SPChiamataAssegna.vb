''' <summary>
''' Holds the scripts for one CLR-backed stored procedure across schema versions 2.5.9, 3.0.0 and
''' 3.5.0. Each version has its own pair of overrides, in which ScriptServicePack_X puts the CREATE
''' PROCEDURE header in front of the text from the matching ScriptCreazioneParametri_X. A change to
''' one version's parameters therefore belongs in that version's pair alone. All three versions
''' share the single ScriptGrant, and every script uses NomeOggetto for both the procedure name and
''' the EXTERNAL NAME method.
''' </summary>
Public Class StoredProcedure_SPChiamataAssegna
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataAssegna"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' View definition goes to UtentiPublic and execute only to SupervisoriLanleRix, as two
            ' statements separated by vbCr.
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Testo
        End Get
    End Property


#Region " Versione 2.5.9 "
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Seven parameters, of which @Ritorno and @StringaErrore are OUTPUT.
        ' @SIDOperatoreAssegnato is a uniqueidentifier in this version.
        ScriptCreazioneParametri_2_5_9 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
         "   @SIDGruppoSupporto [uniqueidentifier]," & _
         "   @SIDOperatoreAssegnato [uniqueidentifier]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
#End Region

#Region " Versione 3.0.0 "
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Character for character the same list as ScriptCreazioneParametri_2_5_9, so both
        ' versions create an identical procedure, yet editing one leaves the other unchanged.
        ScriptCreazioneParametri_3_0_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
         "   @SIDGruppoSupporto [uniqueidentifier]," & _
         "   @SIDOperatoreAssegnato [uniqueidentifier]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
#End Region

#Region " Versione 3.5.0 "
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Compared with 3.0.0, this list adds @SwTestaDirittiEsecuzione, @SIDTipoChiamata,
        ' @SIDTipoGruppoSupporto1, @SIDTipoGruppoSupporto2, @TestoWorkinfo and @SwPublic. It also
        ' turns @SIDOperatoreAssegnato from uniqueidentifier into varbinary(85), giving 13
        ' parameters that the CLR method must follow in order and type.
        ScriptCreazioneParametri_3_5_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SwTestaDirittiEsecuzione [bit]," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @SIDTipoChiamata [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
         "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
         "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
         "   @SIDGruppoSupporto [uniqueidentifier]," & _
         "   @SIDOperatoreAssegnato [varbinary](85)," & _
         "   @TestoWorkinfo [nvarchar](MAX)," & _
         "   @SwPublic [bit]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result begins " CREATE PROCEDURE [dbo].[SPChiamataAssegna]   @Ritorno [int] OUTPUT,"
        ' and continues on the same line.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region
End Class
