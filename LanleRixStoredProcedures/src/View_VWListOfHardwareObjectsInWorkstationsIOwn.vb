''' <summary>
''' Defines the SQL Server view VWListOfHardwareObjectsInWorkstationsIOwn as a database object that
''' produces its own scripts. The constructor records the object kind, the name and 3.5.0 as the
''' version that creates it. ScriptServicePack_3_5_0 puts a CREATE VIEW header in front of the body
''' from ScriptCreazioneParametri_3_5_0, and ScriptGrant returns the permission statements for the
''' same name. The view returns rows of the Hardware table with computed icon, description and image
''' columns for each hardware object and its workstation, keeping only the rows that the ownership
''' function accepts.
''' </summary>
Public Class View_VWListOfHardwareObjectsInWorkstationsIOwn
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.VIEW
        NomeOggetto_inherited = "VWListOfHardwareObjectsInWorkstationsIOwn"
        ' Version 3.5.0 is the schema version in which the view is first created, matching the
        ' 3_5_0 suffix of the script methods below.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub
#End Region

#Region "Grant"
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Sql As String = ""

            ' vbCr starts the second grant on its own line. Both grants name the same principal,
            ' so it gets the right to see the definition and the right to select together.
            ' Brackets quote the schema, object and principal names.
            Sql &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Sql &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Sql
        End Get
    End Property
#End Region

#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Sql As String = ""

        ' Every fragment starts with a space so the joined pieces stay separate tokens. This
        ' leading space also separates AS from the closing bracket that ScriptServicePack_3_5_0
        ' writes before it.
        Sql &= " AS"
        Sql &= " select SIDOrganizzazione, "
        Sql &= "   SIDHardware,"
        ' The scalar functions run once per returned row with that row's organization and hardware
        ' keys. The workstation functions below take SIDPostazione from the same row instead.
        Sql &= "   dbo.FNHardwareObjectIcon(SIDOrganizzazione, SIDHardware) as HardwareObjectIcon,"
        Sql &= "   dbo.FNHardwareObjectDescription(SIDOrganizzazione, SIDHardware) as HardwareObjectDescription,"
        Sql &= "   SIDPostazione,"
        Sql &= "   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazione) as WorkstationIcon,"
        Sql &= "   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazione) as WorkstationDescription,"
        Sql &= "   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazione) as WorkstationImage,"
        Sql &= "   SIDTipoHardware,"
        Sql &= "   SIDProduttoreHardware,"
        Sql &= "   SIDModelloHardware,"
        Sql &= "   EreditaProprietarioDaPostazione,"
        Sql &= "   EreditaCentriCostoDaProprietario,"
        Sql &= "   SIDPostazioneProprietario,"
        Sql &= "   SIDCentroCosto,"
        Sql &= "   SIDCentroSubCosto,"
        Sql &= "   SIDCentroSubSubCosto,"
        Sql &= "   SIDFornitoreSupporto,"
        Sql &= "   SIDContratto,"
        Sql &= "   SIDPriorità,"
        Sql &= "   SIDCopertura,"
        Sql &= "   SIDTipoGruppoSupporto1,"
        Sql &= "   SIDTipoGruppoSupporto2,"
        Sql &= "   SIDGruppoSupporto,"
        Sql &= "   SIDFornitoreAcquisto,"
        Sql &= "   NumeroBolla,"
        Sql &= "   DataBolla,"
        Sql &= "   DataDecorrenzaGaranzia,"
        Sql &= "   DurataGaranziaMesi,"
        Sql &= "   DescrizioneHardware,"
        Sql &= "   DataUltimoAggiornamentoAutomatico,"
        Sql &= "   AttivaAssistenza,"
        Sql &= "   AttivaAggiornamentoAutomatico,"
        Sql &= "   DominioWorkgroup,"
        Sql &= "   NomeNetBIOS,"
        Sql &= "   DataUltimaLogin,"
        Sql &= "   LoginUtente,"
        Sql &= "   NomeUtente,"
        Sql &= "   NomeSistemaOperativo,"
        Sql &= "   VersioneSistemaOperativo,"
        Sql &= "   ServicePackSistemaOperativo,"
        Sql &= "   LinguaSistemaOperativo,"
        Sql &= "   RAM,"
        Sql &= "   TipoCPU,"
        Sql &= "   NumeroCPU,"
        Sql &= "   NumeroCore,"
        Sql &= "   NumeroVCPU,"
        Sql &= "   VelocitàCPU,"
        Sql &= "   Matricola,"
        Sql &= "   MatricolaRilevata,"
        Sql &= "   SerialNumber,"
        Sql &= "   SerialNumberRilevato,"
        Sql &= "   SerialNumber2,"
        Sql &= "   UUID,"
        Sql &= "   UUIDRilevato,"
        Sql &= "   Note,"
        Sql &= "   VersioneBIOS,"
        Sql &= "   DataBIOS,"
        Sql &= "   PasswordBIOS,"
        Sql &= "   DescrizioneProduttoreRilevata,"
        Sql &= "   DescrizioneModelloRilevata,"
        Sql &= "   SIDFlag1Hardware,"
        Sql &= "   NoteFlag1Hardware,"
        Sql &= "   SIDFlag2Hardware,"
        Sql &= "   NoteFlag2Hardware,"
        Sql &= "   SIDFlag3Hardware,"
        Sql &= "   NoteFlag3Hardware,"
        Sql &= "   IMEI,"
        Sql &= "   IMEI2,"
        Sql &= "   PUK,"
        Sql &= "   PIN,"
        Sql &= "   MSISDN,"
        Sql &= "   SIDOperatoreModifica,"
        Sql &= "   DataModifica,"
        Sql &= "   UltimoProgressivoModifica,"
        Sql &= "   SIDOperatoreCreazione,"
        ' DataCreazione is the last column and has no trailing comma, so a column added after it
        ' needs a comma appended to this fragment first.
        Sql &= "   DataCreazione"
        Sql &= " from Hardware"
        ' A row is kept only when the function returns exactly 1. A result of 0 or NULL drops the
        ' row, because NULL = 1 is not true in SQL.
        Sql &= " where dbo.FNIsAnHardwareObjectInAWorkstationIOwn(SIDOrganizzazione, SIDHardware) = 1"

        Return Sql

    End Function
#End Region

#Region "Versione 3.x : main"
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' If NomeOggetto gives VWListOfHardwareObjectsInWorkstationsIOwn, the result begins "
        ' CREATE VIEW [dbo].[VWListOfHardwareObjectsInWorkstationsIOwn] AS select
        ' SIDOrganizzazione, ...".
        Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
