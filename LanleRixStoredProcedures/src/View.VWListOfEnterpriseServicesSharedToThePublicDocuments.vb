''' <summary>
''' Generates the CREATE VIEW script and grants for a view of enterprise service documents from
''' SEGruppiDiServiziServiziEnterpriseDocumenti. A document is kept only when
''' dbo.FNIsAPublicEnterpriseService returns 1 for its owning service. The constructor sets the
''' kind, the name and version 3.5.0. ScriptServicePack_3_5_0 prefixes the CREATE VIEW header to the
''' text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class View_VWListOfEnterpriseServicesSharedToThePublicDocuments
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfEnterpriseServicesSharedToThePublicDocuments"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' UtentiPublic receives select too, so the view's filter, not the grant, decides which
            ' documents are exposed.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The source is the general documents table, not
        ' SEGruppiDiServiziServiziEnterpriseDocumentiPubblici. The test is made on the service, so
        ' every document of a service for which the function returns 1 appears in the view.
        Dim Stringa As String
        ' Rows are kept only where dbo.FNIsAPublicEnterpriseService returns exactly 1 for the row's
        ' organization and enterprise service keys. NULL or any other result drops the row. The
        ' columns match the other document views.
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
                  " from SEGruppiDiServiziServiziEnterpriseDocumenti" & _
                  " where dbo.FNIsAPublicEnterpriseService(SIDOrganizzazione, SIDServizioEnterprise) = 1"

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
