Module Elenco_script_upgrade_350_finale
    Public Function ScriptFinale_35SP0_CreaSoftwareProvidersPredefiniti() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_CreaRoomIngressoEUscita() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_EsegueTrasferimentiInizialiPostazioni() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiPostazione() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_AggiungiGUIDAttesaRiaperturaTicketATipiSospensione() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaFornitoriContrattiPredefiniti() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_CambiaValoriPredefinitiTipiProblema1() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiProblema2() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiProblema3() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiProblema1TabelleChild() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiProblema2TabelleChild() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiProblema3TabelleChild() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoProblema() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiGruppoSupporto1() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiGruppoSupporto2() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_CambiaValoriPredefinitiTipiSoluzione1() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiSoluzione2() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaTipiSoluzione3() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoSoluzione() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateChiuseValoriApprovazione() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_TraduciCodiciModificaOggettoHardware() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_TraduciCodiciModificaChiamata() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_Esegui_SP_UpgradeFinale_TraduciToken() As String
        Return ""
    End Function
    Public Function ScriptFinale_35SP0_DisattivaInAggiornamento() As String
        Return ""
    End Function
End Module
