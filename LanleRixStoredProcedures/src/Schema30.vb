''' <summary>
''' Maps every CodiceOggetto30 value to the class that describes that object in schema 3.0, and
''' packs the data of that class into a SchemaOggettoDataBase.
''' </summary>
Public Class Schema30
    ''' <summary>
    ''' This is the single source for the schema version. Its Build sizes the script array and
    ''' bounds both loops, and the whole Version is passed to every object's constructor and to the
    ''' result.
    ''' </summary>
    Private VersioneSchema_internal As System.Version = New System.Version(3, 0, 3)
    ''' <summary>
    ''' Holds the object built by the latest call and is replaced on every call. Because it is a
    ''' field and not a local, all calls on one instance share it between the Select and the With
    ''' block.
    ''' </summary>
    Private OggettoCorrente_internal As ElementoDatabaseGenerico

    ''' <summary>
    ''' Returns the description of one database object for schema 3.0.3. It holds the type, name,
    ''' source file and line, one creation script per build 0 to 3, the grant and drop scripts, and
    ''' the creation and removal versions. Each call constructs a new describing object for the
    ''' given code.
    ''' </summary>
    Public Function OggettoDataBase(CodiceOggettoCorrente As CodiceOggetto30) As SchemaOggettoDataBase
        ' This variable has no initial value. It gets its value only from the object read in the
        ' With block.
        Dim strTipoOggetto As TipoOggetto
        ' Starts as an empty string, but every path that reaches the Return runs the With block
        ' below, which overwrites it with NomeOggetto. This starting value therefore never reaches
        ' the result. If a property read throws instead, the exception leaves the method and this
        ' local is discarded.
        Dim strNomeOggetto As String = ""
        ' New Version(0, 0, 0) is built from three parts, so its Revision is -1. Like the name
        ' above, it is always replaced by VersioneDiCreazione before the result is built, so 0.0.0
        ' is never returned for the creation version.
        Dim strVersioneDiCreazione As System.Version = New Version(0, 0, 0)
        ' This is a separate Version object from the one on the line above, although both hold
        ' 0.0.0. It is replaced by VersioneDiEliminazione in the With block on every path that
        ' returns, so the result carries the object's removal version and never this starting
        ' value.
        Dim strVersioneDiEliminazione As System.Version = New Version(0, 0, 0)
        ' Declared with no value and set to an empty string a few lines down, before anything can
        ' read it. The result then receives the object's ScriptGrant, which is one string for the
        ' whole object rather than one per build.
        Dim strScriptGrant As String
        ' Follows the same pattern as the grant script: it is empty first and then replaced by
        ' ScriptEliminazione. In the constructor call it comes right after the grant script, and
        ' it never passes through the Trim check the creation scripts get.
        Dim strScriptEliminazione As String
        ' In Visual Basic the bound is the last index, not the count. With Build 3 this array
        ' holds four entries, indices 0 to 3, one for each build from 3.0.0 to 3.0.3.
        Dim matrScriptCreazione(VersioneSchema_internal.Build) As String
        ' Set to an empty string here and again in the assignments below. Neither value reaches
        ' the result, because the AssemblyFile property of the chosen object overwrites it inside
        ' the With block.
        Dim strAssemblyFile As String = ""
        ' Starts at 0 by default and is set to 0 again below. The value passed to the result is
        ' AssemblyFileLine as the object reports it; this method does not check its range or sign.
        Dim lngAssemblyFileLine As Integer
        ' Both loops share this counter. In the first loop it runs from 0 to Build and serves as
        ' both the array index and the third part of the version requested. In the second it runs
        ' from 1 to Build, so i - 1 is at least 0 and the read never falls below the array.
        Dim i As Integer

        ' These assignments give each local a defined value before the Select. None of them
        ' decides the result, because the With block reassigns every one of them from the chosen
        ' object.
        strScriptGrant = ""
        strScriptEliminazione = ""
        strAssemblyFile = ""
        ' The line number starts at 0. Placeholder objects and real objects are read the same way,
        ' so a 0 reaches the result only when the object itself reports 0 for AssemblyFileLine.
        lngAssemblyFileLine = 0
        ' These four fixed indices need Build to be at least 3. A lower Build makes the array
        ' shorter, and the higher indices throw IndexOutOfRangeException. With a higher Build the
        ' extra slots stay Nothing only until the loop below fills them.
        matrScriptCreazione(0) = ""
        matrScriptCreazione(1) = ""
        matrScriptCreazione(2) = ""
        ' After this assignment, and before the loop, slots 0 to 3 each hold an empty String
        ' rather than Nothing. The first loop overwrites every slot anyway. So whether the later
        ' Trim call can meet Nothing depends on ScriptServicePack returning a String for each
        ' version, not on these four assignments.
        matrScriptCreazione(3) = ""

        ' There is no Case Else, so a code that is not listed leaves OggettoCorrente_internal
        ' unchanged. On the first call on an instance it is Nothing, and the With block throws a
        ' NullReferenceException. On later calls the result is built from the object of the
        ' previous call but carries the new code.
        Select Case CodiceOggettoCorrente
            ' The boundary codes build placeholder classes, not real objects. AA_ and ZZ_ enclose
            ' the whole list, and A_ and Z_ enclose each kind. Both ends of a kind build the same
            ' placeholder class, so their results differ only in the code passed to the result.
            Case CodiceOggetto30.AA_PrimoElemento
                ' Each Case constructs a new object on every call and nothing is cached. Asking
                ' twice for the same code builds two objects, and the second replaces the first in
                ' the field. Every constructor receives the same schema Version. System.Version is
                ' immutable, so no object can change the version seen by the others.
                OggettoCorrente_internal = New Placeholder_Separatore(VersioneSchema_internal)

            ' Whether the empty builds of these upgrade scripts are filled from earlier ones
            ' depends only on the TipoOggetto the object reports, not on their position in this
            ' list.
            Case CodiceOggetto30.ScriptSQLUpgradeIniziale
                ' As a worked example, suppose this object returned ("", "X", "", "") for builds 0
                ' to 3. If it reports TipoOggetto.SCRIPT, the result carries ("", "X", "", "")
                ' unchanged. If it reports any other type, the filling loop turns it into ("",
                ' "X", "X", "X").
                OggettoCorrente_internal = New ScriptUpgrade_Iniziale(VersioneSchema_internal)

            ' The final upgrade script is built from its own class, separate from the initial one.
            ' The two codes never share an object, so their names, scripts, type and versions each
            ' come from their own class.
            Case CodiceOggetto30.ScriptSQLUpgradeFinale
                OggettoCorrente_internal = New ScriptUpgrade_Finale(VersioneSchema_internal)

            ' The Select has no range test. A table code only gets a Tabella_ class if it has its
            ' own Case line; lying between A_PrimaTabella and Z_UltimaTabella in value is not
            ' enough on its own to choose a table class.
            Case CodiceOggetto30.A_PrimaTabella
                ' The same Placeholder_Table class is built here and again for Z_UltimaTabella.
                OggettoCorrente_internal = New Placeholder_Table(VersioneSchema_internal)

            ' From here to Z_UltimaTabella each Case builds a Tabella_ class with the same single
            ' constructor argument. When the codes have distinct values, the order of these Case
            ' lines does not change which class is chosen; only the value of CodiceOggettoCorrente
            ' does.
            Case CodiceOggetto30.AggiornamentoConnettori
                OggettoCorrente_internal = New Tabella_AggiornamentoConnettori(VersioneSchema_internal)

            Case CodiceOggetto30.AggiornamentoLog
                OggettoCorrente_internal = New Tabella_AggiornamentoLog(VersioneSchema_internal)

            Case CodiceOggetto30.Aree
                OggettoCorrente_internal = New Tabella_Aree(VersioneSchema_internal)

            Case CodiceOggetto30.Buildings
                OggettoCorrente_internal = New Tabella_Buildings(VersioneSchema_internal)

            Case CodiceOggetto30.CentriCosto
                OggettoCorrente_internal = New Tabella_CentriCosto(VersioneSchema_internal)

            Case CodiceOggetto30.CentriSubCosto
                OggettoCorrente_internal = New Tabella_CentriSubCosto(VersioneSchema_internal)

            Case CodiceOggetto30.CentriSubSubCosto
                OggettoCorrente_internal = New Tabella_CentriSubSubCosto(VersioneSchema_internal)

            ' Configurazione and ConfigurazioneMail map to classes without the _ELIMINATA suffix,
            ' while ConfigurazioneMailLogErrori just below maps to one with it. Each of the three
            ' builds its own object.
            Case CodiceOggetto30.Configurazione
                OggettoCorrente_internal = New Tabella_Configurazione(VersioneSchema_internal)

            Case CodiceOggetto30.ConfigurazioneMail
                OggettoCorrente_internal = New Tabella_ConfigurazioneMail(VersioneSchema_internal)

            Case CodiceOggetto30.ConfigurazioneMailLogErrori
                ' Classes whose names end in _ELIMINATA are built and read exactly like the
                ' others. The result for such a code therefore still carries its drop script,
                ' grant script and removal version through the same With block.
                OggettoCorrente_internal = New Tabella_ConfigurazioneMailLogErrori_ELIMINATA(VersioneSchema_internal)

            ' Of the six Contratti codes that follow, only ContrattiDatiGrafico maps to an
            ' _ELIMINATA class. The others, down to ContrattiTipiPriorità, use classes without the
            ' suffix.
            Case CodiceOggetto30.Contratti
                OggettoCorrente_internal = New Tabella_Contratti(VersioneSchema_internal)

            Case CodiceOggetto30.ContrattiDocumenti
                OggettoCorrente_internal = New Tabella_ContrattiDocumenti(VersioneSchema_internal)

            ' Here the suffix appears only in the class name, not in the code name. A caller that
            ' looks only at the code cannot tell this object from the tables around it. Any
            ' difference shows up only in the values the class itself reports.
            Case CodiceOggetto30.ContrattiDatiGrafico
                OggettoCorrente_internal = New Tabella_ContrattiDatiGrafico_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.ContrattiTipiCopertura
                OggettoCorrente_internal = New Tabella_ContrattiTipiCopertura(VersioneSchema_internal)

            Case CodiceOggetto30.ContrattiTipiCoperturaPeriodi
                OggettoCorrente_internal = New Tabella_ContrattiTipiCoperturaPeriodi(VersioneSchema_internal)

            ' Visual Basic identifiers may contain Unicode letters such as à. Both the code name
            ' and the class name hold it, and the file's encoding must keep that letter for the
            ' names to match.
            Case CodiceOggetto30.ContrattiTipiPriorità
                OggettoCorrente_internal = New Tabella_ContrattiTipiPriorità(VersioneSchema_internal)

            ' DatiGrafico, ContrattiDatiGrafico and GruppiSupportoDatiGrafico all map to
            ' _ELIMINATA classes. Each of the three builds its own class, so their results are
            ' independent of one another.
            Case CodiceOggetto30.DatiGrafico
                OggettoCorrente_internal = New Tabella_DatiGrafico_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.EstensioniFile
                OggettoCorrente_internal = New Tabella_EstensioniFile(VersioneSchema_internal)

            Case CodiceOggetto30.Fornitori
                OggettoCorrente_internal = New Tabella_Fornitori(VersioneSchema_internal)

            ' Of the three GruppiSupporto codes, only GruppiSupportoDatiGrafico maps to an
            ' _ELIMINATA class. GruppiSupporto and GruppiSupportoOperatori use classes without the
            ' suffix.
            Case CodiceOggetto30.GruppiSupporto
                OggettoCorrente_internal = New Tabella_GruppiSupporto(VersioneSchema_internal)

            Case CodiceOggetto30.GruppiSupportoDatiGrafico
                OggettoCorrente_internal = New Tabella_GruppiSupportoDatiGrafico_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.GruppiSupportoOperatori
                OggettoCorrente_internal = New Tabella_GruppiSupportoOperatori(VersioneSchema_internal)

            ' Hardware and the tables named after it each get a separate Case and class. None of
            ' them reuses another code's object, so changing one of these classes affects only the
            ' result for its own code.
            Case CodiceOggetto30.Hardware
                OggettoCorrente_internal = New Tabella_Hardware(VersioneSchema_internal)

            Case CodiceOggetto30.HardwareLogModifiche
                OggettoCorrente_internal = New Tabella_HardwareLogModifiche(VersioneSchema_internal)

            Case CodiceOggetto30.HardwareLogModificheValori
                OggettoCorrente_internal = New Tabella_HardwareLogModificheValori(VersioneSchema_internal)

            Case CodiceOggetto30.HardwareComponentiHardware
                OggettoCorrente_internal = New Tabella_HardwareComponentiHardware(VersioneSchema_internal)

            Case CodiceOggetto30.HardwareComponentiSoftware
                OggettoCorrente_internal = New Tabella_HardwareComponentiSoftware(VersioneSchema_internal)

            Case CodiceOggetto30.HardwareDocumenti
                OggettoCorrente_internal = New Tabella_HardwareDocumenti(VersioneSchema_internal)

            Case CodiceOggetto30.HardwareDriverClasses
                OggettoCorrente_internal = New Tabella_HardwareDriverClasses(VersioneSchema_internal)

            ' ModelliHardware and its Documenti and Accessori tables are three separate classes,
            ' none with the _ELIMINATA suffix. The same holds for the three ModuliStampa codes
            ' that follow.
            Case CodiceOggetto30.ModelliHardware
                OggettoCorrente_internal = New Tabella_ModelliHardware(VersioneSchema_internal)

            Case CodiceOggetto30.ModelliHardwareDocumenti
                OggettoCorrente_internal = New Tabella_ModelliHardwareDocumenti(VersioneSchema_internal)

            Case CodiceOggetto30.ModelliHardwareAccessori
                OggettoCorrente_internal = New Tabella_ModelliHardwareAccessori(VersioneSchema_internal)

            Case CodiceOggetto30.ModuliStampa
                OggettoCorrente_internal = New Tabella_ModuliStampa(VersioneSchema_internal)

            Case CodiceOggetto30.ModuliStampaPagine
                OggettoCorrente_internal = New Tabella_ModuliStampaPagine(VersioneSchema_internal)

            Case CodiceOggetto30.ModuliStampaPagineElementi
                OggettoCorrente_internal = New Tabella_ModuliStampaPagineElementi(VersioneSchema_internal)

            Case CodiceOggetto30.Organizzazioni
                OggettoCorrente_internal = New Tabella_Organizzazioni(VersioneSchema_internal)

            Case CodiceOggetto30.Piani
                OggettoCorrente_internal = New Tabella_Piani(VersioneSchema_internal)

            Case CodiceOggetto30.Postazioni
                OggettoCorrente_internal = New Tabella_Postazioni(VersioneSchema_internal)

            Case CodiceOggetto30.PostazioniDocumenti
                OggettoCorrente_internal = New Tabella_PostazioniDocumenti(VersioneSchema_internal)

            Case CodiceOggetto30.PostazioniAssistenti
                OggettoCorrente_internal = New Tabella_PostazioniAssistenti(VersioneSchema_internal)

            Case CodiceOggetto30.ProduttoriHardware
                OggettoCorrente_internal = New Tabella_ProduttoriHardware(VersioneSchema_internal)

            ' The QueryRentador tables come in pairs, a base table and a Componenti table, for
            ' MacroOrganizzazioni, QGFlag1 to QGFlag3, Regioni and Tecnici. That gives twelve Case
            ' lines and twelve classes, none with the _ELIMINATA suffix.
            Case CodiceOggetto30.QueryRentadorMacroOrganizzazioni
                OggettoCorrente_internal = New Tabella_QueryRentadorMacroOrganizzazioni(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorMacroOrganizzazioniComponenti
                OggettoCorrente_internal = New Tabella_QueryRentadorMacroOrganizzazioniComponenti(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorQGFlag1
                OggettoCorrente_internal = New Tabella_QueryRentadorQGFlag1(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorQGFlag1Componenti
                OggettoCorrente_internal = New Tabella_QueryRentadorQGFlag1Componenti(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorQGFlag2
                OggettoCorrente_internal = New Tabella_QueryRentadorQGFlag2(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorQGFlag2Componenti
                OggettoCorrente_internal = New Tabella_QueryRentadorQGFlag2Componenti(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorQGFlag3
                OggettoCorrente_internal = New Tabella_QueryRentadorQGFlag3(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorQGFlag3Componenti
                OggettoCorrente_internal = New Tabella_QueryRentadorQGFlag3Componenti(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorRegioni
                OggettoCorrente_internal = New Tabella_QueryRentadorRegioni(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorRegioniComponenti
                OggettoCorrente_internal = New Tabella_QueryRentadorRegioniComponenti(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorTecnici
                OggettoCorrente_internal = New Tabella_QueryRentadorTecnici(VersioneSchema_internal)

            Case CodiceOggetto30.QueryRentadorTecniciComponenti
                OggettoCorrente_internal = New Tabella_QueryRentadorTecniciComponenti(VersioneSchema_internal)

            Case CodiceOggetto30.Rooms
                OggettoCorrente_internal = New Tabella_Rooms(VersioneSchema_internal)

            Case CodiceOggetto30.ServiziAccessori
                OggettoCorrente_internal = New Tabella_ServiziAccessori(VersioneSchema_internal)

            Case CodiceOggetto30.SEGruppiDiServizi
                OggettoCorrente_internal = New Tabella_SEGruppiDiServizi(VersioneSchema_internal)

            Case CodiceOggetto30.SEGruppiDiServiziServiziEnterprise
                OggettoCorrente_internal = New Tabella_SEGruppiDiServiziServiziEnterprise(VersioneSchema_internal)

            Case CodiceOggetto30.SEGruppiDiServiziServiziEnterpriseDocumenti
                OggettoCorrente_internal = New Tabella_SEGruppiDiServiziServiziEnterpriseDocumenti(VersioneSchema_internal)

            Case CodiceOggetto30.SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti
                OggettoCorrente_internal = New Tabella_SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti(VersioneSchema_internal)

            Case CodiceOggetto30.SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware
                OggettoCorrente_internal = New Tabella_SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware(VersioneSchema_internal)

            Case CodiceOggetto30.Siti
                OggettoCorrente_internal = New Tabella_Siti(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamate
                OggettoCorrente_internal = New Tabella_StoricoChiamate(VersioneSchema_internal)

            ' Among the StoricoChiamate codes here, this is the only one that maps to an
            ' _ELIMINATA class. The base table and the LogModifiche, LogModificheValori,
            ' Documenti, ServiziAccessori, WorkLog and PeriodiSospensione tables all use classes
            ' without the suffix.
            Case CodiceOggetto30.StoricoChiamateChiamateFiglie
                OggettoCorrente_internal = New Tabella_StoricoChiamateChiamateFiglie_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamateLogModifiche
                OggettoCorrente_internal = New Tabella_StoricoChiamateLogModifiche(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamateLogModificheValori
                OggettoCorrente_internal = New Tabella_StoricoChiamateLogModificheValori(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamateDocumenti
                OggettoCorrente_internal = New Tabella_StoricoChiamateDocumenti(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamateServiziAccessori
                OggettoCorrente_internal = New Tabella_StoricoChiamateServiziAccessori(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamateWorkLog
                ' Visual Basic identifiers ignore case, so WorkLog in the code and Worklog in the
                ' class name refer to each other without conflict.
                OggettoCorrente_internal = New Tabella_StoricoChiamateWorklog(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoChiamatePeriodiSospensione
                OggettoCorrente_internal = New Tabella_StoricoChiamatePeriodiSospensione(VersioneSchema_internal)

            Case CodiceOggetto30.StoricoTrasferimenti
                OggettoCorrente_internal = New Tabella_StoricoTrasferimenti(VersioneSchema_internal)

            ' The TipiFlag tables form a grid of three by four: Flag1 to Flag3, each in a plain
            ' form and in Hardware, Postazione and ServizioEnterprise forms. That makes twelve
            ' Case lines, each building its own class with no _ELIMINATA suffix.
            Case CodiceOggetto30.TipiFlag1
                OggettoCorrente_internal = New Tabella_TipiFlag1(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag2
                OggettoCorrente_internal = New Tabella_TipiFlag2(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag3
                OggettoCorrente_internal = New Tabella_TipiFlag3(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag1Hardware
                OggettoCorrente_internal = New Tabella_TipiFlag1Hardware(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag2Hardware
                OggettoCorrente_internal = New Tabella_TipiFlag2Hardware(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag3Hardware
                OggettoCorrente_internal = New Tabella_TipiFlag3Hardware(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag1Postazione
                OggettoCorrente_internal = New Tabella_TipiFlag1Postazione(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag2Postazione
                OggettoCorrente_internal = New Tabella_TipiFlag2Postazione(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag3Postazione
                OggettoCorrente_internal = New Tabella_TipiFlag3Postazione(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag1ServizioEnterprise
                OggettoCorrente_internal = New Tabella_TipiFlag1ServizioEnterprise(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag2ServizioEnterprise
                OggettoCorrente_internal = New Tabella_TipiFlag2ServizioEnterprise(VersioneSchema_internal)

            Case CodiceOggetto30.TipiFlag3ServizioEnterprise
                OggettoCorrente_internal = New Tabella_TipiFlag3ServizioEnterprise(VersioneSchema_internal)

            ' TipiGuasto, TipiWorkInfo and TipiRiparazione map to _ELIMINATA classes.
            ' TipiHardware, listed between them, and TipiSospensione after them use classes
            ' without the suffix.
            Case CodiceOggetto30.TipiGuasto
                OggettoCorrente_internal = New Tabella_TipiGuasto_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.TipiWorkInfo
                OggettoCorrente_internal = New Tabella_TipiWorkInfo_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.TipiHardware
                OggettoCorrente_internal = New Tabella_TipiHardware(VersioneSchema_internal)

            Case CodiceOggetto30.TipiRiparazione
                OggettoCorrente_internal = New Tabella_TipiRiparazione_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.TipiSospensione
                OggettoCorrente_internal = New Tabella_TipiSospensione(VersioneSchema_internal)

            ' Closes the table block. Like every other code, it goes through the same With block
            ' and the same forward filling of empty builds, unless its class reports
            ' TipoOggetto.SCRIPT. Nothing in this method treats boundary codes any differently
            ' from real objects.
            Case CodiceOggetto30.Z_UltimaTabella
                OggettoCorrente_internal = New Placeholder_Table(VersioneSchema_internal)

            ' The same Placeholder_StoredProcedure class is built here and again for
            ' Z_UltimaStoredProcedure.
            Case CodiceOggetto30.A_PrimaStoredProcedure
                OggettoCorrente_internal = New Placeholder_StoredProcedure(VersioneSchema_internal)

            ' The LX codes are matched one by one. Nine of them, LX000 to LX005 and LX007 to
            ' LX009, build StoredProcedure_ classes here, each from its own class.
            Case CodiceOggetto30.LX000
                OggettoCorrente_internal = New StoredProcedure_LX000(VersioneSchema_internal)

            Case CodiceOggetto30.LX001
                OggettoCorrente_internal = New StoredProcedure_LX001(VersioneSchema_internal)

            Case CodiceOggetto30.LX002
                OggettoCorrente_internal = New StoredProcedure_LX002(VersioneSchema_internal)

            Case CodiceOggetto30.LX003
                OggettoCorrente_internal = New StoredProcedure_LX003(VersioneSchema_internal)

            Case CodiceOggetto30.LX004
                OggettoCorrente_internal = New StoredProcedure_LX004(VersioneSchema_internal)

            Case CodiceOggetto30.LX005
                OggettoCorrente_internal = New StoredProcedure_LX005(VersioneSchema_internal)

            Case CodiceOggetto30.LX007
                OggettoCorrente_internal = New StoredProcedure_LX007(VersioneSchema_internal)

            Case CodiceOggetto30.LX008
                OggettoCorrente_internal = New StoredProcedure_LX008(VersioneSchema_internal)

            Case CodiceOggetto30.LX009
                OggettoCorrente_internal = New StoredProcedure_LX009(VersioneSchema_internal)

            ' From here the stored procedures mostly come in CreaOModifica and Elimina pairs, each
            ' half with its own class. The two halves of a pair are separate objects, so each has
            ' its own scripts, grant, drop script and versions in its result.
            Case CodiceOggetto30.SPOrganizzazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPAreaCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPAreaCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPAreaElimina
                OggettoCorrente_internal = New StoredProcedure_SPAreaElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPSitoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPSitoCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPSitoElimina
                OggettoCorrente_internal = New StoredProcedure_SPSitoElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPBuildingCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPBuildingCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPBuildingElimina
                OggettoCorrente_internal = New StoredProcedure_SPBuildingElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPPianoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPPianoCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPPianoElimina
                OggettoCorrente_internal = New StoredProcedure_SPPianoElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPRoomCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPRoomCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPRoomElimina
                OggettoCorrente_internal = New StoredProcedure_SPRoomElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPPostazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPPostazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPPostazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPPostazioneElimina(VersioneSchema_internal)

            ' SPPostazioneSposta and, further down, SPHardwareSposta are single codes outside the
            ' CreaOModifica and Elimina pattern. Each still builds its own class the same way.
            Case CodiceOggetto30.SPPostazioneSposta
                OggettoCorrente_internal = New StoredProcedure_SPPostazioneSposta(VersioneSchema_internal)

            Case CodiceOggetto30.SPPostazioneAssistenteAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPPostazioneAssistenteAggiungi(VersioneSchema_internal)

            Case CodiceOggetto30.SPPostazioneAssistenteRimuovi
                OggettoCorrente_internal = New StoredProcedure_SPPostazioneAssistenteRimuovi(VersioneSchema_internal)

            ' The SPHardware codes for create or modify, delete, move and log deletion, followed
            ' by SPChiamataLogModificheElimina, all map to classes without the _ELIMINATA suffix.
            Case CodiceOggetto30.SPHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareSposta
                OggettoCorrente_internal = New StoredProcedure_SPHardwareSposta(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareLogModificheElimina
                OggettoCorrente_internal = New StoredProcedure_SPHardwareLogModificheElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataLogModificheElimina
                OggettoCorrente_internal = New StoredProcedure_SPChiamataLogModificheElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPTipoHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPTipoHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPTipoHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPTipoHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPProduttoreHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPProduttoreHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPProduttoreHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPProduttoreHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPModelloHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPModelloHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPModelloHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPModelloHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPAccessorioHardwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPAccessorioHardwareAggiungi(VersioneSchema_internal)

            Case CodiceOggetto30.SPAccessorioHardwareRimuovi
                OggettoCorrente_internal = New StoredProcedure_SPAccessorioHardwareRimuovi(VersioneSchema_internal)

            Case CodiceOggetto30.SPFornitoreCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFornitoreCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFornitoreElimina
                OggettoCorrente_internal = New StoredProcedure_SPFornitoreElimina(VersioneSchema_internal)

            ' The six Costo, SubCosto and SubSubCosto procedures all map to _ELIMINATA classes.
            ' This differs from the CentriCosto, CentriSubCosto and CentriSubSubCosto tables
            ' above, which use classes without the suffix.
            Case CodiceOggetto30.SPCostoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPCostoCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPCostoElimina
                OggettoCorrente_internal = New StoredProcedure_SPCostoElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPSubCostoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPSubCostoCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPSubCostoElimina
                OggettoCorrente_internal = New StoredProcedure_SPSubCostoElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPSubSubCostoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPSubSubCostoCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPSubSubCostoElimina
                OggettoCorrente_internal = New StoredProcedure_SPSubSubCostoElimina_ELIMINATA(VersioneSchema_internal)

            ' The four Componente codes for adding manually and deleting hardware and software
            ' components use classes without the suffix. So do the six Organizzazione codes for
            ' blocking, suspending and log configuration that follow.
            Case CodiceOggetto30.SPHardwareComponenteHardwareAggiuntaManuale
                OggettoCorrente_internal = New StoredProcedure_SPHardwareComponenteHardwareAggiuntaManuale(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareComponenteHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPHardwareComponenteHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareComponenteSoftwareAggiuntaManuale
                OggettoCorrente_internal = New StoredProcedure_SPHardwareComponenteSoftwareAggiuntaManuale(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareComponenteSoftwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPHardwareComponenteSoftwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneBlocca
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneBlocca(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneEliminaBlocco
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneEliminaBlocco(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneSospendi
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneSospendi(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneEliminaSospensione
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneEliminaSospensione(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneConfiguraLogHardware
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneConfiguraLogHardware(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneConfiguraLogChiamate
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneConfiguraLogChiamate(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareDriverClassCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPHardwareDriverClassCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPHardwareDriverClassElimina
                OggettoCorrente_internal = New StoredProcedure_SPHardwareDriverClassElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPEstensioneFileCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPEstensioneFileCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPEstensioneFileElimina
                OggettoCorrente_internal = New StoredProcedure_SPEstensioneFileElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneAttivaDisattivaAssistenza
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneAttivaDisattivaAssistenza(VersioneSchema_internal)

            ' ModificaAnnoRiferimentoManuale, ModificaAutomatismoAnnoRiferimento and ConfiguraMail
            ' map to _ELIMINATA classes. SPServerConfiguraMail, just after them, uses a class
            ' without the suffix.
            Case CodiceOggetto30.SPOrganizzazioneModificaAnnoRiferimentoManuale
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneModificaAnnoRiferimentoManuale_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneModificaAutomatismoAnnoRiferimento
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneModificaAutomatismoAnnoRiferimento_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneConfiguraMail
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneConfiguraMail_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPServerConfiguraMail
                OggettoCorrente_internal = New StoredProcedure_SPServerConfiguraMail(VersioneSchema_internal)

            ' Of the five Replica codes, only CambiaStatus and CambiaHardwareServerModifica map to
            ' classes without _ELIMINATA. The three CambiaCallServer codes all map to _ELIMINATA
            ' classes.
            Case CodiceOggetto30.SPReplicaOrganizzazioneCambiaStatus
                OggettoCorrente_internal = New StoredProcedure_SPReplicaOrganizzazioneCambiaStatus(VersioneSchema_internal)

            Case CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServer
                OggettoCorrente_internal = New StoredProcedure_SPReplicaOrganizzazioneCambiaCallServer_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServerModifica
                OggettoCorrente_internal = New StoredProcedure_SPReplicaOrganizzazioneCambiaCallServerModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPReplicaOrganizzazioneCambiaCallServerSospensione
                OggettoCorrente_internal = New StoredProcedure_SPReplicaOrganizzazioneCambiaCallServerSospensione_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPReplicaOrganizzazioneCambiaHardwareServerModifica
                OggettoCorrente_internal = New StoredProcedure_SPReplicaOrganizzazioneCambiaHardwareServerModifica(VersioneSchema_internal)

            ' The Contratto, Priorità, Copertura, PeriodoDiCopertura and GruppoSupporto pairs make
            ' ten codes. Each builds its own class without the _ELIMINATA suffix.
            Case CodiceOggetto30.SPContrattoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPContrattoCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPContrattoElimina
                OggettoCorrente_internal = New StoredProcedure_SPContrattoElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPPrioritàCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPPrioritàCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPPrioritàElimina
                OggettoCorrente_internal = New StoredProcedure_SPPrioritàElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPCoperturaCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPCoperturaCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPCoperturaElimina
                OggettoCorrente_internal = New StoredProcedure_SPCoperturaElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPPeriodoDiCoperturaCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPPeriodoDiCoperturaCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPPeriodoDiCoperturaElimina
                OggettoCorrente_internal = New StoredProcedure_SPPeriodoDiCoperturaElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPGruppoSupportoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPGruppoSupportoCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPGruppoSupportoElimina
                OggettoCorrente_internal = New StoredProcedure_SPGruppoSupportoElimina(VersioneSchema_internal)

            ' The four NT codes, and the Operatore and Connettore codes after them, all build
            ' classes without the suffix. The four Connettore codes are not split into
            ' CreaOModifica and Elimina pairs.
            Case CodiceOggetto30.SPGruppoNTElenca
                OggettoCorrente_internal = New StoredProcedure_SPGruppoNTElenca(VersioneSchema_internal)

            Case CodiceOggetto30.SPUtenteNTAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPUtenteNTAggiungi(VersioneSchema_internal)

            Case CodiceOggetto30.SPUtenteNTElenca
                OggettoCorrente_internal = New StoredProcedure_SPUtenteNTElenca(VersioneSchema_internal)

            Case CodiceOggetto30.SPUtenteNTRimuovi
                OggettoCorrente_internal = New StoredProcedure_SPUtenteNTRimuovi(VersioneSchema_internal)

            Case CodiceOggetto30.SPOperatoreCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPOperatoreCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPOperatoreElimina
                OggettoCorrente_internal = New StoredProcedure_SPOperatoreElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPConnettoreEliminaLog
                OggettoCorrente_internal = New StoredProcedure_SPConnettoreEliminaLog(VersioneSchema_internal)

            Case CodiceOggetto30.SPConnettoreModificaPorta
                OggettoCorrente_internal = New StoredProcedure_SPConnettoreModificaPorta(VersioneSchema_internal)

            Case CodiceOggetto30.SPConnettoreAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPConnettoreAggiungi(VersioneSchema_internal)

            Case CodiceOggetto30.SPConnettoreElimina
                OggettoCorrente_internal = New StoredProcedure_SPConnettoreElimina(VersioneSchema_internal)

            ' The next twenty codes form four groups of five: ComponentiHardwareSoftwareElimina,
            ' HardwareCreaOModifica, ComponenteHardwareAggiungi, ComponenteSoftwareAggiungi and
            ' LogAggiungiLinea. In the SPLanleRixCon, SPBrariDex and SPDormeNix groups, only
            ' HardwareCreaOModifica maps to a class without _ELIMINATA. In the SPLanleRixMac
            ' group, all five map to _ELIMINATA classes.
            Case CodiceOggetto30.SPLanleRixConComponentiHardwareSoftwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixConComponentiHardwareSoftwareElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixConHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixConHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixConComponenteHardwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixConComponenteHardwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixConComponenteSoftwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixConComponenteSoftwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixConLogAggiungiLinea
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixConLogAggiungiLinea_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPBrariDexComponentiHardwareSoftwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPBrariDexComponentiHardwareSoftwareElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPBrariDexHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPBrariDexHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPBrariDexComponenteHardwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPBrariDexComponenteHardwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPBrariDexComponenteSoftwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPBrariDexComponenteSoftwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPBrariDexLogAggiungiLinea
                OggettoCorrente_internal = New StoredProcedure_SPBrariDexLogAggiungiLinea_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixMacComponentiHardwareSoftwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixMacComponentiHardwareSoftwareElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixMacHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixMacHardwareCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixMacComponenteHardwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixMacComponenteHardwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixMacComponenteSoftwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixMacComponenteSoftwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPLanleRixMacLogAggiungiLinea
                OggettoCorrente_internal = New StoredProcedure_SPLanleRixMacLogAggiungiLinea_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPDormeNixComponentiHardwareSoftwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPDormeNixComponentiHardwareSoftwareElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPDormeNixHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDormeNixHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDormeNixComponenteHardwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPDormeNixComponenteHardwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPDormeNixComponenteSoftwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPDormeNixComponenteSoftwareAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPDormeNixLogAggiungiLinea
                OggettoCorrente_internal = New StoredProcedure_SPDormeNixLogAggiungiLinea_ELIMINATA(VersioneSchema_internal)

            ' All eight codes from here to SPWorkInfoEliminaDaChiamataPropria map to _ELIMINATA
            ' classes: the Guasto pair, the TipoWorkInfo pair and the four WorkInfo codes.
            Case CodiceOggetto30.SPGuastoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPGuastoCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPGuastoElimina
                OggettoCorrente_internal = New StoredProcedure_SPGuastoElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPTipoWorkInfoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPTipoWorkInfoCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPTipoWorkInfoElimina
                OggettoCorrente_internal = New StoredProcedure_SPTipoWorkInfoElimina_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamata
                OggettoCorrente_internal = New StoredProcedure_SPWorkInfoAggiungiOModificaInChiamata_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPWorkInfoAggiungiOModificaInChiamataPropria
                OggettoCorrente_internal = New StoredProcedure_SPWorkInfoAggiungiOModificaInChiamataPropria_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPWorkInfoEliminaDaChiamata
                OggettoCorrente_internal = New StoredProcedure_SPWorkInfoEliminaDaChiamata_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPWorkInfoEliminaDaChiamataPropria
                OggettoCorrente_internal = New StoredProcedure_SPWorkInfoEliminaDaChiamataPropria_ELIMINATA(VersioneSchema_internal)

            ' The eight ServiziEnterprise codes, covering groups of services, services, groups of
            ' objects and hardware objects, all build classes without the _ELIMINATA suffix.
            Case CodiceOggetto30.SPServiziEnterpriseGruppoDiServiziCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseGruppoDiServiziCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseGruppoDiServiziElimina
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseGruppoDiServiziElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseServizioEnterpriseCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseServizioEnterpriseCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseServizioEnterpriseElimina
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseServizioEnterpriseElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseGruppoDiOggettiCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseGruppoDiOggettiCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseGruppoDiOggettiElimina
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseGruppoDiOggettiElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseOggettoHardwareAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseOggettoHardwareAggiungi(VersioneSchema_internal)

            Case CodiceOggetto30.SPServiziEnterpriseOggettoHardwareRimuovi
                OggettoCorrente_internal = New StoredProcedure_SPServiziEnterpriseOggettoHardwareRimuovi(VersioneSchema_internal)

            ' Of the ten Chiamata codes that follow, only Assegna, Sospendi and Chiudi map to
            ' classes without the suffix. Every Propria variant, and every Crea variant, maps to
            ' an _ELIMINATA class.
            Case CodiceOggetto30.SPChiamataCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPChiamataCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataFigliaCrea
                OggettoCorrente_internal = New StoredProcedure_SPChiamataFigliaCrea_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataCreaSuHardwareMio
                OggettoCorrente_internal = New StoredProcedure_SPChiamataCreaSuHardwareMio_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataCreaSuHardwareAssistitoDaMe
                OggettoCorrente_internal = New StoredProcedure_SPChiamataCreaSuHardwareAssistitoDaMe_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataModificaPropria
                OggettoCorrente_internal = New StoredProcedure_SPChiamataModificaPropria_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataAssegna
                OggettoCorrente_internal = New StoredProcedure_SPChiamataAssegna(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataSospendi
                OggettoCorrente_internal = New StoredProcedure_SPChiamataSospendi(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataSospendiPropria
                OggettoCorrente_internal = New StoredProcedure_SPChiamataSospendiPropria_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataChiudi
                OggettoCorrente_internal = New StoredProcedure_SPChiamataChiudi(VersioneSchema_internal)

            Case CodiceOggetto30.SPChiamataChiudiPropria
                OggettoCorrente_internal = New StoredProcedure_SPChiamataChiudiPropria_ELIMINATA(VersioneSchema_internal)

            ' The SPFlag procedures mirror the twelve TipiFlag tables with a CreaOModifica and
            ' Elimina pair for each. That gives twenty-four codes down to
            ' SPFlag3ServizioEnterpriseElimina, all with classes without the suffix.
            Case CodiceOggetto30.SPFlag1CreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag1CreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1Elimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag1Elimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2CreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag2CreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2Elimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag2Elimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3CreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag3CreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3Elimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag3Elimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1HardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag1HardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1HardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag1HardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2HardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag2HardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2HardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag2HardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3HardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag3HardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3HardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag3HardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1PostazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag1PostazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1PostazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag1PostazioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2PostazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag2PostazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2PostazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag2PostazioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3PostazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag3PostazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3PostazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag3PostazioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1ServizioEnterpriseCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag1ServizioEnterpriseCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag1ServizioEnterpriseElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag1ServizioEnterpriseElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2ServizioEnterpriseCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag2ServizioEnterpriseCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag2ServizioEnterpriseElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag2ServizioEnterpriseElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3ServizioEnterpriseCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPFlag3ServizioEnterpriseCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPFlag3ServizioEnterpriseElimina
                OggettoCorrente_internal = New StoredProcedure_SPFlag3ServizioEnterpriseElimina(VersioneSchema_internal)

            ' The ServizioAccessorio CreaOModifica and Elimina codes use classes without the
            ' suffix, while its Aggiungi and Rimuovi codes map to _ELIMINATA classes.
            Case CodiceOggetto30.SPServizioAccessorioCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPServizioAccessorioCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPServizioAccessorioElimina
                OggettoCorrente_internal = New StoredProcedure_SPServizioAccessorioElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPServizioAccessorioAggiungi
                OggettoCorrente_internal = New StoredProcedure_SPServizioAccessorioAggiungi_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPServizioAccessorioRimuovi
                OggettoCorrente_internal = New StoredProcedure_SPServizioAccessorioRimuovi_ELIMINATA(VersioneSchema_internal)

            ' The Sospensione pair uses classes without the suffix, while the Riparazione pair
            ' that follows maps to _ELIMINATA classes.
            Case CodiceOggetto30.SPSospensioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPSospensioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPSospensioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPSospensioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPRiparazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPRiparazioneCreaOModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPRiparazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPRiparazioneElimina_ELIMINATA(VersioneSchema_internal)

            ' The Documento procedures cover six kinds, ModelloHardware, Hardware, Chiamata,
            ' ServizioEnterprise, Postazione and Contratto, each with CreaOModifica, Elimina and
            ' ModificaNome. That gives eighteen codes, none with an _ELIMINATA class.
            Case CodiceOggetto30.SPDocumentoModelloHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoModelloHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoModelloHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoModelloHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoModelloHardwareModificaNome
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoModelloHardwareModificaNome(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoHardwareCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoHardwareCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoHardwareElimina
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoHardwareElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoHardwareModificaNome
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoHardwareModificaNome(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoChiamataCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoChiamataCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoChiamataElimina
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoChiamataElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoChiamataModificaNome
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoChiamataModificaNome(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoServizioEnterpriseCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoServizioEnterpriseCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoServizioEnterpriseElimina
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoServizioEnterpriseElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoServizioEnterpriseModificaNome
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoServizioEnterpriseModificaNome(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoPostazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoPostazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoPostazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoPostazioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoPostazioneModificaNome
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoPostazioneModificaNome(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoContrattoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoContrattoCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoContrattoElimina
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoContrattoElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPDocumentoContrattoModificaNome
                OggettoCorrente_internal = New StoredProcedure_SPDocumentoContrattoModificaNome(VersioneSchema_internal)

            ' The six ModuloStampa codes build classes without the suffix. They cover modules,
            ' pages and page elements.
            Case CodiceOggetto30.SPModuloStampaCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPModuloStampaCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPModuloStampaElimina
                OggettoCorrente_internal = New StoredProcedure_SPModuloStampaElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPModuloStampaPaginaCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPModuloStampaPaginaCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPModuloStampaPaginaElimina
                OggettoCorrente_internal = New StoredProcedure_SPModuloStampaPaginaElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPModuloStampaPaginaCreaElemento
                OggettoCorrente_internal = New StoredProcedure_SPModuloStampaPaginaCreaElemento(VersioneSchema_internal)

            Case CodiceOggetto30.SPModuloStampaPaginaEliminaElementi
                OggettoCorrente_internal = New StoredProcedure_SPModuloStampaPaginaEliminaElementi(VersioneSchema_internal)

            ' The three OrganizzazioneModuloStampa codes here all map to _ELIMINATA classes,
            ' unlike the ModuloStampa codes just above.
            Case CodiceOggetto30.SPOrganizzazioneModuloStampaModifica
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneModuloStampaModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneModuloStampachiamateModifica
                ' Visual Basic ignores case here too: the code is spelled
                ' ModuloStampachiamateModifica while the class uses ModuloStampaChiamateModifica.
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneModuloStampaChiamateModifica_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.SPOrganizzazioneModuloStampaHardwareModifica
                OggettoCorrente_internal = New StoredProcedure_SPOrganizzazioneModuloStampaHardwareModifica_ELIMINATA(VersioneSchema_internal)

            ' The QueryRentador procedures cover MacroOrganizzazione, Regione, Tecnico and Flag1
            ' to Flag3. Each has CreaOModifica, Elimina, ComponenteCreaOModifica and
            ' ComponenteElimina. That gives twenty-four codes, all with classes without the
            ' suffix.
            Case CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorMacroOrganizzazioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorMacroOrganizzazioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneComponenteElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorMacroOrganizzazioneComponenteElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorRegioneCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorRegioneCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorRegioneElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorRegioneElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorRegioneComponenteCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorRegioneComponenteCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorRegioneComponenteElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorRegioneComponenteElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorTecnicoCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorTecnicoCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorTecnicoElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorTecnicoElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorTecnicoComponenteCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorTecnicoComponenteCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorTecnicoComponenteElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorTecnicoComponenteElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag1CreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag1CreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag1Elimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag1Elimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag1ComponenteCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag1ComponenteCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag1ComponenteElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag1ComponenteElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag2CreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag2CreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag2Elimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag2Elimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag2ComponenteCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag2ComponenteCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag2ComponenteElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag2ComponenteElimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag3CreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag3CreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag3Elimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag3Elimina(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag3ComponenteCreaOModifica
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag3ComponenteCreaOModifica(VersioneSchema_internal)

            Case CodiceOggetto30.SPQueryRentadorFlag3ComponenteElimina
                OggettoCorrente_internal = New StoredProcedure_SPQueryRentadorFlag3ComponenteElimina(VersioneSchema_internal)

            ' Closes the stored procedure block with the same placeholder class as
            ' A_PrimaStoredProcedure. Its TipoOggetto decides the filling of empty builds exactly
            ' as for any real object.
            Case CodiceOggetto30.Z_UltimaStoredProcedure
                OggettoCorrente_internal = New Placeholder_StoredProcedure(VersioneSchema_internal)

            ' The same Placeholder_Function class is built here and again for Z_UltimaFunction.
            Case CodiceOggetto30.A_PrimaFunction
                OggettoCorrente_internal = New Placeholder_Function(VersioneSchema_internal)

            ' From here to Z_UltimaFunction there are twenty-six codes, including LX006. All of
            ' them build Function_ classes and none has the _ELIMINATA suffix.
            Case CodiceOggetto30.FNMajorVersion
                OggettoCorrente_internal = New Function_FNMajorVersion(VersioneSchema_internal)

            Case CodiceOggetto30.FNDateFixLimit
                OggettoCorrente_internal = New Function_FNDateFixLimit(VersioneSchema_internal)

            Case CodiceOggetto30.FNDateOpen
                OggettoCorrente_internal = New Function_FNDateOpen(VersioneSchema_internal)

            Case CodiceOggetto30.FNDateResponseLimit
                OggettoCorrente_internal = New Function_FNDateResponseLimit(VersioneSchema_internal)

            Case CodiceOggetto30.FNFirstDayOfMonth
                OggettoCorrente_internal = New Function_FNFirstDayOfMonth(VersioneSchema_internal)

            Case CodiceOggetto30.FNMinorVersion
                OggettoCorrente_internal = New Function_FNMinorVersion(VersioneSchema_internal)

            Case CodiceOggetto30.FNServicePackVersion
                OggettoCorrente_internal = New Function_FNServicePackVersion(VersioneSchema_internal)

            Case CodiceOggetto30.FNWarrantyExpiration
                OggettoCorrente_internal = New Function_FNWarrantyExpiration(VersioneSchema_internal)

            Case CodiceOggetto30.FNWeekDay
                OggettoCorrente_internal = New Function_FNWeekDay(VersioneSchema_internal)

            Case CodiceOggetto30.FNWorkingDay
                OggettoCorrente_internal = New Function_FNWorkingDay(VersioneSchema_internal)

            ' LX006 is built from a function class, so it is listed among the functions. For this
            ' reason the stored procedure block goes from LX005 straight to LX007.
            Case CodiceOggetto30.LX006
                OggettoCorrente_internal = New Function_LX006(VersioneSchema_internal)

            Case CodiceOggetto30.FNHardwareFirstMove
                OggettoCorrente_internal = New Function_FNHardwareFirstMove(VersioneSchema_internal)

            Case CodiceOggetto30.FNHardwareFirstMoveOperator
                OggettoCorrente_internal = New Function_FNHardwareFirstMoveOperator(VersioneSchema_internal)

            Case CodiceOggetto30.FNHardwareLastMove
                OggettoCorrente_internal = New Function_FNHardwareLastMove(VersioneSchema_internal)

            Case CodiceOggetto30.FNHardwareLastMoveOperator
                OggettoCorrente_internal = New Function_FNHardwareLastMoveOperator(VersioneSchema_internal)

            Case CodiceOggetto30.FNOpenTickets
                OggettoCorrente_internal = New Function_FNOpenTickets(VersioneSchema_internal)

            ' The four FNVersioneMinima codes each build their own class. Each result carries the
            ' scripts and versions reported by its own class only.
            Case CodiceOggetto30.FNVersioneMinimaConsole
                OggettoCorrente_internal = New Function_FNVersioneMinimaConsole(VersioneSchema_internal)

            Case CodiceOggetto30.FNVersioneMinimaLanleRixCon
                OggettoCorrente_internal = New Function_FNVersioneMinimaLanleRixCon(VersioneSchema_internal)

            Case CodiceOggetto30.FNVersioneMinimaBrariDex
                OggettoCorrente_internal = New Function_FNVersioneMinimaBrariDex(VersioneSchema_internal)

            Case CodiceOggetto30.FNVersioneMinimaLanleRixWeb
                OggettoCorrente_internal = New Function_FNVersioneMinimaLanleRixWeb(VersioneSchema_internal)

            Case CodiceOggetto30.FNSuspensionTotalTime
                OggettoCorrente_internal = New Function_FNSuspensionTotalTime(VersioneSchema_internal)

            Case CodiceOggetto30.FNExtensionExists
                OggettoCorrente_internal = New Function_FNExtensionExists(VersioneSchema_internal)

            Case CodiceOggetto30.FNExtensionFromFile
                OggettoCorrente_internal = New Function_FNExtensionFromFile(VersioneSchema_internal)

            Case CodiceOggetto30.FNIsSupportGroupMember
                OggettoCorrente_internal = New Function_FNIsSupportGroupMember(VersioneSchema_internal)

            Case CodiceOggetto30.FNHardwareLastChange
                OggettoCorrente_internal = New Function_FNHardwareLastChange(VersioneSchema_internal)

            ' This is the last real function before the closing boundary. It is built and read
            ' exactly like the functions above it.
            Case CodiceOggetto30.FNServicePackBuildVersion
                OggettoCorrente_internal = New Function_FNServicePackBuildVersion(VersioneSchema_internal)

            Case CodiceOggetto30.Z_UltimaFunction
                OggettoCorrente_internal = New Placeholder_Function(VersioneSchema_internal)

            ' The same Placeholder_View class is built here and again for Z_UltimaView.
            Case CodiceOggetto30.A_PrimaView
                ' Every view code between A_PrimaView and Z_UltimaView, thirteen in all, maps to
                ' an _ELIMINATA class. The two boundary codes build Placeholder_View instead.
                OggettoCorrente_internal = New Placeholder_View(VersioneSchema_internal)

            Case CodiceOggetto30.VWStoricoChiamateAssegnateAMe
                OggettoCorrente_internal = New View_VWStoricoChiamateAssegnateAMe_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWStoricoChiamateNonAssegnateEAssegnateAMe
                OggettoCorrente_internal = New View_VWStoricoChiamateNonAssegnateEAssegnateAMe_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWStoricoChiamateChiuse
                OggettoCorrente_internal = New View_VWStoricoChiamateChiuse_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWGruppiSupportoOperatori
                OggettoCorrente_internal = New View_VWGruppiSupportoOperatori_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWGruppiSupportoOperatoriSoloIo
                OggettoCorrente_internal = New View_VWGruppiSupportoOperatoriSoloIo_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoPostazioniMie
                OggettoCorrente_internal = New View_VWElencoPostazioniMie_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoHardwareInPostazioniMie
                OggettoCorrente_internal = New View_VWElencoHardwareInPostazioniMie_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoChiamateSuHardwareInPostazioniMie
                OggettoCorrente_internal = New View_VWElencoChiamateSuHardwareInPostazioniMie_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoPostazioniAssistiteDaMe
                OggettoCorrente_internal = New View_VWElencoPostazioniAssistiteDaMe_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoHardwareInPostazioniAssistiteDaMe
                OggettoCorrente_internal = New View_VWElencoHardwareInPostazioniAssistiteDaMe_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoChiamateSuHardwareInPostazioniAssistiteDaMe
                OggettoCorrente_internal = New View_VWElencoChiamateSuHardwareInPostazioniAssistiteDaMe_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoHardwareMio
                OggettoCorrente_internal = New View_VWElencoHardwareMio_ELIMINATA(VersioneSchema_internal)

            Case CodiceOggetto30.VWElencoChiamateSuHardwareMio
                OggettoCorrente_internal = New View_VWElencoChiamateSuHardwareMio_ELIMINATA(VersioneSchema_internal)

            ' Closes the view block. As with the other kinds, a view code without its own Case
            ' line here falls to End Select and gets no view class.
            Case CodiceOggetto30.Z_UltimaView
                OggettoCorrente_internal = New Placeholder_View(VersioneSchema_internal)

            ' This builds the same Placeholder_Separatore class as AA_PrimoElemento.
            Case CodiceOggetto30.ZZ_UltimoElemento
                OggettoCorrente_internal = New Placeholder_Separatore(VersioneSchema_internal)

        End Select

        ' Every value is read from the one object chosen above. The TipoOggetto read here decides
        ' below whether empty builds are filled from earlier ones. For SCRIPT objects the array
        ' stays exactly as returned, so an empty entry means that build has no script.
        With OggettoCorrente_internal
            ' With evaluates OggettoCorrente_internal once, at the start of the block, so every
            ' read below comes from that one object. The TipoOggetto read here is compared only
            ' with SCRIPT further down, and every other type gets the forward filling of empty
            ' builds.
            strTipoOggetto = .TipoOggetto
            ' Passed to the result unchanged as the object's name. This method never checks it
            ' against the code and never tests it for being empty.
            strNomeOggetto = .NomeOggetto
            ' Creation and removal versions are taken as reported by the object. They are not
            ' compared here with the schema version or with the builds whose scripts are empty.
            strVersioneDiCreazione = .VersioneDiCreazione
            ' Taken as it is, after the creation version. In the constructor call the three
            ' versions come last, in the order schema, creation, removal.
            strVersioneDiEliminazione = .VersioneDiEliminazione
            ' The source file and its line number come from the object just as reported. They are
            ' handed to the result just before the array of creation scripts.
            strAssemblyFile = .AssemblyFile
            lngAssemblyFileLine = .AssemblyFileLine
            ' Grant and drop scripts are single strings for the object, not one per build as the
            ' creation scripts are.
            strScriptGrant = .ScriptGrant
            ' Read after the grant script, and it also follows the grant script in the result.
            ' Neither string passes through the Trim check, so a blank or all-space string is
            ' handed over exactly as returned.
            strScriptEliminazione = .ScriptEliminazione
            ' The loop bounds match the array bounds declared above. Slot i receives the script
            ' the object returns for version 3.0.i, which replaces the empty strings set earlier.
            For i = 0 To VersioneSchema_internal.Build
                ' Only the build number follows the schema version field. Major and minor are
                ' fixed at 3.0 here, so changing VersioneSchema_internal to another major or minor
                ' version would still ask each object for 3.0.x scripts.
                matrScriptCreazione(i) = .ScriptServicePack(New Version(3, 0, i))
            Next
        End With

        ' Nel caso Tabella, StoredProcedure, Vista, Function etc i valori di matrScriptCreazione nella
        ' versione precedente alla prima che ha quello script sono stringa vuota, mentre vengono riportati identici nelle
        ' versioni successive
        ' Nel caso SCRIPT, quando viene riportato uno script ad nuova versione, gli script delle versioni successive
        ' NON vengono riportati identici in quelle successive, ma sono stringa vuota
        If strTipoOggetto <> TipoOggetto.SCRIPT Then
            ' Runs upward from build 1 so that a script found at one build carries on through
            ' every later build. For example, scripts ("", "CREATE v1", "", "") become ("",
            ' "CREATE v1", "CREATE v1", "CREATE v1"). A later non-empty entry, such as "CREATE v3"
            ' at build 3, takes over from that build on. Build 0 is never filled in, so an object
            ' first created at build 1 or later keeps an empty build-0 entry.
            For i = 1 To VersioneSchema_internal.Build
                ' Trim makes a script of only spaces count as missing, so it is replaced by the
                ' previous build's text. Every entry must be a String and not Nothing, because
                ' calling Trim on Nothing throws a NullReferenceException.
                If matrScriptCreazione(i).Trim = "" Then matrScriptCreazione(i) = matrScriptCreazione(i - 1)
            Next
        End If

        ' CShort needs the enum value to lie between -32768 and 32767; a larger value throws
        ' OverflowException. The array is handed over with all builds from 0 to Build filled.
        Return New SchemaOggettoDataBase(
            strTipoOggetto,
            CShort(CodiceOggettoCorrente),
            strNomeOggetto,
            strAssemblyFile,
            lngAssemblyFileLine,
            matrScriptCreazione,
            strScriptGrant,
            strScriptEliminazione,
            VersioneSchema_internal,
            strVersioneDiCreazione,
            strVersioneDiEliminazione)
    End Function

End Class
