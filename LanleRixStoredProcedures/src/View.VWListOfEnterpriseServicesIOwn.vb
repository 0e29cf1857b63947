''' <summary>
''' Generates the CREATE VIEW script and grants for a view of enterprise services that is filtered
''' row by row through dbo.FNIsAnEnterpriseServiceIOwn. The column list, including the three
''' computed owner columns, is the same as in VWListOfAllEnterpriseServices; only the WHERE clause
''' differs. The constructor sets the kind, the name and version 3.5.0. ScriptServicePack_3_5_0
''' joins the header to the tail from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class View_VWListOfEnterpriseServicesIOwn
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Both view definition and select go to UtentiPublic, whereas the unfiltered
            ' VWListOfAllEnterpriseServices limits select to four roles. Here, which rows are
            ' returned is decided by the WHERE clause rather than by the grant.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' A row is kept only when FNIsAnEnterpriseServiceIOwn returns exactly 1 for its
        ' organization and enterprise service keys; NULL or any other value drops the row. The
        ' function is evaluated per row. It must exist before CREATE VIEW runs, as must the three
        ' workstation functions in the select list.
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
                  " from SEGruppiDiServiziServiziEnterprise" & _
                  " where dbo.FNIsAnEnterpriseServiceIOwn(SIDOrganizzazione, SIDServizioEnterprise) = 1"

        Return Stringa
    End Function

    ''' <summary>
    ''' With NomeOggetto = "VWListOfEnterpriseServicesIOwn", the result begins " CREATE VIEW
    ''' [dbo].[VWListOfEnterpriseServicesIOwn] AS select SIDOrganizzazione, " and ends with the
    ''' WHERE clause from the tail.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String
        Stringa = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_5_0
        Return Stringa
    End Function

#End Region

End Class
