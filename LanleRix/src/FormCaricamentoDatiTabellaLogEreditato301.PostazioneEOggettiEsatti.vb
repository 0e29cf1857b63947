' Resolves each input row's workstation against the database, and checks whether a piece of
' hardware already exists there. CreaAggiornaPostazione walks a location chain of organization,
' area, site, building, floor and room down to the workstation. It first looks for an exact match
' by description, then for a similar one, and lets the user choose update or create through a
' dialog whose answer can be remembered. It then saves through SPPostazioneCreaOModifica and reads
' the workstation key back. The two hardware lookups match an object by serial number, matricola,
' domain or workgroup, NetBIOS name, MAC address and UUID, one inside a given workstation and one
' anywhere in the organization. Each opens its own SqlConnection from the form's
' NomeServer_internal and NomeDataBase_internal, and reports failures by message box, while
' CreaAggiornaPostazione also writes each outcome to the row log through ScriviRigaLog.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports LanleRix.Registry
Imports LanleRix.XLanleRix
Imports LanleRix.StoredProcedures
Imports LanleRix.Messaggistica
Imports LanleRix.ModuliStampa
Imports LanleRix.SmartCard
Imports LanleRix.Configurazione
Imports LanleRix.M_Reg_LanleRix
Imports LanleRix.M_Reg_Credenziali
Imports LanleRix.StringheComuni
Imports LanleRix.M_Reg_Modelli_Server
Imports LanleRix.M_Reg_Versione_SO
Imports LanleRix.M_Reg_NICs
Imports LanleRix.M_Reg_Risorse_Hardware
Imports LanleRix.M_Reg_BIOS
Imports LanleRix.M_Reg_ATABUS
Imports LanleRix.M_Reg_classeComputer
Imports LanleRix.M_Reg_Dischi
Imports LanleRix.M_Reg_Drive_CDROM

Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True in two cases: on the system-area shortcut, and when, after saving, a Postazioni
    ''' row with the chosen location and the input description is read back, its key then placed in
    ''' SIDPostazioneSulDatabase. It returns False after showing and logging an error when the room
    ''' is missing, the save reports an error or the read-back fails, and it returns False silently
    ''' when the read-back finds no row. The ByRef location SIDs come in as the row's location and
    ''' go out as the location the workstation was saved under.
    ''' </summary>
    Public Function CreaAggiornaPostazione(ByVal RigaCorrente As Integer, _
                                                       ByRef TipoAzionePostazioneSimileMemorizzata As BottoniDialogOggettoSimile, _
                                                       ByRef NonMostrarePiùDialogPostazioneSimile As Boolean, _
                                                       ByVal SIDOrganizzazioneSulFileDiInput As Guid, _
                                                       ByVal DescrizioneOrganizzazioneSulFileDiInput As String, _
                                                       ByRef SIDAreaPostazioneSulDatabase As Guid, _
                                                       ByVal DescrizioneAreaSulFileDiInput As String, _
                                                       ByVal NomePostazioneScarico As String, _
                                                       ByRef SIDSitoPostazioneSulDatabase As Guid, _
                                                       ByVal DescrizioneSitoSulFileDiInput As String, _
                                                       ByRef SIDBuildingPostazioneSulDatabase As Guid, _
                                                       ByVal DescrizioneBuildingSulFileDiInput As String, _
                                                       ByRef SIDPianoPostazioneSulDatabase As Guid, _
                                                       ByVal DescrizionePianoSulFileDiInput As String, _
                                                       ByRef SIDRoomPostazioneSulDatabase As Guid, _
                                                       ByVal DescrizioneRoomSulFileDiInput As String, _
                                                       ByRef SIDPostazioneSulDatabase As Guid, _
                                                       ByVal DescrizionePostazioneSulFileDiInput As String, _
                                                       ByVal UtenteDominioCollegatoSulFileDiInput As String, _
                                                       ByVal TelefonoSulFileDiInput As String, _
                                                       ByVal Telefono2SulFileDiInput As String, _
                                                       ByVal TelefonoMobileSulFileDiInput As String, _
                                                       ByVal TelefonoFaxSulFileDiInput As String, _
                                                       ByVal TelefonoAbitazioneSulFileDiInput As String, _
                                                       ByVal TelefonoAbitazione2SulFileDiInput As String, _
                                                       ByVal EMailSulFileDiInput As String, _
                                                       ByVal NotePostazioneSulFileDiInput As String) As Boolean
        ' The dialog is created before any branch so one instance serves the whole call; it is
        ' disposed before each Return and Exit Function and at the end, so every exit path
        ' releases it.
        Dim FormDialogPostazioneSimile As New FormCaricamentoDatiDialogPostazioneSimile

        Dim StatoRicerca As StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        ' Set by a failed Open or ExecuteReader during the read-back; it decides between reading
        ' the key and reporting DescrizioneErrore.
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Sql As String = ""
        Dim MessaggioErrore As String = ""

        ' One SP instance serves the domain-user check, the save and the connection string; after
        ' SPPostazioneCreaOModifica its ErroreProcedura and DescrizioneErrore carry the outcome of
        ' the save.
        Dim StoredProcedures As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The ByRef location SIDs are copied so the lookups work on locals; the caller's values
        ' are overwritten only once a branch has decided which location to use, and stay untouched
        ' when the room turns out to be missing.
        Dim SIDAreaPostazioneSulDatabaseTemp As Guid = SIDAreaPostazioneSulDatabase
        Dim SIDSitoPostazioneSulDatabaseTemp As Guid = SIDSitoPostazioneSulDatabase
        Dim SIDBuildingPostazioneSulDatabaseTemp As Guid = SIDBuildingPostazioneSulDatabase
        Dim SIDPianoPostazioneSulDatabaseTemp As Guid = SIDPianoPostazioneSulDatabase
        Dim SIDRoomPostazioneSulDatabaseTemp As Guid = SIDRoomPostazioneSulDatabase

        ' Filled only by the similar-workstation lookup and kept apart from the Temp set, so that
        ' choosing create still uses the input location while choosing update takes this one.
        Dim SIDAreaPostazioneSulDatabaseSimile As Guid = GUID_NULLO
        Dim SIDSitoPostazioneSulDatabaseSimile As Guid = GUID_NULLO
        Dim SIDBuildingPostazioneSulDatabaseSimile As Guid = GUID_NULLO
        Dim SIDPianoPostazioneSulDatabaseSimile As Guid = GUID_NULLO
        Dim SIDRoomPostazioneSulDatabaseSimile As Guid = GUID_NULLO
        Dim SIDPostazioneSulDatabaseSimile As Guid = GUID_NULLO
        Dim SwUnaPostazioneSimilePresenteNelDatabaseStessoPathFisico As Boolean

        ' Receives the key of an exact match and is copied out only on that branch.
        Dim SIDPostazioneSulDatabaseTemp As Guid = GUID_NULLO
        Dim SwUnaPostazioneEsattaPresenteNelDatabase As Boolean

        Dim StringaSql As String = ""

        ' Starts False and is set only from the flag of the exact or similar lookup; its final
        ' value goes to SPPostazioneCreaOModifica, so every create path passes False.
        Dim SwNewPostazioneSimile As Boolean

        ' Sent as the last argument of the save; no element is added to it anywhere in this
        ' method.
        Dim XmlObj As XElement = <CustomValues/>

        StatoRicerca = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA

        ' System-area shortcut: no database access at all, the whole location chain is set to
        ' GUID_SISTEMA and the function returns True through the end of the method.
        If SIDAreaPostazioneSulDatabaseTemp = GUID_SISTEMA Then
            CreaAggiornaPostazione = True
            SIDAreaPostazioneSulDatabase = GUID_SISTEMA
            SIDSitoPostazioneSulDatabase = GUID_SISTEMA
            SIDBuildingPostazioneSulDatabase = GUID_SISTEMA
            SIDPianoPostazioneSulDatabase = GUID_SISTEMA
            SIDRoomPostazioneSulDatabase = GUID_SISTEMA
            ' A case-insensitive comparison picks one of two fixed workstation keys: with
            ' NomePostazioneScarico "Scarico", an input description "SCARICO" gives
            ' GUID_POSTAZIONE_SCARICO_250 and any other description gives GUID_POSTAZIONE_CARICO.
            If UCase(DescrizionePostazioneSulFileDiInput) = UCase(NomePostazioneScarico) Then
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_SCARICO_250
            Else
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_CARICO
            End If
        Else
            ' First try an exact match on the description within the input location; on success
            ' its location and key become the outputs, the state becomes exact and the log records
            ' an update.
            If PostazioneEsattaPresenteNelDatabasePerDescrizione(NomeServer_internal, _
                                                                 NomeDataBase_internal, _
                                                                 ConnectionTimeOut_internal, _
                                                                 SIDOrganizzazioneSulFileDiInput, _
                                                                 SIDAreaPostazioneSulDatabaseTemp, _
                                                                 SIDSitoPostazioneSulDatabaseTemp, _
                                                                 SIDBuildingPostazioneSulDatabaseTemp, _
                                                                 SIDPianoPostazioneSulDatabaseTemp, _
                                                                 SIDRoomPostazioneSulDatabaseTemp, _
                                                                 SIDPostazioneSulDatabaseTemp, _
                                                                 DescrizionePostazioneSulFileDiInput, _
                                                                 SwUnaPostazioneEsattaPresenteNelDatabase) Then

                StatoRicerca = StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulDatabaseTemp
                SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulDatabaseTemp
                SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulDatabaseTemp
                SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulDatabaseTemp
                SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulDatabaseTemp
                SIDPostazioneSulDatabase = SIDPostazioneSulDatabaseTemp
                ' Carries the flag reported by the exact lookup into the save.
                SwNewPostazioneSimile = SwUnaPostazioneEsattaPresenteNelDatabase
            Else
                ' A blank or whitespace-only description skips the similar search: the row can
                ' only be placed in a room that already exists, with GUID_NULLO as workstation
                ' key, and the log records a creation.
                If Trim(DescrizionePostazioneSulFileDiInput) = "" Then
                    If RoomEsattaPresenteNelDatabase(NomeServer_internal, _
                                                         NomeDataBase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazioneSulFileDiInput, _
                                                         SIDAreaPostazioneSulDatabaseTemp, _
                                                         SIDSitoPostazioneSulDatabaseTemp, _
                                                         SIDBuildingPostazioneSulDatabaseTemp, _
                                                         SIDPianoPostazioneSulDatabaseTemp, _
                                                         SIDRoomPostazioneSulDatabaseTemp) Then

                        ' Room found: the state stays not-found and the workstation key is reset
                        ' to GUID_NULLO, so the save receives that room's location with no
                        ' workstation key.
                        StatoRicerca = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulDatabaseTemp
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulDatabaseTemp
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulDatabaseTemp
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulDatabaseTemp
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulDatabaseTemp
                        SIDPostazioneSulDatabase = GUID_NULLO
                    Else
                        ' When the room is missing, the error is shown and logged, and the row
                        ' stops here.
                        MessaggioErrore = My.Resources.La_postazione_selezionata_non_esiste
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                        FormDialogPostazioneSimile.Dispose()
                        Return False
                    End If
                ElseIf PostazioneSimilePresenteNelDatabasePerDescrizione(NomeServer_internal, _
                                                                NomeDataBase_internal, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazioneSulFileDiInput, _
                                                                SIDAreaPostazioneSulDatabaseSimile, _
                                                                SIDSitoPostazioneSulDatabaseSimile, _
                                                                SIDBuildingPostazioneSulDatabaseSimile, _
                                                                SIDPianoPostazioneSulDatabaseSimile, _
                                                                SIDRoomPostazioneSulDatabaseSimile, _
                                                                SIDPostazioneSulDatabaseSimile, _
                                                                DescrizionePostazioneSulFileDiInput, _
                                                                SwUnaPostazioneSimilePresenteNelDatabaseStessoPathFisico) Then

                    ' Nothing is copied yet; the decision is taken in the dialog block that
                    ' follows.
                    StatoRicerca = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE

                Else
                    ' Nothing matched: the input location is used with GUID_NULLO as key and the
                    ' flag cleared, and the log records a creation.
                    StatoRicerca = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                    SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulDatabaseTemp
                    SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulDatabaseTemp
                    SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulDatabaseTemp
                    SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulDatabaseTemp
                    SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulDatabaseTemp
                    SIDPostazioneSulDatabase = GUID_NULLO
                    SwNewPostazioneSimile = False
                End If

                If StatoRicerca = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE Then
                    ' The prompt is built and shown only when
                    ' SwNonMostrarePiùDialogPostazioneSimile is not set; otherwise the answer the
                    ' caller passes in TipoAzionePostazioneSimileMemorizzata is applied without
                    ' asking.
                    If Not SwNonMostrarePiùDialogPostazioneSimile Then
                        'la dialog non è mai stata visualizzata e si deve visualizzare
                        StringaSql = My.Resources.La_postazione & " """ & DescrizionePostazioneSulFileDiInput & """ "
                        StringaSql = StringaSql & My.Resources.è_già_presente_nel_database_in_questa_posizione _
                                            & ": " & StringaPosizionePostazione(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              ConnectionTimeOut_internal, _
                                                                              SIDOrganizzazioneSulFileDiInput, _
                                                                              SIDPostazioneSulDatabaseSimile) & " "
                        ' The input position is the six descriptions joined by backslashes, e.g.
                        ' Org\North\Rome\B1\P2\R10, so a blank level shows as two adjacent
                        ' backslashes.
                        StringaSql = StringaSql & My.Resources.mentre_per_il_file_di_input_si_trova_qui _
                                            & ": " & DescrizioneOrganizzazioneSulFileDiInput _
                                            & "\" & DescrizioneAreaSulFileDiInput _
                                            & "\" & DescrizioneSitoSulFileDiInput _
                                            & "\" & DescrizioneBuildingSulFileDiInput _
                                            & "\" & DescrizionePianoSulFileDiInput _
                                            & "\" & DescrizioneRoomSulFileDiInput & ". "
                        StringaSql = StringaSql & My.Resources.Vuoi_aggiornare_la_postazione_già_presente_o_crearne_una_nuova
                        ' The button pressed becomes the remembered action and goes back to the
                        ' caller through the ByRef parameter.
                        TipoAzionePostazioneSimileMemorizzata = FormDialogPostazioneSimile.ShowDialogConDati(My.Resources.Trovata_postazione_simile, _
                                                                                                             StringaSql, _
                                                                                                             IconeDialogPostazioneSimileSelezione.ICONA_QUESTION, _
                                                                                                             SwNonMostrarePiùDialogPostazioneSimile)
                    End If
                    ' Update adopts the similar workstation's whole location and key; create keeps
                    ' the input location with GUID_NULLO. Any other value matches neither case,
                    ' leaving the ByRef SIDs as the caller passed them and the flag False.
                    Select Case TipoAzionePostazioneSimileMemorizzata
                        Case BottoniDialogOggettoSimile.BUTTON_AGGIORNA
                            SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulDatabaseSimile
                            SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulDatabaseSimile
                            SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulDatabaseSimile
                            SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulDatabaseSimile
                            SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulDatabaseSimile
                            SIDPostazioneSulDatabase = SIDPostazioneSulDatabaseSimile
                            ' Takes the similar lookup's flag for the save.
                            SwNewPostazioneSimile = SwUnaPostazioneSimilePresenteNelDatabaseStessoPathFisico
                        Case BottoniDialogOggettoSimile.BUTTON_CREA
                            SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulDatabaseTemp
                            SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulDatabaseTemp
                            SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulDatabaseTemp
                            SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulDatabaseTemp
                            SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulDatabaseTemp
                            SIDPostazioneSulDatabase = GUID_NULLO
                            SwNewPostazioneSimile = False
                    End Select
                End If
            End If

            ' One info line is logged per outcome, built from the input path and description, e.g.
            ' a creation prefix followed by Org\North\Rome\B1\P2\R10\WS01. MessaggioErrore here
            ' carries only informational text.
            Select Case StatoRicerca
                Case StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                    MessaggioErrore = My.Resources.Creazione_postazione & " " & _
                        DescrizioneOrganizzazioneSulFileDiInput & "\" & _
                        DescrizioneAreaSulFileDiInput & "\" & _
                        DescrizioneSitoSulFileDiInput & "\" & _
                        DescrizioneBuildingSulFileDiInput & "\" & _
                        DescrizionePianoSulFileDiInput & "\" & _
                        DescrizioneRoomSulFileDiInput & "\" & _
                        DescrizionePostazioneSulFileDiInput & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)
                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                    MessaggioErrore = My.Resources.Aggiornamento_postazione & " " & _
                        DescrizioneOrganizzazioneSulFileDiInput & "\" & _
                        DescrizioneAreaSulFileDiInput & "\" & _
                        DescrizioneSitoSulFileDiInput & "\" & _
                        DescrizioneBuildingSulFileDiInput & "\" & _
                        DescrizionePianoSulFileDiInput & "\" & _
                        DescrizioneRoomSulFileDiInput & "\" & _
                        DescrizionePostazioneSulFileDiInput & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)
                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE
                    ' In the similar case only BUTTON_CREA is logged as a creation; every other
                    ' remembered action, including one that matched no case above, is logged as an
                    ' update.
                    If TipoAzionePostazioneSimileMemorizzata = BottoniDialogOggettoSimile.BUTTON_CREA Then
                        MessaggioErrore = My.Resources.Creazione_postazione & " " & _
                            DescrizioneOrganizzazioneSulFileDiInput & "\" & _
                            DescrizioneAreaSulFileDiInput & "\" & _
                            DescrizioneSitoSulFileDiInput & "\" & _
                            DescrizioneBuildingSulFileDiInput & "\" & _
                            DescrizionePianoSulFileDiInput & "\" & _
                            DescrizioneRoomSulFileDiInput & "\" & _
                            DescrizionePostazioneSulFileDiInput & "."
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)
                    Else
                        MessaggioErrore = My.Resources.Aggiornamento_postazione & " " & _
                            DescrizioneOrganizzazioneSulFileDiInput & "\" & _
                            DescrizioneAreaSulFileDiInput & "\" & _
                            DescrizioneSitoSulFileDiInput & "\" & _
                            DescrizioneBuildingSulFileDiInput & "\" & _
                            DescrizionePianoSulFileDiInput & "\" & _
                            DescrizioneRoomSulFileDiInput & "\" & _
                            DescrizionePostazioneSulFileDiInput & "."
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)
                    End If
            End Select

            ' A non-blank user is checked with IsUserAD. Because And does not short-circuit,
            ' IsUserAD is also called for a blank user, but only a non-blank user that fails the
            ' check leads to the warning.
            If Trim(UtenteDominioCollegatoSulFileDiInput) <> "" And Not (StoredProcedures.IsUserAD(NomeServer_internal, _
                                                         NomeDataBase_internal, _
                                                         UtenteDominioCollegatoSulFileDiInput, _
                                                         MessaggioErrore)) Then
                ' The warning names the workstation and the rejected user, both trimmed, and
                ' replaces whatever MessaggioErrore held after IsUserAD.
                MessaggioErrore = My.Resources.L_utente_Microsoft_associato_alla_postazione & " " & Trim(DescrizionePostazioneSulFileDiInput) & " " & _
                            "(" & Trim(UtenteDominioCollegatoSulFileDiInput) & ") " & My.Resources.non_è_un_utente_di_dominio_valido

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_WARNING, MessaggioErrore)
                ' An invalid user is cleared rather than stopping the row: the warning is logged
                ' and the workstation is saved with no linked user.
                UtenteDominioCollegatoSulFileDiInput = ""
            End If

            ' Saves with the chosen organization-to-room SIDs, the workstation key (GUID_NULLO on
            ' the create paths), the flag, the description, the checked user, the six phone
            ' numbers, e-mail and notes; every other argument is a fixed GUID_NULLO, empty string,
            ' False, Nothing or DATA_DUMMY.
            StoredProcedures.SPPostazioneCreaOModifica(NomeServer_internal, _
                                                       NomeDataBase_internal, _
                                                       False, _
                                                       SIDOrganizzazioneSulFileDiInput, _
                                                       SIDAreaPostazioneSulDatabase, _
                                                       SIDSitoPostazioneSulDatabase, _
                                                       SIDBuildingPostazioneSulDatabase, _
                                                       SIDPianoPostazioneSulDatabase, _
                                                       SIDRoomPostazioneSulDatabase, _
                                                       SIDPostazioneSulDatabase, _
                                                       SwNewPostazioneSimile, _
                                                       False, _
                                                       GUID_NULLO, _
                                                       "", _
                                                       "", _
                                                       DescrizionePostazioneSulFileDiInput, _
                                                       "", _
                                                       False, _
                                                       UtenteDominioCollegatoSulFileDiInput, _
                                                       Nothing, _
                                                       TelefonoSulFileDiInput, _
                                                       Telefono2SulFileDiInput, _
                                                       TelefonoMobileSulFileDiInput, _
                                                       TelefonoFaxSulFileDiInput, _
                                                       TelefonoAbitazioneSulFileDiInput, _
                                                       TelefonoAbitazione2SulFileDiInput, _
                                                       EMailSulFileDiInput, _
                                                       "", _
                                                       "", _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       False, _
                                                       False, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       GUID_NULLO, _
                                                       "", _
                                                       GUID_NULLO, _
                                                       "", _
                                                       GUID_NULLO, _
                                                       "", _
                                                       NotePostazioneSulFileDiInput, _
                                                       DATA_DUMMY, _
                                                       XmlObj)

            ' A failed save resizes the grid columns, shows the error, lets DoEvents process
            ' pending window messages and logs an error row; the function then leaves without
            ' assigning its result, so it returns False.
            If StoredProcedures.ErroreProcedura Then
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StoredProcedures.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StoredProcedures.DescrizioneErrore)
                FormDialogPostazioneSimile.Dispose()
                Exit Function
            End If


            '----------------------------------------------------------
            'SE SONO ARRIVATO QUI AREA E POSTAZIONE ESISTONO NEL DATABASE
            'QUINDI LEGGO LE LORO CHIAVI ID
            '----------------------------------------------------------
            Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, _
                                                                                     NomeDataBase_internal))

            ' A failed Open only sets SwErrore. The command below is then skipped, so the
            ' Open message is the one reported.
            Try
                Connessione.Open()
            Catch exSQL As Exception
                SwErrore = True
                DescrizioneErrore = exSQL.Message
            End Try

            ' The workstation key was GUID_NULLO on the create paths, so it is read back by the
            ' full location plus the exact description; finding the row both confirms the save and
            ' yields the key.
            Sql = "Select SIDPostazione"
            Sql = Sql & " from Postazioni"
            ' The location SIDs are embedded as GUID text, while the description from the input
            ' file travels as the @DescrizionePostazione parameter.
            Sql = Sql & " where SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
            Sql = Sql & "   and SIDArea = '" & SIDAreaPostazioneSulDatabase.ToString & "'"
            Sql = Sql & "   and SIDSito = '" & SIDSitoPostazioneSulDatabase.ToString & "'"
            Sql = Sql & "   and SIDBuilding = '" & SIDBuildingPostazioneSulDatabase.ToString & "'"
            Sql = Sql & "   and SIDPiano = '" & SIDPianoPostazioneSulDatabase.ToString & "'"
            Sql = Sql & "   and SIDRoom = '" & SIDRoomPostazioneSulDatabase.ToString & "'"
            Sql = Sql & "   and DescrizionePostazione = @DescrizionePostazione"

            Comando = New SqlCommand(Sql, Connessione)
            ' The If maps a Nothing description to an empty string, so the parameter always
            ' carries a value.
            Comando.Parameters.AddWithValue("@DescrizionePostazione", If(DescrizionePostazioneSulFileDiInput, ""))
            If SwErrore = False Then
                Try
                    MyReader = Comando.ExecuteReader()
                Catch exSQL As Exception
                    SwErrore = True
                    DescrizioneErrore = exSQL.Message
                End Try
            End If

            If Not SwErrore Then
                With MyReader
                    ' Only the first matching row is read; if several workstations share location
                    ' and description, the first one returned is the one reported.
                    If .HasRows Then
                        .Read()
                        SIDPostazioneSulDatabase = .GetGuid(0)  'primo campo della query: SIDPostazione()
                        CreaAggiornaPostazione = True
                    Else
                        ' The save went through but no row with that location and description came
                        ' back: the key is reset to GUID_NULLO and the function returns False
                        ' without any message.
                        SIDPostazioneSulDatabase = GUID_NULLO
                        CreaAggiornaPostazione = False
                    End If

                    .Close()
                End With
                Connessione.Close()
            Else
                ' Open or query failure: the connection is closed, the error is shown and logged
                ' as an error row, and the result stays False because it is never assigned on this
                ' path.
                Connessione.Close()
                MessaggioErrore = DescrizioneErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
            End If
        End If
        ' Reached by the system shortcut and by both outcomes of the read-back.
        FormDialogPostazioneSimile.Dispose()
    End Function

    ''' <summary>
    ''' Returns True and the hardware key when an object with the same serial number, matricola,
    ''' domain or workgroup, NetBIOS name, MAC address and UUID sits in the given workstation of the
    ''' given location. With no match it returns False and sets SIDHardwareOggettoSulDatabase to
    ''' GUID_NULLO; when Open or the query fails the error is shown, the result is False and that
    ''' ByRef value keeps what the caller passed.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, _
                                                      ByVal NomeDataBase As String, _
                                                      ByVal ConnectionTimeOut As Short, _
                                                      ByVal SIDOrganizzazioneSulFileDiInput As Guid, _
                                                      ByVal SIDAreaSulFileDiInput As Guid, _
                                                      ByVal SIDSitoSulFileDiInput As Guid, _
                                                      ByVal SIDBuildingSulFileDiInput As Guid, _
                                                      ByVal SIDPianoSulFileDiInput As Guid, _
                                                      ByVal SIDRoomSulFileDiInput As Guid, _
                                                      ByVal SIDPostazioneSulFileDiInput As Guid, _
                                                      ByRef SIDHardwareOggettoSulDatabase As Guid, _
                                                      ByVal SerialNumberSulFileDiInput As String, _
                                                      ByVal MatricolaSulFileDiInput As String, _
                                                      ByVal DominioWorkgroupSulFileDiInput As String, _
                                                      ByVal NomeNetBIOSSulFileDiInput As String, _
                                                      ByVal IndirizzoMACSulFileDiInput As String, _
                                                      ByVal UUIDSulFileDiInput As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        ' The connection string comes from the form's NomeServer_internal and
        ' NomeDataBase_internal through this SP instance.
        Dim StoredProcedures As New SP(ConnectionTimeOut_internal)

        Dim Sql As String = ""

        '----------------------------------------------------------------------
        'Controlla se l'oggetto è presente nel db in una postaz. NON congiunta
        '----------------------------------------------------------------------
        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch exSQL As Exception
            SwErrore = True
            MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' The join to Postazioni lets the query filter by area, site, building, floor and room,
        ' which Hardware is tied to only through SIDOrganizzazione and SIDPostazione.
        If Not SwErrore Then
            '----------------------------------------------------------------------------
            'Verifica copia esatta dell'oggetto nel db relativamente al parametro UUID
            '----------------------------------------------------------------------------
            Sql = "Select Hardware.SIDHardware"
            Sql = Sql & " from Hardware"
            Sql = Sql & " inner join Postazioni"
            Sql = Sql & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Sql = Sql & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Sql = Sql & " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazioneSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDArea = '" & SIDAreaSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDSito = '" & SIDSitoSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDBuilding = '" & SIDBuildingSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDPiano = '" & SIDPianoSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Postazioni.SIDRoom = '" & SIDRoomSulFileDiInput.ToString & "'"
            Sql = Sql & "   and Hardware.SIDPostazione = '" & SIDPostazioneSulFileDiInput.ToString & "'"
            ' upper() on both sides makes these text matches case-insensitive, so "ab12" matches
            ' "AB12"; a column holding NULL never equals the empty string a Nothing input is
            ' mapped to, so such rows do not match.
            Sql = Sql & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Sql = Sql & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Sql = Sql & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Sql = Sql & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Sql = Sql & "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            ' The UUID is compared as GUID text inside the statement rather than as a parameter.
            Sql = Sql & "   and Hardware.UUID = '" & UUIDSulFileDiInput.ToString & "'"
            Comando = New SqlCommand(Sql, Connessione)
            ' Each text parameter maps Nothing to an empty string before binding.
            Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))

            Try
                MyReader = Comando.ExecuteReader()
            Catch exSQL As Exception
                SwErrore = True
                MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            ' On a match the first row's SIDHardware is returned; the reader is closed on both
            ' outcomes.
            If Not SwErrore Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        OggettoESATTOPresenteNelDatabaseInPostazioneEsatta = True
                        SIDHardwareOggettoSulDatabase = .GetGuid(0)
                    Else
                        OggettoESATTOPresenteNelDatabaseInPostazioneEsatta = False
                        SIDHardwareOggettoSulDatabase = GUID_NULLO
                    End If

                    .Close()
                End With
            End If
            ' Closed after a match, a miss or a query failure; after a failed Open no close is
            ' attempted.
            Connessione.Close()
        End If


    End Function

    ''' <summary>
    ''' Same identity match as the previous lookup but filtered only by organization, so the object
    ''' may be found in any workstation, the input one included. On a match it returns True and
    ''' fills the area, site, building, floor, room, workstation and hardware keys from the first
    ''' row; with no match all seven become GUID_NULLO. An Open or query failure is shown and
    ''' returns False, leaving the seven ByRef values as they came in.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneDiversa(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Short, _
                                              ByVal Organizzazione As Guid, _
                                              ByRef SIDAreaSulDatabase As Guid, _
                                              ByRef SIDSitoSulDatabase As Guid, _
                                              ByRef SIDBuildingSulDatabase As Guid, _
                                              ByRef SIDPianoSulDatabase As Guid, _
                                              ByRef SIDRoomSulDatabase As Guid, _
                                              ByRef SIDPostazioneSulDatabase As Guid, _
                                              ByRef SIDHardwareOggettoSulDatabase As Guid, _
                                              ByVal SerialNumberSulFileDiInput As String, _
                                              ByVal MatricolaSulFileDiInput As String, _
                                              ByVal DominioWorkgroupSulFileDiInput As String, _
                                              ByVal NomeNetBIOSSulFileDiInput As String, _
                                              ByVal IndirizzoMACSulFileDiInput As String, _
                                              ByVal UUIDSulFileDiInput As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim StoredProcedures As New SP(ConnectionTimeOut_internal)
        Dim Indice As Integer
        Dim Sql2 As String = ""


        ' Set up front so every failure path returns False.
        OggettoESATTOPresenteNelDatabaseInPostazioneDiversa = False

        '----------------------------------------------------------------------
        'Controlla se l'oggetto è presente nel db in una postaz. NON congiunta
        '----------------------------------------------------------------------
        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch exSQL As Exception
            SwErrore = True
            MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' The select list fixes the column indexes read below: area 0, site 1, building 2, floor
        ' 3, room 4, workstation 5, hardware 6.
        If Not SwErrore Then
            '----------------------------------------------------------------------------
            'Verifica copia esatta dell'oggetto nel db relativamente al parametro UUID
            '----------------------------------------------------------------------------
            Sql2 = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPostazione, Hardware.SIDHardware"
            Sql2 = Sql2 & " from Hardware"
            Sql2 = Sql2 & " inner join Postazioni"
            Sql2 = Sql2 & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Sql2 = Sql2 & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Sql2 = Sql2 & " where Hardware.SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Sql2 = Sql2 & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Sql2 = Sql2 & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Sql2 = Sql2 & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Sql2 = Sql2 & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            Sql2 = Sql2 & "   and upper(Hardware.IndirizzoMAC) = upper(@IndirizzoMAC)"
            ' UUID is compared as GUID text, and each text field case-insensitively through
            ' upper(), as in the previous lookup.
            Sql2 = Sql2 & "   and UUID = '" & UUIDSulFileDiInput.ToString & "'"
            Comando = New SqlCommand(Sql2, Connessione)
            Comando.Parameters.AddWithValue("@SerialNumber", If(SerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@IndirizzoMAC", If(IndirizzoMACSulFileDiInput, ""))

            Try
                MyReader = Comando.ExecuteReader()
            Catch exSQL As Exception
                SwErrore = True
                MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        OggettoESATTOPresenteNelDatabaseInPostazioneDiversa = True
                        ' Indice walks the columns in select order, so adding or reordering a
                        ' column in Sql2 means shifting these reads to match.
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
                    Else
                        ' No match: all seven outputs are cleared, so the caller does not keep
                        ' keys it passed in.
                        OggettoESATTOPresenteNelDatabaseInPostazioneDiversa = False
                        SIDAreaSulDatabase = GUID_NULLO
                        SIDSitoSulDatabase = GUID_NULLO
                        SIDBuildingSulDatabase = GUID_NULLO
                        SIDPianoSulDatabase = GUID_NULLO
                        SIDRoomSulDatabase = GUID_NULLO
                        SIDPostazioneSulDatabase = GUID_NULLO
                        SIDHardwareOggettoSulDatabase = GUID_NULLO

                    End If

                    .Close()
                End With
            End If
            ' Closed after a match, a miss or a query failure; after a failed Open no close is
            ' attempted.
            Connessione.Close()
        End If

    End Function

End Class
