''' <summary>
''' Describes a view over every row of Hardware with no join or filter. It adds icon, description
''' and image columns computed by scalar functions for the hardware object and for its workstation.
''' The constructor sets the kind, the name and creation version 3.5.0, which matches the _3_5_0
''' suffix of the two script methods. ScriptCreazioneParametri_3_5_0 yields the body from AS onward,
''' and ScriptServicePack_3_5_0 puts the CREATE VIEW header in front of it. ScriptGrant lists the
''' permissions for the same name.
''' </summary>
Public Class View_VWListOfAllHardwareObjects
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfAllHardwareObjects"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Unlike the other views here, view definition goes to UtentiPublic but select goes only to
    ''' the four roles named by FunzioniComuni35 properties. Those roles are listed comma-separated
    ''' in a single grant, and the two statements are separated by a carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr _
                        & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.TeamLeadersLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Each function call receives SIDOrganizzazione together with the hardware or workstation key
    ''' of the same row, so every computed column depends only on that row's keys. With no where
    ''' clause and no joins, each Hardware row appears exactly once, including rows whose lookup
    ''' references would fail an inner join in the per-login view. Columns such as PasswordBIOS and
    ''' PIN are returned as stored.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return " AS" _
             & " select SIDOrganizzazione, " _
             & "   SIDHardware," _
             & "   dbo.FNHardwareObjectIcon(SIDOrganizzazione, SIDHardware) as HardwareObjectIcon," _
             & "   dbo.FNHardwareObjectDescription(SIDOrganizzazione, SIDHardware) as HardwareObjectDescription," _
             & "   SIDPostazione," _
             & "   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazione) as WorkstationIcon," _
             & "   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazione) as WorkstationDescription," _
             & "   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazione) as WorkstationImage," _
             & "   SIDTipoHardware," _
             & "   SIDProduttoreHardware," _
             & "   SIDModelloHardware," _
             & "   EreditaProprietarioDaPostazione," _
             & "   EreditaCentriCostoDaProprietario," _
             & "   SIDPostazioneProprietario," _
             & "   SIDCentroCosto," _
             & "   SIDCentroSubCosto," _
             & "   SIDCentroSubSubCosto," _
             & "   SIDFornitoreSupporto," _
             & "   SIDContratto," _
             & "   SIDPriorità," _
             & "   SIDCopertura," _
             & "   SIDTipoGruppoSupporto1," _
             & "   SIDTipoGruppoSupporto2," _
             & "   SIDGruppoSupporto," _
             & "   SIDFornitoreAcquisto," _
             & "   NumeroBolla," _
             & "   DataBolla," _
             & "   DataDecorrenzaGaranzia," _
             & "   DurataGaranziaMesi," _
             & "   DescrizioneHardware," _
             & "   DataUltimoAggiornamentoAutomatico," _
             & "   AttivaAssistenza," _
             & "   AttivaAggiornamentoAutomatico," _
             & "   DominioWorkgroup," _
             & "   NomeNetBIOS," _
             & "   DataUltimaLogin," _
             & "   LoginUtente," _
             & "   NomeUtente," _
             & "   NomeSistemaOperativo," _
             & "   VersioneSistemaOperativo," _
             & "   ServicePackSistemaOperativo," _
             & "   LinguaSistemaOperativo," _
             & "   RAM," _
             & "   TipoCPU," _
             & "   NumeroCPU," _
             & "   NumeroCore," _
             & "   NumeroVCPU," _
             & "   VelocitàCPU," _
             & "   Matricola," _
             & "   MatricolaRilevata," _
             & "   SerialNumber," _
             & "   SerialNumberRilevato," _
             & "   SerialNumber2," _
             & "   UUID," _
             & "   UUIDRilevato," _
             & "   Note," _
             & "   VersioneBIOS," _
             & "   DataBIOS," _
             & "   PasswordBIOS," _
             & "   DescrizioneProduttoreRilevata," _
             & "   DescrizioneModelloRilevata," _
             & "   SIDFlag1Hardware," _
             & "   NoteFlag1Hardware," _
             & "   SIDFlag2Hardware," _
             & "   NoteFlag2Hardware," _
             & "   SIDFlag3Hardware," _
             & "   NoteFlag3Hardware," _
             & "   IMEI," _
             & "   IMEI2," _
             & "   PUK," _
             & "   PIN," _
             & "   MSISDN," _
             & "   SIDOperatoreModifica," _
             & "   DataModifica," _
             & "   UltimoProgressivoModifica," _
             & "   SIDOperatoreCreazione," _
             & "   DataCreazione" _
             & " from Hardware"

    End Function

    ''' <summary>
    ''' Concatenates the header with the body into one CREATE VIEW statement.
    ''' View_VWListOfHardwareObjectsInWorkstationsIAssist selects the same columns from Hardware and
    ''' only adds a filter.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


End Class
