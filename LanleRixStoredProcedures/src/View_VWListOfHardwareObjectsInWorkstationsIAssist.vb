''' <summary>
''' Describes a view with the same columns as the full hardware list, keeping only the Hardware rows
''' for which dbo.FNIsAnHardwareObjectInAWorkstationIAssist returns 1. The function receives the
''' row's organization and hardware keys. The constructor records the kind, the name and creation
''' version 3.5.0, matching the _3_5_0 suffix of the script methods. ScriptServicePack_3_5_0
''' prepends the CREATE VIEW header to the body returned by ScriptCreazioneParametri_3_5_0.
''' ScriptGrant grants view definition and select on the view to UtentiPublic.
''' </summary>
Public Class View_VWListOfHardwareObjectsInWorkstationsIAssist
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "VWListOfHardwareObjectsInWorkstationsIAssist"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Select goes to UtentiPublic here, whereas View_VWListOfAllHardwareObjects, with the same
    ''' columns and no filter, grants select only to four named roles. The two statements are
    ''' separated by a carriage return.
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
    ''' The column list is identical to the one in View_VWListOfAllHardwareObjects; only the where
    ''' clause differs. The filter calls the function once per Hardware row with that row's
    ''' SIDOrganizzazione and SIDHardware and keeps the row only when the result is 1. A result of
    ''' 0, any other value or NULL drops it.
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
             & " from Hardware" _
             & " where dbo.FNIsAnHardwareObjectInAWorkstationIAssist(SIDOrganizzazione, SIDHardware) = 1"

    End Function

    ''' <summary>
    ''' Appends the body to " CREATE VIEW [dbo].[VWListOfHardwareObjectsInWorkstationsIAssist]". The
    ''' filter function and the FN functions in the column list must already exist in dbo when this
    ''' statement runs, or SQL Server rejects the view creation.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


End Class
