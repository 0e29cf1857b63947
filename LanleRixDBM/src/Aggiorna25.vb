Imports System.IO
Imports System.Data.SqlClient
Imports System.Reflection
Imports LanleRix.StoredProcedures.ModuliDiSistema
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' Runs one version upgrade as a fixed sequence of steps over OggettiDatabaseInterno.Oggetto,
''' writing one grid row per step. The order matters. Rights are read before anything is dropped.
''' Procedures and functions are gone before the assembly is swapped. Views are dropped before
''' tables change and rebuilt after.
''' </summary>
Public Class Aggiorna25
    Private NomeServerInterno As String = ""
    Private NomeDataBaseDaAggiornare As String = ""
    Private ConnectionTimeOutInterno As Short = 0
    Private DataGridViewElencoComandi_internal As DataGridView
    Private ProgressBarStatoGlobaleUpdate As ProgressBar
    Private ProgressBarStatoSingoloUpdate As ProgressBar
    Private IstanzaCorrente As OggettoIstanzaSQL
    Private OggettiDatabaseInterno As LanleRix.StoredProcedures.OggettiDataBase25
    Private LabelAggiornamentoParzialeInterno As Label
    'Ordine in cui viene effettuato l'aggiornamento
    Private PRIMO_ELEMENTO As Integer = 0
    ''' <summary>
    ''' These are indices into OggettiDatabaseInterno.Oggetto. Each PRIMA_ and ULTIMA_ index is a
    ''' boundary slot, not an object, and loops run from PRIMA+1 to ULTIMA-1. That gives tables
    ''' 3..60 (58), views 63..67 (5), procedures 70..228 (159) and functions 231..246 (16). Every
    ''' boundary must also be listed in the skip list of step 2.a, or its slot would get a rights
    ''' read.
    ''' </summary>
    Private SCRIPT_UPGRADE_INIZIALE As Integer = 1
    Private PRIMA_FUNCTION As Integer = 230
    Private PRIMA_STORED_PROCEDURE As Integer = 69
    Private PRIMA_TABELLA As Integer = 2
    Private PRIMA_VIEW As Integer = 62
    Private ULTIMA_FUNCTION As Integer = 247
    Private ULTIMA_STORED_PROCEDURE As Integer = 229
    Private ULTIMA_TABELLA As Integer = 61
    Private ULTIMA_VIEW As Integer = 68
    Private SCRIPT_UPGRADE_FINALE As Integer = 248
    Private ULTIMO_ELEMENTO As Integer = 249
    'ATTENZIONE !!! METTERE SEMPRE, NEL CASO CI SIANO, LE ULTIME STORED PROCEDURE RIMASTE "ANCORATE" AL DATABASE MASTER (TRA GLI OGGETTI UTILIZZATI)
    Private LX000 As Integer = 70

    Public Sub New(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef GrigliaDati As DataGridView, ByRef ProgressBarGlobale As ProgressBar, ByRef ProgressBarSingolo As ProgressBar, ByRef LabelAggiornamentoParziale As Label, ByRef IstanzaSQL As LanleRix.StoredProcedures.OggettoIstanzaSQL, ByRef OggettiDatabase As LanleRix.StoredProcedures.OggettiDataBase25)
        ' ByRef on these reference types only lets the parameters be reassigned. The fields keep
        ' the caller's own controls and objects, so updates made here appear on the caller's form.
        LabelAggiornamentoParzialeInterno = LabelAggiornamentoParziale
        NomeServerInterno = NomeServer
        NomeDataBaseDaAggiornare = NomeDataBase
        ConnectionTimeOutInterno = ConnectionTimeOut
        DataGridViewElencoComandi_internal = GrigliaDati
        ProgressBarStatoGlobaleUpdate = ProgressBarGlobale
        ProgressBarStatoSingoloUpdate = ProgressBarSingolo
        IstanzaCorrente = IstanzaSQL
        OggettiDatabaseInterno = OggettiDatabase
    End Sub

    Public Function EseguiAggiornamentoCompleto(ByVal SwContaSolo As Boolean, ByRef StatoErroreUpgrade As Boolean, ByVal VersioneCorrente As Version) As Short
        ' Short is enough here. The largest possible total is 896 steps. That is 422 fixed steps
        ' (roles, initial script, 238 reads, 158+16+5 drops, assembly drop and load, final script)
        ' plus up to 474 filtered steps (158+158 procedures, 16+16 functions, 58+58 tables, 5+5
        ' views).
        Dim NumeroTotalePassi As Short = 0
        Dim Ciclo As Integer
        ' The previous version is the current one with Build lowered by one, never below 0, and no
        ' revision; for 3.2.4 it is 3.2.3. It is passed to the script, create and table steps as
        ' the version being upgraded from.
        Dim VersionePrecedente As New Version(VersioneCorrente.Major, VersioneCorrente.Minor, Math.Max(VersioneCorrente.Build - 1, 0))

        'Mi ricavo il path originale dove era residente la versione originale dell'assembly
        Dim PercorsoAssemblyCorrente As String = ""
        PercorsoAssemblyCorrente = FunzioniDatabase.PercorsoAssemblyCorrente(VersioneCorrente)
        ' A blank or whitespace-only path skips every step. The method then returns 0 and leaves
        ' StatoErroreUpgrade exactly as the caller passed it.
        If Trim(PercorsoAssemblyCorrente) <> "" Then
            If SwContaSolo = False Then
                'Pulizia della progress bar di stato aggiornamento
                ProgressBarStatoSingoloUpdate.Value = 0
                ' This recursive call runs in count-only mode: it executes no step and returns the
                ' number of steps the real run will report, which becomes the bar maximum. The
                ' literal False goes to the ByRef flag, so the caller's StatoErroreUpgrade is left
                ' untouched. Count and run match only while both paths keep the same guards and
                ' filters.
                ProgressBarStatoSingoloUpdate.Maximum = EseguiAggiornamentoCompleto(True, False, VersioneCorrente)
                ProgressBarStatoSingoloUpdate.Show()
                'Aggiornamento indicatore aggiornamento parziale
                If VersioneCorrente.Build <> 0 Then
                    ' Build 4 is shown as "3.2 SP4" after the prefix; build 0 shows only major and
                    ' minor.
                    LabelAggiornamentoParzialeInterno.Text = My.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " SP" & VersioneCorrente.Build
                Else
                    LabelAggiornamentoParzialeInterno.Text = My.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor
                End If
            End If

            'La prima cosa da fare è sistemare le cose del tipo check, come il primo script di upgrade
            'PASSO 0.a INIZIO aggiornamento
            If StatoErroreUpgrade = False Then
                ' This step clears the grid and writes the header row, so it must stay first. Its
                ' function never assigns a result and so returns False, which means it cannot stop
                ' the upgrade. It is not counted as a step and does not move either progress bar.
                If SwContaSolo = False Then StatoErroreUpgrade = EseguiPassoInizioAggiornamento(VersioneCorrente, VersionePrecedente)
            End If
            'PASSO 0.b CREAZIONE RUOLI PREDEFINITI DEL DATABASE
            If StatoErroreUpgrade = False Then
                NumeroTotalePassi += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = EseguiPassoCreazioneRuoliPredefiniti(NumeroTotalePassi, StatoErroreUpgrade)
                    'In caso di errore vado a svolgere l'ultima riga
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If
            'PASSO 1.a - Esecuzione script iniziale di aggiornamento
            If StatoErroreUpgrade = False Then
                NumeroTotalePassi += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = EseguiPassoScript(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(SCRIPT_UPGRADE_INIZIALE), VersioneCorrente, VersionePrecedente, True)
                    'In caso di errore vado a svolgere l'ultima riga
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If
            'PASSO 2.a - Lettura diritti oggetto con automatismo
            For Ciclo = PRIMO_ELEMENTO To ULTIMO_ELEMENTO
                'La prima cosa da fare è sistemare le cose dello script di upgrade
                If StatoErroreUpgrade = False Then
                    Select Case Ciclo
                        ' Boundary slots and the two scripts hold nothing to read. Of the 250
                        ' indices 0..249, these 12 are skipped and 238 are read, tables and views
                        ' included.
                        Case PRIMO_ELEMENTO, SCRIPT_UPGRADE_INIZIALE, PRIMA_FUNCTION, PRIMA_STORED_PROCEDURE, PRIMA_TABELLA, PRIMA_VIEW, ULTIMA_FUNCTION, ULTIMA_STORED_PROCEDURE, ULTIMA_TABELLA, ULTIMA_VIEW, SCRIPT_UPGRADE_FINALE, ULTIMO_ELEMENTO
                            'Salto questo elemento
                        Case Else
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                ' Rights are read before any drop, because dropping an object
                                ' loses its grants. Each object keeps what was read in its
                                ' SQLScriptGrantPrecedente.
                                StatoErroreUpgrade = EseguiPassoLetturaDiritti(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                ' Exit For only fires in a real run; in count mode the flag never
                                ' changes, so every loop counts all its entries. After an error,
                                ' later loops still iterate, but their guard skips each entry and
                                ' adds no rows or steps.
                                If StatoErroreUpgrade Then Exit For
                            End If
                    End Select
                End If
            Next
            'PASSO 3.a - Eliminazione delle stored procedure che andranno ricreate
            For Ciclo = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' LX000 is 70, which is PRIMA_STORED_PROCEDURE + 1, so the first procedure slot is
                ' never dropped here. It is also skipped in re-creation (5.a) and grants (5.b).
                ' Its rights are still read in step 2.a, because 70 is not in that skip list.
                If Ciclo <> LX000 Then
                    If StatoErroreUpgrade = False Then
                        ' The drop loops do not test VersioneDiCreazione or SwOggettoEliminato, so
                        ' every entry in range is dropped. Re-creation in 5.a and 6.a covers only
                        ' the entries valid for VersioneCorrente.
                        NumeroTotalePassi += 1
                        If SwContaSolo = False Then
                            StatoErroreUpgrade = EseguiPassoEliminaOggetto(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                            'In caso di errore vado a svolgere l'ultima riga
                            VisualizzaUltimaRigaDataGridView()
                            If StatoErroreUpgrade Then Exit For
                        End If
                    End If
                End If
            Next
            'PASSO 3.b - Eliminazione delle function che andranno ricreate
            For Ciclo = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If StatoErroreUpgrade = False Then
                    NumeroTotalePassi += 1
                    If SwContaSolo = False Then
                        StatoErroreUpgrade = EseguiPassoEliminaOggetto(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                        'In caso di errore vado a svolgere l'ultima riga
                        VisualizzaUltimaRigaDataGridView()
                        If StatoErroreUpgrade Then Exit For
                    End If
                End If
            Next
            'PASSO 4.a - Eliminazione assembly "fonte"
            If StatoErroreUpgrade = False Then
                ' This runs only after every procedure and function slot has been dropped, because
                ' SQL Server refuses to drop an assembly that an existing module still references.
                NumeroTotalePassi += 1
                'Elimino l'assembly che andrà sostituito con quello nuovo
                If SwContaSolo = False Then
                    StatoErroreUpgrade = EseguiPassoEliminaAssembly(NumeroTotalePassi, StatoErroreUpgrade)
                    'In caso di errore vado a svolgere l'ultima riga
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If
            'PASSO 4.b - Inserimento nuovo assembly "fonte"
            If StatoErroreUpgrade = False Then
                'Carico di nuovo l'assembly
                'N.B.: Con l'inserimento dell'assembly, lo si carica (VSP_SysCaricaAssembly) con i privilegi SAFE !!!
                'ATTENZIONE! Se l'assembly è già in safe mode e al caricamento si passa come parametro lo stesso livello di sicurezza, il caricamento in safe mode si blocca!!!
                NumeroTotalePassi += 1
                If SwContaSolo = False Then
                    ' The path comes from PercorsoAssemblyCorrente for VersioneCorrente and was
                    ' checked as non-blank at the top of the method.
                    StatoErroreUpgrade = EseguiPassoCaricaAssemblyConSafe(NumeroTotalePassi, StatoErroreUpgrade, PercorsoAssemblyCorrente)
                    'In caso di errore vado a svolgere l'ultima riga
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If
            'PASSO 5.a - Re-Creazione delle stored procedure
            For Ciclo = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If Ciclo <> LX000 Then
                    ' Only entries created at or before VersioneCorrente and not removed by it are
                    ' re-created. Step 5.b applies the same two tests, so grants cover exactly the
                    ' objects re-created here.
                    If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                        If StatoErroreUpgrade = False Then
                            'Salto quante che non sono valide alla VersioneCorrente
                            If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                                NumeroTotalePassi += 1
                                If SwContaSolo = False Then
                                    StatoErroreUpgrade = EseguiPassoCreaOggetto(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo), VersioneCorrente, VersionePrecedente)
                                    'In caso di errore vado a svolgere l'ultima riga
                                    VisualizzaUltimaRigaDataGridView()
                                    If StatoErroreUpgrade Then Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 5.b - Riassegnazione diritti stored procedure
            For Ciclo = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If Ciclo <> LX000 Then
                    If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                        If StatoErroreUpgrade = False Then
                            'Salto quante che non sono valide alla VersioneCorrente
                            If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                                NumeroTotalePassi += 1
                                If SwContaSolo = False Then
                                    StatoErroreUpgrade = EseguiPassoAssegnaDiritti(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                                    'In caso di errore vado a svolgere l'ultima riga
                                    VisualizzaUltimaRigaDataGridView()
                                    If StatoErroreUpgrade Then Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 6.a - Creazione nuove function e assegnazione diritti
            For Ciclo = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        'Salto quante che non sono valide alla VersioneCorrente
                        If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoCreaOggetto(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo), VersioneCorrente, VersionePrecedente)
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                If StatoErroreUpgrade Then Exit For
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 6.b - Riassegnazione diritti function
            For Ciclo = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        'Salto quante che non sono valide alla VersioneCorrente
                        If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoAssegnaDiritti(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                If StatoErroreUpgrade Then Exit For
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 7.a - Eliminazione delle view che andranno ricreate
            For Ciclo = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                ' Views are dropped after functions are rebuilt and before tables are altered,
                ' then re-created in 10.a. This way each view is built again against the altered
                ' tables.
                If StatoErroreUpgrade = False Then
                    NumeroTotalePassi += 1
                    If SwContaSolo = False Then
                        StatoErroreUpgrade = EseguiPassoEliminaOggetto(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                        'In caso di errore vado a svolgere l'ultima riga
                        VisualizzaUltimaRigaDataGridView()
                        If StatoErroreUpgrade Then Exit For
                    End If
                End If
            Next
            'PASSO 8.a - Aggiornamento tabelle esistenti
            For Ciclo = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1
                ' Tables are never dropped. This step modifies each existing table using both
                ' VersionePrecedente and VersioneCorrente.
                If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        'Salto quante che non sono valide alla VersioneCorrente
                        If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoModificaTabella(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo), VersioneCorrente, VersionePrecedente)
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                If StatoErroreUpgrade Then Exit For
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 9.b - Assegnazione diritti tabelle
            For Ciclo = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1
                If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        'Salto quante che non sono valide alla VersioneCorrente
                        If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoAssegnaDiritti(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                If StatoErroreUpgrade Then Exit For
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 10.a - Re-Creazione delle view
            For Ciclo = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        'Salto quante che non sono valide alla VersioneCorrente
                        If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoCreaOggetto(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo), VersioneCorrente, VersionePrecedente)
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                If StatoErroreUpgrade Then Exit For
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 10.b - Assegnazione diritti view
            For Ciclo = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                If OggettiDatabaseInterno.Oggetto(Ciclo).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        'Salto quante che non sono valide alla VersioneCorrente
                        If OggettiDatabaseInterno.Oggetto(Ciclo).SwOggettoEliminato(VersioneCorrente) = False Then
                            NumeroTotalePassi += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoAssegnaDiritti(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(Ciclo))
                                'In caso di errore vado a svolgere l'ultima riga
                                VisualizzaUltimaRigaDataGridView()
                                If StatoErroreUpgrade Then Exit For
                            End If
                        End If
                    End If
                End If
            Next
            'PASSO 11 - Esecuzione script finale per il database
            If StatoErroreUpgrade = False Then
                NumeroTotalePassi += 1
                If SwContaSolo = False Then
                    ' False selects the final-script label for the grid row; the initial script
                    ' passed True.
                    StatoErroreUpgrade = EseguiPassoScript(NumeroTotalePassi, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(SCRIPT_UPGRADE_FINALE), VersioneCorrente, VersionePrecedente, False)
                    'In caso di errore vado a svolgere l'ultima riga
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If
        End If
        ' This runs in every real run, including one where no step ran because the assembly path
        ' was blank.
        If SwContaSolo = False Then
            '************************************************
            'R e f r e s h   d e g l i   o g g e t t i
            '************************************************
            'Faccio uscire la griglia a video pulita
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)
        End If

        ' In count mode this is the full step count. In a real run it is the number of the last
        ' step attempted, which is the failing step on error, because later steps are neither
        ' counted nor run.
        Return NumeroTotalePassi

    End Function

    Private Sub VisualizzaUltimaRigaDataGridView()
        ' This scrolls so the row just added by a step is visible. It needs at least one row, and
        ' every call comes right after a step has added one.
        DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1
    End Sub

    Private Sub AggiornaProgressBar(ByVal NumeroPasso As Short)
        ' A ProgressBar rejects a Value above its Maximum, so a step number past the counted
        ' maximum is clamped instead.
        If NumeroPasso <= ProgressBarStatoSingoloUpdate.Maximum Then
            ProgressBarStatoSingoloUpdate.Value = NumeroPasso
        Else
            ProgressBarStatoSingoloUpdate.Value = ProgressBarStatoSingoloUpdate.Maximum
        End If
        ' The global bar belongs to the caller, which sets its Maximum and resets it. Here it only
        ' moves forward by one per step and stops at its maximum.
        If ProgressBarStatoGlobaleUpdate.Value < ProgressBarStatoGlobaleUpdate.Maximum Then
            ProgressBarStatoGlobaleUpdate.Value = ProgressBarStatoGlobaleUpdate.Value + 1
        End If
    End Sub

    ''' <summary>
    ''' Step 0.a starts a fresh log by clearing all grid rows and writing a bold green header with
    ''' both versions, so that header is always row 0.
    ''' </summary>
    Private Function EseguiPassoInizioAggiornamento(ByVal VersioneCorrente As Version, ByVal VersionePrecedente As Version) As Boolean
        '**************************************************************************
        'PASSO 0.a INIZIO aggiornamento
        '**************************************************************************
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Aggiornamento_dalla_versione & " " & VersionePrecedente.ToString & " " & My.Resources.alla_versione & " " & VersioneCorrente.ToString
        ComandiEseguiti(1) = ""
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Clear()
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Dimensiono la cella dei comandi eseguiti in modo che possa far vedere tutto il testo passato
            .Cells(0).Style.ForeColor = Color.White
            .Cells(0).Style.BackColor = Color.DarkGreen
            .Cells(1).Style.BackColor = Color.DarkGreen
            .Cells(0).Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
        End With
        ' DoEvents lets the header repaint before the blocking steps that follow.
        Application.DoEvents()
    End Function

    ''' <summary>
    ''' Runs the initial or final upgrade script held in Oggetto and logs it as one grid row. It
    ''' returns True on error. With a previous error nothing runs, the row is marked NON_ESEGUITO in
    ''' gray, and the incoming flag is returned unchanged.
    ''' </summary>
    Private Function EseguiPassoScript(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal VersionePrecedente As Version, ByVal SwScriptIniziale As Boolean) As Boolean
        '**************************************************************************
        'PASSO  - Esecuzione script iniziale di aggiornamento
        '**************************************************************************
        Dim StatoErroreUpgrade As Boolean
        ' Dim (2) gives three slots, but only slot 0 (description) and slot 1 (status) are filled.
        Dim ComandiEseguiti(2) As String
        If SwScriptIniziale Then
            ComandiEseguiti(0) = My.Resources.Esecuzione_script_iniziali
        Else
            ComandiEseguiti(0) = My.Resources.Esecuzione_script_finali
        End If
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            ' DoEvents repaints the in-progress row before the blocking call.
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                ' The call sets StatoErroreUpgrade. It also receives the grid and cell, but the
                ' result written below replaces whatever the cell holds once it returns.
                Dim StringaErroreScript As String = FunzioniDatabase.EseguiScriptAsincrono(StatoErroreUpgrade, Oggetto, VersioneCorrente, IstanzaCorrente, NomeDataBaseDaAggiornare, DataGridViewElencoComandi_internal, CellaCorrente)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaErroreScript
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoScript = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Creates the predefined database roles as one logged step. It follows the same error and skip
    ''' rules as the other step helpers.
    ''' </summary>
    Private Function EseguiPassoCreazioneRuoliPredefiniti(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        '**************************************************************************
        'PASSO  - CREAZIONE RUOLI PREDEFINITI DEL DATABASE
        '**************************************************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Creazione_ruoli_predefiniti_del_database
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                ' The returned text is shown only on error, as the message in the status cell.
                StringaRitornoOggetto = FunzioniDatabase.CreazioneRuoliDelDataBase(StatoErroreUpgrade, NomeDataBaseDaAggiornare, IstanzaCorrente)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else

                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaRitornoOggetto
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoCreazioneRuoliPredefiniti = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Reads the current grants of one object before it is dropped, so they can survive the drop
    ''' and re-creation.
    ''' </summary>
    Private Function EseguiPassoLetturaDiritti(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase) As Boolean
        '*****************************************
        'PASSO 2.a - Lettura diritti oggetto con automatismo
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Lettura_diritti_per & " " & Oggetto.NomeOggetto
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                'In questo caso non devo fare un modulo nuovo, in quanto questo ha già tutti i diritti sulle stored procedures
                Oggetto.SQLScriptGrantPrecedente = FunzioniDatabase.LeggiDirittiOggetto(StatoErroreUpgrade, Oggetto, IstanzaCorrente, NomeDataBaseDaAggiornare)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = Oggetto.SQLScriptGrantPrecedente
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoLetturaDiritti = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Drops one procedure, function or view as one logged step, whatever its creation version.
    ''' </summary>
    Private Function EseguiPassoEliminaOggetto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase) As Boolean
        '*****************************************
        'PASSO x.y - Eliminazione Oggetto
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Eliminazione & " " & Oggetto.NomeOggetto
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                'In questo caso non devo fare un modulo nuovo, in quanto questo ha già tutti i diritti sulle stored procedures
                StringaRitornoOggetto = FunzioniDatabase.EliminaOggetto(StatoErroreUpgrade, Oggetto, IstanzaCorrente, NomeDataBaseDaAggiornare)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaRitornoOggetto
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoEliminaOggetto = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Drops the server-side assembly as one logged step. It takes no object, only the instance and
    ''' the database name.
    ''' </summary>
    Private Function EseguiPassoEliminaAssembly(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        '*****************************************
        'PASSO 4.a - Eliminazione assembly "fonte"
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Eliminazione_assembly
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                'In questo caso non devo fare un modulo nuovo, in quanto questo ha già tutti i diritti sulle stored procedures
                StringaRitornoOggetto = FunzioniDatabase.EliminaAssembly(StatoErroreUpgrade, IstanzaCorrente, NomeDataBaseDaAggiornare)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaRitornoOggetto
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoEliminaAssembly = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Loads the assembly file at PercorsoAssembly as the new server-side assembly. Grid and cell
    ''' go to the call together with the path.
    ''' </summary>
    Private Function EseguiPassoCaricaAssemblyConSafe(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByVal PercorsoAssembly As String) As Boolean
        '*****************************************
        'PASSO 4.b - Inserimento nuovo assembly "fonte"
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Caricamento_nuovo_assembly
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                '************************************************************************************
                'ATTENZIONE !!!!!!!!!
                'Con l'inserimento dell'assembly, lo si carica (VSP_SysCaricaAssembly) con i privilegi SAFE !!!
                '************************************************************************************
                StringaRitornoOggetto = FunzioniDatabase.CaricaAssemblyConSafeAsincronoPerUpdate(StatoErroreUpgrade, IstanzaCorrente, NomeDataBaseDaAggiornare, PercorsoAssembly, DataGridViewElencoComandi_internal, CellaCorrente)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaRitornoOggetto
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoCaricaAssemblyConSafe = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Creates Oggetto for VersioneCorrente. DaVersione is the version being upgraded from, which
    ''' the caller always passes as VersionePrecedente.
    ''' </summary>
    Private Function EseguiPassoCreaOggetto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal DaVersione As Version) As Boolean
        '*****************************************
        'PASSO x.y - Creazione nuovo oggetto
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Creazione & " " & Oggetto.NomeOggetto
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                'In questo caso non devo fare un modulo nuovo, in quanto questo ha già tutti i diritti sulle stored procedures
                StringaRitornoOggetto = FunzioniDatabase.CreaOggetto(StatoErroreUpgrade, Oggetto, VersioneCorrente, DaVersione, IstanzaCorrente, NomeDataBaseDaAggiornare)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaRitornoOggetto
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoCreaOggetto = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Applies the grants of one object as one logged step, after its creation or modification.
    ''' </summary>
    Private Function EseguiPassoAssegnaDiritti(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase) As Boolean
        '*****************************************
        'PASSO x.y - Assegnazione Diritti Oggetto
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Assegnazione_diritti_per & " " & Oggetto.NomeOggetto
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                ' Grants come from SQLScriptGrant, not from the SQLScriptGrantPrecedente read in
                ' step 2.a. A blank script is not an error: nothing runs, the flag stays False,
                ' and the cell keeps its in-progress text.
                If Trim(Oggetto.SQLScriptGrant) <> "" Then
                    StringaRitornoOggetto = FunzioniDatabase.AssegnaDiritti(StatoErroreUpgrade, Oggetto, IstanzaCorrente, NomeDataBaseDaAggiornare)
                    If StatoErroreUpgrade = False Then
                        CellaCorrente.Value = My.Resources.Eseguito_correttamente
                    Else
                        CellaCorrente.Style.ForeColor = Color.Red
                        CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                        CellaCorrente.Value = StringaRitornoOggetto
                    End If
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoAssegnaDiritti = StatoErroreUpgrade

    End Function

    ''' <summary>
    ''' Modifies one existing table from VersionePrecedente to VersioneCorrente as one logged step.
    ''' </summary>
    Private Function EseguiPassoModificaTabella(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal VersionePrecedente As Version) As Boolean
        '*****************************************
        'PASSO x.y - Modifica Tabella
        '*****************************************
        Dim StatoErroreUpgrade As Boolean
        Dim StringaRitornoOggetto As String = ""
        Dim ComandiEseguiti(2) As String
        ComandiEseguiti(0) = My.Resources.Modifica_tabella & " " & Oggetto.NomeOggetto
        AggiornaProgressBar(NumeroPasso)
        ComandiEseguiti(1) = "... " & My.Resources.in_esecuzione
        'Scrivo questa riga nella sezione dei comandi nella griglia
        DataGridViewElencoComandi_internal.Rows.Add(ComandiEseguiti)
        With DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
            'Mi preparo la cella da indicare in caso di errore
            Dim CellaCorrente As DataGridViewCell
            CellaCorrente = .Cells(1)
            Application.DoEvents()
            'Si inizia
            'In caso di uno stato di errore precedente, non eseguo nulla
            If SwStatoErrorePrecedente = False Then
                ' Grid and cell go to the call as well, and the cell is overwritten with the final
                ' outcome below.
                StringaRitornoOggetto = FunzioniDatabase.ModificaTabellaAsincrono(StatoErroreUpgrade, Oggetto, VersioneCorrente, VersionePrecedente, IstanzaCorrente, NomeDataBaseDaAggiornare, DataGridViewElencoComandi_internal, CellaCorrente)
                If StatoErroreUpgrade = False Then
                    CellaCorrente.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaCorrente.Style.ForeColor = Color.Red
                    CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                    CellaCorrente.Value = StringaRitornoOggetto
                End If
            Else
                CellaCorrente.Value = My.Resources.NON_ESEGUITO
                CellaCorrente.Style.ForeColor = Color.Gray
                CellaCorrente.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                StatoErroreUpgrade = SwStatoErrorePrecedente
            End If
            Call FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, .Index, False)
            'La parte "Static" in questo caso non serve, non dipendendo da una versione specifica dell'assembly
        End With

        EseguiPassoModificaTabella = StatoErroreUpgrade

    End Function

End Class
