' Imports Workstation-creation and hardware-lookup helpers into the partial loader form so each
' input-file row can be resolved against the Postazioni and Hardware tables.
' CreaAggiornaPostazione looks for the row's workstation under the file's organisation, area,
' site, building, floor and room. It tries an exact match first, then a bare room, then a
' same-description workstation elsewhere. It asks the user what to do with a similar match, saves
' through LogiXSP_internal.SPPostazioneCreaOModifica, and re-reads the saved SID by query. The two
' OggettoESATTO functions run parameterised Hardware/Postazioni joins: one bound to a given
' location, one across the whole organisation. Every query opens its own connection, reports
' failures by message box and returns False.
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.ModuloInizio
Imports LanleRix.ModuliStampa.ModuloStampa
Imports LanleRix.StoredProcedures
Imports LanleRix.Strutture
Imports System.Data.SqlClient
Imports LanleRix.ConChiamate
Imports System.IO.File
Imports System.Security.Permissions
Imports System.Net.Sockets
Imports System.Math
Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits FormMDIChildGenerico
    '
    '  Valore di ritorno: True = Postazione CREATA
    '
    '                     False = Postazione in ERRORE
    Public Function CreaAggiornaPostazione(RigaCorrente As Integer,
                                           ByRef TipoAzionePostazioneSimileMemorizzata As BottoniDialogOggettoSimile,
                                           ByRef NonMostrarePiùDialogPostazioneSimile As Boolean,
                                           SIDOrganizzazioneSulFileDiInput As Guid,
                                           DescrizioneOrganizzazioneSulFileDiInput As String,
                                           ByRef SIDAreaPostazioneSulDatabase As Guid,
                                           DescrizioneAreaSulFileDiInput As String,
                                           NomePostazioneScarico As String,
                                           ByRef SIDSitoPostazioneSulDatabase As Guid,
                                           DescrizioneSitoSulFileDiInput As String,
                                           ByRef SIDBuildingPostazioneSulDatabase As Guid,
                                           DescrizioneBuildingSulFileDiInput As String,
                                           ByRef SIDPianoPostazioneSulDatabase As Guid,
                                           DescrizionePianoSulFileDiInput As String,
                                           ByRef SIDRoomPostazioneSulDatabase As Guid,
                                           DescrizioneRoomSulFileDiInput As String,
                                           ByRef SIDPostazioneSulDatabase As Guid,
                                           DescrizionePostazioneSulFileDiInput As String,
                                           UtenteDominioCollegatoSulFileDiInput As String,
                                           TelefonoSulFileDiInput As String,
                                           Telefono2SulFileDiInput As String,
                                           TelefonoMobileSulFileDiInput As String,
                                           TelefonoFaxSulFileDiInput As String,
                                           TelefonoAbitazioneSulFileDiInput As String,
                                           TelefonoAbitazione2SulFileDiInput As String,
                                           EMailSulFileDiInput As String,
                                           SIDCentroCostoPostazioneSulFileDiInput As Guid,
                                           SIDCentroSubCostoPostazioneSulFileDiInput As Guid,
                                           SIDCentroSubSubCostoPostazioneSulFileDiInput As Guid,
                                           SIDFlag1PostazioneSulFileDiInput As Guid,
                                           NoteFlag1PostazioneSulFileDiInput As String,
                                           SIDFlag2PostazioneSulFileDiInput As Guid,
                                           NoteFlag2PostazioneSulFileDiInput As String,
                                           SIDFlag3PostazioneSulFileDiInput As Guid,
                                           NoteFlag3PostazioneSulFileDiInput As String,
                                           NotePostazioneSulFileDiInput As String) As Boolean
        ' Created before any branch is chosen. Both exits that return a value dispose it: the
        ' early False for a missing room and the final return.
        Dim DialogPostazioneSimile As New FormCaricamentoDatiDialogPostazioneSimile
        Dim ReferenteDefaultPresente As Boolean
        Dim SIDArchivioReferenteDefaultPostazioneSulDatabase As Guid
        Dim SIDPostazioneReferenteDefaultPostazioneSulDatabase As Guid
        Dim SIDHardwareReferenteDefaultPostazioneSulDatabase As Guid
        Dim SIDPersonaReferenteDefaultPostazioneSulDatabase As Guid
        ' Drives both the create-or-update log message and the dialog handling. It stays
        ' POSTAZIONE_NON_TROVATA unless the exact or similar search succeeds.
        Dim StatoRicercaPostazione As StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
        ' Becomes the return value. Only the GUID_SISTEMA shortcut and the final re-read query
        ' that finds a row set it True. Any database failure leaves it False.
        Dim PostazioneCreata As Boolean = False
        Dim Connessione As SqlClient.SqlConnection
        Dim Command As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreSuDataReader As Boolean = False
        Dim StringaErroreSuDataReader As String = ""
        Dim Stringa As String = ""
        Dim OutputSigla As String = ""
        ' Snapshots of the ByRef location SIDs as they arrived from the caller. The ByRef outputs
        ' are overwritten further down, so the create branches and the exact and room searches
        ' must read these copies instead.
        Dim SIDAreaPostazioneSelezionata As Guid = SIDAreaPostazioneSulDatabase
        Dim SIDSitoPostazioneSelezionata As Guid = SIDSitoPostazioneSulDatabase
        Dim SIDBuildingPostazioneSelezionato As Guid = SIDBuildingPostazioneSulDatabase
        Dim SIDPianoPostazioneSelezionato As Guid = SIDPianoPostazioneSulDatabase
        Dim SIDRoomPostazioneSelezionata As Guid = SIDRoomPostazioneSulDatabase
        ' Start as GUID_NULLO and are handed to the similar-workstation search. The
        ' BUTTON_AGGIORNA case copies whatever they hold afterwards into the ByRef outputs.
        Dim SIDAreaPostazioneSimileTrovata As Guid = GUID_NULLO
        Dim SIDSitoPostazioneSimileTrovata As Guid = GUID_NULLO
        Dim SIDBuildingPostazioneSimileTrovata As Guid = GUID_NULLO
        Dim SIDPianoPostazioneSimileTrovata As Guid = GUID_NULLO
        Dim SIDRoomPostazioneSimileTrovata As Guid = GUID_NULLO
        Dim SIDPostazioneEsattaTrovata As Guid = GUID_NULLO
        Dim SIDPostazioneSimile As Guid = GUID_NULLO
        ' The exact-match and similar-match result sets are kept apart. Only the set chosen by the
        ' search result, or by the user's dialog answer, is copied into the fields sent to the
        ' stored procedure.
        Dim VisibilePostazioneEsattaTrovata As Boolean
        Dim ReferenteDefaultPresentePostazioneEsattaTrovata As Boolean
        Dim SIDArchivioReferenteDefaultPostazioneEsattaTrovata As Guid
        Dim SIDPostazioneReferenteDefaultPostazioneEsattaTrovata As Guid
        Dim SIDHardwareReferenteDefaultPostazioneEsattaTrovata As Guid
        Dim SIDPersonaReferenteDefaultPostazioneEsattaTrovata As Guid
        Dim VisibilePostazioneSimileTrovata As Boolean
        Dim ReferenteDefaultPresentePostazioneSimileTrovata As Boolean
        Dim SIDArchivioReferenteDefaultPostazioneSimileTrovata As Guid
        Dim SIDPostazioneReferenteDefaultPostazioneSimileTrovata As Guid
        Dim SIDHardwareReferenteDefaultPostazioneSimileTrovata As Guid
        Dim SIDPersonaReferenteDefaultPostazioneSimileTrovata As Guid
        Dim MessaggioPostazioneSimile As String = ""
        ' Declared without an initialiser, so it is False unless an exact or updated similar match
        ' copies a visibility flag into it. The bare-room branch leaves it False.
        Dim VisibilePostazioneSulDatabase As Boolean
        ' An empty CustomValues element sent unchanged as the last argument of
        ' SPPostazioneCreaOModifica. No custom values are built from the input row.
        Dim CustomValues As New XElement("CustomValues")
        StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
        ' A system area bypasses every lookup and the database write. All five location outputs
        ' become GUID_SISTEMA, the workstation is one of two fixed system SIDs, and the function
        ' reports success.
        If SIDAreaPostazioneSelezionata = GUID_SISTEMA Then
            PostazioneCreata = True
            SIDAreaPostazioneSulDatabase = GUID_SISTEMA
            SIDSitoPostazioneSulDatabase = GUID_SISTEMA
            SIDBuildingPostazioneSulDatabase = GUID_SISTEMA
            SIDPianoPostazioneSulDatabase = GUID_SISTEMA
            SIDRoomPostazioneSulDatabase = GUID_SISTEMA
            ' The comparison is case-insensitive through UCase. A description "scarico" against
            ' NomePostazioneScarico "SCARICO" selects GUID_POSTAZIONE_SCARICO_250. Any other
            ' description, including an empty one, selects GUID_POSTAZIONE_CARICO.
            If UCase(DescrizionePostazioneSulFileDiInput) = UCase(NomePostazioneScarico) Then
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_SCARICO_250
            Else
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_CARICO
            End If
        Else
            ' First attempt: a workstation with this description under the exact organisation,
            ' area, site, building, floor and room. On success the found SID, visibility and
            ' default-referent SIDs come back through the trailing arguments and are adopted
            ' unchanged.
            If PostazioneEsattaPresenteNelDatabasePerDescrizione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, SIDAreaPostazioneSelezionata, SIDSitoPostazioneSelezionata, SIDBuildingPostazioneSelezionato, SIDPianoPostazioneSelezionato, SIDRoomPostazioneSelezionata,
                                                            SIDPostazioneEsattaTrovata, DescrizionePostazioneSulFileDiInput, VisibilePostazioneEsattaTrovata, ReferenteDefaultPresentePostazioneEsattaTrovata, SIDArchivioReferenteDefaultPostazioneEsattaTrovata, SIDPostazioneReferenteDefaultPostazioneEsattaTrovata, SIDHardwareReferenteDefaultPostazioneEsattaTrovata, SIDPersonaReferenteDefaultPostazioneEsattaTrovata) Then
                ' Exact match: the selected location is confirmed as the database location, and
                ' the existing record's SID is kept so the save becomes an update.
                StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSelezionata
                SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSelezionata
                SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSelezionato
                SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSelezionato
                SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSelezionata
                SIDPostazioneSulDatabase = SIDPostazioneEsattaTrovata
                VisibilePostazioneSulDatabase = VisibilePostazioneEsattaTrovata
                ReferenteDefaultPresente = ReferenteDefaultPresentePostazioneEsattaTrovata
                SIDArchivioReferenteDefaultPostazioneSulDatabase = SIDArchivioReferenteDefaultPostazioneEsattaTrovata
                SIDPostazioneReferenteDefaultPostazioneSulDatabase = SIDPostazioneReferenteDefaultPostazioneEsattaTrovata
                SIDHardwareReferenteDefaultPostazioneSulDatabase = SIDHardwareReferenteDefaultPostazioneEsattaTrovata
                SIDPersonaReferenteDefaultPostazioneSulDatabase = SIDPersonaReferenteDefaultPostazioneEsattaTrovata
            Else
                ' A blank or whitespace-only description cannot be matched by name. The row is
                ' accepted only if the room itself exists, and then a new nameless workstation is
                ' created there.
                If Trim(DescrizionePostazioneSulFileDiInput) = "" Then
                    ' Room exists: the SID is set to GUID_NULLO so the save creates a new record.
                    ' The default referent is marked present, with every referent SID set to
                    ' GUID_SISTEMA. Visibility stays False.
                    If RoomEsattaPresenteNelDatabase(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, SIDAreaPostazioneSelezionata, SIDSitoPostazioneSelezionata, SIDBuildingPostazioneSelezionato, SIDPianoPostazioneSelezionato, SIDRoomPostazioneSelezionata) Then
                        StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSelezionata
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSelezionata
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSelezionato
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSelezionato
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSelezionata
                        SIDPostazioneSulDatabase = GUID_NULLO
                        ReferenteDefaultPresente = True
                        SIDArchivioReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDPostazioneReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDHardwareReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDPersonaReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                    Else
                        ' Room missing: the row is rejected with a message box and an error log
                        ' line. The dialog is disposed and False is returned before any database
                        ' write.
                        OutputSigla = My.Resources.Resources.La_postazione_selezionata_non_esiste
                        MsgBox(OutputSigla, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, OutputSigla)
                        DialogPostazioneSimile.Dispose()
                        Return False
                    End If
                Else
                    ' Named workstation not found at the exact location: search for one with the
                    ' same description anywhere in the organisation. Only the organisation SID and
                    ' the description narrow this search. The location SIDs go in as GUID_NULLO
                    ' variables.
                    If PostazioneSimilePresenteNelDatabasePerDescrizione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, SIDAreaPostazioneSimileTrovata, SIDSitoPostazioneSimileTrovata, SIDBuildingPostazioneSimileTrovata, SIDPianoPostazioneSimileTrovata, SIDRoomPostazioneSimileTrovata, SIDPostazioneSimile, DescrizionePostazioneSulFileDiInput, VisibilePostazioneSimileTrovata, ReferenteDefaultPresentePostazioneSimileTrovata, SIDArchivioReferenteDefaultPostazioneSimileTrovata, SIDPostazioneReferenteDefaultPostazioneSimileTrovata, SIDHardwareReferenteDefaultPostazioneSimileTrovata, SIDPersonaReferenteDefaultPostazioneSimileTrovata) Then
                        StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE
                    Else
                        ' Nothing similar either: a brand-new workstation at the file's location,
                        ' invisible, with no default referent. The referent SIDs are filled with
                        ' GUID_SISTEMA all the same.
                        StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSelezionata
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSelezionata
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSelezionato
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSelezionato
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSelezionata
                        SIDPostazioneSulDatabase = GUID_NULLO
                        VisibilePostazioneSulDatabase = False
                        ReferenteDefaultPresente = False
                        SIDArchivioReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDHardwareReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDPostazioneReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDPersonaReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                    End If
                End If
            End If
            ' Only a similar match needs a decision. Either the user chooses now, or the choice
            ' remembered in TipoAzionePostazioneSimileMemorizzata from an earlier row is reused
            ' when the dialog is suppressed.
            If StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE Then
                ' When SwNonMostrarePiùDialogPostazioneSimile is set, no dialog appears and the
                ' Select Case below acts on the value the caller passed in through the ByRef
                ' argument.
                If Not SwNonMostrarePiùDialogPostazioneSimile Then
                    MessaggioPostazioneSimile = My.Resources.Resources.La_postazione + " """ + DescrizionePostazioneSulFileDiInput + """ "
                    ' The message shows the similar workstation's current position, resolved from
                    ' the database by StringaPosizionePostazione. It then shows the position the
                    ' file gives, built as Organisation\Area\Site\Building\Floor\Room. The user
                    ' can compare both before choosing.
                    MessaggioPostazioneSimile += My.Resources.Resources.è_già_presente_nel_database_in_questa_posizione + ": " + StringaPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, SIDPostazioneSimile) + " "
                    MessaggioPostazioneSimile += My.Resources.Resources.mentre_per_il_file_di_input_si_trova_qui + ": " + DescrizioneOrganizzazioneSulFileDiInput + "\" + DescrizioneAreaSulFileDiInput + "\" + DescrizioneSitoSulFileDiInput + "\" + DescrizioneBuildingSulFileDiInput + "\" + DescrizionePianoSulFileDiInput + "\" + DescrizioneRoomSulFileDiInput + ". "
                    MessaggioPostazioneSimile += My.Resources.Resources.Vuoi_aggiornare_la_postazione_già_presente_o_crearne_una_nuova
                    ' The button pressed is stored in the ByRef argument, so the caller receives
                    ' it and can feed it back for later rows.
                    TipoAzionePostazioneSimileMemorizzata = DialogPostazioneSimile.ShowDialogConDati(My.Resources.Resources.Trovata_postazione_simile, MessaggioPostazioneSimile, IconeDialogPostazioneSimileSelezione.ICONA_QUESTION, SwNonMostrarePiùDialogPostazioneSimile)
                End If
                Select Case TipoAzionePostazioneSimileMemorizzata
                    ' Create: ignore the similar record and build a new workstation at the file's
                    ' location. The SID is null, it is invisible and it has no default referent,
                    ' the same as the not-found case.
                    Case BottoniDialogOggettoSimile.BUTTON_CREA
                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSelezionata
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSelezionata
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSelezionato
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSelezionato
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSelezionata
                        SIDPostazioneSulDatabase = GUID_NULLO
                        VisibilePostazioneSulDatabase = False
                        ReferenteDefaultPresente = False
                        SIDArchivioReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDPostazioneReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDHardwareReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                        SIDPersonaReferenteDefaultPostazioneSulDatabase = GUID_SISTEMA
                    ' Update: move the save onto the similar record. Its location, SID, visibility
                    ' and referents replace the file's location, so the existing workstation is
                    ' updated where it already is.
                    Case BottoniDialogOggettoSimile.BUTTON_AGGIORNA
                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSimileTrovata
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSimileTrovata
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSimileTrovata
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSimileTrovata
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSimileTrovata
                        SIDPostazioneSulDatabase = SIDPostazioneSimile
                        VisibilePostazioneSulDatabase = VisibilePostazioneSimileTrovata
                        ReferenteDefaultPresente = ReferenteDefaultPresentePostazioneSimileTrovata
                        SIDArchivioReferenteDefaultPostazioneSulDatabase = SIDArchivioReferenteDefaultPostazioneSimileTrovata
                        SIDPostazioneReferenteDefaultPostazioneSulDatabase = SIDPostazioneReferenteDefaultPostazioneSimileTrovata
                        SIDHardwareReferenteDefaultPostazioneSulDatabase = SIDHardwareReferenteDefaultPostazioneSimileTrovata
                        SIDPersonaReferenteDefaultPostazioneSulDatabase = SIDPersonaReferenteDefaultPostazioneSimileTrovata
                End Select
            End If
            ' Logs an info line naming the full input path. For a similar match, every answer
            ' other than BUTTON_CREA is logged as an update.
            Select Case StatoRicercaPostazione
                Case StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                    OutputSigla = My.Resources.Resources.Creazione_postazione + " " + DescrizioneOrganizzazioneSulFileDiInput + "\" + DescrizioneAreaSulFileDiInput + "\" + DescrizioneSitoSulFileDiInput + "\" + DescrizioneBuildingSulFileDiInput + "\" + DescrizionePianoSulFileDiInput + "\" + DescrizioneRoomSulFileDiInput + "\" + DescrizionePostazioneSulFileDiInput + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, OutputSigla)
                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                    OutputSigla = My.Resources.Resources.Aggiornamento_postazione + " " + DescrizioneOrganizzazioneSulFileDiInput + "\" + DescrizioneAreaSulFileDiInput + "\" + DescrizioneSitoSulFileDiInput + "\" + DescrizioneBuildingSulFileDiInput + "\" + DescrizionePianoSulFileDiInput + "\" + DescrizioneRoomSulFileDiInput + "\" + DescrizionePostazioneSulFileDiInput + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, OutputSigla)
                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE
                    If TipoAzionePostazioneSimileMemorizzata = BottoniDialogOggettoSimile.BUTTON_CREA Then
                        OutputSigla = My.Resources.Resources.Creazione_postazione + " " + DescrizioneOrganizzazioneSulFileDiInput + "\" + DescrizioneAreaSulFileDiInput + "\" + DescrizioneSitoSulFileDiInput + "\" + DescrizioneBuildingSulFileDiInput + "\" + DescrizionePianoSulFileDiInput + "\" + DescrizioneRoomSulFileDiInput + "\" + DescrizionePostazioneSulFileDiInput + "."
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, OutputSigla)
                    Else
                        OutputSigla = My.Resources.Resources.Aggiornamento_postazione + " " + DescrizioneOrganizzazioneSulFileDiInput + "\" + DescrizioneAreaSulFileDiInput + "\" + DescrizioneSitoSulFileDiInput + "\" + DescrizioneBuildingSulFileDiInput + "\" + DescrizionePianoSulFileDiInput + "\" + DescrizioneRoomSulFileDiInput + "\" + DescrizionePostazioneSulFileDiInput + "."
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, OutputSigla)
                    End If
            End Select
            ' A non-blank domain user that IsUserAD rejects is logged as a warning and blanked.
            ' The workstation is then saved without a linked user instead of failing the row.
            ' OutputSigla is passed to IsUserAD and then overwritten with the warning text.
            If Trim(UtenteDominioCollegatoSulFileDiInput) <> "" And Not LogiXSP_internal.IsUserAD(NomeServer_internal, NomeDataBase_internal, UtenteDominioCollegatoSulFileDiInput, OutputSigla) Then
                OutputSigla = My.Resources.Resources.L_utente_Microsoft_associato_alla_postazione + " " + Trim(DescrizionePostazioneSulFileDiInput) + " (" + Trim(UtenteDominioCollegatoSulFileDiInput) + ") " + My.Resources.Resources.non_è_un_utente_di_dominio_valido
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_WARNING, OutputSigla)
                UtenteDominioCollegatoSulFileDiInput = ""
            End If
            ' Single save call for every non-system path. Location and SID come from the ByRef
            ' outputs resolved above, so GUID_NULLO reaches it for the create cases. Contact
            ' fields, cost centres, flags and notes are passed straight from the file. Literals
            ' and GUID_NULLO fill the remaining arguments.
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazioneSulFileDiInput, SIDAreaPostazioneSulDatabase, SIDSitoPostazioneSulDatabase, SIDBuildingPostazioneSulDatabase, SIDPianoPostazioneSulDatabase, SIDRoomPostazioneSulDatabase, SIDPostazioneSulDatabase, VisibilePostazioneSulDatabase, False, GUID_NULLO, "", "", DescrizionePostazioneSulFileDiInput, "", False, UtenteDominioCollegatoSulFileDiInput, Nothing, TelefonoSulFileDiInput, Telefono2SulFileDiInput, TelefonoMobileSulFileDiInput, TelefonoFaxSulFileDiInput, TelefonoAbitazioneSulFileDiInput, TelefonoAbitazione2SulFileDiInput, EMailSulFileDiInput, "", "", SIDCentroCostoPostazioneSulFileDiInput, SIDCentroSubCostoPostazioneSulFileDiInput, SIDCentroSubSubCostoPostazioneSulFileDiInput, ReferenteDefaultPresente, False, GUID_NULLO, GUID_NULLO, SIDArchivioReferenteDefaultPostazioneSulDatabase, SIDPostazioneReferenteDefaultPostazioneSulDatabase, SIDHardwareReferenteDefaultPostazioneSulDatabase, GUID_NULLO, GUID_NULLO, SIDPersonaReferenteDefaultPostazioneSulDatabase, SIDFlag1PostazioneSulFileDiInput, NoteFlag1PostazioneSulFileDiInput, SIDFlag2PostazioneSulFileDiInput, NoteFlag2PostazioneSulFileDiInput, SIDFlag3PostazioneSulFileDiInput, NoteFlag3PostazioneSulFileDiInput, NotePostazioneSulFileDiInput, DATA_DUMMY, CustomValues)
            ' A stored-procedure failure is shown, logged as an error and turned into a False
            ' return. The grid columns are resized first, and DoEvents lets the form repaint
            ' behind the message.
            If LogiXSP_internal.ErroreProcedura Then
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
            Else
                ' After a successful save the SID is read back by location and description. This
                ' returns the SID of a newly created record, which was GUID_NULLO before the save.
                ' It also confirms an updated one. This connection string carries no explicit
                ' ConnectTimeout.
                Connessione = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Try
                    Connessione.Open()
                Catch ex As Exception
                    ErroreSuDataReader = True
                    StringaErroreSuDataReader = ex.Message
                End Try
                Stringa = "Select SIDPostazione"
                Stringa &= " from Postazioni"
                Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa &= "   and SIDArea = @SIDArea"
                Stringa &= "   and SIDSito = @SIDSito"
                Stringa &= "   and SIDBuilding = @SIDBuilding"
                Stringa &= "   and SIDPiano = @SIDPiano"
                Stringa &= "   and SIDRoom = @SIDRoom"
                ' Matches on the resolved database location, not the snapshots. For an AGGIORNA
                ' answer this is the similar record's location.
                Stringa &= "   and DescrizionePostazione = @DescrizionePostazione"
                Command = New System.Data.SqlClient.SqlCommand(Stringa, Connessione)
                Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput)
                Command.Parameters.AddWithValue("@SIDArea", SIDAreaPostazioneSulDatabase)
                Command.Parameters.AddWithValue("@SIDSito", SIDSitoPostazioneSulDatabase)
                Command.Parameters.AddWithValue("@SIDBuilding", SIDBuildingPostazioneSulDatabase)
                Command.Parameters.AddWithValue("@SIDPiano", SIDPianoPostazioneSulDatabase)
                Command.Parameters.AddWithValue("@SIDRoom", SIDRoomPostazioneSulDatabase)
                ' If() turns a Nothing description into an empty string, so the parameter always
                ' carries a string value. A blank description matches rows stored with an empty
                ' description.
                Command.Parameters.AddWithValue("@DescrizionePostazione", If(DescrizionePostazioneSulFileDiInput, ""))
                If ErroreSuDataReader = False Then
                    Try
                        DataReader = Command.ExecuteReader()
                    Catch ex As Exception
                        ErroreSuDataReader = True
                        StringaErroreSuDataReader = ex.Message
                    End Try
                End If
                If ErroreSuDataReader = False Then
                    With DataReader
                        ' Only the first returned row is read. With no ORDER BY, SQL defines no
                        ' particular row when several share the same location and description. No
                        ' row means the save could not be confirmed, so False is returned and the
                        ' SID is reset to GUID_NULLO.
                        If .HasRows() Then
                            .Read()
                            SIDPostazioneSulDatabase = .GetGuid(0)
                            PostazioneCreata = True
                        Else
                            SIDPostazioneSulDatabase = GUID_NULLO
                            PostazioneCreata = False
                        End If
                        .Close()
                    End With
                    Connessione.Close()
                Else
                    ' Also reached when Open itself failed. Close on a connection that never
                    ' opened does nothing. The stored error text is then shown and logged.
                    Connessione.Close()
                    OutputSigla = StringaErroreSuDataReader
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(OutputSigla, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, OutputSigla)
                End If
            End If
        End If
        ' Common exit for every path except the early room-missing return. On the system-area path
        ' PostazioneCreata was set True without any database access.
        DialogPostazioneSimile.Dispose()
        Return PostazioneCreata
    End Function
    ''' <summary>
    ''' Returns True when a Hardware row matches all six identifiers: serial, asset number,
    ''' domain/workgroup, NetBIOS name, MAC and UUID. The row must also sit in exactly the given
    ''' workstation, room, floor, building, site and area of the organisation.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(NomeServer As String,
                                                                       NomeDataBase As String,
                                                                       ConnectionTimeOut As Short,
                                                                       SIDOrganizzazioneSulFileDiInput As Guid,
                                                                       SIDAreaSulFileDiInput As Guid,
                                                                       SIDSitoSulFileDiInput As Guid,
                                                                       SIDBuildingSulFileDiInput As Guid,
                                                                       SIDPianoSulFileDiInput As Guid,
                                                                       SIDRoomSulFileDiInput As Guid,
                                                                       SIDPostazioneSulFileDiInput As Guid,
                                                                       ByRef SIDHardwareOggettoSulDatabase As Guid,
                                                                       ByRef EreditaPropritarioDaPostazioneSulDatabase As Boolean,
                                                                       ByRef SIDPostazioneProprietarioSulDatabase As Guid,
                                                                       SerialNumberSulFileDiInput As String,
                                                                       MatricolaSulFileDiInput As String,
                                                                       DominioWorkgroupSulFileDiInput As String,
                                                                       NomeNetBIOSSulFileDiInput As String,
                                                                       IndirizzoMACSulFileDiInput As String,
                                                                       UUIDSulFileDiInput As Guid) As Boolean

        ' The result stays False on both the not-found path and every error path. A caller cannot
        ' tell a missing object from a failed connection by the return value alone.
        Dim OggettoEsattoPresenteInPostazioneEsatta As Boolean = False
        Dim Connessione As SqlClient.SqlConnection
        Dim Command As SqlClient.SqlCommand
        Dim ReadData As SqlClient.SqlDataReader = Nothing
        Dim ErroreSuDatareader As Boolean = False
        Dim Stringa As String = ""
        ' The connection string from StringaConnessione is rebuilt through
        ' SqlConnectionStringBuilder so the caller's ConnectionTimeOut, in seconds, overrides its
        ' connect timeout.
        Connessione = New SqlClient.SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreSuDatareader = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If ErroreSuDatareader = False Then
            Stringa = "Select Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario"
            Stringa &= " from Hardware"
            ' The join ties each hardware row to its workstation within the same organisation. The
            ' location filters below can then test the workstation's area, site, building, floor
            ' and room.
            Stringa &= " inner join Postazioni"
            Stringa &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Stringa &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Stringa &= " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Stringa &= "   and Postazioni.SIDArea = @SIDArea"
            Stringa &= "   and Postazioni.SIDSito = @SIDSito"
            Stringa &= "   and Postazioni.SIDBuilding = @SIDBuilding"
            Stringa &= "   and Postazioni.SIDPiano = @SIDPiano"
            Stringa &= "   and Postazioni.SIDRoom = @SIDRoom"
            Stringa &= "   and Hardware.SIDPostazione = @SIDPostazione"
            ' Text identifiers are compared through upper() on both sides, so "ab-12" and "AB-12"
            ' match. Every identifier must match, so a blank value in the file only matches a
            ' blank value in the database.
            Stringa &= "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Stringa &= "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Stringa &= "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Stringa &= "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Stringa &= "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            ' UUID is compared as a plain equality, with no case folding, since it is bound as a
            ' Guid.
            Stringa &= "   and Hardware.UUID = @UUID"
            Command = New System.Data.SqlClient.SqlCommand(Stringa, Connessione)
            Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput)
            Command.Parameters.AddWithValue("@SIDArea", SIDAreaSulFileDiInput)
            Command.Parameters.AddWithValue("@SIDSito", SIDSitoSulFileDiInput)
            Command.Parameters.AddWithValue("@SIDBuilding", SIDBuildingSulFileDiInput)
            Command.Parameters.AddWithValue("@SIDPiano", SIDPianoSulFileDiInput)
            Command.Parameters.AddWithValue("@SIDRoom", SIDRoomSulFileDiInput)
            Command.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneSulFileDiInput)
            ' If() replaces Nothing with an empty string for each text parameter, so a missing
            ' identifier is searched as blank.
            Command.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@UUID", UUIDSulFileDiInput)
            Try
                ReadData = Command.ExecuteReader()
            Catch ex As Exception
                ErroreSuDatareader = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If ErroreSuDatareader = False Then
                With ReadData
                    ' Only the first matching row is read. Its SID, inherit-owner flag and
                    ' owner-workstation SID come back by column position 0, 1 and 2, which follows
                    ' the SELECT order.
                    If .HasRows() Then
                        .Read()
                        OggettoEsattoPresenteInPostazioneEsatta = True
                        SIDHardwareOggettoSulDatabase = .GetGuid(0)
                        EreditaPropritarioDaPostazioneSulDatabase = .GetBoolean(1)
                        SIDPostazioneProprietarioSulDatabase = .GetGuid(2)
                    Else
                        OggettoEsattoPresenteInPostazioneEsatta = False
                        SIDHardwareOggettoSulDatabase = GUID_NULLO
                        EreditaPropritarioDaPostazioneSulDatabase = True
                        SIDPostazioneProprietarioSulDatabase = GUID_NULLO
                    End If
                    .Close()
                End With
            End If
            ' Runs whether or not the query succeeded, as long as the connection opened.
            Connessione.Close()
        End If
        Return OggettoEsattoPresenteInPostazioneEsatta
    End Function
    '
    '  Controlla se l'oggetto ESATTO (Informatico/Telefonia/Mobile/Dati/VPN) è presente nel database in una postazione diversa dalla postazione traguardata.
    '
    '  Parametri in:
    '
    '      Organizzazione:                               Il SID dell'organizzazione.
    '
    '      SerialNumberSulFileDiInput:                   Il seriale dell'oggetto letto dal file in input.
    '
    '      MatricolaSulFileDiInput:                      La matricola dell'oggetto letto dal file in input.
    '
    '      DominioWorkgroupSulFileDiInput:               Il dominio o workgroup dell'oggetto letto dal file in input.
    '
    '      NomeNetBIOSSulFileDiInput:                    Il nome netbios dell'oggetto letto dal file in input.
    '
    '      IndirizzoMACSulFileDiInput:                   L'indirizzo mac dell'oggetto letto dal file in input.
    '
    '      UUIDSulFileDiInput:                           Lo UUID dell'oggetto letto dal file in input.
    '
    '  Parametri in/out:
    '
    '      SIDAreaSulDatabase:                           Il SID dell'area che verrà restituito in caso che l'oggetto ESATTO sia trovato nel database.
    '
    '      SIDSitoSulDatabase:                           Il SID del sito che verrà restituito in caso che l'oggetto ESATTO sia trovato nel database.
    '
    '      SIDBuildingSulDatabase:                       Il SID dell'edificio che verrà restituito in caso che l'oggetto ESATTO sia trovato nel database.
    '
    '      SIDPianoSulDatabase:                          Il SID del piano che verrà restituito in caso che l'oggetto ESATTO sia trovato nel database.
    '
    '      SIDRoomSulDatabase:                           Il SID della sala che verrà restituito in caso che l'oggetto ESATTO sia trovato nel database.
    '
    '      SIDPostazioneSulDatabase:                     Il SID della postazione che verrà restituito in caso che l'oggetto ESATTO sia trovato nel database.
    '
    '      SIDHardwareOggettoSulDatabase:                Il SID dell'oggetto ESATTO che verrà restituito in caso che l'oggetto esista nel database.
    '
    '      EreditaPropritarioDaPostazioneSulDatabase:    Il flag letto dal database in caso che l'oggetto ESATTO sia trovato, True altrimenti.
    '
    '      SIDPostazioneProprietarioSulDatabase:         Il SID della postazione proprietaria dell'oggetto ESATTO nel caso che l'oggetto ESATTO verrà trovato nel database e l'oggetto non eredità il proprietario dalla postazione.
    '                                                    Questo valore verrà restituito in caso che l'oggetto ESATTO sia trovato nel database, e dovrà essere il SID
    '                                                    di una postazione o guid nullo.
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(NomeServer As String,
                                                                        NomeDataBase As String,
                                                                        ConnectionTimeOut As Short,
                                                                        Organizzazione As Guid,
                                                                        ByRef SIDAreaSulDatabase As Guid,
                                                                        ByRef SIDSitoSulDatabase As Guid,
                                                                        ByRef SIDBuildingSulDatabase As Guid,
                                                                        ByRef SIDPianoSulDatabase As Guid,
                                                                        ByRef SIDRoomSulDatabase As Guid,
                                                                        ByRef SIDPostazioneSulDatabase As Guid,
                                                                        ByRef SIDHardwareOggettoSulDatabase As Guid,
                                                                        ByRef EreditaPropritarioDaPostazioneSulDatabase As Boolean,
                                                                        ByRef SIDPostazioneProprietarioSulDatabase As Guid,
                                                                        SerialNumberSulFileDiInput As String,
                                                                        MatricolaSulFileDiInput As String,
                                                                        DominioWorkgroupSulFileDiInput As String,
                                                                        NomeNetBIOSSulFileDiInput As String,
                                                                        IndirizzoMACSulFileDiInput As String,
                                                                        UUIDSulFileDiInput As Guid) As Boolean

        ' Column cursor for the reader. It is advanced once per field in the same order as the
        ' SELECT list, so adding or moving a column there means changing this sequence to match.
        Dim Indice As Integer
        Dim OggettoEsattoPresenteInPostazioneDiversa As Boolean = False
        Dim Connessione As SqlClient.SqlConnection
        Dim Command As SqlClient.SqlCommand
        Dim ReadData As SqlClient.SqlDataReader = Nothing
        Dim ErroreSuDatareader As Boolean = False
        Dim Stringa As String = ""
        ' Same connection setup as the exact-workstation lookup: the caller's timeout is applied
        ' through SqlConnectionStringBuilder.
        Connessione = New SqlClient.SqlConnection((New SqlClient.SqlConnectionStringBuilder(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase)) With {.ConnectTimeout = ConnectionTimeOut}).ConnectionString)
        Try
            Connessione.Open()
        Catch ex As Exception
            ' An open failure shows a message and returns False. All ByRef outputs are then left
            ' as the caller passed them.
            ErroreSuDatareader = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        If ErroreSuDatareader = False Then
            ' The query returns the full location of the matching object: area, site, building,
            ' floor and room from Postazioni, and the workstation, object SID and owner fields
            ' from Hardware.
            Stringa = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPostazione,"
            Stringa &= " Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario"
            Stringa &= " from Hardware"
            Stringa &= " inner join Postazioni"
            Stringa &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Stringa &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            ' Only the organisation and the six identifiers filter the rows. No location or
            ' workstation condition is applied, so a match in any workstation is returned,
            ' including one equal to the caller's current target.
            Stringa &= " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            ' Text identifiers are compared case-insensitively through upper(). A blank identifier
            ' in the file matches only a blank one stored.
            Stringa &= "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Stringa &= "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Stringa &= "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Stringa &= "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Stringa &= "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            Stringa &= "   and UUID = @UUID"
            Command = New System.Data.SqlClient.SqlCommand(Stringa, Connessione)
            Command.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ' If() turns Nothing into an empty string for each text identifier, as in the
            ' exact-workstation lookup.
            Command.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))
            Command.Parameters.AddWithValue("@UUID", UUIDSulFileDiInput)
            Try
                ReadData = Command.ExecuteReader()
            Catch ex As Exception
                ' Query failure: message box, and the ByRef outputs are not touched. The
                ' connection is still closed afterwards.
                ErroreSuDatareader = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If ErroreSuDatareader = False Then
                With ReadData
                    ' Only the first row is read, and SQL gives no ordering guarantee without
                    ' ORDER BY. Nine values are copied into the ByRef outputs: six GUID columns,
                    ' the object SID, a Boolean flag and the owner SID.
                    If .HasRows() Then
                        .Read()
                        OggettoEsattoPresenteInPostazioneDiversa = True
                        Indice = 0
                        SIDAreaSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDSitoSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDBuildingSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDPianoSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDRoomSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDPostazioneSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        SIDHardwareOggettoSulDatabase = .GetGuid(Indice)
                        Indice += 1
                        ' Column 7 must be a non-null bit, because GetBoolean is used on it.
                        ' Column 8 must be a non-null uniqueidentifier for GetGuid.
                        EreditaPropritarioDaPostazioneSulDatabase = .GetBoolean(Indice)
                        Indice += 1
                        SIDPostazioneProprietarioSulDatabase = .GetGuid(Indice)
                    Else
                        ' Not found: all eight GUID outputs are cleared to GUID_NULLO and the
                        ' inherit-owner flag is set to True, the same defaults used by the
                        ' exact-workstation lookup.
                        OggettoEsattoPresenteInPostazioneDiversa = False
                        SIDAreaSulDatabase = GUID_NULLO
                        SIDSitoSulDatabase = GUID_NULLO
                        SIDBuildingSulDatabase = GUID_NULLO
                        SIDPianoSulDatabase = GUID_NULLO
                        SIDRoomSulDatabase = GUID_NULLO
                        SIDPostazioneSulDatabase = GUID_NULLO
                        SIDHardwareOggettoSulDatabase = GUID_NULLO
                        EreditaPropritarioDaPostazioneSulDatabase = True
                        SIDPostazioneProprietarioSulDatabase = GUID_NULLO
                    End If
                    .Close()
                End With
            End If
            ' Closes the connection whenever it opened, after either a successful read or a failed
            ' query.
            Connessione.Close()
        End If
        ' True only when a row was read. A connection or query failure and a plain miss both
        ' return False.
        Return OggettoEsattoPresenteInPostazioneDiversa
    End Function
End Class
