''' <summary>
''' Produces the CREATE VIEW script and the grant text for a view that exposes every enterprise
''' service row of SEGruppiDiServiziServiziEnterprise, with no filter. The constructor records the
''' object kind, the name and creation version 3.5.0 in base fields, and only the 3.5.0 script pair
''' is overridden. ScriptServicePack_3_5_0 builds the header from NomeOggetto and appends the AS
''' select text from ScriptCreazioneParametri_3_5_0. ScriptGrant supplies the permission statements
''' separately.
''' </summary>
Public Class View_VWListOfAllEnterpriseServices
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllEnterpriseServices"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            ' UtentiPublic receives only view definition here. Select is limited to
            ' SupervisoriLanleRix, TeamLeadersLanleRix, OperatoriLanleRix and CallCenterLanleRix.
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' The select copies the table's columns by name and adds three computed owner columns.
        ' FNWorkstationIcon, FNWorkstationDescription and FNWorkstationImage are each called once
        ' per row with the organization and owner workstation keys. SQL Server resolves the table
        ' and these functions when CREATE VIEW runs, so they must already exist.
        ' VWListOfEnterpriseServicesIOwn and VWListOfEnterpriseServicesSharedToThePublic use this
        ' same column list and add only a WHERE clause.
        Stringa = " AS" & _
                  " select SIDOrganizzazione, " & _
                  "   SIDGruppoDiServizi," & _
                  "   SIDServizioEnterprise," & _
                  "   TipoIcona," & _
                  "   DescrizioneServizioEnterprise," & _
                  "   SwPublic," & _
                  "   SIDCentroCosto," & _
                  "   SIDCentroSubCosto," & _
                  "   SIDCentroSubSubCosto," & _
                  "   SIDFornitoreSupporto," & _
                  "   SIDContratto," & _
                  "   SIDPriorità," & _
                  "   SIDCopertura," & _
                  "   SIDPostazioneProprietario," & _
                  "   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazioneProprietario) as OwnerIcon," & _
                  "   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazioneProprietario) as OwnerDescription," & _
                  "   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazioneProprietario) as OwnerImage," & _
                  "   AttivaAssistenza," & _
                  "   SIDTipoGruppoSupporto1," & _
                  "   SIDTipoGruppoSupporto2," & _
                  "   SIDGruppoSupporto," & _
                  "   Health," & _
                  "   HealthThreshold," & _
                  "   HealthDescription," & _
                  "   SIDFlag1ServizioEnterprise," & _
                  "   NoteFlag1ServizioEnterprise," & _
                  "   SIDFlag2ServizioEnterprise," & _
                  "   NoteFlag2ServizioEnterprise," & _
                  "   SIDFlag3ServizioEnterprise," & _
                  "   NoteFlag3ServizioEnterprise," & _
                  "   Note," & _
                  "   SIDOperatoreModifica," & _
                  "   DataModifica," & _
                  "   SIDOperatoreCreazione," & _
                  "   DataCreazione" & _
                  " from SEGruppiDiServiziServiziEnterprise"

        Return Stringa
    End Function

    ''' <summary>
    ''' Header and tail are joined with no separator because the tail starts with a space. The
    ''' result is " CREATE VIEW [dbo].[VWListOfAllEnterpriseServices]" followed by " AS select
    ''' SIDOrganizzazione, ...".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String
        Stringa = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_5_0
        Return Stringa
    End Function

#End Region

End Class
