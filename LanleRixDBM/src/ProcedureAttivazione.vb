' Runs a four-step activation of a SQL Server database. The steps remove the object at index LX000
' of the catalogue and the old activation assembly, load the assembly from the configured path,
' and recreate that object. Each step is logged as a row in a grid supplied by the caller and
' advances a progress bar supplied by the caller. Attiva35 and Attiva30 follow the same sequence
' but differ in the catalogue type they index, the LX000 value and when the closing column
' adjustment runs. EseguiAttivazione calls the steps in a fixed order and threads one error flag
' through them, so after the first failure every later step is marked as not executed and the
' database is left alone. A count-only call returns the number of steps and does no work, so a
' caller can learn the total before a real run.
Imports LanleRix.StoredProcedures

''' <summary>
''' Holds what one activation run needs: the target database name, the assembly path, the SQL
''' instance wrapper, the object catalogue and the two controls it writes to. The grid and progress
''' bar are the caller's own controls, so rows and progress appear directly on the caller's form.
''' </summary>
Public Class Attiva35
    Private NomeServerInterno As String = ""                          ' Nome dello Schema a cui appartiene il DB.
    Private NomeDataBaseDaAttivare As String = ""
    Private ConnectionTimeOutInterno As Short = 0
    ''' <summary>
    ''' Output grid: each step appends a row whose first cell names the phase and whose second cell
    ''' holds the status text that the step later overwrites.
    ''' </summary>
    Private DataGridViewElencoComandi_internal As DataGridView
    ''' <summary>
    ''' A blank path makes EseguiAttivazione skip all four steps and return zero.
    ''' </summary>
    Private PercorsoChiaveAttivazioneInterno As String                'Punta al percorso dell'Assembly di attivazione su SQL Server
    ''' <summary>
    ''' Each real step adds 1 to Value, including steps skipped after an error. Setting Value above
    ''' Maximum throws ArgumentOutOfRangeException, so the bar's range must leave room for four
    ''' increments.
    ''' </summary>
    Private ProgressBarProgressoAttivazioneInterno As ProgressBar
    Private IstanzaCorrente As OggettoIstanzaSQL
    Private OggettiDatabaseInterno As OggettiDatabase35
#Region "Variabili a-la 'LanleRix.StoredProcedures.ConstDB', utilizzate per 'saltare' N passaggi dello 'switch'"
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
    ''' Index into OggettiDatabaseInterno.Oggetto that selects the schema object deleted in step one
    ''' and recreated in step four; it is 176 here and 107 in Attiva30, each matching its own
    ''' catalogue type.
    ''' </summary>
    Private LX000 As Integer = 176
#End Region
    ''' <summary>
    ''' Only stores its arguments and validates nothing, so a missing grid, bar or catalogue shows
    ''' up only when EseguiAttivazione runs a real step. ByRef on these reference-type parameters
    ''' would let the constructor reassign the caller's variables, which it does not do, so the
    ''' fields refer to the same objects the caller holds.
    ''' </summary>
    Public Sub New(ByVal NomeServer As String,
                   ByVal NomeDataBase As String,
                   ByVal ConnectionTimeOut As Short,
                   ByVal PercorsoChiaveAttivazione As String,
                   ByRef GrigliaDati As DataGridView,
                   ByRef ProgressBarProgressoCreazione As ProgressBar,
                   ByRef IstanzaSQL As OggettoIstanzaSQL,
                   ByRef OggettiDatabase As OggettiDatabase35)
        NomeServerInterno = NomeServer
        NomeDataBaseDaAttivare = NomeDataBase
        ConnectionTimeOutInterno = ConnectionTimeOut
        DataGridViewElencoComandi_internal = GrigliaDati
        PercorsoChiaveAttivazioneInterno = PercorsoChiaveAttivazione
        ProgressBarProgressoAttivazioneInterno = ProgressBarProgressoCreazione
        IstanzaCorrente = IstanzaSQL
        OggettiDatabaseInterno = OggettiDatabase
    End Sub
    ''' <summary>
    ''' Returns the step count: 4 when the trimmed path is non-blank and 0 otherwise, whatever
    ''' SwContaSolo is. With SwContaSolo True, no database call, grid row, progress change or
    ''' message box happens, and only the counter advances. For example, a non-blank path in
    ''' count-only mode returns 4 and leaves the grid unchanged.
    ''' </summary>
    Public Function EseguiAttivazione(ByVal SwContaSolo As Boolean,
                                      ByVal VersioneCorrente As Version) As Short
        ' Incremented after every step in both modes, so counting and executing always report the
        ' same total; its current value is also passed to each step as the step number.
        Dim NumeroPassi As Short = 0
        ' One flag carried through all four steps: each step receives it and returns the new
        ' value, and nothing resets it, so once True it stays True.
        Dim SwErrore As Boolean = False
        ' VB's Trim returns an empty string for Nothing, so a missing path behaves like one made
        ' only of spaces: no step runs and no message box appears.
        If Trim(PercorsoChiaveAttivazioneInterno) <> "" Then
            'Disinstalla della DB di attivazione, se esiste, nel riferimento di DB attivante...
            If Not SwContaSolo Then
                ' Worked case: if this delete fails, SwErrore becomes True. Steps two to four then
                ' receive True, and each logs a gray NON_ESEGUITO row and returns True. The run
                ' ends with the critical message and still returns 4.
                SwErrore = EseguiPassoEliminaLX000(NumeroPassi, SwErrore, OggettiDatabaseInterno.Oggetto(LX000))
                ' Keeps the newest row visible; it is reached only after a step has added a row,
                ' so the grid is never empty here.
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1

            'Disinstalla Assembly obsoleto...
            If Not SwContaSolo Then
                ' The order is fixed: delete the object, delete the old assembly, load the new
                ' assembly, create the object. Each step sees only the combined flag from all
                ' steps before it.
                SwErrore = EseguiPassoEliminaAssemblyAttivazione(NumeroPassi, SwErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1

            'Installa Assembly di attivazione nuovo...
            If Not SwContaSolo Then
                ' Loads the assembly from PercorsoChiaveAttivazioneInterno, which the check above
                ' has already confirmed is non-blank.
                SwErrore = EseguiPassoCaricaAssemblyAttivazione(NumeroPassi, SwErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1

            ' Creazione di LX000...
            If Not SwContaSolo Then
                ' This caller always passes Version 0.0.0 as DaVersione, together with the
                ' VersioneCorrente it was given.
                SwErrore = EseguiPassoCreaLX000(NumeroPassi, SwErrore, OggettiDatabaseInterno.Oggetto(LX000), VersioneCorrente, New Version(0, 0, 0))
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1


            ' Visualizza il messaggio all'utente di conferma se l'operazione è andata a buon fine
            If Not SwContaSolo Then
                ' The message depends only on the combined flag, so a failure in any one step
                ' produces the critical box even if the other steps succeeded.
                If SwErrore Then
                    MsgBox(My.Resources.Errori_riscontrati_durante_l_attivazione_del_database, vbCritical + vbOKOnly, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.Il_database & " " & NomeDataBaseDaAttivare & " " & My.Resources.è_stato_attivato_con_successo,
                           vbInformation + vbOKOnly, My.Resources.Attenzione)
                End If
            End If
        End If  'If Trim(PercorsoChiaveAttivazioneInterno) = ""

        ' Se serve, qua metto la "pulitura" delle cartelle temporanee
        If Not SwContaSolo Then
            ' Runs on every call that is not count-only, including a blank path where no step ran.
            ' It passes 100 as the row argument, whereas each step passes the index of its own
            ' row.
            FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)
        End If

        ' Restituisce il numero di passi da seguire
        Return NumeroPassi
    End Function
    ''' <summary>
    ''' Needs at least one row: on an empty grid Count - 1 is -1, which
    ''' FirstDisplayedScrollingRowIndex rejects.
    ''' </summary>
    Private Sub VisualizzaUltimaRigaDataGridView()
        DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1
    End Sub
    ''' <summary>
    ''' Step one deletes Oggetto from the target database through FunzioniDatabase.EliminaOggetto
    ''' and records the outcome in a new grid row. It returns the helper's error flag when the step
    ''' ran, or the incoming True unchanged when it was skipped.
    ''' </summary>
    Public Function EseguiPassoEliminaLX000(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        ' Dim with upper bound 2 makes three slots, 0 to 2. Only the first two are filled; the
        ' third stays Nothing and is passed to Rows.Add with the rest.
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Disattivazione_del_database & " (" & My.Resources.prima_fase & ")"
        ' Progress advances before the database call and also for skipped steps, so a real run
        ' always moves the bar exactly four times.
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        ' The row just added is the last one, so Count - 1 finds it; despite its name,
        ' NumeroRigaSql holds the row object, not a number.
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        ' Processes pending UI messages so the "in execution" row is painted before the blocking
        ' database call.
        Application.DoEvents()
        ' When an earlier step failed, the database is not touched at all.
        If Not SwStatoErrorePrecedente Then
            ' SwErrore is passed as the first argument and tested straight after the call; the
            ' returned text is shown only when the flag is set.
            StringaRisultatoEsecuzione = FunzioniDatabase.EliminaOggetto(SwErrore, Oggetto, IstanzaCorrente, NomeDataBaseDaAttivare)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                ' Failure styling keeps the grid's own font family, size and unit and changes only
                ' the weight to bold and the color to red.
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' A skipped step shows NON_ESEGUITO in gray bold and keeps SwErrore True, which
            ' carries the failure on to the next step.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If

        ' Called with this step's row index only after the status text is final.
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
    ''' <summary>
    ''' Step two removes the activation assembly from the target database through
    ''' FunzioniDatabase.EliminaAssemblyAttivazione. Its row-logging and flag handling are the same
    ''' as step one's, with a different phase label.
    ''' </summary>
    Public Function EseguiPassoEliminaAssemblyAttivazione(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Disattivazione_del_database & " (" & My.Resources.seconda_fase & ")"
        ' Same increment-before-work rule as the other steps: the bar moves even when this step is
        ' skipped.
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        ' Lets the grid repaint before the possibly slow assembly removal starts.
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' Takes no schema object and works only on the instance and database name.
            StringaRisultatoEsecuzione = FunzioniDatabase.EliminaAssemblyAttivazione(SwErrore, IstanzaCorrente, NomeDataBaseDaAttivare)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' Reached only when step one failed, so this row always reads NON_ESEGUITO in that
            ' case.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
    ''' <summary>
    ''' Step three loads the activation assembly from the configured path. It is the only step that
    ''' also hands the grid and its status cell to the helper.
    ''' </summary>
    Public Function EseguiPassoCaricaAssemblyAttivazione(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Attivazione_del_database & " (" & My.Resources.prima_fase & ")"
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' The helper receives the grid and status cell; anything it writes to the cell during
            ' the load is replaced by the success text or the returned error once it returns.
            StringaRisultatoEsecuzione = FunzioniDatabase.CaricaAssemblyAsincronoPerAttivazione(SwErrore, IstanzaCorrente, NomeDataBaseDaAttivare, PercorsoChiaveAttivazioneInterno, DataGridViewElencoComandi_internal, RigaSql)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' If either earlier step failed, the assembly is not loaded and this row is grayed
            ' out.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
    ''' <summary>
    ''' Step four creates Oggetto through FunzioniDatabase.CreaOggetto, passing both version bounds
    ''' and the target database. It uses the same logging and flag handling as the other steps.
    ''' </summary>
    Public Function EseguiPassoCreaLX000(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal DaVersione As Version) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Attivazione_del_database & " (" & My.Resources.seconda_fase & ")"
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' Both versions are forwarded unchanged; EseguiAttivazione always supplies 0.0.0 as
            ' DaVersione.
            StringaRisultatoEsecuzione = FunzioniDatabase.CreaOggetto(SwErrore, Oggetto, VersioneCorrente, DaVersione, IstanzaCorrente, NomeDataBaseDaAttivare)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' Reached when any of the three earlier steps failed; the flag stays True, so
            ' EseguiAttivazione shows the critical message.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If
        ' This is the last row-level adjustment of a run; EseguiAttivazione then makes its own
        ' call with 100 as the row argument.
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
End Class

''' <summary>
''' Carries out the same four-step activation as Attiva35, but against an OggettiDatabase30
''' catalogue and with LX000 at 107. At the end of EseguiAttivazione, the column adjustment runs
''' only when the path is non-blank, and before the message box.
''' </summary>
Public Class Attiva30
    Private NomeServerInterno As String = ""                          ' Nome dello Schema a cui appartiene il DB.
    Private NomeDataBaseDaAttivare As String = ""
    Private ConnectionTimeOutInterno As Short = 0
    Private DataGridViewElencoComandi_internal As DataGridView
    ''' <summary>
    ''' A blank path makes EseguiAttivazione return zero and leaves the grid completely untouched.
    ''' </summary>
    Private PercorsoChiaveAttivazioneInterno As String                'Punta al percorso dell'Assembly di attivazione su SQL Server
    ''' <summary>
    ''' Each executed or skipped step adds 1 to Value, so the bar's Maximum must leave room for four
    ''' increments or the assignment throws.
    ''' </summary>
    Private ProgressBarProgressoAttivazioneInterno As ProgressBar
    Private IstanzaCorrente As OggettoIstanzaSQL
    Private OggettiDatabaseInterno As OggettiDatabase30
#Region "Variabili a-la 'LanleRix.StoredProcedures.ConstDB', utilizzate per 'saltare' N passaggi dello 'switch'"
    Private PRIMO_ELEMENTO As Integer = 0
    Private SCRIPT_UPGRADE_INIZIALE As Integer = 1
    Private PRIMA_FUNCTION As Integer = 328
    Private PRIMA_STORED_PROCEDURE As Integer = 106
    Private PRIMA_TABELLA As Integer = 2
    Private PRIMA_VIEW As Integer = 91
    Private ULTIMA_FUNCTION As Integer = 355
    Private ULTIMA_STORED_PROCEDURE As Integer = 327
    Private ULTIMA_TABELLA As Integer = 90
    Private ULTIMA_VIEW As Integer = 105
    Private SCRIPT_UPGRADE_FINALE As Integer = 356
    Private ULTIMO_ELEMENTO As Integer = 357
    ''' <summary>
    ''' Index into the OggettiDatabase30 catalogue that selects the object deleted in step one and
    ''' recreated in step four.
    ''' </summary>
    Private LX000 As Integer = 107
#End Region
    ''' <summary>
    ''' Stores the arguments only; the grid and bar remain the caller's controls, and the catalogue
    ''' must be an OggettiDatabase30.
    ''' </summary>
    Public Sub New(ByVal NomeServer As String,
                   ByVal NomeDataBase As String,
                   ByVal ConnectionTimeOut As Short,
                   ByVal PercorsoChiaveAttivazione As String,
                   ByRef GrigliaDati As DataGridView,
                   ByRef ProgressBarProgressoCreazione As ProgressBar,
                   ByRef IstanzaSQL As OggettoIstanzaSQL,
                   ByRef OggettiDatabase As OggettiDatabase30)
        NomeServerInterno = NomeServer
        NomeDataBaseDaAttivare = NomeDataBase
        ConnectionTimeOutInterno = ConnectionTimeOut
        DataGridViewElencoComandi_internal = GrigliaDati
        PercorsoChiaveAttivazioneInterno = PercorsoChiaveAttivazione
        ProgressBarProgressoAttivazioneInterno = ProgressBarProgressoCreazione
        IstanzaCorrente = IstanzaSQL
        OggettiDatabaseInterno = OggettiDatabase
    End Sub
    ''' <summary>
    ''' Returns 4 for a non-blank trimmed path and 0 otherwise. In count-only mode it touches
    ''' neither the database nor the UI.
    ''' </summary>
    Public Function EseguiAttivazione(ByVal SwContaSolo As Boolean,
                                ByVal VersioneCorrente As Version) As Short
        Dim NumeroPassi As Short = 0
        ' Shared failure flag: steps after a failure log NON_ESEGUITO and return True, so it never
        ' goes back to False.
        Dim SwErrore As Boolean = False
        ' A path that is Nothing or only spaces skips everything, including the column adjustment,
        ' which differs from Attiva35.
        If Trim(PercorsoChiaveAttivazioneInterno) <> "" Then
            'Disinstalla della DB di attivazione, se esiste, nel riferimento di DB attivante...
            If Not SwContaSolo Then
                ' If this step fails, the three later steps are all logged as not executed and the
                ' run still counts 4.
                SwErrore = EseguiPassoEliminaLX000(NumeroPassi, SwErrore, OggettiDatabaseInterno.Oggetto(LX000))
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1

            'Disinstalla Assembly obsoleto...
            If Not SwContaSolo Then
                ' Runs only if step one succeeded; the order of the four steps is fixed.
                SwErrore = EseguiPassoEliminaAssemblyAttivazione(NumeroPassi, SwErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1

            'Installa Assembly di attivazione nuovo...
            If Not SwContaSolo Then
                ' Loads the assembly from the stored path; the grid and cell are also passed on to
                ' the helper inside the step.
                SwErrore = EseguiPassoCaricaAssemblyAttivazione(NumeroPassi, SwErrore)
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1

            ' Creazione di LX000...
            If Not SwContaSolo Then
                ' DaVersione is always 0.0.0 from here, together with the caller's
                ' VersioneCorrente.
                SwErrore = EseguiPassoCreaLX000(NumeroPassi, SwErrore, OggettiDatabaseInterno.Oggetto(LX000), VersioneCorrente, New Version(0, 0, 0))
                VisualizzaUltimaRigaDataGridView()
            End If
            NumeroPassi += 1


            ' Visualizza il messaggio all'utente di conferma se l'operazione è andata a buon fine
            If Not SwContaSolo Then
                ' Placed before the message box and inside the path check, so the grid is adjusted
                ' before the modal message box appears and only when steps actually ran.
                FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)
                ' Any single failure among the four steps produces the critical message.
                If SwErrore Then
                    MsgBox(My.Resources.Errori_riscontrati_durante_l_attivazione_del_database, vbCritical + vbOKOnly, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.Il_database & " " & NomeDataBaseDaAttivare & " " & My.Resources.è_stato_attivato_con_successo,
                           vbInformation + vbOKOnly, My.Resources.Attenzione)
                End If
            End If
        End If  'If Trim(PercorsoChiaveAttivazioneInterno) = ""
        ' Same total in both modes, because every increment above sits outside the SwContaSolo
        ' checks.
        Return NumeroPassi
    End Function
    ''' <summary>
    ''' Called only after a step has added a row, so Count - 1 is never -1 here.
    ''' </summary>
    Private Sub VisualizzaUltimaRigaDataGridView()
        DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1
    End Sub
    ''' <summary>
    ''' Step one: deletes the LX000 object, with the same row, color and flag handling as Attiva35's
    ''' version of this step.
    ''' </summary>
    Public Function EseguiPassoEliminaLX000(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        ' Three slots, 0 to 2; the last is left as Nothing when the row is added.
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Disattivazione_del_database & " (" & My.Resources.prima_fase & ")"
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        ' Repaints the "in execution" row before the blocking delete.
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' The flag is read back after the call; on failure the returned text replaces the
            ' status.
            StringaRisultatoEsecuzione = FunzioniDatabase.EliminaOggetto(SwErrore, Oggetto, IstanzaCorrente, NomeDataBaseDaAttivare)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' A skipped step logs gray NON_ESEGUITO and returns the incoming True.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If

        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
    ''' <summary>
    ''' Step two: removes the activation assembly; it receives no schema object.
    ''' </summary>
    Public Function EseguiPassoEliminaAssemblyAttivazione(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Disattivazione_del_database & " (" & My.Resources.seconda_fase & ")"
        ' Advances even when skipped, which keeps the bar's total at four per run.
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' Only the instance and the target database name identify what is removed.
            StringaRisultatoEsecuzione = FunzioniDatabase.EliminaAssemblyAttivazione(SwErrore, IstanzaCorrente, NomeDataBaseDaAttivare)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' Reached only after step one failed.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
    ''' <summary>
    ''' Step three: loads the assembly from PercorsoChiaveAttivazioneInterno and passes the grid and
    ''' status cell to the helper.
    ''' </summary>
    Public Function EseguiPassoCaricaAssemblyAttivazione(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Attivazione_del_database & " (" & My.Resources.prima_fase & ")"
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' Whatever the helper shows in the cell while loading is overwritten below by the
            ' success text or the returned error.
            StringaRisultatoEsecuzione = FunzioniDatabase.CaricaAssemblyAsincronoPerAttivazione(SwErrore, IstanzaCorrente, NomeDataBaseDaAttivare, PercorsoChiaveAttivazioneInterno, DataGridViewElencoComandi_internal, RigaSql)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' Grayed out whenever either earlier step failed, and the load is not attempted.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
    ''' <summary>
    ''' Step four: recreates the LX000 object from the given version bounds, using the same logging
    ''' and flag handling.
    ''' </summary>
    Public Function EseguiPassoCreaLX000(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal DaVersione As Version) As Boolean
        Dim StringaRisultatoEsecuzione As String
        Dim SwErrore As Boolean
        Dim NuovaRigaGrigliaSql(2) As String
        NuovaRigaGrigliaSql(0) = My.Resources.Attivazione_del_database & " (" & My.Resources.seconda_fase & ")"
        ProgressBarProgressoAttivazioneInterno.Value = ProgressBarProgressoAttivazioneInterno.Value + 1
        NuovaRigaGrigliaSql(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(NuovaRigaGrigliaSql)    ' Aggiungo la nuova riga nella griglia degli utput
        Dim NumeroRigaSql = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)    ' Seleziono l'indice della riga appena inserita
        Dim RigaSql As DataGridViewCell = NumeroRigaSql.Cells(1)
        Application.DoEvents()
        If Not SwStatoErrorePrecedente Then
            ' VersioneCorrente and DaVersione are forwarded unchanged to the helper.
            StringaRisultatoEsecuzione = FunzioniDatabase.CreaOggetto(SwErrore, Oggetto, VersioneCorrente, DaVersione, IstanzaCorrente, NomeDataBaseDaAttivare)
            If Not SwErrore Then
                RigaSql.Value = My.Resources.Eseguito_correttamente
            Else
                RigaSql.Style.ForeColor = Drawing.Color.Red
                RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                            DataGridViewElencoComandi_internal.Font.Size,
                                                            FontStyle.Bold,
                                                            DataGridViewElencoComandi_internal.Font.Unit)
                RigaSql.Value = StringaRisultatoEsecuzione
            End If
        Else
            ' Reached if any earlier step failed; the True flag then produces the critical message
            ' in EseguiAttivazione.
            RigaSql.Value = My.Resources.NON_ESEGUITO
            RigaSql.Style.ForeColor = Drawing.Color.Gray
            RigaSql.Style.Font = New System.Drawing.Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                                        DataGridViewElencoComandi_internal.Font.Size,
                                                        FontStyle.Bold,
                                                        DataGridViewElencoComandi_internal.Font.Unit)
            SwErrore = SwStatoErrorePrecedente
        End If
        ' Final per-row adjustment; in this class EseguiAttivazione then adjusts columns once more
        ' before the message box.
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, NumeroRigaSql.Index, False)
        Return SwErrore
    End Function
End Class
