' Runs a database upgrade as a long numbered sequence of steps, each shown as a row in a grid
' while progress bars advance. Both public entry points first call themselves in count-only mode
' to size the run's progress bar, then run the same sequence for real, so the counter must advance
' the same way in both modes. Each step method adds a row, calls a FunzioniDatabase helper unless
' an earlier step failed, marks the outcome and returns an error flag; the caller stores that flag
' in StatoErroreUpgrade, which gates every later step.
Imports System.Management
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures


''' <summary>
''' Schema objects are reached by index into OggettiDatabase_internal, split into table, stored
''' procedure, function and view blocks by the boundary fields below. The row helpers call
''' Application.DoEvents so the window repaints between steps.
''' </summary>
Public Class Aggiorna35
    ''' <summary>
    ''' Server name. Among the steps, only the two that switch the in-update state use it; the
    ''' constructor also passes it to the SP object. The other steps reach the server through
    ''' IstanzaCorrente_internal.
    ''' </summary>
    Private NomeServer_internal As String = ""
    ''' <summary>
    ''' Name of the target database, passed to every FunzioniDatabase helper that acts on the
    ''' database.
    ''' </summary>
    Private NomeDataBaseDaAggiornare_internal As String = ""
    ''' <summary>
    ''' Connection timeout, kept as a Short and used to build SP objects; no step method reads it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 0

    ''' <summary>
    ''' Grid with one row per step: column 0 holds the step description and column 1 its outcome.
    ''' After each change the helpers refresh the column layout and scroll to the last row.
    ''' </summary>
    Private DataGridViewElencoComandi_internal As DataGridView
    ''' <summary>
    ''' Global bar: AggiornaProgressBar adds one for each step row and stops at the Maximum set by
    ''' the caller. This class never resets it.
    ''' </summary>
    Private ProgressBarStatoGlobaleUpdate_internal As ProgressBar
    ''' <summary>
    ''' Bar for the current run: its Maximum is the step count returned by the count-only pass, and
    ''' its Value follows the number of the step being run.
    ''' </summary>
    Private ProgressBarStatoSingoloUpdate_internal As ProgressBar
    ''' <summary>
    ''' SQL instance object passed to most helpers.
    ''' </summary>
    Private IstanzaCorrente_internal As OggettoIstanzaSQL
    ''' <summary>
    ''' Indexed catalogue of schema objects; the boundary fields below decide which index ranges
    ''' each loop walks.
    ''' </summary>
    Private OggettiDatabase_internal As OggettiDatabase35
    Private LabelAggiornamentoParziale_internal As Label

    'Catalogazione delle variabili di stato (elenco, DA VALORIZZARE ANCHE IN funzioniDatabase.SmistamentoPassi):
    Dim AssemblyPermissionSet_internal As LanleRix.StoredProcedures.AssemblyPermissionSet = AssemblyPermissionSet.SAFE

    ''' <summary>
    ''' Index layout of the catalogue: 0 and 1024 are outer markers, 1 and 1023 are the initial and
    ''' final script objects, and the blocks are tables 2-174, stored procedures 175-726, functions
    ''' 727-897 and views 898-1022. Blocks sit next to each other (174+1=175, 726+1=727, 897+1=898).
    ''' Loops walk only the inside of a block (first+1 to last-1), so the boundary indices are never
    ''' processed as objects. Growing a block means moving every boundary after it.
    ''' </summary>
    Private PRIMO_ELEMENTO As Integer = 0
    Private SCRIPT_UPGRADE_INIZIALE As Integer = 1
    Private PRIMA_FUNCTION As Integer = 727
    Private PRIMA_STORED_PROCEDURE As Integer = 175
    Private PRIMA_TABELLA As Integer = 2
    Private PRIMA_VIEW As Integer = 898
    Private ULTIMA_FUNCTION As Integer = 897
    Private ULTIMA_STORED_PROCEDURE As Integer = 726
    Private ULTIMA_TABELLA As Integer = 174
    Private ULTIMA_VIEW As Integer = 1022
    Private SCRIPT_UPGRADE_FINALE As Integer = 1023
    Private ULTIMO_ELEMENTO As Integer = 1024
    ''' <summary>
    ''' Index inside the stored-procedure block that every stored-procedure loop skips, so it is
    ''' never dropped, created or granted there. The complete upgrade's rights-reading loop still
    ''' visits it, because its Select Case excludes only the boundary indices.
    ''' </summary>
    Private LX000 As Integer = 176

    ''' <summary>
    ''' Used here only to turn a permission-set value into the text shown in the modify-permission
    ''' row.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' The control parameters are reference types, so the fields refer to the same controls the
    ''' form shows, and the steps write straight into them. The SP object is built from the same
    ''' server, database and timeout.
    ''' </summary>
    Public Sub New(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef GrigliaDati As DataGridView, ByRef ProgressBarGlobale As ProgressBar, ByRef ProgressBarSingolo As ProgressBar, ByRef LabelAggiornamentoParziale As Label, ByRef IstanzaSQL As OggettoIstanzaSQL, ByRef OggettiDatabase As OggettiDatabase35)
        Me.LabelAggiornamentoParziale_internal = LabelAggiornamentoParziale
        Me.NomeServer_internal = NomeServer
        Me.NomeDataBaseDaAggiornare_internal = NomeDataBase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut
        Me.DataGridViewElencoComandi_internal = GrigliaDati
        Me.ProgressBarStatoGlobaleUpdate_internal = ProgressBarGlobale
        Me.ProgressBarStatoSingoloUpdate_internal = ProgressBarSingolo
        Me.IstanzaCorrente_internal = IstanzaSQL
        Me.OggettiDatabase_internal = OggettiDatabase
        Me.LogiXSP_internal = New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
    End Sub

    ''' <summary>
    ''' Runs, or only counts, the complete upgrade to VersioneCorrente and returns the number of
    ''' steps. With SwContaSolo True no step method runs and every guarded step is counted as though
    ''' it succeeded. With False the same sequence runs, and once StatoErroreUpgrade turns True the
    ''' guarded steps are skipped. The caller reads StatoErroreUpgrade afterwards to learn whether
    ''' the run failed.
    ''' </summary>
    Public Function EseguiAggiornamentoCompleto(ByVal SwContaSolo As Boolean, ByRef StatoErroreUpgrade As Boolean, ByVal VersioneCorrente As Version) As Short
        Dim i As Integer
        Dim ContatoreSteps As Short = 0
        Dim contaAvvisi As Short = 0
        Dim VersionePrecedente As Version
        Dim PositionPermissionSetAssemblyCorrente As String = ""

        Dim Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase

        ' The previous version is derived. 3.5.0 follows 3.0.3, and any other version follows the
        ' same major and minor with a build one lower, so 3.5.2 gives 3.5.1. A Build of 0 on any
        ' version other than 3.5.0 yields a negative build, which the Version constructor rejects
        ' with ArgumentOutOfRangeException.
        If VersioneCorrente = New Version(3, 5, 0) Then
            VersionePrecedente = New Version(3, 0, 3)
        Else
            VersionePrecedente = New Version(VersioneCorrente.Major, VersioneCorrente.Minor, VersioneCorrente.Build - 1)
        End If

        ' Finds the assembly file for the target version. A blank result skips the whole sequence:
        ' the function returns 0 and leaves StatoErroreUpgrade as it was.
        PositionPermissionSetAssemblyCorrente = FunzioniDatabase.PercorsoAssemblyCorrente(VersioneCorrente)

        If Trim(PositionPermissionSetAssemblyCorrente) <> "" Then

            'Se  devo essere solo conta i passi non serve tutto quanto serve esclusivamente alla esecuzione
            If SwContaSolo = False Then
                Me.ProgressBarStatoSingoloUpdate_internal.Value = 0
                ' The recursive call with SwContaSolo True walks the same steps without running
                ' them. Passing the literal False for the ByRef flag makes the count ignore the
                ' real error state, so every guarded step is counted. The fixed part alone counts
                ' 4 opening steps, 1013 rights reads, 1 permission read, 549 procedure drops, 169
                ' function drops and 3 assembly steps.
                Me.ProgressBarStatoSingoloUpdate_internal.Maximum = EseguiAggiornamentoCompleto(True, False, VersioneCorrente)
                Me.ProgressBarStatoSingoloUpdate_internal.Show()

                ' A non-zero build is shown as a service pack, so 3.5.2 appears as 3.5 SP2 and
                ' 3.5.0 as 3.5.
                If VersioneCorrente.Build <> 0 Then
                    LabelAggiornamentoParziale_internal.Text = My.Resources.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " SP" & VersioneCorrente.Build
                Else
                    LabelAggiornamentoParziale_internal.Text = My.Resources.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor
                End If
            End If

            If StatoErroreUpgrade = False Then
                ' The header row has no step number and does not move the bars. It also clears the
                ' grid, so rows from an earlier run in the same grid are removed here. Its return
                ' value is not stored, so it never changes StatoErroreUpgrade.
                If SwContaSolo = False Then Me.EseguiPassoInizioAggiornamento(VersioneCorrente, VersionePrecedente)
            End If

            If StatoErroreUpgrade = False Then

                ' Each guarded step has the same shape. The counter advances in both modes, so
                ' counted and executed numbering match. Only the real pass calls the step and
                ' scrolls to its row.
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = Me.EseguiPassoCreazioneRuoliPredefiniti(ContatoreSteps, StatoErroreUpgrade)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If


            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' Index 1 holds the initial script object. The final argument True selects the
                    ' initial-script caption in EseguiPassoScript.
                    StatoErroreUpgrade = EseguiPassoScript(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(SCRIPT_UPGRADE_INIZIALE), VersioneCorrente, VersionePrecedente, True)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'OK 
            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' Trustworthy activation and owner promotion belong only to the complete
                    ' upgrade; the assembly-only path has neither step.
                    StatoErroreUpgrade = EseguiPassoAttivaTrustworthy(ContatoreSteps, StatoErroreUpgrade)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = EseguiPassoPromuoviOwnerAccessoEsterno(ContatoreSteps, StatoErroreUpgrade)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'LETTURA DEI DIRITTI DI ACCESSO ALLE TABELLE
            For i = PRIMO_ELEMENTO To ULTIMO_ELEMENTO
                ' The loop walks every index from 0 to 1024. The Select Case drops the 12 boundary
                ' indices, so 1013 objects from all four blocks get a rights-reading step. The
                ' guard is checked for each index, so after a failure the remaining indices are
                ' neither run nor counted.
                If StatoErroreUpgrade = False Then
                    Select Case i
                        ' Boundary indices fall into this empty case and do nothing, not even
                        ' count a step.
                        Case PRIMO_ELEMENTO,
                             SCRIPT_UPGRADE_INIZIALE,
                             PRIMA_FUNCTION,
                             PRIMA_STORED_PROCEDURE,
                             PRIMA_TABELLA,
                             PRIMA_VIEW,
                             ULTIMA_FUNCTION,
                             ULTIMA_STORED_PROCEDURE,
                             ULTIMA_TABELLA,
                             ULTIMA_VIEW,
                             SCRIPT_UPGRADE_FINALE,
                             ULTIMO_ELEMENTO

                        Case Else
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = EseguiPassoLetturaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                ' Exit For can only happen in the real pass. In the count pass no
                                ' step runs, so the loop always completes and the count assumes
                                ' success.
                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                    End Select
                End If
            Next

            ' This step has no StatoErroreUpgrade guard. After an earlier failure it is still
            ' counted and adds a row marked as not executed, passing the error on. The permission
            ' set it reads goes ByRef into AssemblyPermissionSet_internal and is reapplied after
            ' the new assembly is loaded with SAFE.
            ContatoreSteps += 1
            If SwContaSolo = False Then
                StatoErroreUpgrade = Me.EseguiPassoLeggiPermissionSetAssembly(ContatoreSteps, StatoErroreUpgrade, Me.AssemblyPermissionSet_internal)
                VisualizzaUltimaRigaDataGridView()
            End If

            ' Every procedure in the block except LX000 is dropped, with no version filter (unlike
            ' creation), giving 549 drop steps in the current layout.
            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    If StatoErroreUpgrade = False Then
                        ContatoreSteps += 1
                        If SwContaSolo = False Then
                            StatoErroreUpgrade = EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                            VisualizzaUltimaRigaDataGridView()

                            If StatoErroreUpgrade = True Then
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            ' All 169 functions in the block are dropped the same way, with no version filter and
            ' no skipped index.
            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If StatoErroreUpgrade = False Then
                    ContatoreSteps += 1
                    If SwContaSolo = False Then
                        StatoErroreUpgrade = EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                        VisualizzaUltimaRigaDataGridView()

                        If StatoErroreUpgrade = True Then
                            Exit For
                        End If
                    End If
                End If
            Next

            'Elimino l'assembly prima di caricare il nuovo
            If StatoErroreUpgrade = False Then
                ' The assembly drop comes after the procedure and function drops above and before
                ' the load below. Procedures and functions are recreated only after the new
                ' assembly is loaded and its permission set restored.
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = Me.EseguiPassoEliminaAssembly(ContatoreSteps, StatoErroreUpgrade)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'PRIMA dichiaro l'assembly (necessario per dichiarare Stored Procedure)
            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' The new assembly is always loaded with SAFE, whatever permission set was
                    ' read earlier; the next step restores the value that was read.
                    StatoErroreUpgrade = Me.EseguiPassoCaricaAssemblyConSafe(ContatoreSteps, StatoErroreUpgrade, PositionPermissionSetAssemblyCorrente)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' A failure in this step becomes a warning inside the step, so
                    ' StatoErroreUpgrade stays False. The warning count goes into the local
                    ' contaAvvisi, which this function does not return.
                    StatoErroreUpgrade = Me.EseguiPassoModificaPermissionSetAssembly(ContatoreSteps, StatoErroreUpgrade, Me.AssemblyPermissionSet_internal, contaAvvisi)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'CREAZIONE DI TUTTE LE STORED PROCEDURE
            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    ' Version filter: only objects whose VersioneDiCreazione is not later than the
                    ' target are created. For example, an object created in 3.5.2 is skipped when
                    ' upgrading to 3.5.1 and included for 3.5.2 or later.
                    If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                        '4) Creazione di tutte le SP fino alla release corrente, nel caso esse siano già presenti sul database le cancella e le reinserisce per imporre la nuova definizione
                        If StatoErroreUpgrade = False Then
                            ' Objects flagged as eliminated at the target version are neither
                            ' counted nor created. The grant loop repeats both filters, so the two
                            ' loops cover the same objects.
                            If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                                ContatoreSteps += 1
                                If SwContaSolo = False Then
                                    StatoErroreUpgrade = Me.EseguiPassoCreaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                    VisualizzaUltimaRigaDataGridView()

                                    If StatoErroreUpgrade = True Then
                                        Exit For
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            Next

            'ASSEGNAZIONE DI TUTTI I DIRITTI DELLE STORED PROCEDURE
            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                        '5) Assegnazione dei diritti a tutte le SP fino alla release corrente
                        If StatoErroreUpgrade = False Then
                            If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                                ContatoreSteps += 1
                                If SwContaSolo = False Then
                                    ' Grants run in a separate pass after every procedure has been
                                    ' created, over the same filtered indices.
                                    StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                    VisualizzaUltimaRigaDataGridView()

                                    If StatoErroreUpgrade = True Then
                                        Exit For
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            Next

            'CREAZIONE DI TUTTE LE FUNCTION:
            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                ' Functions are created after the procedures, with the same version and
                ' elimination filters. No index is skipped here.
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    '6) Creazione di tutte le funzioni fino alla release corrente
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoCreaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If

                        End If
                    End If
                End If
            Next

            'ASSEGNAZIONE DI TUTTI I DIRITTI DELLE FUNCTION:
            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    '7) Assegnazione dei diritti a tutte le funzioni fino alla release corrente
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If

                        End If
                    End If
                End If
            Next

            'ELENCO DELLE SITUAZIONI NON SEMPLICI, PER LE VIEW SERVONO ALMENO QUESTI PASSI:
            ' a1) ELIMINAZIONE DI TUTTE LE VIEW
            ' a2) Modifica delle tabelle
            ' a3) CREAZIONE DI TUTTE LE VIEW
            ' a4) ASSEGNAZIONE DEI DIRITTI A TUTTE LE VIEW

            '8) Eliminazione di tutte le View
            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                'Eliminazione di ogni view
                If StatoErroreUpgrade = False Then
                    ContatoreSteps += 1
                    If SwContaSolo = False Then
                        ' Every view in the block is dropped, with no version or elimination
                        ' filter, before any table is changed. Views are recreated only after the
                        ' table grants.
                        StatoErroreUpgrade = Me.EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                        VisualizzaUltimaRigaDataGridView()

                        If StatoErroreUpgrade = True Then
                            Exit For
                        End If
                    End If
                End If
            Next


            'Modifica delle tabelle:
            '9) Modifica di tutte le tabelle fino alla release corrente
            'ATTENZIONE: In questo passo bisogna modificare le tabelle per gli elementi portati a sistema chiamati

            For i = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1
                ' Tables are not dropped and recreated here. Each kept table goes through a modify
                ' step that receives both the target and the previous version.
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    'Modifica delle tabelle
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then 'Deve essere nella versione corrente (quindi era "creato" prima del f corrente
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                ' Receives the previous version derived at the top of the
                                ' function: one build earlier, or 3.0.3 when the target is 3.5.0.
                                StatoErroreUpgrade = Me.EseguiPassoModificaTabella(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            'ASSEGNAZIONE DEI DIRITTI DI TUTTE LE TABELLE
            For i = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1
                '10) Assegnare ad ogni tabella i propri diritti nel nuovo DB
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    'Modifica delle tabelle
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                ' Grants for each kept table run only after all table changes are
                                ' done.
                                StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            'CREAZIONE DI TUTTE LE VIEW
            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                '11) Creazione di tutte le view fino alla release corrente
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                ' Views are recreated after all table changes and grants, so they
                                ' are built over the modified tables.
                                StatoErroreUpgrade = Me.EseguiPassoCreaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            'ASSEGNAMENTO DI TUTTI I DIRITTI DELLE VIEW
            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                '12) Assegnamento dei diritti a tutte le view fino alla release corrente
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    'Creazione di tutte le view
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If

                        End If
                    End If
                End If
            Next


            'Eliminazione finale di tutte le View e Tabelle chiamate da eliminare
            For i = (PRIMA_TABELLA + 1) To (ULTIMA_TABELLA - 1)

                ' This filter is the reverse of the ones above: only tables flagged as eliminated
                ' at the target version, and still present in the database, are dropped. The
                ' existence check also runs in the count pass, so the total depends on the
                ' database state at counting time. This loop has no StatoErroreUpgrade guard, so
                ' after an earlier failure the first matching table gets a not-executed row, the
                ' step returns True and the loop exits.
                If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = True Then
                    If FunzioniDatabase.OggettoEsistente(Me.OggettiDatabase_internal.Oggetto(i), Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal) = True Then

                        ContatoreSteps += 1
                        If SwContaSolo = False Then
                            StatoErroreUpgrade = Me.EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                            VisualizzaUltimaRigaDataGridView()

                            If StatoErroreUpgrade = True Then
                                Exit For
                            End If
                        End If
                    End If
                End If

            Next

            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' Index 1023 holds the final script, and False selects the final-script
                    ' caption. If nothing failed, this last step brings ContatoreSteps to the
                    ' total used as the bar's Maximum.
                    StatoErroreUpgrade = Me.EseguiPassoScript(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(SCRIPT_UPGRADE_FINALE), VersioneCorrente, VersionePrecedente, False)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

        End If

        ' The column layout is refreshed once more at the end of the real pass, even when no
        ' assembly path was found.
        If SwContaSolo = False Then FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, 100, False)


        ' In the count pass this is the number of steps the real pass will number if nothing
        ' fails. In the real pass it also includes rows that unguarded steps added as not
        ' executed.
        Return ContatoreSteps
    End Function

    ''' <summary>
    ''' Runs, or only counts, a refresh limited to the assembly and the objects that depend on it.
    ''' Procedures, functions and views have their rights read, are dropped, recreated and granted;
    ''' tables, scripts, trustworthy and owner steps are left out. The database is marked as being
    ''' updated before the work and unmarked at the end. The grid is not cleared, so rows are added
    ''' after what it already shows.
    ''' </summary>
    Public Function EseguiAggiornamentoSoloAssembly(ByVal SwContaSolo As Boolean, ByRef StatoErroreUpgrade As Boolean, ByVal VersioneCorrente As Version, ByRef ContaAvvisi As Short) As Short
        Dim i As Short
        Dim ContatoreSteps As Short = 0
        Dim VersionePrecedente As Version
        Dim PositionPermissionSetAssemblyCorrente As String = ""

        Dim LogiXSP As LanleRix.StoredProcedures.SP
        LogiXSP = New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Dim Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase

        'Nella versione attuale segnalo la versione corrente = versione precedente:
        VersionePrecedente = VersioneCorrente

        'Ricerca l'assembly della versionedi riferimento
        PositionPermissionSetAssemblyCorrente = FunzioniDatabase.PercorsoAssemblyCorrente(VersioneCorrente)

        'Esegue il refresh solo dell'assembly!
        If PositionPermissionSetAssemblyCorrente.Trim <> "" Then

            'Se  devo essere solo conta i passi non serve tutto quanto serve esclusivamente alla esecuzione
            If SwContaSolo = False Then
                Me.ProgressBarStatoSingoloUpdate_internal.Value = 0
                ' The progress bar is sized by a count pass first, as in the complete upgrade.
                ' ContaAvvisi goes to the count pass too, but no step runs there, so it is not
                ' changed.
                Me.ProgressBarStatoSingoloUpdate_internal.Maximum = EseguiAggiornamentoSoloAssembly(True, False, VersioneCorrente, ContaAvvisi)
                Me.ProgressBarStatoSingoloUpdate_internal.Show()

                If VersioneCorrente.Build <> 0 Then
                    LabelAggiornamentoParziale_internal.Text = My.Resources.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " SP" & VersioneCorrente.Build & " (build " & VersioneCorrente.MinorRevision & ")"
                Else
                    LabelAggiornamentoParziale_internal.Text = My.Resources.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " (build " & VersioneCorrente.MinorRevision & ")"
                End If
            End If

            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' No header row is written in this path, so role creation is the first row
                    ' added.
                    StatoErroreUpgrade = Me.EseguiPassoCreazioneRuoliPredefiniti(ContatoreSteps, StatoErroreUpgrade)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'OK 
            ContatoreSteps += 1
            If SwContaSolo = False Then
                ' Marking the database as being updated has no error-flag guard: it is always
                ' counted, and after a failure it adds a not-executed row. The unmark step that
                ' closes the sequence is unguarded too, so a run that fails midway still gets a
                ' final row, marked as not executed.
                StatoErroreUpgrade = Me.EseguiPassoInAggiornamentoAttiva(ContatoreSteps, StatoErroreUpgrade)
                VisualizzaUltimaRigaDataGridView()
            End If

            'LETTURA DEI DIRITTI DI ACCESSO ALLE TABELLE
            ContatoreSteps += 1
            If SwContaSolo = False Then
                ' Reads the current permission set before the assembly is dropped; the SAFE load
                ' below is followed by a step that reapplies it.
                StatoErroreUpgrade = Me.EseguiPassoLeggiPermissionSetAssembly(ContatoreSteps, StatoErroreUpgrade, Me.AssemblyPermissionSet_internal)
                VisualizzaUltimaRigaDataGridView()
            End If

            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    ' Rights reading here is filtered by the newest assembly version from
                    ' ModuloVariabiliGlobali, not by VersioneCorrente as in the create and grant
                    ' loops. It also skips objects flagged as eliminated at VersioneCorrente.
                    If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= ModuloVariabiliGlobali.VersioneAssemblyPiùRecente Then
                        If StatoErroreUpgrade = False Then
                            If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                                ContatoreSteps += 1
                                If SwContaSolo = False Then
                                    StatoErroreUpgrade = Me.EseguiPassoLetturaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                    VisualizzaUltimaRigaDataGridView()

                                    If StatoErroreUpgrade = True Then
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next


            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                ' Functions use the same two filters for rights reading.
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= ModuloVariabiliGlobali.VersioneAssemblyPiùRecente Then
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoLetturaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next


            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                ' Views use the same filters. Table rights are not read in this path because no
                ' table step follows.
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= ModuloVariabiliGlobali.VersioneAssemblyPiùRecente Then
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoLetturaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Drops have no filters, as in the complete upgrade: every procedure except LX000,
            ' every function and every view in their blocks, giving 549 + 169 + 123 steps in the
            ' current layout.
            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    If StatoErroreUpgrade = False Then
                        ContatoreSteps += 1
                        If SwContaSolo = False Then
                            StatoErroreUpgrade = Me.EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                            VisualizzaUltimaRigaDataGridView()

                            If StatoErroreUpgrade = True Then
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If StatoErroreUpgrade = False Then
                    ContatoreSteps += 1
                    If SwContaSolo = False Then
                        StatoErroreUpgrade = Me.EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                        VisualizzaUltimaRigaDataGridView()

                        If StatoErroreUpgrade = True Then
                            Exit For
                        End If
                    End If
                End If
            Next

            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                'Eliminazione di ogni view
                If StatoErroreUpgrade = False Then
                    ' Views are dropped here as well and recreated further down. Tables are left
                    ' untouched, so no table change happens between the view drop and the view
                    ' re-creation.
                    ContatoreSteps += 1
                    If SwContaSolo = False Then
                        StatoErroreUpgrade = Me.EseguiPassoEliminaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                        VisualizzaUltimaRigaDataGridView()

                        If StatoErroreUpgrade = True Then
                            Exit For
                        End If
                    End If
                End If
            Next

            'Elimino l'assembly prima di caricare il nuovo
            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = Me.EseguiPassoEliminaAssembly(ContatoreSteps, StatoErroreUpgrade)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'PRIMA dichiaro l'assembly (necessario per dichiarare Stored Procedure)
            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    StatoErroreUpgrade = Me.EseguiPassoCaricaAssemblyConSafe(ContatoreSteps, StatoErroreUpgrade, PositionPermissionSetAssemblyCorrente)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If StatoErroreUpgrade = False Then
                ContatoreSteps += 1
                If SwContaSolo = False Then
                    ' ContaAvvisi is the caller's counter here, so a permission-set warning from
                    ' this step reaches the caller through it.
                    StatoErroreUpgrade = Me.EseguiPassoModificaPermissionSetAssembly(ContatoreSteps, StatoErroreUpgrade, Me.AssemblyPermissionSet_internal, ContaAvvisi)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            'CREAZIONE DI TUTTE LE STORED PROCEDURE
            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                        'Creazione di tutte le SP fino alla release corrente, nel caso esse siano già presenti sul database le cancella e le reinserisce per imporre la nuova definizione
                        If StatoErroreUpgrade = False Then
                            If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                                ContatoreSteps += 1
                                If SwContaSolo = False Then
                                    ' VersionePrecedente was set equal to VersioneCorrente, so
                                    ' creation gets the same version for target and source.
                                    StatoErroreUpgrade = Me.EseguiPassoCreaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                    VisualizzaUltimaRigaDataGridView()

                                    If StatoErroreUpgrade = True Then
                                        Exit For
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            Next

            'ASSEGNAZIONE DI TUTTI I DIRITTI DELLE STORED PROCEDURE
            For i = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If i <> Me.LX000 Then
                    If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                        'Assegnazione dei diritti a tutte le SP fino alla release corrente
                        If StatoErroreUpgrade = False Then
                            If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                                ContatoreSteps += 1
                                If SwContaSolo = False Then
                                    StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                    VisualizzaUltimaRigaDataGridView()

                                    If StatoErroreUpgrade = True Then
                                        Exit For
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            Next

            ' 6) CREAZIONE DI TUTTE LE FUNCTION:
            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    '6) Creazione di tutte le funzioni fino alla release corrente
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoCreaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If

                        End If
                    End If
                End If
            Next

            'ASSEGNAZIONE DI TUTTI I DIRITTI DELLE FUNCTION:
            For i = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    '7) Assegnazione dei diritti a tutte le funzioni fino alla release corrente
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next


            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                '11) Creazione di tutte le view fino alla release corrente
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                ' Views are recreated after the functions and their grants, with
                                ' the same version and elimination filters.
                                StatoErroreUpgrade = Me.EseguiPassoCreaOggetto(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i), VersioneCorrente, VersionePrecedente)
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            For i = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                '12) Assegnamento dei diritti a tutte le view fino alla release corrente
                If Me.OggettiDatabase_internal.Oggetto(i).VersioneDiCreazione <= VersioneCorrente Then
                    'Creazione di tutte le view
                    If StatoErroreUpgrade = False Then
                        If Me.OggettiDatabase_internal.Oggetto(i).SwOggettoEliminato(VersioneCorrente) = False Then
                            ContatoreSteps += 1
                            If SwContaSolo = False Then
                                StatoErroreUpgrade = Me.EseguiPassoAssegnaDiritti(ContatoreSteps, StatoErroreUpgrade, Me.OggettiDatabase_internal.Oggetto(i))
                                VisualizzaUltimaRigaDataGridView()

                                If StatoErroreUpgrade = True Then
                                    Exit For
                                End If
                            End If

                        End If
                    End If
                End If
            Next


            ContatoreSteps += 1
            If SwContaSolo = False Then
                ' Closes the in-update state opened by EseguiPassoInAggiornamentoAttiva. The
                ' helper runs only when no earlier step failed.
                StatoErroreUpgrade = Me.EseguiPassoInAggiornamentoDisattiva(ContatoreSteps, StatoErroreUpgrade)
                VisualizzaUltimaRigaDataGridView()
            End If
        End If

        If SwContaSolo = False Then FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, 100, False)

        ' Means the same as the complete upgrade's return value: the planned total in the count
        ' pass, and the steps numbered in the real pass.
        Return ContatoreSteps
    End Function

    ' Visualizza l'ultima riga ad ogni cambiamento di stato
    Private Sub VisualizzaUltimaRigaDataGridView()
        ' Makes the last row the first visible one. Every caller calls this right after a step
        ' added a row, so Count - 1 is a valid index.
        Me.DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = Me.DataGridViewElencoComandi_internal.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Called once for each step row. The run's bar takes the step number, capped at its Maximum
    ''' because ProgressBar.Value rejects larger values. This cap matters if the real pass numbers
    ''' more steps than the count pass, for example when the final table loop finds more tables than
    ''' it did while counting. The global bar adds one per call until it reaches its own Maximum.
    ''' </summary>
    Private Sub AggiornaProgressBar(ByVal NumeroPasso As Short)
        'Aggiornamento del valore corrente della ProgressBarStatoSingoloUpdate e avanzamento della ProgressBarStatoGlobaleUpdate
        If NumeroPasso <= Me.ProgressBarStatoSingoloUpdate_internal.Maximum Then
            Me.ProgressBarStatoSingoloUpdate_internal.Value = NumeroPasso
        Else
            Me.ProgressBarStatoSingoloUpdate_internal.Value = Me.ProgressBarStatoSingoloUpdate_internal.Maximum
        End If

        ' The global bar counts rows across every run started against it, not step numbers, so it
        ' depends on the Maximum chosen by the caller.
        If Me.ProgressBarStatoGlobaleUpdate_internal.Value < Me.ProgressBarStatoGlobaleUpdate_internal.Maximum Then
            Me.ProgressBarStatoGlobaleUpdate_internal.Value = Me.ProgressBarStatoGlobaleUpdate_internal.Value + 1
        End If

    End Sub

    ''' <summary>
    ''' Adds the row for a step about to run: column 0 gets the description, column 1 the
    ''' in-progress text, and the third array slot stays Nothing. Both bars advance before the row
    ''' is added. The new last row is returned so the step can later write its outcome into it.
    ''' </summary>
    Private Function AggiungiRigaInEsecuzione(ByVal NumeroPasso As Short, ByVal DescrizionePasso As String, ByVal DescrizioneRisultato As String) As DataGridViewRow
        'Aggiunge una riga alla griglia che viene posta in esecuzione sul database
        Dim RigaUltima As DataGridViewRow
        Dim CelleRiga(2) As String
        Dim CellaTesto As DataGridViewCell
        CelleRiga(0) = DescrizionePasso
        CelleRiga(1) = "..." + " " + My.Resources.Resources.in_esecuzione

        AggiornaProgressBar(NumeroPasso)

        'Aggiunta della linea alla griglia
        Me.DataGridViewElencoComandi_internal.Rows.Add(CelleRiga)

        'Recupero dell'ultima riga inserita
        RigaUltima = Me.DataGridViewElencoComandi_internal.Rows(Me.DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaTesto = RigaUltima.Cells(1)

        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaUltima.Index, False)

        Return RigaUltima
    End Function

    ''' <summary>
    ''' Rewrites the description column of an existing row. It is used when a step learns details
    ''' only after running, such as the permission set it read.
    ''' </summary>
    Private Sub ModificaRiga(ByRef RigaTabella As DataGridViewRow, ByVal NuovoTesto As String)
        Dim CellaTesto As DataGridViewCell

        CellaTesto = RigaTabella.Cells(0)
        CellaTesto.Value = NuovoTesto
        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaTabella.Index, False)
        ' DoEvents lets the window process pending paint messages, so the grid shows the change
        ' before the next step starts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Marks a row as succeeded. Only the text changes, so the cell keeps its default colours.
    ''' </summary>
    Private Sub ModificaRigaEsitoPositivo(ByRef RigaTabella As DataGridViewRow)
        Dim CellaTesto As DataGridViewCell

        CellaTesto = RigaTabella.Cells(1)
        CellaTesto.Value = My.Resources.Resources.Eseguito_correttamente

        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaTabella.Index, False)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Marks a row as succeeded with warnings, in bold maroon, with the message appended in
    ''' parentheses. It is the only row helper that passes True to RisistemaColonne.
    ''' </summary>
    Private Sub ModificaRigaEsitoPositivoConWarning(ByRef RigaTabella As DataGridViewRow, ByVal DescrizioneRisultato As String)
        Dim CellaTesto As DataGridViewCell

        CellaTesto = RigaTabella.Cells(1)
        CellaTesto.Style.ForeColor = Color.Maroon
        ' The Font is built from the grid's own family, size and unit, so the cell differs from
        ' the rest only in weight.
        CellaTesto.Style.Font = New Font(Me.DataGridViewElencoComandi_internal.Font.FontFamily, Me.DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, Me.DataGridViewElencoComandi_internal.Font.Unit)

        CellaTesto.Value = My.Resources.Resources.Eseguito_con_avvisi + " (" + DescrizioneRisultato + ")"

        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaTabella.Index, True)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Marks a row as failed, in bold red, using the given text as the whole outcome. It is also
    ''' used with NON_ESEGUITO for steps skipped because of an earlier failure.
    ''' </summary>
    Private Sub ModificaRigaEsitoNegativo(ByRef RigaTabella As DataGridViewRow, ByVal DescrizioneRisultato As String)
        Dim CellaTesto As DataGridViewCell

        CellaTesto = RigaTabella.Cells(1)
        CellaTesto.Style.ForeColor = Color.Red
        CellaTesto.Style.Font = New Font(Me.DataGridViewElencoComandi_internal.Font.FontFamily, Me.DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, Me.DataGridViewElencoComandi_internal.Font.Unit)

        CellaTesto.Value = DescrizioneRisultato

        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaTabella.Index, False)
        Application.DoEvents()
    End Sub




#Region "I passi di EseguiAggiornamentoCompleto"
    ''' <summary>
    ''' Writes the header row of a complete upgrade. It clears the grid, then adds one bold
    ''' white-on-dark-green row naming the previous and target versions.
    ''' </summary>
    Private Function EseguiPassoInizioAggiornamento(ByVal VersioneCorrente As Version, ByVal VersionePrecedente As Version) As Boolean

        Dim CelleRiga(2) As String
        Dim RigaUltima As DataGridViewRow

        CelleRiga(0) = My.Resources.Resources.Aggiornamento_dalla_versione + " " + VersionePrecedente.ToString + " " + My.Resources.Resources.alla_versione + " " + VersioneCorrente.ToString
        CelleRiga(1) = ""
        Me.DataGridViewElencoComandi_internal.Rows.Clear()
        Me.DataGridViewElencoComandi_internal.Rows.Add(CelleRiga)

        RigaUltima = Me.DataGridViewElencoComandi_internal.Rows(Me.DataGridViewElencoComandi_internal.Rows.Count - 1)
        RigaUltima.Cells(0).Style.ForeColor = Color.White
        RigaUltima.Cells(0).Style.BackColor = Color.DarkGreen
        RigaUltima.Cells(1).Style.BackColor = Color.DarkGreen
        RigaUltima.Cells(0).Style.Font = New Font(Me.DataGridViewElencoComandi_internal.Font.FontFamily, Me.DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, Me.DataGridViewElencoComandi_internal.Font.Unit)
        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaUltima.Index, False)
        Application.DoEvents()

    End Function

    ''' <summary>
    ''' Step methods share this shape. The row is added first, so a skipped step is still visible
    ''' and numbered. The helper is called only when no earlier step failed. When skipping, the
    ''' incoming error flag is passed through, so one failure keeps every later step skipped.
    ''' SwErrore starts as False and is passed to the helper as its first argument.
    ''' </summary>
    Private Function EseguiPassoInAggiornamentoAttiva(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Modifica_stato_database_InAggiornamento_TRUE, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            ' Uses the server name instead of the instance object that most other steps pass.
            MessaggioDiErrore = FunzioniDatabase.InAggiornamentoAttiva(SwErrore, Me.NomeServer_internal, Me.NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore

    End Function


    ''' <summary>
    ''' PermissionSet is ByRef, so the value read reaches AssemblyPermissionSet_internal in the
    ''' caller. Testo starts as NOTHING; after a successful read it is added to the row description
    ''' in parentheses.
    ''' </summary>
    Private Function EseguiPassoLeggiPermissionSetAssembly(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef PermissionSet As LanleRix.StoredProcedures.AssemblyPermissionSet) As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        Dim Testo As String = "NOTHING"

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Lettura_del_set_di_permessi_dell_assembly, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.LeggiPermissionSetAssembly(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal, PermissionSet, Testo)

            If SwErrore = False Then
                Me.ModificaRiga(RigaUltima, My.Resources.Resources.Lettura_del_set_di_permessi_dell_assembly + " (" + Testo + ")")
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' A helper failure does not block the run. The step counts a warning, shows two modal message
    ''' boxes that pause the run until the user closes them, marks the row as a warning and returns
    ''' False. Only an earlier failure makes it return True.
    ''' </summary>
    Private Function EseguiPassoModificaPermissionSetAssembly(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByVal PermissionSet As LanleRix.StoredProcedures.AssemblyPermissionSet, ByRef ContaAvvisi As Short) As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        ' The description names the permission set about to be applied, as text from
        ' LogiXSP_internal.
        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Modifica_del_set_di_permessi_dell_assembly + " (" + LogiXSP_internal.StringaPermissionSet(PermissionSet) + ")", "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.ModificaPermissionSetAssembly(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal, PermissionSet)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                ' ContaAvvisi is ByRef, so each warning adds to the caller's counter: the local
                ' one in the complete upgrade, or the caller's own in the assembly-only path.
                ContaAvvisi += CShort(1)
                'LO STATO NON E' ERRORE BLOCCANTE, PER L'UTENTE SONO AVVISI
                'SwErrore = True : NON PUO essere MESSO A TRUE!
                MsgBox(My.Resources.Resources.L_aggiornamento_del_database_ha_restituito_un_avviso + ": " + MessaggioDiErrore, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                MsgBox(My.Resources.Resources.Anche_se_la_procedura_di_aggiornamento_può_continuare_si_consiglia_di_comunicare_il_messaggio_all_amministratore + ". " + My.Resources.Resources.Si_ricorda_che_alla_fine_della_procedura_sarà_possibile_esportare_il_log_completo_dell_attività_premento_il_bottone_Salva + ".", vbInformation, My.Resources.Resources.Attenzione)
                Me.ModificaRigaEsitoPositivoConWarning(RigaUltima, MessaggioDiErrore)
                SwErrore = False
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' Mirrors the activation step and also uses the server name; in the assembly-only path it is
    ''' the last step.
    ''' </summary>
    Private Function EseguiPassoInAggiornamentoDisattiva(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Modifica_stato_database_InAggiornamento_FALSE, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.InAggiornamentoDisattiva(SwErrore, Me.NomeServer_internal, Me.NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' Runs the initial or final upgrade script held in the given object slot. Besides the target
    ''' version, the helper receives the grid and the result cell of the new row.
    ''' </summary>
    Private Function EseguiPassoScript(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal VersionePrecedente As Version, ByVal SwScriptIniziale As Boolean) As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        Dim CellaTesto As DataGridViewCell
        Dim TestoPasso As String = ""

        If SwScriptIniziale = True Then
            TestoPasso = My.Resources.Resources.Esecuzione_script_iniziali
        Else
            TestoPasso = My.Resources.Resources.Esecuzione_script_finali
        End If

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, TestoPasso, "..." + " " + My.Resources.Resources.in_esecuzione)
        CellaTesto = RigaUltima.Cells(1)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.EseguiScriptAsincrono(SwErrore, Oggetto, VersioneCorrente, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal, Me.DataGridViewElencoComandi_internal, CellaTesto)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' Builds its row by hand instead of using AggiungiRigaInEsecuzione, so it writes the result
    ''' text and styles itself and calls RisistemaColonne once at the end. After an earlier failure
    ''' its row is grey, not red as in the other steps.
    ''' </summary>
    Private Function EseguiPassoCreazioneRuoliPredefiniti(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim SwErrore As Boolean
        Dim CelleRiga(2) As String
        Dim RigaUltima As DataGridViewRow
        Dim CellaTesto As DataGridViewCell

        CelleRiga(0) = My.Resources.Resources.Creazione_ruoli_predefiniti_del_database
        Me.AggiornaProgressBar(NumeroPasso)
        CelleRiga(1) = "..." + " " + My.Resources.Resources.in_esecuzione
        Me.DataGridViewElencoComandi_internal.Rows.Add(CelleRiga)
        RigaUltima = Me.DataGridViewElencoComandi_internal.Rows(Me.DataGridViewElencoComandi_internal.Rows.Count - 1)

        CellaTesto = RigaUltima.Cells(1)
        ' DoEvents runs before the helper, so the in-progress row shows while the roles are
        ' created. No DoEvents follows the result.
        Application.DoEvents()
        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.CreazioneRuoliDelDataBase(SwErrore, Me.NomeDataBaseDaAggiornare_internal, IstanzaCorrente_internal)

            If SwErrore = False Then
                CellaTesto.Value = My.Resources.Resources.Eseguito_correttamente
            Else
                CellaTesto.Style.ForeColor = Color.Red
                CellaTesto.Style.Font = New Font(Me.DataGridViewElencoComandi_internal.Font.FontFamily, Me.DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, Me.DataGridViewElencoComandi_internal.Font.Unit)
                CellaTesto.Value = MessaggioDiErrore
            End If
        Else
            CellaTesto.Value = My.Resources.Resources.NON_ESEGUITO
            CellaTesto.Style.ForeColor = Color.Gray
            CellaTesto.Style.Font = New Font(Me.DataGridViewElencoComandi_internal.Font.FontFamily, Me.DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, Me.DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If


        FunzioniDatabase.RisistemaColonne(Me.DataGridViewElencoComandi_internal, RigaUltima.Index, False)
        Return SwErrore
    End Function

    ''' <summary>
    ''' Whatever the helper returns is stored in the object's SQLScriptGrantPrecedente, on failure
    ''' as well. On failure that same string is shown as the error text.
    ''' </summary>
    Private Function EseguiPassoLetturaDiritti(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Lettura_diritti_per + " " + Oggetto.NomeOggetto, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            Oggetto.SQLScriptGrantPrecedente = FunzioniDatabase.LeggiDirittiOggetto(SwErrore, Oggetto, Me.IstanzaCorrente_internal, NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, Oggetto.SQLScriptGrantPrecedente)
            End If
        Else
            ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)
            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore

    End Function

    ''' <summary>
    ''' Drops one object. It is used for the bulk drops of procedures, functions and views, and for
    ''' eliminated tables at the end of the complete upgrade.
    ''' </summary>
    Private Function EseguiPassoEliminaOggetto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Eliminazione + " " + Oggetto.NomeOggetto, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.EliminaOggetto(SwErrore, Oggetto, IstanzaCorrente_internal, NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)
            SwErrore = SwStatoErrorePrecedente
        End If
        Return SwErrore
    End Function

    ''' <summary>
    ''' Drops the current assembly. In both paths it runs after the procedure and function drops.
    ''' </summary>
    Private Function EseguiPassoEliminaAssembly(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Eliminazione_assembly, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.EliminaAssembly(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    Private Function OLD_EseguiPassoCaricaAssemblyConExternalAccess(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByVal PercorsoAssembly As String) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        Dim CellaTesto As DataGridViewCell

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Caricamento_nuovo_assembly_EXTERNAL_ACCESS, "..." + " " + My.Resources.Resources.in_esecuzione)
        CellaTesto = RigaUltima.Cells(1)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.CaricaAssemblyConExternalAccessAsincronoPerUpdate(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal, PercorsoAssembly, Me.DataGridViewElencoComandi_internal, CellaTesto)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' Loads the assembly found at PercorsoAssembly with SAFE; the helper also receives the grid
    ''' and the row's result cell.
    ''' </summary>
    Private Function EseguiPassoCaricaAssemblyConSafe(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByVal PercorsoAssembly As String) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        Dim CellaTesto As DataGridViewCell

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Caricamento_nuovo_assembly_SAFE, "..." + " " + My.Resources.Resources.in_esecuzione)
        CellaTesto = RigaUltima.Cells(1)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.CaricaAssemblyConSafeAsincronoPerUpdate(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal, PercorsoAssembly, Me.DataGridViewElencoComandi_internal, CellaTesto)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' DaVersione is the previous version: one build earlier in the complete upgrade, and equal to
    ''' the target in the assembly-only path.
    ''' </summary>
    Private Function EseguiPassoCreaOggetto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal DaVersione As Version) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Creazione + " " + Oggetto.NomeOggetto, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.CreaOggetto(SwErrore, Oggetto, VersioneCorrente, DaVersione, Me.IstanzaCorrente_internal, NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)
            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    Private Function EseguiPassoAssegnaDiritti(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Assegnazione_diritti_per + " " + Oggetto.NomeOggetto, "..." + " " + My.Resources.Resources.in_esecuzione)
        If SwStatoErrorePrecedente = False Then
            ' A blank or empty SQLScriptGrant skips the helper. The row keeps its in-progress text
            ' and the step returns False, so the run continues.
            If Trim(Oggetto.SQLScriptGrant) <> "" Then
                MessaggioDiErrore = FunzioniDatabase.AssegnaDiritti(SwErrore, Oggetto, IstanzaCorrente_internal, NomeDataBaseDaAggiornare_internal)

                If SwErrore = False Then
                    Me.ModificaRigaEsitoPositivo(RigaUltima)
                Else
                    Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
                End If
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)
            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' Like the script and assembly-load steps, table changes get both versions plus the grid and
    ''' the row's result cell.
    ''' </summary>
    Private Function EseguiPassoModificaTabella(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal VersionePrecedente As Version) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow
        Dim CellaTesto As DataGridViewCell

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Modifica_tabella + " " + Oggetto.NomeOggetto, "..." + " " + My.Resources.Resources.in_esecuzione)
        CellaTesto = RigaUltima.Cells(1)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.ModificaTabellaAsincrono(SwErrore, Oggetto, VersioneCorrente, VersionePrecedente, IstanzaCorrente_internal, NomeDataBaseDaAggiornare_internal, Me.DataGridViewElencoComandi_internal, CellaTesto)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore

    End Function

    ''' <summary>
    ''' Called only by the complete upgrade, before the rights reading and the assembly reload.
    ''' </summary>
    Private Function EseguiPassoAttivaTrustworthy(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Attiva_database_trustworthy, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.AttivaTrustworthy(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

    ''' <summary>
    ''' Called only by the complete upgrade, right after trustworthy activation and before the
    ''' rights reading.
    ''' </summary>
    Private Function EseguiPassoPromuoviOwnerAccessoEsterno(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim MessaggioDiErrore As String
        Dim SwErrore As Boolean
        Dim RigaUltima As DataGridViewRow

        RigaUltima = Me.AggiungiRigaInEsecuzione(NumeroPasso, My.Resources.Resources.Aggiornamento_diritti_del_proprietario_del_database, "..." + " " + My.Resources.Resources.in_esecuzione)

        If SwStatoErrorePrecedente = False Then
            MessaggioDiErrore = FunzioniDatabase.PromuoviOwnerAccessoEsterno(SwErrore, Me.IstanzaCorrente_internal, Me.NomeDataBaseDaAggiornare_internal)

            If SwErrore = False Then
                Me.ModificaRigaEsitoPositivo(RigaUltima)
            Else
                Me.ModificaRigaEsitoNegativo(RigaUltima, MessaggioDiErrore)
            End If
        Else
            Me.ModificaRigaEsitoNegativo(RigaUltima, My.Resources.Resources.NON_ESEGUITO)

            SwErrore = SwStatoErrorePrecedente
        End If

        Return SwErrore
    End Function

#End Region

End Class
