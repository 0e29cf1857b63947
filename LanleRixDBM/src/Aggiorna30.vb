' Drives a database upgrade to a target version as a fixed sequence of steps, each logged as one
' row in a caller-supplied grid and reflected on two progress bars. Both public entry points, a
' full upgrade and an assembly-only refresh, run themselves first in count-only mode to size the
' step progress bar, then run the real sequence. Each step goes through a private EseguiPasso
' method that adds a row, calls a database helper defined outside this class and returns True on
' failure. That Boolean is threaded through the whole sequence as StatoErroreUpgrade, so the first
' failure stops every later step. Schema objects are fetched from the OggettiDatabase30 catalogue
' by integer positions cast to CodiceOggetto30, grouped into table, view, stored-procedure and
' function ranges bounded by the marker fields.
Imports LanleRix.StoredProcedures

''' <summary>
''' An instance is bound to one database and one set of WinForms controls, and every step writes
''' into those controls, so it must be used on the thread that owns them.
''' </summary>
Public Class Aggiorna30

    Private NomeServerInterno As String = ""
    ''' <summary>
    ''' Database name handed to every helper together with IstanzaCorrente; all steps act on this
    ''' one database.
    ''' </summary>
    Private NomeDataBaseDaAggiornare As String = ""
    Private ConnectionTimeOutInterno As Int16 = 0

    ''' <summary>
    ''' Log grid shared by all steps: each step appends a row whose cell 0 holds the description and
    ''' cell 1 the status, which starts as a running text and is overwritten with the outcome.
    ''' </summary>
    Private DataGridViewElencoComandi_internal As DataGridView
    ''' <summary>
    ''' Overall bar spanning more than one call: this class only adds one per step and never resets
    ''' it or sets its Maximum, so those belong to the caller.
    ''' </summary>
    Private ProgressBarStatoGlobaleUpdate As ProgressBar
    ''' <summary>
    ''' Per-run bar: each entry point resets it to 0 and sets its Maximum from its own counting
    ''' pass, then each step sets its Value to the step number.
    ''' </summary>
    Private ProgressBarStatoSingoloUpdate As ProgressBar
    ''' <summary>
    ''' Server context passed to every helper together with the database name.
    ''' </summary>
    Private IstanzaCorrente As OggettoIstanzaSQL

    ''' <summary>
    ''' Catalogue of schema objects indexed by CodiceOggetto30; the loops cast integer positions to
    ''' that enum, so the marker fields below have to match the enum layout.
    ''' </summary>
    Private OggettiDatabaseInterno As OggettiDatabase30
    ''' <summary>
    ''' Shows which target version the running upgrade is applying.
    ''' </summary>
    Private LabelAggiornamentoParzialeInterno As Label


    '11/02/10 ordine esecuzione per lo script di update
    Private PRIMO_ELEMENTO As Integer = 0
    ''' <summary>
    ''' These markers are plain fields rather than constants; the Select Case in the full upgrade
    ''' compares against them at run time, so changing one moves both the loop bounds and the skip
    ''' list. This one is the position of the script object run as the first scripted step of the
    ''' full upgrade.
    ''' </summary>
    Private SCRIPT_UPGRADE_INIZIALE As Integer = 1
    ''' <summary>
    ''' Function bounds: the loops run from PRIMA_FUNCTION + 1 to ULTIMA_FUNCTION - 1, i.e.
    ''' positions 329 to 354, so the two markers are never processed as functions.
    ''' </summary>
    Private PRIMA_FUNCTION As Integer = 328
    ''' <summary>
    ''' Stored-procedure bounds: the loops cover positions 107 to 326, and since LX000 is 107 and is
    ''' skipped in every stored-procedure loop, the procedures actually handled are 108 to 326.
    ''' </summary>
    Private PRIMA_STORED_PROCEDURE As Integer = 106
    ''' <summary>
    ''' Table bounds: tables are positions 3 to 89, between PRIMA_TABELLA and ULTIMA_TABELLA
    ''' exclusive.
    ''' </summary>
    Private PRIMA_TABELLA As Integer = 2
    ''' <summary>
    ''' View bounds: views are positions 92 to 104, between PRIMA_VIEW and ULTIMA_VIEW exclusive.
    ''' </summary>
    Private PRIMA_VIEW As Integer = 91
    '06-06-2011 ordine di esecuzione nello script di update
    '     eliminare le view (ELIMINA), poi STORED PROCEDURE e TABELLE, poi FUNCTION, 
    '     poi il resto ( stored procedure, tabelle, view, function )
    'in modo da evitare problemi di dipendenze negli RF. 
    'Alcuni oggetti verranno prima eliminati e poi cresti nell'ordine nel quale sono elencati nell'enum  
    Private ULTIMA_FUNCTION As Integer = 355
    ''' <summary>
    ''' Together with PRIMA_STORED_PROCEDURE this brackets the procedures; a new procedure must sit
    ''' strictly between the two in CodiceOggetto30 or no loop will reach it.
    ''' </summary>
    Private ULTIMA_STORED_PROCEDURE As Integer = 327
    ''' <summary>
    ''' Closes the table range; a table placed outside 3 to 89 would be neither altered nor granted.
    ''' </summary>
    Private ULTIMA_TABELLA As Integer = 90
    ''' <summary>
    ''' Closes the view range; ULTIMA_VIEW (105) and PRIMA_STORED_PROCEDURE (106) are adjacent
    ''' markers with no object between them.
    ''' </summary>
    Private ULTIMA_VIEW As Integer = 105
    ''' <summary>
    ''' Position of the script object run as the last step of the full upgrade.
    ''' </summary>
    Private SCRIPT_UPGRADE_FINALE As Integer = 356
    ''' <summary>
    ''' Upper bound of the rights-reading loop, which walks every position from PRIMO_ELEMENTO (0)
    ''' to 357.
    ''' </summary>
    Private ULTIMO_ELEMENTO As Integer = 357
    ' è l'unico elemento con Maxverison uguale a 0 e MinVersion != 0 => quindi se lo considero non  crea problemi di ordine
    Private LX000 As Integer = 107
    'FINE 06-06-2011


    Public Sub New(ByVal NomeServer As String,
                   ByVal NomeDataBase As String,
                   ByVal ConnectionTimeOut As Int16,
                   ByRef GrigliaDati As DataGridView,
                   ByRef ProgressBarGlobale As ProgressBar,
                   ByRef ProgressBarSingolo As ProgressBar,
                   ByRef LabelAggiornamentoParziale As Label,
                   ByRef IstanzaSQL As OggettoIstanzaSQL,
                   ByRef OggettiDatabase As OggettiDatabase30
                   )

        ' Only stores references: no argument is checked here, and every control and the catalogue
        ' are dereferenced by the steps, so all are required.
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

    ''' <summary>
    ''' Returns how many steps the sequence counts. With SwContaSolo True it only walks the
    ''' sequence, incrementing Contatore under the same conditions as a real run, and touches no
    ''' control and no database. With False it runs each step and returns StatoErroreUpgrade through
    ''' ByRef, True if a step failed. If the flag is already True on entry, no step runs and 0 is
    ''' returned.
    ''' </summary>
    Public Function EseguiAggiornamentoCompleto(ByVal SwContaSolo As Boolean, ByRef StatoErroreUpgrade As Boolean, ByVal VersioneCorrente As Version) As Int16

        Dim Contatore As Int16 = 0
        Dim I As Integer
        Dim VersionePrecedente As Version
        Dim PercorsoAssembly As String = ""

        ' Version equality compares all four components, so only an exact 3.0.0 takes this branch
        ' and gets 2.5.9 as the version it upgrades from.
        If VersioneCorrente = New Version(3, 0, 0) Then
            VersionePrecedente = New Version(2, 5, 9)
        Else
            VersionePrecedente = New Version(VersioneCorrente.Major, VersioneCorrente.Minor, VersioneCorrente.Build - 1)
        End If

        PercorsoAssembly = FunzioniDatabase.PercorsoAssemblyCorrente(VersioneCorrente)

        ' A blank assembly path skips the whole sequence: no row is added and 0 is returned, in
        ' both counting and real mode.
        If Trim(PercorsoAssembly) <> "" Then

            If Not SwContaSolo Then
                ProgressBarStatoSingoloUpdate.Value = 0
                ' Counting pass: the recursive call with SwContaSolo True returns the step total,
                ' e.g. four fixed steps plus every object step. Passing the literal False to the
                ' ByRef flag gives that pass its own flag, so the caller's StatoErroreUpgrade is
                ' left alone.
                ProgressBarStatoSingoloUpdate.Maximum = EseguiAggiornamentoCompleto(True, False, VersioneCorrente)
                ProgressBarStatoSingoloUpdate.Show()
                ' Build is shown as a service-pack number, e.g. 3.0.2 reads as "3.0 SP2", while a
                ' Build of 0 shows only Major.Minor.
                If VersioneCorrente.Build <> 0 Then
                    LabelAggiornamentoParzialeInterno.Text = My.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " SP" & VersioneCorrente.Build
                Else
                    LabelAggiornamentoParzialeInterno.Text = My.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor
                End If

            End If

            ' The opening row is not counted and moves no progress bar. It clears the grid, so
            ' earlier log rows are lost when a full upgrade starts.
            If Not StatoErroreUpgrade Then
                If Not SwContaSolo Then
                    EseguiPassoInizioAggiornamento(VersioneCorrente, VersionePrecedente)
                End If
            End If


            If Not StatoErroreUpgrade Then
                ' Contatore is raised before the step and passed in as its step number, so the
                ' counting pass and the real pass number every step the same way. The four fixed
                ' steps here become steps 1 to 4.
                Contatore += 1
                If Not SwContaSolo Then
                    ' Each step's result replaces the flag. A step that receives True runs nothing
                    ' and only marks its row as not run.
                    StatoErroreUpgrade = EseguiPassoCreazioneRuoliPredefiniti(Contatore, StatoErroreUpgrade)
                    ' Lets the form repaint the new row and the bars between steps, since the
                    ' whole sequence runs on the UI thread.
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    ' SwScriptIniziale True only selects the row caption; which script runs is
                    ' decided by the object fetched from position SCRIPT_UPGRADE_INIZIALE.
                    StatoErroreUpgrade = EseguiPassoScript(Contatore, StatoErroreUpgrade,
                                        OggettiDatabaseInterno.Oggetto(CType(SCRIPT_UPGRADE_INIZIALE, CodiceOggetto30)),
                        VersioneCorrente, VersionePrecedente, True)
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    StatoErroreUpgrade = EseguiPassoAttivaTrustworthy(Contatore, StatoErroreUpgrade)
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    StatoErroreUpgrade = EseguiPassoPromuoviOwnerAccessoEsterno(Contatore, StatoErroreUpgrade)
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If


            'prima leggo i diritti di tutti gli oggetti
            For I = PRIMO_ELEMENTO To ULTIMO_ELEMENTO

                If Not StatoErroreUpgrade Then


                    ' Skips the marker positions, which are not real objects. Every other position
                    ' from 0 to 357 gets a rights-reading step, tables, views, functions and
                    ' stored procedures alike, LX000 included. E.g. I = 106 matches
                    ' PRIMA_STORED_PROCEDURE and is skipped, while I = 107 falls into Case Else.
                    Select Case I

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
                            Contatore += 1
                            If Not SwContaSolo Then
                                ' Grants are read here, before the drops further down, because
                                ' dropping an object in SQL Server discards the permissions
                                ' granted on it.
                                StatoErroreUpgrade = EseguiPassoLetturaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                                Application.DoEvents()
                                VisualizzaUltimaRigaDataGridView()
                            End If

                    End Select
                    ' Leaves the loop at the first failure; every later phase then skips itself
                    ' through its own check of the flag.
                    If StatoErroreUpgrade Then Exit For

                End If

            Next


            '06-06-2011
            '     eliminare le view (ELIMINA), poi STORED PROCEDURE e TABELLE, poi FUNCTION, 
            '     poi il resto ( stored procedure, tabelle, view, function )
            'in modo da evitare problemi di dipendenze negli RF. 
            'Alcuni oggetti verranno prima eliminati e poi cresti nell'ordine nel quale sono elencati nell'enum  

            '---------------------------------------------------------------------------------------------------------


            '           QUINDI IN ESECUZIONE SCRIPT DI UPGRADE VENGONO: 
            '                1.	TOLTI TUTTI I DIRITTI
            '                2.	ELIMINATE TUTTE LE VIEW, I PRIMI % DI STORED PROCEDURES, LE PRIME TABELLE, LE PRIME FUNCTION
            '                3.	CREATI TUTTI GLI OGGETTI APPARTENENTI ALL’ASSEMBLY
            '                4.	RICREATE PRIMI % DI STORED PROCEDURES E LE PRIME TABELLE, LE PRIME FUNCTION
            '                5.	RICREATE LE VIEW

            '---------------------------------------------------------------------------------------------------------

            'Pertanto si dovrà: 
            '1.	eliminare PRIMA le view ELIMINA, poi le STORED PROCEDURE e le TABELLE, le FUNCTION. 
            '2.	Gestire quindi la creazione di tutti gli oggetti sulla base degli “esiste da e non esiste da” presenti sul Dizionario dati Excel ( ovvero a gestire gli errori dei sqlscriptcreate che non sono idempotenti).
            '3.	Anche prima della eliminazione dei campi verificare se la versione della DLL sia la stessa del Database ( così come è previsto per precedenti versioni…per evitare errori di aggiornamento da uno stato di versione del database non positivo)



            'adesso vengono cancellati tutti gli oggetti
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' Every stored procedure from 108 to 326 gets a drop step with no version filter,
                ' so a procedure absent from the database is still attempted; how that case ends
                ' is decided by EliminaOggetto.
                If I <> LX000 Then
                    If Not StatoErroreUpgrade Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoEliminaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next

            ' Functions 329 to 354 are dropped after the stored procedures and before the
            ' assembly, also without a version filter; the assembly-only path keeps the same
            ' order.
            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If Not StatoErroreUpgrade Then
                    Contatore += 1
                    If Not SwContaSolo Then
                        StatoErroreUpgrade = EseguiPassoEliminaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                        Application.DoEvents()
                        VisualizzaUltimaRigaDataGridView()
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    ' Dropping the old assembly comes only after all procedure and function drops
                    ' succeeded.
                    StatoErroreUpgrade = EseguiPassoEliminaAssembly(Contatore, StatoErroreUpgrade)
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    ' If loading with EXTERNAL_ACCESS fails, the flag is cleared and a second load
                    ' with SAFE runs under the same step number, so only the SAFE result decides
                    ' whether the upgrade goes on. The failed row stays red in the grid, and the
                    ' overall bar moves twice although the counting pass counted one step.
                    StatoErroreUpgrade = EseguiPassoCaricaAssemblyConExternalAccess(Contatore, StatoErroreUpgrade, PercorsoAssembly)
                    If StatoErroreUpgrade Then
                        StatoErroreUpgrade = False
                        StatoErroreUpgrade = EseguiPassoCaricaAssemblyConSafe(Contatore, StatoErroreUpgrade, PercorsoAssembly)
                    End If
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If


            'PRIMA CREAZIONE STORED
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' Recreation is filtered twice: an object is created only if its creation version
                ' is not after the target version and SwOggettoEliminato does not report it
                ' removed at that version. E.g. a target of 3.0.1 skips an object first created in
                ' 3.0.2. The counting pass applies the same filters, so skipped objects add no
                ' step.
                If I <> LX000 Then
                    '11-11-2010
                    'devo vedere se l'oggetto è da operare durante questo passaggio
                    If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                        '11-11-2010
                        'qui vado a verificare se l'oggetto con la nuova versione dell'assembly
                        'è stato eliminato. In questo caso? che fare? che non si scherza qui

                        If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then

                            Contatore += 1
                            If Not SwContaSolo Then
                                ' CreaOggetto receives both the target and the previous version.
                                StatoErroreUpgrade = EseguiPassoCreaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)), VersioneCorrente, VersionePrecedente)
                                Application.DoEvents()
                                VisualizzaUltimaRigaDataGridView()
                            End If

                        End If

                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next


            ' Grants run as a separate pass once every stored procedure exists, with the same
            ' filters as the create pass, so each created procedure gets exactly one grant step.
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                If I <> LX000 Then
                    '11-11-2010
                    'devo vedere se l'oggetto è da operare durante questo passaggio
                    If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                        If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then

                            Contatore += 1
                            If Not SwContaSolo Then
                                StatoErroreUpgrade = EseguiPassoAssegnaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                                Application.DoEvents()
                                VisualizzaUltimaRigaDataGridView()
                            End If
                        End If
                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next


            ' Functions are recreated after the stored procedures, with the same version and
            ' removal filters.
            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1

                '11-11-2010
                'devo vedere se l'oggetto è da operare durante questo passaggio
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then

                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoCreaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)), VersioneCorrente, VersionePrecedente)
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If

                    End If

                End If
                If StatoErroreUpgrade Then Exit For
            Next


            ' Function grants follow, again filtered the same way as the create pass.
            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1

                '11-11-2010
                'devo vedere se l'oggetto è da operare durante questo passaggio
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoAssegnaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next


            'prima elimino i vecchi oggetti deprecati...
            'views

            For I = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
                ' All views 92 to 104 are dropped without a version filter before the table
                ' passes, and they are recreated only after the tables have been altered and
                ' granted.
                If Not StatoErroreUpgrade Then
                    Contatore += 1
                    If Not SwContaSolo Then
                        StatoErroreUpgrade = EseguiPassoEliminaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                        Application.DoEvents()
                        VisualizzaUltimaRigaDataGridView()
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next

            '11-11-2010
            '1)
            'devo eliminare gli oggetti deprecati

            'adesso devo modificare le tabelle

            For I = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1

                '11-11-2010
                'devo vedere se l'oggetto è da operare durante questo passaggio
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    ' Tables are altered in place, never dropped, with ModificaTabella given both
                    ' the target and the previous version.
                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then


                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoModificaTabella(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)), VersioneCorrente, VersionePrecedente)
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If


                End If
                If StatoErroreUpgrade Then Exit For
            Next


            ' Table grants are applied after every table has been altered.
            For I = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1

                '11-11-2010
                'devo vedere se l'oggetto è da operare durante questo passaggio
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoAssegnaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If


                End If
                If StatoErroreUpgrade Then Exit For
            Next



            ' Views are recreated last among the objects, after the tables they can refer to have
            ' their final shape.
            For I = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1

                '11-11-2010
                'devo vedere se l'oggetto è da operare durante questo passaggio
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoCreaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)), VersioneCorrente, VersionePrecedente)
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If

                End If
                If StatoErroreUpgrade Then Exit For
            Next

            ' View grants, with the same filters as the view create pass.
            For I = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1

                '11-11-2010
                'devo vedere se l'oggetto è da operare durante questo passaggio
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoAssegnaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If

                End If
                If StatoErroreUpgrade Then Exit For
            Next

            ' Closing script, with SwScriptIniziale False selecting the final-script caption; it
            ' runs only if every earlier step succeeded.
            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    StatoErroreUpgrade = EseguiPassoScript(Contatore, StatoErroreUpgrade,
                                            OggettiDatabaseInterno.Oggetto(CType(SCRIPT_UPGRADE_FINALE, CodiceOggetto30)),
                                            VersioneCorrente, VersionePrecedente, False)
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If


        End If

        ' The counting pass must not touch the grid, so column sizing belongs to the real pass
        ' only; it runs even when the blank-path check skipped every step.
        If Not SwContaSolo Then
            RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)
        End If

        ' In counting mode this total becomes the step bar's Maximum; in real mode it is the
        ' number of the last step attempted.
        EseguiAggiornamentoCompleto = Contatore

    End Function

    ''' <summary>
    ''' Refreshes only the stored procedures, the functions and the assembly, with no roles,
    ''' scripts, tables or views, and returns its step count. It uses the same count-then-run scheme
    ''' and the same error flag chain as the full upgrade. No opening row runs, so the grid is not
    ''' cleared and rows are appended to what it already holds.
    ''' </summary>
    Public Function EseguiAggiornamentoSoloAssembly(ByVal SwContaSolo As Boolean, ByRef StatoErroreUpgrade As Boolean, ByVal VersioneCorrente As Version) As Int16

        Dim Contatore As Int16 = 0
        ' Int16 is wide enough here because the highest position reached is 354.
        Dim I As Int16
        Dim VersionePrecedente As Version
        Dim PercorsoAssembly As String = ""

        ' Previous and target version are the same, so CreaOggetto is asked for a rebuild within
        ' one version.
        VersionePrecedente = VersioneCorrente

        PercorsoAssembly = FunzioniDatabase.PercorsoAssemblyCorrente(VersioneCorrente)

        If Trim(PercorsoAssembly) <> "" Then

            If Not SwContaSolo Then
                ProgressBarStatoSingoloUpdate.Value = 0
                ProgressBarStatoSingoloUpdate.Maximum = EseguiAggiornamentoSoloAssembly(True, False, VersioneCorrente)
                ProgressBarStatoSingoloUpdate.Show()
                If VersioneCorrente.Build <> 0 Then
                    LabelAggiornamentoParzialeInterno.Text = My.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " SP" & VersioneCorrente.Build & " (build " & VersioneCorrente.MinorRevision & ")"
                Else
                    LabelAggiornamentoParzialeInterno.Text = My.Resources.Aggiornamento_a & " " & VersioneCorrente.Major & "." & VersioneCorrente.Minor & " (build " & VersioneCorrente.MinorRevision & ")"
                End If

            End If

            'leggo i diritti di tutti gli oggetti
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' Only stored procedures and functions have their rights read. Here the creation
                ' version is compared with VersioneAssemblyPiùRecente, while the create passes
                ' below compare with VersioneCorrente.
                If I <> LX000 Then
                    If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneAssemblyPiùRecente AndAlso Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoLetturaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next

            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                ' The function read filter mirrors the stored-procedure one: the
                ' VersioneAssemblyPiùRecente comparison, the flag and the removal check all have
                ' to pass.
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneAssemblyPiùRecente AndAlso Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                    Contatore += 1
                    If Not SwContaSolo Then
                        StatoErroreUpgrade = EseguiPassoLetturaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                        Application.DoEvents()
                        VisualizzaUltimaRigaDataGridView()
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next

            'cancello gli oggetti
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' Drops every stored procedure except LX000 without a version filter, as the full
                ' upgrade does.
                If I <> LX000 Then
                    If Not StatoErroreUpgrade Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoEliminaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next


            ' Functions are dropped after the stored procedures and before the assembly.
            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If Not StatoErroreUpgrade Then
                    Contatore += 1
                    If Not SwContaSolo Then
                        StatoErroreUpgrade = EseguiPassoEliminaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                        Application.DoEvents()
                        VisualizzaUltimaRigaDataGridView()
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    ' The assembly drop runs only once all procedure and function drops have
                    ' succeeded.
                    StatoErroreUpgrade = EseguiPassoEliminaAssembly(Contatore, StatoErroreUpgrade)
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not StatoErroreUpgrade Then
                Contatore += 1
                If Not SwContaSolo Then
                    ' Same EXTERNAL_ACCESS to SAFE fallback as in the full upgrade, under one step
                    ' number.
                    StatoErroreUpgrade = EseguiPassoCaricaAssemblyConExternalAccess(Contatore, StatoErroreUpgrade, PercorsoAssembly)
                    If StatoErroreUpgrade Then
                        StatoErroreUpgrade = False
                        StatoErroreUpgrade = EseguiPassoCaricaAssemblyConSafe(Contatore, StatoErroreUpgrade, PercorsoAssembly)
                    End If
                    Application.DoEvents()
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If


            'creo gli oggetti
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' Creates a stored procedure only if it exists by the target version and is not
                ' reported removed at it.
                If I <> LX000 Then
                    If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then
                        If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                            Contatore += 1
                            If Not SwContaSolo Then
                                StatoErroreUpgrade = EseguiPassoCreaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)), VersioneCorrente, VersionePrecedente)
                                Application.DoEvents()
                                VisualizzaUltimaRigaDataGridView()
                            End If
                        End If
                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next

            'devo riassegnare i diritti a tutte le stored procedures ( se esiste, quindi se è da questa versione !)
            For I = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
                ' Grants for the recreated procedures, filtered exactly like the create pass, so
                ' each created object gets one grant step.
                If I <> LX000 Then
                    If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                        If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                            Contatore += 1
                            If Not SwContaSolo Then
                                StatoErroreUpgrade = EseguiPassoAssegnaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                                Application.DoEvents()
                                VisualizzaUltimaRigaDataGridView()
                            End If
                        End If
                    End If
                    If StatoErroreUpgrade Then Exit For
                End If
            Next

            ' Functions are recreated after the stored procedures, with the same filters.
            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoCreaOggetto(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)), VersioneCorrente, VersionePrecedente)
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next

            ' Function grants close the assembly-only sequence; no final script runs on this path.
            For I = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
                If OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then

                    If Not StatoErroreUpgrade AndAlso Not OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) Then
                        Contatore += 1
                        If Not SwContaSolo Then
                            StatoErroreUpgrade = EseguiPassoAssegnaDiritti(Contatore, StatoErroreUpgrade, OggettiDatabaseInterno.Oggetto(CType(I, CodiceOggetto30)))
                            Application.DoEvents()
                            VisualizzaUltimaRigaDataGridView()
                        End If
                    End If
                End If
                If StatoErroreUpgrade Then Exit For
            Next

        End If

        ' As in the full upgrade, only the real pass resizes the grid columns.
        If Not SwContaSolo Then
            RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)
        End If

        EseguiAggiornamentoSoloAssembly = Contatore

    End Function


    ''' <summary>
    ''' Scrolls so that the last row becomes the first row displayed. Each call site runs right
    ''' after a step has added a row, so Count - 1 is at least 0 on these paths.
    ''' </summary>
    Private Sub VisualizzaUltimaRigaDataGridView()
        With DataGridViewElencoComandi_internal
            .FirstDisplayedScrollingRowIndex = .Rows.Count - 1
        End With
    End Sub

    ''' <summary>
    ''' Sets the step bar to NumeroPasso, clamped to its Maximum, e.g. Maximum 40 and step 42 leaves
    ''' it at 40. It also adds one to the overall bar on every call until that bar's Maximum is
    ''' reached.
    ''' </summary>
    Private Sub AggiornaProgressBar(ByVal NumeroPasso As Int16)

        If NumeroPasso <= ProgressBarStatoSingoloUpdate.Maximum Then
            ProgressBarStatoSingoloUpdate.Value = NumeroPasso
        Else
            ProgressBarStatoSingoloUpdate.Value = ProgressBarStatoSingoloUpdate.Maximum
        End If

        '13/02/10 contatore progress bar globale
        If ProgressBarStatoGlobaleUpdate.Value < ProgressBarStatoGlobaleUpdate.Maximum Then
            ' Each call adds exactly one, including a failed EXTERNAL_ACCESS attempt, so the
            ' overall bar counts step calls rather than step numbers.
            ProgressBarStatoGlobaleUpdate.Value = ProgressBarStatoGlobaleUpdate.Value + 1
        End If

    End Sub

    ''' <summary>
    ''' Writes the header row "from previous to target version" in bold white on dark green. It runs
    ''' no database work, and the caller ignores its result.
    ''' </summary>
    Private Function EseguiPassoInizioAggiornamento(ByVal VersioneCorrente As Version, _
                                                    ByVal VersionePrecedente As Version) As Boolean

        ' DatiRiga has three slots, 0 to 2; only the description and status slots are filled
        ' before the row is added.
        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Aggiornamento_dalla_versione & " " & VersionePrecedente.ToString & " " & My.Resources.alla_versione & " " & VersioneCorrente.ToString()
        DatiRiga(1) = ""


        With DataGridViewElencoComandi_internal

            ' Clearing here makes the header the first row of the log for a full upgrade.
            .Rows.Clear()

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow
            RigaGd = .Rows(.Rows.Count - 1)

            RigaGd.Cells(0).Style.ForeColor = Color.White
            RigaGd.Cells(0).Style.BackColor = Color.DarkGreen

            RigaGd.Cells(1).Style.BackColor = Color.DarkGreen

            RigaGd.Cells(0).Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)

            '31/01/2010 VA330 - modificato per risistemare le colonne 
            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

            'mostro nella durin gparte in cui la conta è instanziata
            System.Windows.Forms.Application.DoEvents()

        End With
    End Function

    ''' <summary>
    ''' Runs the initial or final upgrade script held by Oggetto; SwScriptIniziale only chooses the
    ''' caption. Returns True on failure. Like every step method, it takes the incoming error flag
    ''' and passes a True flag on unchanged.
    ''' </summary>
    Private Function EseguiPassoScript(ByVal NumeroPasso As Int16,
                                       ByVal SwStatoErrorePrecedente As Boolean,
                                       ByRef Oggetto As SchemaOggettoDataBase,
                                       ByVal VersioneCorrente As Version,
                                       ByVal VersionePrecedente As Version,
                                       ByVal SwScriptIniziale As Boolean
                                       ) As Boolean

        Dim DatiRiga(2) As String

        If SwScriptIniziale Then
            DatiRiga(0) = My.Resources.Esecuzione_script_iniziali
        Else
            DatiRiga(0) = My.Resources.Esecuzione_script_finali
        End If

        ' The progress bars move before the row is added, so they already show the step while it
        ' runs.
        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            ' Cell 1 is the status cell. It shows the running text until the helper returns, then
            ' it is overwritten with the outcome.
            CellaStato = RigaGd.Cells(1)

            ' Paints the running row before the blocking call that follows.
            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then
                Dim msg As String

                ' The function's own result variable is handed to the helper and tested right
                ' after, so True after the call marks failure and the returned string is the
                ' message shown. The helper also receives the grid and the status cell.
                msg = EseguiScriptAsincrono(EseguiPassoScript,
                                            Oggetto,
                                            VersioneCorrente,
                                            IstanzaCorrente,
                                            NomeDataBaseDaAggiornare,
                                            DataGridViewElencoComandi_internal,
                                            CellaStato)

                If Not EseguiPassoScript Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                ' With an earlier failure nothing is executed: the row is marked not run in gray
                ' bold and the incoming True is returned, so the chain stays failed.
                EseguiPassoScript = SwStatoErrorePrecedente

            End If


            ' Columns are resized around the new row so that the status column stays visible.
            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

        End With

    End Function

    ''' <summary>
    ''' Creates the database's predefined roles as a single step, with the same row, status and
    ''' error-flag handling as the other step methods.
    ''' </summary>
    Private Function EseguiPassoCreazioneRuoliPredefiniti(ByVal NumeroPasso As Int16, _
                                                ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        Dim msg As String = ""
        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Creazione_ruoli_predefiniti_del_database

        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione



        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                ' CreazioneRuoliDelDataBase sets this function's result variable, True on failure,
                ' and returns the message shown in red.
                msg = CreazioneRuoliDelDataBase(EseguiPassoCreazioneRuoliPredefiniti, NomeDataBaseDaAggiornare, IstanzaCorrente)

                If Not EseguiPassoCreazioneRuoliPredefiniti Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoCreazioneRuoliPredefiniti = SwStatoErrorePrecedente

            End If


            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)


        End With
    End Function


    ''' <summary>
    ''' Reads the current grants of one object and stores them on it as SQLScriptGrantPrecedente.
    ''' Returns True on failure.
    ''' </summary>
    Private Function EseguiPassoLetturaDiritti(ByVal NumeroPasso As Int16, _
                                               ByVal SwStatoErrorePrecedente As Boolean,
                                               ByRef Oggetto As SchemaOggettoDataBase
                                               ) As Boolean

        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Lettura_diritti_per & " " & Oggetto.NomeOggetto


        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione

        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                ' The helper's string lands in SQLScriptGrantPrecedente both on success and on
                ' failure, so after a failure that property holds the text shown in red rather
                ' than grant statements.
                Oggetto.SQLScriptGrantPrecedente = LeggiDirittiOggetto(EseguiPassoLetturaDiritti, Oggetto, IstanzaCorrente, NomeDataBaseDaAggiornare)

                If Not EseguiPassoLetturaDiritti Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = Oggetto.SQLScriptGrantPrecedente
                End If

            Else
                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoLetturaDiritti = SwStatoErrorePrecedente

            End If

            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

        End With

    End Function

    ''' <summary>
    ''' Drops one schema object as a logged step and returns True on failure. Callers run it without
    ''' any version check.
    ''' </summary>
    Private Function EseguiPassoEliminaOggetto(ByVal NumeroPasso As Int16, _
                                               ByVal SwStatoErrorePrecedente As Boolean, _
                                               ByRef Oggetto As SchemaOggettoDataBase
                                               ) As Boolean

        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Eliminazione & " " & Oggetto.NomeOggetto

        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                Dim msg As String

                ' EliminaOggetto sets the result variable and returns the error text that is shown
                ' on failure.
                msg = EliminaOggetto(EseguiPassoEliminaOggetto, Oggetto, IstanzaCorrente, NomeDataBaseDaAggiornare)

                If Not EseguiPassoEliminaOggetto Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoEliminaOggetto = SwStatoErrorePrecedente

            End If


            RisistemaColonne(DataGridViewElencoComandi_internal, RigaGd.Index, False)

        End With

    End Function


    'elimino il vecchio assembly
    Private Function EseguiPassoEliminaAssembly(ByVal NumeroPasso As Int16, _
                                                ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Drops the assembly as a single step. Both entry points call it only after every
        ' procedure and function drop has succeeded.
        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Eliminazione_assembly

        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                Dim msg As String

                ' A True result variable after EliminaAssembly stops the sequence before any new
                ' assembly is loaded.
                msg = EliminaAssembly(EseguiPassoEliminaAssembly, IstanzaCorrente, NomeDataBaseDaAggiornare)

                If Not EseguiPassoEliminaAssembly Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If


            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoEliminaAssembly = SwStatoErrorePrecedente

            End If

            RisistemaColonne(DataGridViewElencoComandi_internal, RigaGd.Index, False)

        End With

    End Function

    'CARICO NUOVO ASSEMBLY con EXTERNAL_Access
    Private Function EseguiPassoCaricaAssemblyConExternalAccess(ByVal NumeroPasso As Int16, _
                                                ByVal SwStatoErrorePrecedente As Boolean, _
                                                ByVal PercorsoAssembly As String) As Boolean

        Dim DatiRiga(2) As String

        ' First attempt at loading the assembly file found at PercorsoAssembly, with
        ' EXTERNAL_ACCESS; on failure the callers retry with SAFE.
        DatiRiga(0) = My.Resources.Caricamento_nuovo_assembly_EXTERNAL_ACCESS


        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then


                Dim msg As String

                ' The load helper gets the file path plus the grid and the status cell. It sets
                ' this function's result variable, and its string is shown on failure.
                msg = CaricaAssemblyConExternalAccessAsincronoPerUpdate(EseguiPassoCaricaAssemblyConExternalAccess, _
                                                 IstanzaCorrente, _
                                                 NomeDataBaseDaAggiornare, _
                                                 PercorsoAssembly, _
                                                 DataGridViewElencoComandi_internal, _
                                                 CellaStato
                                                 )


                If Not EseguiPassoCaricaAssemblyConExternalAccess Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else

                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoCaricaAssemblyConExternalAccess = SwStatoErrorePrecedente

            End If

            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

        End With

    End Function

    'CARICO NUOVO ASSEMBLY SAFE
    Private Function EseguiPassoCaricaAssemblyConSafe(ByVal NumeroPasso As Int16, _
                                                ByVal SwStatoErrorePrecedente As Boolean, _
                                                ByVal PercorsoAssembly As String) As Boolean

        Dim DatiRiga(2) As String

        ' Second load attempt, run only after the EXTERNAL_ACCESS load failed, and under the same
        ' step number.
        DatiRiga(0) = My.Resources.Caricamento_nuovo_assembly_SAFE


        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then


                Dim msg As String

                msg = CaricaAssemblyConSafeAsincronoPerUpdate(EseguiPassoCaricaAssemblyConSafe, _
                                                 IstanzaCorrente, _
                                                 NomeDataBaseDaAggiornare, _
                                                 PercorsoAssembly, _
                                                 DataGridViewElencoComandi_internal, _
                                                 CellaStato)

                If Not EseguiPassoCaricaAssemblyConSafe Then
                    ' Success here still needs the DBA's intervention, so the status text adds the
                    ' note about setting EXTERNAL_ACCESS by hand to the success message.
                    CellaStato.Value = My.Resources.Eseguito_correttamente & ". " & My.Resources.Il_DBA_deve_impostare_la_proprietà_EXTERNAL_ACCESS_dell_assembly_LanleRixDatabase_manualmente
                Else

                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO

                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoCaricaAssemblyConSafe = SwStatoErrorePrecedente

            End If

            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

        End With

    End Function


    ''' <summary>
    ''' Creates one schema object as a logged step, passing the target version and DaVersione, which
    ''' is the previous version in the full upgrade and the target itself in the assembly-only
    ''' refresh. Returns True on failure.
    ''' </summary>
    Private Function EseguiPassoCreaOggetto(ByVal NumeroPasso As Int16, _
                                               ByVal SwStatoErrorePrecedente As Boolean, _
                                               ByRef Oggetto As SchemaOggettoDataBase, _
                                               ByVal VersioneCorrente As Version, _
                                               ByVal DaVersione As Version) As Boolean

        Dim DatiRiga(2) As String


        DatiRiga(0) = My.Resources.Creazione & " " & Oggetto.NomeOggetto


        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione

        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                Dim msg As String

                'qui devo vedere per la funtion se l'assemblY è già presente ed in caso modificarlo, o in caso crearlo
                'gestito all'interno
                msg = CreaOggetto(EseguiPassoCreaOggetto, Oggetto, VersioneCorrente, DaVersione, IstanzaCorrente, NomeDataBaseDaAggiornare)

                ' Green outcome only when CreaOggetto left the result variable False; otherwise
                ' its message is shown in red bold.
                If Not EseguiPassoCreaOggetto Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO

                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoCreaOggetto = SwStatoErrorePrecedente

            End If

            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

        End With

    End Function 'EseguiPassoCreaOggetto

    ''' <summary>
    ''' Applies an object's grant script as a logged step and returns True on failure.
    ''' </summary>
    Private Function EseguiPassoAssegnaDiritti(ByVal NumeroPasso As Int16, _
                                               ByVal SwStatoErrorePrecedente As Boolean, _
                                               ByRef Oggetto As SchemaOggettoDataBase) As Boolean


        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Assegnazione_diritti_per & " " & Oggetto.NomeOggetto


        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then
                ' A blank grant script runs nothing: the row keeps its running text and the result
                ' stays False, so the upgrade goes on.
                If Trim(Oggetto.SQLScriptGrant) <> "" Then
                    Dim msg As String

                    msg = AssegnaDiritti(EseguiPassoAssegnaDiritti, Oggetto, IstanzaCorrente, NomeDataBaseDaAggiornare)

                    If Not EseguiPassoAssegnaDiritti Then
                        CellaStato.Value = My.Resources.Eseguito_correttamente
                    Else
                        CellaStato.Style.ForeColor = Color.Red
                        CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                        CellaStato.Value = msg
                    End If
                End If
            Else
                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoAssegnaDiritti = SwStatoErrorePrecedente
            End If

            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)

        End With

    End Function

    ''' <summary>
    ''' Alters one table in place through the async helper, passing both versions together with the
    ''' grid and the status cell. Returns True on failure.
    ''' </summary>
    Private Function EseguiPassoModificaTabella(ByVal NumeroPasso As Int16, _
                                               ByVal SwStatoErrorePrecedente As Boolean, _
                                               ByRef Oggetto As SchemaOggettoDataBase, _
                                               ByVal VersioneCorrente As Version, _
                                               ByVal VersionePrecedente As Version) As Boolean

        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Modifica_tabella & " " & Oggetto.NomeOggetto

        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione

        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                Dim msg As String

                msg = ModificaTabellaAsincrono(EseguiPassoModificaTabella, _
                                               Oggetto, _
                                               VersioneCorrente, _
                                               VersionePrecedente, _
                                               IstanzaCorrente, _
                                               NomeDataBaseDaAggiornare, _
                                               DataGridViewElencoComandi_internal, _
                                               CellaStato)


                ' A True result variable after ModificaTabellaAsincrono stops every later table,
                ' view and script step.
                If Not EseguiPassoModificaTabella Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else
                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoModificaTabella = SwStatoErrorePrecedente
            End If


            RisistemaColonne(DataGridViewElencoComandi_internal, _
                                         RigaGd.Index, False)

        End With

    End Function

    ''' <summary>
    ''' Sets the database as trustworthy as one fixed step of the full upgrade; it runs before the
    ''' old assembly is dropped and the new one loaded.
    ''' </summary>
    Private Function EseguiPassoAttivaTrustworthy(ByVal NumeroPasso As Int16, _
                                           ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        Dim DatiRiga(2) As String

        DatiRiga(0) = My.Resources.Attiva_database_trustworthy

        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                Dim msg As String

                ' AttivaTrustworthy sets the result variable, and its message becomes the red
                ' status text on failure.
                msg = AttivaTrustworthy(EseguiPassoAttivaTrustworthy, IstanzaCorrente, NomeDataBaseDaAggiornare)

                If Not EseguiPassoAttivaTrustworthy Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoAttivaTrustworthy = SwStatoErrorePrecedente

            End If


            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)


        End With

    End Function

    ''' <summary>
    ''' Updates the rights of the database owner as the last fixed step before the object passes.
    ''' </summary>
    Private Function EseguiPassoPromuoviOwnerAccessoEsterno(ByVal NumeroPasso As Int16, _
                                           ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        Dim DatiRiga(2) As String


        DatiRiga(0) = My.Resources.Aggiornamento_diritti_del_proprietario_del_database

        AggiornaProgressBar(NumeroPasso)

        DatiRiga(1) = "... " & My.Resources.in_esecuzione


        With DataGridViewElencoComandi_internal

            .Rows.Add(DatiRiga)

            Dim RigaGd As DataGridViewRow

            'ridimensiono la colonna che contiene il risultato per mantenerla visibile ( altrimenti non viene visualizzata).
            RigaGd = .Rows(.Rows.Count - 1)

            Dim CellaStato As DataGridViewCell

            CellaStato = RigaGd.Cells(1)

            System.Windows.Forms.Application.DoEvents()

            If Not SwStatoErrorePrecedente Then

                Dim msg As String

                ' PromuoviOwnerAccessoEsterno sets the result variable; a True value stops all the
                ' object passes that follow.
                msg = PromuoviOwnerAccessoEsterno(EseguiPassoPromuoviOwnerAccessoEsterno, IstanzaCorrente, NomeDataBaseDaAggiornare)

                If Not EseguiPassoPromuoviOwnerAccessoEsterno Then
                    CellaStato.Value = My.Resources.Eseguito_correttamente
                Else
                    CellaStato.Style.ForeColor = Color.Red
                    CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                    CellaStato.Value = msg
                End If

            Else

                CellaStato.Value = My.Resources.NON_ESEGUITO
                CellaStato.Style.ForeColor = Color.Gray
                CellaStato.Style.Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold, .Font.Unit)
                EseguiPassoPromuoviOwnerAccessoEsterno = SwStatoErrorePrecedente

            End If


            RisistemaColonne(DataGridViewElencoComandi_internal, _
                             RigaGd.Index, False)


        End With

    End Function


End Class
