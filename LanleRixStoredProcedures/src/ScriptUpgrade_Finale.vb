' Supplies, for each schema version, the SQL text to run at the end of an upgrade, as an object of
' kind SCRIPT with no name and no grants. Unlike the function classes, nothing is wrapped around
' the text: ScriptServicePack_x returns a single space followed by ScriptCreazioneParametri_x. The
' 2.5.9 through 3.0.2 versions have empty parameter text and so yield just " ". The 3.0.3, 3.5.0
' and 3.5.1 versions assemble their text from helpers on Elenco_script_upgrade_30,
' Elenco_script_upgrade_350_finale and Elenco_script_upgrade_351_finale.
Imports System


Public Class ScriptUpgrade_Finale
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.SCRIPT
        ' The name stays empty because no CREATE header or GRANT is built around this object; the
        ' script body is the whole payload.
        NomeOggetto_inherited = ""
        VersioneDiCreazione_inherited = New Version(3, 0, 1)
    End Sub

    ''' <summary>
    ''' Returning an empty string means this object contributes no permission text.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As System.String
        Return ""
    End Function

    ''' <summary>
    ''' For example, this yields " " (one space) because ScriptCreazioneParametri_2_5_9 returns "".
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As System.String
        Return " " & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As System.String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As System.String
        Return " " & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As System.String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As System.String
        Return " " & ScriptCreazioneParametri_3_0_1()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As System.String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As System.String
        Return " " & ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As System.String
        ' Version 3.0.3 is the first with content here, and it is a single helper script.
        Return Elenco_script_upgrade_30.ScriptFinale_30SP3_FixHardwareLastChangeValue()
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As System.String
        Return " " & ScriptCreazioneParametri_3_0_3()
    End Function

    ''' <summary>
    ''' Concatenates 24 helper scripts with &amp; and no separator, so each piece must end with its
    ''' own statement terminator. VB calls the helpers left to right and the text runs in that same
    ''' order, so moving an entry changes which statements have already run before it.
    ''' ScriptFinale_35SP0_DisattivaInAggiornamento is the last piece.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return ( _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_CreaSoftwareProvidersPredefiniti() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_CreaRoomIngressoEUscita() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_EsegueTrasferimentiInizialiPostazioni() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiPostazione() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_AggiungiGUIDAttesaRiaperturaTicketATipiSospensione() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaFornitoriContrattiPredefiniti() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_CambiaValoriPredefinitiTipiProblema1() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiProblema2() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiProblema3() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiProblema1TabelleChild() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiProblema2TabelleChild() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiProblema3TabelleChild() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoProblema() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiGruppoSupporto1() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiGruppoSupporto2() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_CambiaValoriPredefinitiTipiSoluzione1() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiSoluzione2() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaTipiSoluzione3() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoSoluzione() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_PopolaStoricoChiamateChiuseValoriApprovazione() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_TraduciCodiciModificaOggettoHardware() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_TraduciCodiciModificaChiamata() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_Esegui_SP_UpgradeFinale_TraduciToken() & _
            Elenco_script_upgrade_350_finale.ScriptFinale_35SP0_DisattivaInAggiornamento() _
            )
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        ' The leading space is added even when the concatenated text is long; it only separates
        ' this text from whatever precedes it.
        Return " " & ScriptCreazioneParametri_3_5_0()
    End Function

    ''' <summary>
    ''' Version 3.5.1 consists of one helper script, wrapped in parentheses like the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_1() As System.String
        Return ( _
            Elenco_script_upgrade_351_finale.ScriptFinale_35SP1_SPInAggiornamentoDisattiva() _
            )
    End Function

    Public Overrides Function ScriptServicePack_3_5_1() As System.String
        Return " " & ScriptCreazioneParametri_3_5_1()
    End Function
End Class
