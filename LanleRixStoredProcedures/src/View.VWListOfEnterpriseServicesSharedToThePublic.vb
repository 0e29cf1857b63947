''' <summary>
''' Generates the CREATE VIEW script and grants for a view of enterprise services whose SwPublic
''' column equals 1. The select list is the same as in VWListOfAllEnterpriseServices, with the owner
''' icon, description and image computed per row; only the WHERE clause is added. The constructor
''' sets the kind, the name and version 3.5.0, and ScriptServicePack_3_5_0 joins the header and the
''' tail.
''' </summary>
Public Class View_VWListOfEnterpriseServicesSharedToThePublic
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesSharedToThePublic"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Both view definition and select go to UtentiPublic, whereas the unfiltered
            ' VWListOfAllEnterpriseServices limits select to four LanleRix roles.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' The filter tests the column directly instead of calling a function. A row with SwPublic
        ' 1 is kept, and 0 or NULL excludes it, because NULL = 1 is not true in SQL. Changing this
        ' condition does not affect the matching documents view, which filters through
        ' dbo.FNIsAPublicEnterpriseService instead.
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
                  " where SwPublic = 1"

        Return Stringa
    End Function

    ''' <summary>
    ''' The result reads " CREATE VIEW [dbo].[VWListOfEnterpriseServicesSharedToThePublic] AS select
    ''' ... where SwPublic = 1", assuming NomeOggetto carries the name set in the constructor.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String
        Stringa = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_5_0
        Return Stringa
    End Function

#End Region

End Class
