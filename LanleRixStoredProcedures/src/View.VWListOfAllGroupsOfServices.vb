''' <summary>
''' Generates the CREATE VIEW script and grants for an unfiltered view of SEGruppiDiServizi, which
''' lists each group of services with its description and audit columns. The constructor sets kind
''' VIEW, the name and version 3.5.0. ScriptServicePack_3_5_0 prepends the CREATE VIEW header to the
''' text from ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class View_VWListOfAllGroupsOfServices
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllGroupsOfServices"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' SELECT goes to the four LanleRix roles in a single comma-separated grant, while
            ' UtentiPublic gets view definition only.
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String
        ' The three filtered group views select these same seven columns from SEGruppiDiServizi
        ' and differ only in the function called in their WHERE clause.
        Stringa = " AS" & _
                  " select SIDOrganizzazione, " & _
                  "   SIDGruppoDiServizi," & _
                  "   DescrizioneGruppoDiServizi," & _
                  "   SIDOperatoreModifica," & _
                  "   DataModifica," & _
                  "   SIDOperatoreCreazione," & _
                  "   DataCreazione" & _
                  " from SEGruppiDiServizi"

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
