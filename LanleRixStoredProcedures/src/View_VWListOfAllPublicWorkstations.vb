''' <summary>
''' Describes a view that returns only the rows of Postazioni flagged with SwPublic = 1. It adds
''' icon, description and image columns computed by scalar functions from each row's organization
''' and workstation keys. The constructor sets the kind, the name and creation version 3.5.0,
''' matching the _3_5_0 suffix of the script methods. ScriptServicePack_3_5_0 prepends the CREATE
''' VIEW header to the body from ScriptCreazioneParametri_3_5_0. ScriptGrant gives view definition
''' and select to the UtentiPublic role.
''' </summary>
Public Class View_VWListOfAllPublicWorkstations
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllPublicWorkstations"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Both statements target the same object and the same role, and they are separated only by a
    ''' carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr _
                        & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' The filter keeps a row only when SwPublic equals exactly 1; rows holding 0 or NULL there are
    ''' excluded, since NULL = 1 is not true. SwPublic stays in the select list, so every returned
    ''' row shows 1 in that column. The function columns are computed per returned row from its
    ''' SIDOrganizzazione and SIDPostazione.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" _
             & " select SIDOrganizzazione," _
             & "   SIDArea," _
             & "   SIDSito," _
             & "   SIDBuilding," _
             & "   SIDPiano," _
             & "   SIDRoom," _
             & "   SIDPostazione," _
             & "   SwPublic," _
             & "   SIDTipoPostazione," _
             & "   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazione) as WorkstationIcon," _
             & "   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazione) as WorkstationDescription," _
             & "   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazione) as WorkstationImage," _
             & "   MatricolaAziendale," _
             & "   Prefisso," _
             & "   DescrizionePostazione," _
             & "   Ruolo," _
             & "   SIDUtenteDominioAssociato," _
             & "   ImmagineUtente," _
             & "   Telefono," _
             & "   Telefono2," _
             & "   TelefonoMobile," _
             & "   TelefonoFax," _
             & "   TelefonoAbitazione," _
             & "   TelefonoAbitazione2," _
             & "   EMail," _
             & "   Dipartimento," _
             & "   NotePostazione," _
             & "   SIDCentroCosto," _
             & "   SIDCentroSubCosto," _
             & "   SIDCentroSubSubCosto," _
             & "   AttivaAssistenza," _
             & "   AttivaAggiornamentoAutomatico," _
             & "   DataUltimoAggiornamentoAutomatico," _
             & "   SIDPostazioneManager," _
             & "   SIDFornitoreSupporto," _
             & "   SIDContratto," _
             & "   SIDPriorità," _
             & "   SIDCopertura," _
             & "   SIDTipoGruppoSupporto1," _
             & "   SIDTipoGruppoSupporto2," _
             & "   SIDGruppoSupporto," _
             & "   SIDFlag1Postazione," _
             & "   NoteFlag1Postazione," _
             & "   SIDFlag2Postazione," _
             & "   NoteFlag2Postazione," _
             & "   SIDFlag3Postazione," _
             & "   NoteFlag3Postazione," _
             & "   SIDOperatoreModifica," _
             & "   DataModifica," _
             & "   UltimoProgressivoModifica," _
             & "   SIDOperatoreCreazione," _
             & "   DataCreazione" _
             & " from Postazioni" _
             & " where SwPublic = 1"

    End Function

    ''' <summary>
    ''' Produces " CREATE VIEW [dbo].[VWListOfAllPublicWorkstations] AS select ..."; the body's
    ''' leading space and AS keep the header and the body apart.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


End Class
