''' <summary>
''' Generates the CREATE VIEW script and grants for a view of service groups from SEGruppiDiServizi,
''' filtered through dbo.FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic.
''' Construction sets the kind, the name and version 3.5.0. ScriptServicePack_3_5_0 joins the header
''' to the select text.
''' </summary>
Public Class View_VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select and view definition both go to UtentiPublic. The row filter lives in the
            ' view, not in the grant.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' The group filter goes through a function rather than a column test, unlike
        ' VWListOfEnterpriseServicesSharedToThePublic, which checks SwPublic = 1 directly. A row
        ' stays only when the function returns exactly 1 for its organization and group keys, and
        ' the function must exist before CREATE VIEW runs.
        Stringa = " AS" & _
                  " select SIDOrganizzazione, " & _
                  "   SIDGruppoDiServizi," & _
                  "   DescrizioneGruppoDiServizi," & _
                  "   SIDOperatoreModifica," & _
                  "   DataModifica," & _
                  "   SIDOperatoreCreazione," & _
                  "   DataCreazione" & _
                  " from SEGruppiDiServizi" & _
                  " where dbo.FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic(SIDOrganizzazione, SIDGruppoDiServizi) = 1"

        Return Stringa
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String
        Stringa = " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_5_0
        Return Stringa
    End Function

#End Region

End Class
