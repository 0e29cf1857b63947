''' <summary>
''' Generates the CREATE VIEW script and grants for a view of public enterprise service documents,
''' restricted by dbo.FNIsAnEnterpriseServiceImConnectedWith. Construction sets the kind, the name
''' and version 3.5.0. ScriptServicePack_3_5_0 puts the CREATE VIEW header before the select from
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class View_VWListOfEnterpriseServicesImConnectedWithPublicDocuments
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesImConnectedWithPublicDocuments"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' UtentiPublic receives select as well as view definition. By contrast,
            ' VWListOfAllEnterpriseServicesPublicDocuments, which reads the same table, grants
            ' select only to four roles.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' A row passes only when the function returns exactly 1 for the row's organization and
        ' enterprise service keys, so NULL or any other result excludes it. The function is called
        ' once per row and must exist when CREATE VIEW runs.
        Stringa = " AS" & _
                  " select SIDOrganizzazione, " & _
                  "   SIDGruppoDiServizi," & _
                  "   SIDServizioEnterprise," & _
                  "   SIDDocumento," & _
                  "   Nomedocumento," & _
                  "   IsLink," & _
                  "   ImageDocumento," & _
                  "   SIDOperatoreModifica," & _
                  "   DataModifica" & _
                  " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici" & _
                  " where dbo.FNIsAnEnterpriseServiceImConnectedWith(SIDOrganizzazione, SIDServizioEnterprise) = 1"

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
