' Runs a database backup, or a five-step restore, against a SQL Server instance. Each step is
' logged as a row in a caller-supplied DataGridView, and two caller-supplied progress bars advance
' as the steps start. The constructor stores the database name, backup file path, SQL instance and
' UI controls in fields that every step reads. EseguiBackup and EseguiRestore each first call
' themselves with SwContaSolo True to learn their step count for the single-step bar, then run
' their steps in order; each EseguiPasso function appends an in-progress row, calls
' FunzioniDatabase, and rewrites that row's status cell with the outcome. The error flag returned
' by each step keeps later restore steps from running, and the final flag picks which message
' boxes the user sees.
Option Explicit On

Imports System
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Public Class BackupRestore
    Dim NomeServerInterno As String = ""
    Dim NomeDataBaseDaSalvare As String = ""
    Dim ConnectionTimeOutInterno As Short = 0
    ''' <summary>
    ''' Every step checks that this path is not blank after Trim before it calls the database; a
    ''' blank path makes the step report NON_ESEGUITO instead.
    ''' </summary>
    Dim PercorsoBackupDataBaseInterno As String = ""
    Dim LabelAggiornamentoParzialeInterno As Label
    Dim DataGridViewElencoComandi_internal As DataGridView
    Dim ProgressBarStatoGlobaleUpdate As ProgressBar
    Dim ProgressBarStatoSingoloUpdate As ProgressBar
    ''' <summary>
    ''' Passed to every FunzioniDatabase call as the instance the step works on.
    ''' </summary>
    Dim IstanzaCorrente As OggettoIstanzaSQL

    ''' <summary>
    ''' Only stores its arguments and opens nothing. The controls are reference types, so the fields
    ''' point at the caller's own grid, bars and label, and every later update appears directly on
    ''' the caller's form.
    ''' </summary>
    Public Sub New(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal PercorsoBackupDataBase As String, ByRef GrigliaDati As DataGridView, ByRef ProgressBarGlobale As ProgressBar, ByRef ProgressBarSingolo As ProgressBar, ByRef LabelAggiornamentoParziale As Label, ByRef IstanzaSQL As OggettoIstanzaSQL)
        LabelAggiornamentoParzialeInterno = LabelAggiornamentoParziale
        NomeServerInterno = NomeServer
        NomeDataBaseDaSalvare = NomeDataBase
        ConnectionTimeOutInterno = ConnectionTimeOut
        DataGridViewElencoComandi_internal = GrigliaDati
        PercorsoBackupDataBaseInterno = PercorsoBackupDataBase
        ProgressBarStatoGlobaleUpdate = ProgressBarGlobale
        ProgressBarStatoSingoloUpdate = ProgressBarSingolo
        IstanzaCorrente = IstanzaSQL
    End Sub

    ''' <summary>
    ''' With SwContaSolo True it does no work and returns 1, the number of backup steps. With False
    ''' it runs the backup and shows a result box. SwStatoErroreBackup is ByRef: True on entry skips
    ''' the backup and goes straight to the error box; on return it holds the step's outcome.
    ''' </summary>
    Public Function EseguiBackup(ByVal SwContaSolo As Boolean, ByRef SwStatoErroreBackup As Boolean) As Short

        Dim IndicePasso As Short = 0

        If SwStatoErroreBackup = False Then
            If SwContaSolo = False Then

                ProgressBarStatoSingoloUpdate.Value = 0
                ' The counting call only passes the increment below, so Maximum becomes 1. The
                ' literal False handed to a ByRef parameter is copied into a temporary by VB, so
                ' nothing here is changed by that call.
                ProgressBarStatoSingoloUpdate.Maximum = EseguiBackup(True, False)
                ProgressBarStatoSingoloUpdate.Show()

                LabelAggiornamentoParzialeInterno.Text = My.Resources.Backup_del_database
                ' Index 0 is the step number shown on the progress bar; the flag passed in is
                ' False in this branch.
                SwStatoErroreBackup = EseguiPassoBackupDatabase(IndicePasso, SwStatoErroreBackup)

                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        ' Incremented whether or not the step ran, so the counting pass and the real pass return
        ' the same number.
        IndicePasso = IndicePasso + 1

        ' The result box is chosen from the flag as left by the step, or as passed in when the
        ' step was skipped.
        If SwContaSolo = False Then
            FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)


            If SwStatoErroreBackup = True Then
                MsgBox(My.Resources.Errori_riscontrati_durante_il_backup_del_database, vbCritical, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Il_database & " " & NomeDataBaseDaSalvare & " " & My.Resources.è_stato_salvato_con_successo, vbInformation, My.Resources.Attenzione)
            End If
        End If

        Return IndicePasso
    End Function

    ''' <summary>
    ''' Steps run in this order: drop connections (0), restore (1), trustworthy (2), external access
    ''' (3) and multi user (4), so the counting pass returns 5. Each step after the first runs only
    ''' if every earlier step succeeded, and a step that is skipped adds no row to the grid.
    ''' </summary>
    Public Function EseguiRestore(ByVal SwContaSolo As Boolean) As Short

        Dim IndicePasso As Short = 0
        Dim SwStatoErrore As Boolean = False

        If SwContaSolo = False Then
            ' Logs an explanatory row before the progress bars are reset; AggiungiRiga leaves the
            ' bars untouched and returns nothing.
            AggiungiRiga(My.Resources.Ripristino_del_database, My.Resources.A_causa_di_un_errore_nella_procedura_il_database_verrà_ripristinato)
        End If

        If SwContaSolo = False Then

            ProgressBarStatoSingoloUpdate.Value = 0
            ' Every increment of IndicePasso runs even in counting mode, so this recursive call
            ' returns 5 and sets Maximum to 5.
            ProgressBarStatoSingoloUpdate.Maximum = EseguiRestore(True)
            ProgressBarStatoSingoloUpdate.Show()

            LabelAggiornamentoParzialeInterno.Text = My.Resources.Ripristino_del_database
            ' SwStatoErrore is still False here, so the first step always makes its attempt.
            SwStatoErrore = EseguiPassoDropConnections(IndicePasso, SwStatoErrore)

            VisualizzaUltimaRigaDataGridView()
        End If

        ' Unconditional increments keep each step's number fixed whichever steps ran, so the
        ' restore step always gets 1 and multi user always gets 4.
        IndicePasso = IndicePasso + 1


        If SwStatoErrore = False Then
            If SwContaSolo = False Then
                SwStatoErrore = EseguiPassoRestoreDatabase(IndicePasso, SwStatoErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        IndicePasso = IndicePasso + 1

        If SwStatoErrore = False Then
            If SwContaSolo = False Then
                SwStatoErrore = EseguiPassoSetTrustworthy(IndicePasso, SwStatoErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        IndicePasso = IndicePasso + 1

        If SwStatoErrore = False Then
            If SwContaSolo = False Then
                SwStatoErrore = EseguiPassoRipristinaExternalAccessAssembly(IndicePasso, SwStatoErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        IndicePasso = IndicePasso + 1


        If SwStatoErrore = False Then
            If SwContaSolo = False Then
                SwStatoErrore = EseguiPassoSetMultiUser(IndicePasso, SwStatoErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        IndicePasso = IndicePasso + 1

        If Not SwContaSolo Then
            FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)

            ' On failure, two boxes are shown, and the same guidance, with the backup file path
            ' appended, is then added as a grid row so it stays visible after the boxes close.
            If SwStatoErrore Then
                MsgBox(My.Resources.Errori_riscontrati_durante_il_ripristino_del_database, vbCritical, My.Resources.Attenzione)
                MsgBox(My.Resources.A_causa_di_un_errore_in_fase_di_ripristino_del_database_non_è_stato_possibile_annullare_le_modifiche_fino_a_questo_punto_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_manualmente_il_file_di_backup & " " & PercorsoBackupDataBaseInterno, vbExclamation, My.Resources.Attenzione)

                AggiungiRiga(My.Resources.Ripristino_del_database, My.Resources.A_causa_di_un_errore_in_fase_di_ripristino_del_database_non_è_stato_possibile_annullare_le_modifiche_fino_a_questo_punto_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_manualmente_il_file_di_backup & " " & PercorsoBackupDataBaseInterno)
                VisualizzaUltimaRigaDataGridView()
            Else
                ' When every step succeeded, the user is told the database was restored, and a
                ' second box plus a grid row say it was restored automatically after an unexpected
                ' error in the procedure.
                MsgBox(My.Resources.Il_database & " " & NomeDataBaseDaSalvare & " " & My.Resources.è_stato_ripristinato_con_successo, vbInformation, My.Resources.Attenzione)
                MsgBox(My.Resources.La_procedura_ha_generato_un_errore_inaspettato_e_per_questo_motivo_il_database_è_stato_ripristinato_automaticamente_Nessuna_modifica_è_stata_apportata_al_database_ma_si_consiglia_ugualmente_di_mettersi_in_contatto_con_il_servizio_di_supporto, vbExclamation, My.Resources.Attenzione)

                AggiungiRiga(My.Resources.Ripristino_del_database, My.Resources.La_procedura_ha_generato_un_errore_inaspettato_e_per_questo_motivo_il_database_è_stato_ripristinato_automaticamente_Nessuna_modifica_è_stata_apportata_al_database_ma_si_consiglia_ugualmente_di_mettersi_in_contatto_con_il_servizio_di_supporto)
                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        Return IndicePasso
    End Function

    ''' <summary>
    ''' Sets the single bar to the index of the step now starting, capped at Maximum. For a backup
    ''' (Maximum 1) step 0 shows 0; on the last restore step (index 4, Maximum 5) the bar reads 4.
    ''' The global bar gains one per step until it is full; this class only raises its value and
    ''' never sets its Maximum.
    ''' </summary>
    Public Sub AggiornaProgressBar(ByVal NumeroPasso As Short)

        If NumeroPasso <= ProgressBarStatoSingoloUpdate.Maximum Then
            ProgressBarStatoSingoloUpdate.Value = NumeroPasso
        Else
            ProgressBarStatoSingoloUpdate.Value = ProgressBarStatoSingoloUpdate.Maximum
        End If

        If ProgressBarStatoGlobaleUpdate.Value < ProgressBarStatoGlobaleUpdate.Maximum Then
            ProgressBarStatoGlobaleUpdate.Value = ProgressBarStatoGlobaleUpdate.Value + 1
        End If
    End Sub

    ''' <summary>
    ''' Scrolls so that the last row is the first one displayed. Callers invoke it only after a row
    ''' has been added, which keeps the index at 0 or above.
    ''' </summary>
    Private Sub VisualizzaUltimaRigaDataGridView()
        DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Creates the row that a step later overwrites with its outcome, and returns it so that the
    ''' step can reach the row's status cell.
    ''' </summary>
    Function AggiungiRigaInEsecuzione(ByVal NumeroPasso As Short, ByVal DescrizionePasso As String, ByVal DescrizioneRisultato As String) As DataGridViewRow
        ' Three cells: column 0 holds the step name, column 1 its status, and the third stays
        ' Nothing.
        Dim SingolaRiga(0 To 2) As String

        SingolaRiga(0) = DescrizionePasso
        SingolaRiga(1) = "... " & My.Resources.in_esecuzione

        ' The progress bars advance before the row is added, so they already show the step while
        ' its row is being drawn.
        AggiornaProgressBar(NumeroPasso)

        DataGridViewElencoComandi_internal.Rows.Add(SingolaRiga)
        ' Rows.Add appends at the end, so the new row is the one at Count - 1.
        Dim RigaTabella As DataGridViewRow = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, RigaTabella.Index, False)

        Return RigaTabella
    End Function

    ''' <summary>
    ''' Adds an informational row with the given text in the status column; unlike
    ''' AggiungiRigaInEsecuzione it neither moves the progress bars nor returns the row.
    ''' </summary>
    Sub AggiungiRiga(ByVal DescrizionePasso As String, ByVal DescrizioneEstesaPasso As String)
        Dim SingolaRiga(0 To 2) As String

        SingolaRiga(0) = DescrizionePasso
        SingolaRiga(1) = DescrizioneEstesaPasso

        DataGridViewElencoComandi_internal.Rows.Add(SingolaRiga)
        Dim RigaTabella As DataGridViewRow = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, RigaTabella.Index, False)
    End Sub

    ''' <summary>
    ''' Application.DoEvents lets the grid repaint between steps, which otherwise run back to back
    ''' on the calling thread.
    ''' </summary>
    Sub ModificaRigaEsitoPositivo(ByRef RigaTabella As DataGridViewRow)
        RigaTabella.Cells(1).Value = My.Resources.Eseguito_correttamente
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, RigaTabella.Index, False)
        Application.DoEvents()
    End Sub

    Sub ModificaRigaEsitoNegativo(ByRef RigaTabella As DataGridViewRow, ByVal DescrizioneRisultato As String)
        RigaTabella.Cells(1).Style.ForeColor = Color.Red
        ' The font is rebuilt from the grid's own family, size and unit, so only the weight
        ' changes to bold.
        RigaTabella.Cells(1).Style.Font = New Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, Drawing.FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
        RigaTabella.Cells(1).Value = DescrizioneRisultato
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, RigaTabella.Index, False)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns True on error. Tracing a path of "  ": Trim gives "", so the row is marked
    ''' NON_ESEGUITO and True is returned, and EseguiBackup then shows its error box.
    ''' </summary>
    Function EseguiPassoBackupDatabase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim SwStatoErrore As Boolean

        Dim RigaTabella As DataGridViewRow = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Backup_del_database, "... " & My.Resources.in_esecuzione)
        ' The status cell and the grid are handed to the asynchronous backup call along with the
        ' path, instance and database name.
        Dim CellaStatoRiga As DataGridViewCell = RigaTabella.Cells(1)

        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                ' The flag checked next is the first argument handed to this call, and the text it
                ' returns is what the row shows on failure.
                DescrizioneRisultato = FunzioniDatabase.BackupDataBaseAsincrono(SwStatoErrore, PercorsoBackupDataBaseInterno, IstanzaCorrente, NomeDataBaseDaSalvare, DataGridViewElencoComandi_internal, CellaStatoRiga)

                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
                SwStatoErrore = True
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            ' In this branch the incoming flag is True, so the error carries on to the caller.
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function


    ''' <summary>
    ''' First restore step. A blank path sets the error flag, and EseguiRestore then runs none of
    ''' the four later steps; the backup path is also passed to DropConnections.
    ''' </summary>
    Function EseguiPassoDropConnections(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim RigaTabella As DataGridViewRow
        Dim SwStatoErrore As Boolean

        RigaTabella = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Chiusura_connessioni, "... " & My.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                DescrizioneRisultato = FunzioniDatabase.DropConnections(SwStatoErrore, PercorsoBackupDataBaseInterno, NomeDataBaseDaSalvare, IstanzaCorrente)
                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
                SwStatoErrore = True
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function

    ''' <summary>
    ''' Follows the same pattern as the other steps. On a blank path the row shows NON_ESEGUITO, but
    ''' SwStatoErrore keeps its default False, so the caller receives no error.
    ''' </summary>
    Function EseguiPassoSetSingleUser(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim RigaTabella As DataGridViewRow
        Dim SwStatoErrore As Boolean

        RigaTabella = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Imposta_SINGLE_USER, "... " & My.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                DescrizioneRisultato = FunzioniDatabase.SetSingleUser(SwStatoErrore, NomeDataBaseDaSalvare, IstanzaCorrente)
                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function

    ''' <summary>
    ''' Like the backup step, it hands the grid and the row's status cell to the asynchronous call.
    ''' A blank path leaves the flag False, but within EseguiRestore this branch is not reached,
    ''' because DropConnections already returned True for that path.
    ''' </summary>
    Function EseguiPassoRestoreDatabase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim SwStatoErrore As Boolean

        Dim RigaTabella As DataGridViewRow = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Ripristino_del_database, "... " & My.Resources.in_esecuzione)
        Dim CellaStatoRiga As DataGridViewCell = RigaTabella.Cells(1)


        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                DescrizioneRisultato = FunzioniDatabase.RestoreDataBaseAsincrono(SwStatoErrore, PercorsoBackupDataBaseInterno, IstanzaCorrente, NomeDataBaseDaSalvare, DataGridViewElencoComandi_internal, CellaStatoRiga)
                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function

    ''' <summary>
    ''' Third restore step; it passes only the database name and the instance, and the path is
    ''' checked but not passed.
    ''' </summary>
    Function EseguiPassoSetTrustworthy(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim RigaTabella As DataGridViewRow
        Dim SwStatoErrore As Boolean

        RigaTabella = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Imposta_TRUSTWORTHY, "... " & My.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                DescrizioneRisultato = FunzioniDatabase.SetTrustworthy(SwStatoErrore, NomeDataBaseDaSalvare, IstanzaCorrente)
                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function


    ''' <summary>
    ''' Fourth restore step, shown in the grid as the EXTERNAL_ACCESS setting; same flag handling as
    ''' SetTrustworthy.
    ''' </summary>
    Function EseguiPassoRipristinaExternalAccessAssembly(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim RigaTabella As DataGridViewRow
        Dim SwStatoErrore As Boolean

        RigaTabella = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Imposta_EXTERNAL_ACCESS, "... " & My.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                DescrizioneRisultato = FunzioniDatabase.RipristinaExternalAccessAssembly(SwStatoErrore, NomeDataBaseDaSalvare, IstanzaCorrente)
                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function


    ''' <summary>
    ''' Last restore step; the flag it returns decides which final boxes EseguiRestore shows.
    ''' </summary>
    Function EseguiPassoSetMultiUser(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim DescrizioneRisultato As String = ""
        Dim RigaTabella As DataGridViewRow
        Dim SwStatoErrore As Boolean

        RigaTabella = AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Imposta_MULTI_USER, "... " & My.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            If Trim(PercorsoBackupDataBaseInterno) <> "" Then
                DescrizioneRisultato = FunzioniDatabase.SetMultiUser(SwStatoErrore, NomeDataBaseDaSalvare, IstanzaCorrente)
                If SwStatoErrore = False Then
                    ModificaRigaEsitoPositivo(RigaTabella)
                Else
                    ModificaRigaEsitoNegativo(RigaTabella, DescrizioneRisultato)
                End If
            Else
                ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            End If
        Else
            ModificaRigaEsitoNegativo(RigaTabella, My.Resources.NON_ESEGUITO)
            SwStatoErrore = SwStatoErrorePrecedente
        End If

        Return SwStatoErrore
    End Function


End Class
