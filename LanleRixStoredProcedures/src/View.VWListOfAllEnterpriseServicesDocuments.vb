''' <summary>
''' Generates the CREATE VIEW script and grant text for a view over
''' SEGruppiDiServiziServiziEnterpriseDocumenti that returns each document row of an enterprise
''' service without filtering. The constructor sets the kind, the name and version 3.5.0.
''' ScriptServicePack_3_5_0 puts the CREATE VIEW header in front of the select from
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class View_VWListOfAllEnterpriseServicesDocuments
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllEnterpriseServicesDocuments"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            ' UtentiPublic gets view definition only. Select is limited to SupervisoriLanleRix,
            ' TeamLeadersLanleRix, OperatoriLanleRix and CallCenterLanleRix.
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    ''' <summary>
    ''' Returns nine columns: the organization, service group and enterprise service keys, then the
    ''' document key, name, IsLink flag and image, then the last-modification operator and date. All
    ''' four document views select this same list, so they expose one shape.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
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
                  " from SEGruppiDiServiziServiziEnterpriseDocumenti"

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
