''' <summary>
''' The final steps of the 3.0.3 to 3.5.0 upgrade, in the order ScriptUpgrade_Finale runs them.
''' Each returns the T-SQL text of one step and starts with a space, as the initial steps of
''' Elenco_script_upgrade_350_iniziale do.
''' </summary>
Module Elenco_script_upgrade_350_finale

    Public Function ScriptFinale_35SP0_CreaSoftwareProvidersPredefiniti() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_CreaRoomIngressoEUscita() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_EsegueTrasferimentiInizialiPostazioni() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiPostazione() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_AggiungiGUIDAttesaRiaperturaTicketATipiSospensione() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaFornitoriContrattiPredefiniti() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_CambiaValoriPredefinitiTipiProblema1() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema2() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema3() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema1TabelleChild() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema2TabelleChild() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema3TabelleChild() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoProblema() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiGruppoSupporto1() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiGruppoSupporto2() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_CambiaValoriPredefinitiTipiSoluzione1() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiSoluzione2() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiSoluzione3() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoSoluzione() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateChiuseValoriApprovazione() As String
        ' No part of the program holds the T-SQL of this 3.5.0 data step, and neither the
        ' tables nor the procedures of this library say what it fills in; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_TraduciCodiciModificaOggettoHardware() As String
        ' The hardware log keeps the 3.0 field codes (CodiceCampoModificatoInHardware250); each
        ' becomes the code of the same field that the 3.5 database procedures write
        ' (CodiceCampoModificatoInHardware of LanleRix.Database). One CASE statement, so no row
        ' is translated twice.
        Dim Script As String = " update HardwareLogModificheValori set CodiceCampoModificato = case CodiceCampoModificato"
        Script &= " when 1 then 13"
        Script &= " when 2 then 6"
        Script &= " when 3 then 7"
        Script &= " when 4 then 8"
        Script &= " when 5 then 14"
        Script &= " when 6 then 15"
        Script &= " when 7 then 16"
        Script &= " when 8 then 19"
        Script &= " when 9 then 20"
        Script &= " when 10 then 17"
        Script &= " when 11 then 18"
        Script &= " when 12 then 24"
        Script &= " when 13 then 25"
        Script &= " when 14 then 26"
        Script &= " when 15 then 27"
        Script &= " when 16 then 28"
        Script &= " when 17 then 1"
        Script &= " when 18 then 2"
        Script &= " when 19 then 3"
        Script &= " when 20 then 4"
        Script &= " when 21 then 5"
        Script &= " when 22 then 29"
        Script &= " when 23 then 30"
        Script &= " when 24 then 31"
        Script &= " when 25 then 32"
        Script &= " when 26 then 33"
        Script &= " when 27 then 34"
        Script &= " when 28 then 35"
        Script &= " when 29 then 38"
        Script &= " when 30 then 39"
        Script &= " when 31 then 40"
        Script &= " when 32 then 41"
        Script &= " when 33 then 42"
        Script &= " when 34 then 43"
        Script &= " when 35 then 47"
        Script &= " when 36 then 49"
        Script &= " when 37 then 50"
        Script &= " when 38 then 51"
        Script &= " when 39 then 52"
        Script &= " when 40 then 45"
        Script &= " when 41 then 46"
        Script &= " when 42 then 48"
        Script &= " when 43 then 9"
        Script &= " when 44 then 10"
        Script &= " when 45 then 58"
        Script &= " when 46 then 59"
        Script &= " when 47 then 60"
        Script &= " when 48 then 61"
        Script &= " when 49 then 62"
        Script &= " when 50 then 63"
        Script &= " when 51 then 53"
        Script &= " when 52 then 56"
        Script &= " when 53 then 57"
        Script &= " when 54 then 11"
        Script &= " when 55 then 12"
        Script &= " when 56 then 13"
        Script &= " when 57 then 36"
        Script &= " when 58 then 37"
        Script &= " else CodiceCampoModificato end"
        Return Script
    End Function

    Public Function ScriptFinale_35SP0_TraduciCodiciModificaChiamata() As String
        ' The ticket log keeps the 3.0 field codes (CodiceCampoModificatoInChiamata250), the initial
        ' steps included; each becomes the 3.5 code of the same field
        ' (CodiceCampoModificatoInChiamata350, Guasto and Riparazione now TipoProblema1 and
        ' TipoSoluzione1). One CASE statement, so no row is translated twice.
        Dim Script As String = " update StoricoChiamateLogModificheValori set CodiceCampoModificato = case CodiceCampoModificato"
        Script &= " when 1 then 3"
        Script &= " when 2 then 6"
        Script &= " when 3 then 7"
        Script &= " when 4 then 14"
        Script &= " when 5 then 18"
        Script &= " when 6 then 20"
        Script &= " when 7 then 21"
        Script &= " when 8 then 22"
        Script &= " when 9 then 40"
        Script &= " when 10 then 41"
        Script &= " when 11 then 42"
        Script &= " when 12 then 43"
        Script &= " when 13 then 44"
        Script &= " when 14 then 45"
        Script &= " when 15 then 27"
        Script &= " when 16 then 28"
        Script &= " when 17 then 36"
        Script &= " when 18 then 39"
        Script &= " when 19 then 46"
        Script &= " when 20 then 49"
        Script &= " else CodiceCampoModificato end"
        Return Script
    End Function

    Public Function ScriptFinale_35SP0_Esegui_SP_UpgradeFinale_TraduciToken() As String
        ' Runs SP_UpgradeFinale_TraduciToken (created by 3.5.0 with only its two outputs) in the way
        ' Elenco_script_upgrade_351_finale runs its procedure: uniquely named variables, so the
        ' text can share a batch.
        Dim Suffisso As String = "_SP_UpgradeFinale_TraduciToken"
        Dim Script As String = ""
        Script &= " declare @Ritorno" & Suffisso & " int"
        Script &= " declare @StringaErrore" & Suffisso & " nvarchar(4000)"
        Script &= " set @Ritorno" & Suffisso & " = 0"
        Script &= " set @StringaErrore" & Suffisso & " = ''"
        Script &= " execute dbo.SP_UpgradeFinale_TraduciToken @Ritorno" & Suffisso & " output, @StringaErrore" & Suffisso & " output"
        Return Script
    End Function

    Public Function ScriptFinale_35SP0_DisattivaInAggiornamento() As String
        ' Counterpart of ScriptIniziale_35SP0_AttivaInAggiornamento: the upgrade is over.
        Return " update Configurazione set InAggiornamento = 0"
    End Function

End Module
