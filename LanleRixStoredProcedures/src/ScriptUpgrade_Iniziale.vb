' Supplies, for each schema version, the SQL text to run at the start of an upgrade, as an object
' of kind SCRIPT with no name and no grants. Each ScriptServicePack_x prepends a single space to
' ScriptCreazioneParametri_x. The 2.5.9, 3.0.0, 3.0.1 and 3.0.3 versions are empty and so yield
' just " ". The 3.0.2, 3.5.0 and 3.5.1 versions draw their text from helpers on
' Elenco_script_upgrade_30, Elenco_script_upgrade_350_iniziale and
' Elenco_script_upgrade_351_iniziale.
Imports System


Public Class ScriptUpgrade_Iniziale
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.SCRIPT
        NomeOggetto_inherited = ""
        VersioneDiCreazione_inherited = New Version(3, 0, 1)
    End Sub

    ''' <summary>
    ''' Returns an empty string, so this object adds no GRANT statements.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As System.String
        Return ""
    End Function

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
        ' Version 3.0.2 is the only 3.0 version with content in this class, and it is one helper
        ' script.
        Return Elenco_script_upgrade_30.ScriptIniziale_30SP2_GrantViewDefinitionToLanleRixSupervisors()
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As System.String
        Return " " & ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As System.String
        ' An empty result here still produces " " from ScriptServicePack_3_0_3.
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As System.String
        Return " " & ScriptCreazioneParametri_3_0_3()
    End Function

    ''' <summary>
    ''' Concatenates 16 helper scripts with nothing between them, so each must end with its own
    ''' terminator. VB evaluates the calls left to right and the SQL runs in that order, so
    ''' reordering changes what each piece finds already done.
    ''' ScriptIniziale_35SP0_AttivaInAggiornamento comes first.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return ( _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_AttivaInAggiornamento() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacce() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_CreazioneTabellaHardwareInterfacceIndirizziIP() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_AssegnaDirittiLanleRixConnectors() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_CopiaGUIDNulloSeSIDRiparazioneNullo() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_TrasformaNoteSospensioneInWorkInfo() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_RinominaTipiGuastoInTipiProblema1() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_EliminaTipoRiparazioneNonDefinito() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_RinominaTipiRiparazioneInTipiSoluzione1() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_RiattivaChiamateChiuseSospese() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_RinominaColonneInStoricoChiamate() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_CreazioneTabellaConfigurazioneMailModelliMessaggio() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamata() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamataTipiProblemaAutorizzati() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_TraduciChiamateFiglieInChiamateDipendenti() & _
            Elenco_script_upgrade_350_iniziale.ScriptIniziale_35SP0_ModificaProprietarioNulloServiziEnterprise() _
            )
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " " & ScriptCreazioneParametri_3_5_0()
    End Function

    ''' <summary>
    ''' Version 3.5.1 is a single helper script, in parentheses like the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_1() As System.String
        Return ( _
            Elenco_script_upgrade_351_iniziale.ScriptIniziale_35SP1_SPInAggiornamentoAttiva() _
            )
    End Function

    Public Overrides Function ScriptServicePack_3_5_1() As System.String
        Return " " & ScriptCreazioneParametri_3_5_1()
    End Function
End Class
