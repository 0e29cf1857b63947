''' <summary>
''' Generates the CREATE VIEW script for a view over
''' SEGruppiDiServiziServiziEnterpriseDocumentiPubblici, together with its grants. The view selects
''' every row, using the same nine columns as the other document views. Construction fixes the kind,
''' the name and version 3.5.0, and ScriptServicePack_3_5_0 joins the header to the AS select tail.
''' </summary>
Public Class View_VWListOfAllEnterpriseServicesPublicDocuments
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllEnterpriseServicesPublicDocuments"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' SELECT is granted in one comma-separated statement to four principals:
            ' SupervisoriLanleRix, TeamLeadersLanleRix, OperatoriLanleRix and CallCenterLanleRix.
            ' UtentiPublic receives view definition only.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' There is no WHERE clause here. VWListOfEnterpriseServicesImConnectedWithPublicDocuments
        ' reads this same table but keeps only rows for which
        ' FNIsAnEnterpriseServiceImConnectedWith returns 1.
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
                  " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"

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
