''' <summary>
''' The final steps of the 3.0.3 to 3.5.0 upgrade, in the order ScriptUpgrade_Finale runs them.
''' Each returns the T-SQL text of one step and starts with a space, as the initial steps of
''' Elenco_script_upgrade_350_iniziale do.
''' </summary>
Module Elenco_script_upgrade_350_finale

    ' Every step below adds only the rows that are not there yet and changes only the values the
    ' table rebuilds left at GUID_NULLO, so it can run twice. The GUIDs of the code are written as
    ' literals, as in the initial steps; the new rows take the SIDOperatoreModifica and
    ' DataModifica of the row they belong to (the organisation, or the parent type), as
    ' ScriptIniziale_35SP0_CreazioneEPopolazioneTabellaTipiChiamata does; their descriptions stay
    ' empty, since the code names none (the 3.5 lists show their own text for the system rows).

    ''' <summary>
    ''' The tables that SPTipoProblema1/2/3CreaOModifica (part 014) give one default row each when
    ''' they create a type: the suffix after TipiProblemaN, then the detail columns, all GUID_NULLO.
    ''' </summary>
    Private ReadOnly TabelleChild As String()() = {
        New String() {"FornitoriContrattiAutorizzati", "SIDFornitore", "SIDContratto"},
        New String() {"FornitoriContrattiTipiCoperturaAutorizzati", "SIDFornitore", "SIDContratto", "SIDCopertura"},
        New String() {"FornitoriContrattiTipiPrioritàAutorizzati", "SIDFornitore", "SIDContratto", "SIDPriorità"},
        New String() {"GruppiSupportoAutorizzatiAssegnazione", "SIDTipoGruppoSupporto1", "SIDTipoGruppoSupporto2", "SIDGruppoSupporto"},
        New String() {"GruppiSupportoAutorizzatiChiusura", "SIDTipoGruppoSupporto1", "SIDTipoGruppoSupporto2", "SIDGruppoSupporto"},
        New String() {"GruppiSupportoAutorizzatiApprovazione", "SIDTipoGruppoSupporto1", "SIDTipoGruppoSupporto2", "SIDGruppoSupporto"},
        New String() {"TipiSospensioneAutorizzati", "SIDSospensione"},
        New String() {"TipiSoluzioneAutorizzatiChiusura", "SIDTipoSoluzione1", "SIDTipoSoluzione2", "SIDTipoSoluzione3"},
        New String() {"TipiSoluzioneAutorizzatiDisapprovazione", "SIDTipoSoluzione1", "SIDTipoSoluzione2", "SIDTipoSoluzione3"},
        New String() {"TipiHardwareAutorizzati", "SIDTipoHardware", "SIDProduttoreHardware", "SIDModelloHardware"},
        New String() {"OggettiHardwareAutorizzati", "SIDHardware"},
        New String() {"TipiPostazioneAutorizzati", "SIDTipoPostazione"},
        New String() {"PostazioniAutorizzate", "SIDPostazione"},
        New String() {"ServiziEnterpriseAutorizzati", "SIDServizioEnterprise"}}

    ''' <summary>
    ''' The flags a problem type of each level carries; a system child copies its parent's.
    ''' </summary>
    Private Const FlagTipiProblema As String = "SwDisabled, SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto," &
        " SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione," &
        " SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, SwIlTicketRichiedeApprovazioneEsplicita," &
        " SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, SwAutorizzatoPerOggettiHardware," &
        " SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers, SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService," &
        " SwAutorizzatoPerPostazioni, SwAutorizzatoPerPostazioniOggettiHardwareContenuti, SwAutorizzatoPerPostazioniConsentiAperturaAllUsers," &
        " SwAutorizzatoPerPostazioniConsentiAperturaSelfService, SwAutorizzatoPerServiziEnterprise," &
        " SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers, SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService"

    Private Function Letterale(ByVal Valore As Guid) As String
        Return "'" & Valore.ToString & "'"
    End Function

    ''' <summary>
    ''' The row of Tabella with the given key after SIDOrganizzazione, for every organisation that
    ''' lacks it.
    ''' </summary>
    Private Function RigaPerOrganizzazione(ByVal Tabella As String, ByVal ColonneChiave() As String, ByVal ValoriChiave() As Guid, ByVal AltreColonne As String, ByVal AltriValori As String) As String
        Dim Colonne As String = "SIDOrganizzazione", Valori As String = "O.SIDOrganizzazione", Condizione As String = "R.SIDOrganizzazione = O.SIDOrganizzazione"
        For i As Integer = 0 To ColonneChiave.Length - 1
            Colonne &= ", " & ColonneChiave(i)
            Valori &= ", " & Letterale(ValoriChiave(i))
            Condizione &= " and R." & ColonneChiave(i) & " = " & Letterale(ValoriChiave(i))
        Next
        Return " insert into " & Tabella & " (" & Colonne & ", " & AltreColonne & ", SIDOperatoreModifica, DataModifica)" &
               " select " & Valori & ", " & AltriValori & ", O.SIDOperatoreModifica, O.DataModifica from Organizzazioni O" &
               " where not exists (select * from " & Tabella & " R where " & Condizione & ")"
    End Function

    ''' <summary>
    ''' Under every row of Padre, the child of the system (GUID_SISTEMA) that the 3.5 type choosers
    ''' read first as "not defined" (007 ControlloCondizionatoEreditatoTipoProblema350) and the
    ''' other lists leave out.
    ''' </summary>
    Private Function FiglioDiSistema(ByVal Padre As String, ByVal Figlio As String, ByVal ChiaviPadre() As String, ByVal ChiaveFiglio As String, ByVal AltreColonne As String, ByVal AltriValori As String) As String
        Dim Colonne As String = "SIDOrganizzazione", Valori As String = "P.SIDOrganizzazione", Condizione As String = "F.SIDOrganizzazione = P.SIDOrganizzazione"
        For Each Chiave As String In ChiaviPadre
            Colonne &= ", " & Chiave
            Valori &= ", P." & Chiave
            Condizione &= " and F." & Chiave & " = P." & Chiave
        Next
        Return " insert into " & Figlio & " (" & Colonne & ", " & ChiaveFiglio & ", " & AltreColonne & ", SIDOperatoreModifica, DataModifica)" &
               " select " & Valori & ", " & Letterale(GUID_SISTEMA_internal) & ", " & AltriValori & ", P.SIDOperatoreModifica, P.DataModifica from " & Padre & " P" &
               " where not exists (select * from " & Figlio & " F where " & Condizione & " and F." & ChiaveFiglio & " = " & Letterale(GUID_SISTEMA_internal) & ")"
    End Function

    ''' <summary>
    ''' The default rows of the tables listed in TabelleChild, for every type of the
    ''' level that has none yet.
    ''' </summary>
    Private Function TabelleChildTipiProblema(ByVal Livello As Integer) As String
        Dim Tipi As String = "TipiProblema" & Livello, Script As String = ""
        Dim Colonne As String = "SIDOrganizzazione", Valori As String = "T.SIDOrganizzazione", Condizione As String = "C.SIDOrganizzazione = T.SIDOrganizzazione"
        For i As Integer = 1 To Livello
            Colonne &= ", SIDTipoProblema" & i
            Valori &= ", T.SIDTipoProblema" & i
            Condizione &= " and C.SIDTipoProblema" & i & " = T.SIDTipoProblema" & i
        Next
        For Each Tabella As String() In TabelleChild
            Dim Dettagli As String = "", Nulli As String = ""
            For i As Integer = 1 To Tabella.Length - 1
                Dettagli &= ", " & Tabella(i)
                Nulli &= ", " & Letterale(GUID_NULLO_internal)
            Next
            Script &= " insert into " & Tipi & Tabella(0) & " (" & Colonne & Dettagli & ", SIDOperatoreModifica, DataModifica)" &
                      " select " & Valori & Nulli & ", T.SIDOperatoreModifica, T.DataModifica from " & Tipi & " T" &
                      " where not exists (select * from " & Tipi & Tabella(0) & " C where " & Condizione & ")"
        Next
        Return Script
    End Function

    Public Function ScriptFinale_35SP0_CreaSoftwareProvidersPredefiniti() As String
        ' The connectors write the providers WIN32, WIN64, WINFIX, WINQFE and ORAUI, but the icon
        ' (TipoIcona, read as a picture) and the description of a provider are nowhere in the
        ' code; it adds nothing.
        Return ""
    End Function

    ''' <summary>
    ''' The Ingresso and Uscita rooms of every organisation under the system area, site, building
    ''' and floor (GUID_SISTEMA), where the 3.5 tree looks for them and where 014 puts the
    ''' workstations the connectors create.
    ''' </summary>
    Public Function ScriptFinale_35SP0_CreaRoomIngressoEUscita() As String
        Dim S As Guid = GUID_SISTEMA_internal
        Dim Stanza() As String = {"SIDArea", "SIDSito", "SIDBuilding", "SIDPiano", "SIDRoom"}
        Return RigaPerOrganizzazione("Aree", {"SIDArea"}, {S}, "DescrizioneArea", "''") &
               RigaPerOrganizzazione("Siti", {"SIDArea", "SIDSito"}, {S, S}, "DescrizioneSito", "''") &
               RigaPerOrganizzazione("Buildings", {"SIDArea", "SIDSito", "SIDBuilding"}, {S, S, S}, "DescrizioneBuilding", "''") &
               RigaPerOrganizzazione("Piani", {"SIDArea", "SIDSito", "SIDBuilding", "SIDPiano"}, {S, S, S, S}, "DescrizionePiano", "''") &
               RigaPerOrganizzazione("Rooms", Stanza, {S, S, S, S, GUID_ROOM_INGRESSO_internal}, "DescrizioneRoom", "''") &
               RigaPerOrganizzazione("Rooms", Stanza, {S, S, S, S, GUID_ROOM_USCITA_internal}, "DescrizioneRoom", "''")
    End Function

    ''' <summary>
    ''' Each workstation with no transfer yet gets the one that brought it from Ingresso into its
    ''' room, dated and signed as its creation, so that FNWorkstationFirstMove/LastMove have a
    ''' date. The system workstations of load and unload, which the 3.5 lists leave out, get none.
    ''' </summary>
    Public Function ScriptFinale_35SP0_EsegueTrasferimentiInizialiPostazioni() As String
        Return " insert into PostazioniStoricoTrasferimenti (SIDOrganizzazione, SIDPostazione, DataModifica, SIDRoomDa, SIDRoomA, CausaleTrasferimento, SIDOperatoreModifica)" &
               " select P.SIDOrganizzazione, P.SIDPostazione, P.DataCreazione, " & Letterale(GUID_ROOM_INGRESSO_internal) & ", P.SIDRoom, '', P.SIDOperatoreCreazione from Postazioni P" &
               " where P.SIDPostazione <> " & Letterale(GUID_POSTAZIONE_CARICO_internal) & " and P.SIDPostazione <> " & Letterale(GUID_POSTAZIONE_SCARICO_250_internal) &
               " and not exists (select * from PostazioniStoricoTrasferimenti T where T.SIDOrganizzazione = P.SIDOrganizzazione and T.SIDPostazione = P.SIDPostazione)"
    End Function

    ''' <summary>
    ''' The default workstation type (GUID_SISTEMA) that the Postazioni rebuild gives every
    ''' workstation; its icon is empty, as 014's default workstation icon.
    ''' </summary>
    Public Function ScriptFinale_35SP0_PopolaTipiPostazione() As String
        Return RigaPerOrganizzazione("TipiPostazione", {"SIDTipoPostazione"}, {GUID_SISTEMA_internal}, "DescrizioneTipoPostazione, TipoIcona", "'', 0x")
    End Function

    ''' <summary>
    ''' The suspension type GUID_SOSPENSIONE_RIAPERTURA_TICKET that 014 writes while a closed ticket
    ''' waits to be reopened, and that the suspension lists leave out.
    ''' </summary>
    Public Function ScriptFinale_35SP0_AggiungiGUIDAttesaRiaperturaTicketATipiSospensione() As String
        Return RigaPerOrganizzazione("TipiSospensione", {"SIDSospensione"}, {GUID_SOSPENSIONE_RIAPERTURA_TICKET_internal}, "DescrizioneSospensione, SwDisabled", "'', 0")
    End Function

    ''' <summary>
    ''' The system supplier (GUID_SISTEMA), which the 3.5 supplier lists show first: the Contratti
    ''' rebuild moves every 3.0 contract under it, and the Hardware and Postazioni rebuilds make it
    ''' their support supplier.
    ''' </summary>
    Public Function ScriptFinale_35SP0_PopolaFornitoriContrattiPredefiniti() As String
        Return RigaPerOrganizzazione("Fornitori", {"SIDFornitore"}, {GUID_SISTEMA_internal},
                                     "DescrizioneFornitore, SwDisabled, Indirizzo, Telefono, eMail, SitoWeb, NoteFornitore, SIDOperatoreCreazione, DataCreazione",
                                     "'', 0, '', '', '', '', '', O.SIDOperatoreModifica, O.DataModifica")
    End Function

    Public Function ScriptFinale_35SP0_CambiaValoriPredefinitiTipiProblema1() As String
        ' The TipiProblema1 rebuild already gives the 3.0 problem types their 3.5 flags, and no
        ' part of the code names other values; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema2() As String
        Return FiglioDiSistema("TipiProblema1", "TipiProblema2", {"SIDTipoProblema1"}, "SIDTipoProblema2",
                               "DescrizioneTipoProblema2, " & FlagTipiProblema & ", NoteTipoProblema2, SIDOperatoreCreazione, DataCreazione",
                               "'', P." & FlagTipiProblema.Replace(", ", ", P.") & ", '', P.SIDOperatoreModifica, P.DataModifica")
    End Function

    ''' <summary>
    ''' As PopolaTipiProblema2; the choices a third-level type adds for opening a ticket stay unset
    ''' (0 and GUID_NULLO).
    ''' </summary>
    Public Function ScriptFinale_35SP0_PopolaTipiProblema3() As String
        Dim N As String = Letterale(GUID_NULLO_internal)
        Return FiglioDiSistema("TipiProblema2", "TipiProblema3", {"SIDTipoProblema1", "SIDTipoProblema2"}, "SIDTipoProblema3",
                               "DescrizioneTipoProblema3, " & FlagTipiProblema & ", SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata," &
                               " SIDFornitoreSupportoPredefinitoAperturaChiamata, SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata," &
                               " SIDCoperturaPredefinitoAperturaChiamata, SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata, NoteTipoProblema3, SIDOperatoreCreazione, DataCreazione",
                               "'', P." & FlagTipiProblema.Replace(", ", ", P.") & ", 0, " & N & ", " & N & ", " & N & ", " & N & ", 0, '', P.SIDOperatoreModifica, P.DataModifica")
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema1TabelleChild() As String
        Return TabelleChildTipiProblema(1)
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema2TabelleChild() As String
        Return TabelleChildTipiProblema(2)
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiProblema3TabelleChild() As String
        Return TabelleChildTipiProblema(3)
    End Function

    ''' <summary>
    ''' The tickets' second and third problem levels, which the StoricoChiamate rebuild leaves at
    ''' GUID_NULLO, become the first child of their type (FNPrimoTipoProblema2Figlio/3Figlio).
    ''' </summary>
    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoProblema() As String
        Dim N As String = Letterale(GUID_NULLO_internal)
        Return " update StoricoChiamate set SIDTipoProblema2 = dbo.FNPrimoTipoProblema2Figlio(SIDOrganizzazione, SIDTipoProblema1) where SIDTipoProblema2 = " & N &
               " update StoricoChiamate set SIDTipoProblema3 = dbo.FNPrimoTipoProblema3Figlio(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2) where SIDTipoProblema3 = " & N
    End Function

    ''' <summary>
    ''' The support group types (GUID_SISTEMA) that the GruppiSupporto, Hardware, Postazioni and
    ''' StoricoChiamate rebuilds give every row.
    ''' </summary>
    Public Function ScriptFinale_35SP0_PopolaTipiGruppoSupporto1() As String
        Return RigaPerOrganizzazione("TipiGruppoSupporto1", {"SIDTipoGruppoSupporto1"}, {GUID_SISTEMA_internal}, "DescrizioneTipoGruppoSupporto1, SwDisabled, NoteTipoGruppoSupporto1", "'', 0, ''")
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiGruppoSupporto2() As String
        Return RigaPerOrganizzazione("TipiGruppoSupporto2", {"SIDTipoGruppoSupporto1", "SIDTipoGruppoSupporto2"}, {GUID_SISTEMA_internal, GUID_SISTEMA_internal}, "DescrizioneTipoGruppoSupporto2, SwDisabled, NoteTipoGruppoSupporto2", "'', 0, ''")
    End Function

    Public Function ScriptFinale_35SP0_CambiaValoriPredefinitiTipiSoluzione1() As String
        ' The TipiSoluzione1 rebuild already gives the 3.0 repair types their 3.5 values, and no
        ' part of the code names other ones; it adds nothing.
        Return ""
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiSoluzione2() As String
        Return FiglioDiSistema("TipiSoluzione1", "TipiSoluzione2", {"SIDTipoSoluzione1"}, "SIDTipoSoluzione2", "DescrizioneTipoSoluzione2, SwDisabled, NoteTipoSoluzione2", "'', P.SwDisabled, ''")
    End Function

    Public Function ScriptFinale_35SP0_PopolaTipiSoluzione3() As String
        Return FiglioDiSistema("TipiSoluzione2", "TipiSoluzione3", {"SIDTipoSoluzione1", "SIDTipoSoluzione2"}, "SIDTipoSoluzione3", "DescrizioneTipoSoluzione3, SwDisabled, NoteTipoSoluzione3", "'', P.SwDisabled, ''")
    End Function

    ''' <summary>
    ''' As PopolaStoricoChiamateValoriTipoProblema, for the tickets that have a solution.
    ''' </summary>
    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateValoriTipoSoluzione() As String
        Dim N As String = Letterale(GUID_NULLO_internal)
        Return " update StoricoChiamate set SIDTipoSoluzione2 = dbo.FNPrimoTipoSoluzione2Figlio(SIDOrganizzazione, SIDTipoSoluzione1) where SIDTipoSoluzione1 <> " & N & " and SIDTipoSoluzione2 = " & N &
               " update StoricoChiamate set SIDTipoSoluzione3 = dbo.FNPrimoTipoSoluzione3Figlio(SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2) where SIDTipoSoluzione1 <> " & N & " and SIDTipoSoluzione3 = " & N
    End Function

    Public Function ScriptFinale_35SP0_PopolaStoricoChiamateChiuseValoriApprovazione() As String
        ' A 3.0 ticket had no approval, and no part of the code says what a closed one should hold
        ' (FNIsTicketMissingApproval is declared but not written); it adds nothing.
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
