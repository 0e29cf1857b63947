''' <summary>
''' Defines the view VWListOfWorkstationsIOwn, which returns the rows of the Postazioni table for
''' which dbo.FNIsAWorkstationIOwn returns 1, adding icon, description and image columns computed
''' for each workstation. The constructor stores the object kind, the name and creation version
''' 3.5.0. ScriptServicePack_3_5_0 prefixes a CREATE VIEW header to the body built by
''' ScriptCreazioneParametri_3_5_0, while ScriptGrant gives the matching permission statements.
''' </summary>
Public Class View_VWListOfWorkstationsIOwn
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfWorkstationsIOwn"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
#End Region

#Region "Grant"
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String = ""

            ' vbCr splits the two grants into separate lines of one string. Both target the same
            ' principal, giving it both visibility of the definition and read access.
            Sql &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Sql &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Sql
        End Get
    End Property
#End Region

#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Sql As String = ""

        ' The string must begin with a space: ScriptServicePack_3_5_0 appends it straight after
        ' the closing bracket of the view name, and the other fragments rely on the same leading
        ' space.
        Sql &= " AS"
        Sql &= " select SIDOrganizzazione,"
        Sql &= "   SIDArea,"
        Sql &= "   SIDSito,"
        Sql &= "   SIDBuilding,"
        Sql &= "   SIDPiano,"
        Sql &= "   SIDRoom,"
        Sql &= "   SIDPostazione,"
        Sql &= "   SwPublic,"
        Sql &= "   SIDTipoPostazione,"
        ' These scalar functions are evaluated for every returned row, passing that row's
        ' SIDOrganizzazione and SIDPostazione.
        Sql &= "   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazione) as WorkstationIcon,"
        Sql &= "   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazione) as WorkstationDescription,"
        Sql &= "   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazione) as WorkstationImage,"
        Sql &= "   MatricolaAziendale,"
        Sql &= "   Prefisso,"
        Sql &= "   DescrizionePostazione,"
        Sql &= "   Ruolo,"
        Sql &= "   SIDUtenteDominioAssociato,"
        Sql &= "   ImmagineUtente,"
        Sql &= "   Telefono,"
        Sql &= "   Telefono2,"
        Sql &= "   TelefonoMobile,"
        Sql &= "   TelefonoFax,"
        Sql &= "   TelefonoAbitazione,"
        Sql &= "   TelefonoAbitazione2,"
        Sql &= "   EMail,"
        Sql &= "   Dipartimento,"
        Sql &= "   NotePostazione,"
        Sql &= "   SIDCentroCosto,"
        Sql &= "   SIDCentroSubCosto,"
        Sql &= "   SIDCentroSubSubCosto,"
        Sql &= "   AttivaAssistenza,"
        Sql &= "   AttivaAggiornamentoAutomatico,"
        Sql &= "   DataUltimoAggiornamentoAutomatico,"

        Sql &= "   SIDPostazioneManager,"

        Sql &= "   SIDFornitoreSupporto,"
        Sql &= "   SIDContratto,"
        Sql &= "   SIDPriorità,"
        Sql &= "   SIDCopertura,"
        Sql &= "   SIDTipoGruppoSupporto1,"
        Sql &= "   SIDTipoGruppoSupporto2,"
        Sql &= "   SIDGruppoSupporto,"

        Sql &= "   SIDFlag1Postazione,"
        Sql &= "   NoteFlag1Postazione,"
        Sql &= "   SIDFlag2Postazione,"
        Sql &= "   NoteFlag2Postazione,"
        Sql &= "   SIDFlag3Postazione,"
        Sql &= "   NoteFlag3Postazione,"
        Sql &= "   SIDOperatoreModifica,"
        Sql &= "   DataModifica,"
        Sql &= "   UltimoProgressivoModifica,"
        Sql &= "   SIDOperatoreCreazione,"
        ' DataCreazione closes the select list with no comma; a new column after it needs a comma
        ' appended here.
        Sql &= "   DataCreazione"
        Sql &= " from Postazioni"
        ' Only a result of exactly 1 keeps a row; 0 or NULL excludes it. This filter is the only
        ' difference from VWListOfWorkstationsIAssist, whose column list is the same.
        Sql &= " where dbo.FNIsAWorkstationIOwn(SIDOrganizzazione, SIDPostazione) = 1"

        Return Sql

    End Function
#End Region

#Region "Versione 3.x : main"
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' If NomeOggetto gives VWListOfWorkstationsIOwn, the output starts " CREATE VIEW
        ' [dbo].[VWListOfWorkstationsIOwn] AS select SIDOrganizzazione, ..." with the body
        ' appended directly.
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
