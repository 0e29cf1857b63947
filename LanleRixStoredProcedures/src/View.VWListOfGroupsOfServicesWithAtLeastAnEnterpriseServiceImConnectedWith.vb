''' <summary>
''' Generates the CREATE VIEW script and grants for a view of service groups from SEGruppiDiServizi,
''' filtered through dbo.FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith. The
''' constructor sets the kind, the name and version 3.5.0. ScriptServicePack_3_5_0 puts the CREATE
''' VIEW header before the tail from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class View_VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' UtentiPublic gets select as well as view definition. Restriction comes from the
            ' WHERE function rather than from a narrower list of grantees.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' Same seven columns as VWListOfAllGroupsOfServices. A group passes only when the function
        ' returns exactly 1 for its organization and group keys, and it is called once per row.
        ' The function must exist when CREATE VIEW runs.
        Stringa = " AS" & _
                  " select SIDOrganizzazione, " & _
                  "   SIDGruppoDiServizi," & _
                  "   DescrizioneGruppoDiServizi," & _
                  "   SIDOperatoreModifica," & _
                  "   DataModifica," & _
                  "   SIDOperatoreCreazione," & _
                  "   DataCreazione" & _
                  " from SEGruppiDiServizi" & _
                  " where dbo.FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith(SIDOrganizzazione, SIDGruppoDiServizi) = 1"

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
