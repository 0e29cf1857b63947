' Creates a LanleRix database on a SQL Server instance as an ordered list of steps, logging each
' step as a row in a caller-supplied DataGridView and moving a caller-supplied ProgressBar. The
' constructor only stores settings and control references. EseguiCreazione runs the fixed steps
' first: CLR check, model-size read, database creation, owner change, full-text off, trustworthy
' on, roles, CLR assembly load. It then creates tables, stored procedures, functions and views,
' picked by index range from an OggettiDatabase30 catalog. Every EseguiPasso method adds a row
' marked as running, calls the matching unqualified routine and rewrites the row as success or red
' error, returning True on error. That error flag is passed from step to step, so one failure
' stops further work and leads to a drop of a newly created database. With SwContaSolo True the
' same sequence only counts steps and touches neither the server nor the grid.
Option Strict On
Option Explicit On
Option Infer On

Imports LanleRix.StoredProcedures.CodiceOggetto30

''' <summary>
''' Holds the settings of one creation run plus the grid, progress bar, SQL instance and object
''' catalog it works on. An instance is meant to be driven through EseguiCreazione, although each
''' step method is public and can be called on its own.
''' </summary>
Public Class Crea30
  ''' <summary>
  ''' Chooses between the local and the remote CLR check in the first step of EseguiCreazione.
  ''' </summary>
  Private SwInstallazioneRemotaInterno As Boolean
  ''' <summary>
  ''' When True, the size read, database creation and owner change are skipped, and
  ''' EseguiPassoEliminaDataBase never drops the database after a failure.
  ''' </summary>
  Private SwDataBaseGiàPresenteInterno As Boolean
  Private NomeServerInterno As String = ""
  Private NomeDataBaseDaCreare As String = ""
  Private ConnectionTimeOutInterno As Short = 0
  Private PercorsoCreazioneDataBaseInterno As String = ""
  Private NomeProprietarioDataBaseInterno As String = ""
  ''' <summary>
  ''' Column 0 of each row gets the step description and column 1 the status text. Rows are only
  ''' appended here, never removed, so the grid keeps the full log of the run.
  ''' </summary>
  Private DataGridViewElencoComandi_internal As DataGridView
  Private PercorsoAssemblyInterno As String
  ''' <summary>
  ''' The bar is updated only while it is Visible. Its Maximum must cover the step count, because
  ''' setting Value beyond Maximum makes ProgressBar throw ArgumentOutOfRangeException.
  ''' </summary>
  Private ProgressBarProgressoCreazioneInterno As ProgressBar
  ''' <summary>
  ''' Passed to every server routine called by the step methods, so all steps run against the same
  ''' instance.
  ''' </summary>
  Private IstanzaCorrente As LanleRix.StoredProcedures.OggettoIstanzaSQL
  ''' <summary>
  ''' Indexed with Index values cast to CodiceOggetto30, which yields the schema object (name,
  ''' creation version, deletion test) for each code.
  ''' </summary>
  Private OggettiDatabase_internal As LanleRix.StoredProcedures.OggettiDatabase30

  ''' <summary>
  ''' Index bounds in the CodiceOggetto30 code space. Each creation loop in EseguiCreazione runs
  ''' strictly between a PRIMA_ and ULTIMA_ pair, so the bound codes themselves are never created or
  ''' counted. The ranges are 2-90 tables, 91-105 views, 106-327 stored procedures and 328-355
  ''' functions.
  ''' </summary>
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
  ''' Equals PRIMA_STORED_PROCEDURE + 1, so it is the very first index the stored-procedure loop
  ''' visits. That code is skipped without being created or counted.
  ''' </summary>
  Private LX000 As Integer = 107

  ''' <summary>
  ''' Only copies arguments into fields and performs no server work. ByRef on the grid, progress
  ''' bar, instance and catalog does not change what is stored: the fields refer to the same objects
  ''' the caller holds, so rows and progress appear on the caller's controls.
  ''' </summary>
  Public Sub New(ByVal SwInstallazioneRemota As Boolean,
                 ByVal SwDataBaseGiàPresente As Boolean,
                 ByVal NomeServer As String,
                 ByVal NomeDataBase As String,
                 ByVal ConnectionTimeOut As Short,
                 ByVal PercorsoAssembly As String,
                 ByVal PercorsoCreazioneDataBase As String,
                 ByVal NomeProprietarioDataBase As String,
                 ByRef GrigliaDati As System.Windows.Forms.DataGridView,
                 ByRef ProgressBarProgressoCreazione As ProgressBar,
                 ByRef IstanzaSQL As LanleRix.StoredProcedures.OggettoIstanzaSQL,
                 ByRef OggettiDatabase As LanleRix.StoredProcedures.OggettiDatabase30)
    SwInstallazioneRemotaInterno = SwInstallazioneRemota
    SwDataBaseGiàPresenteInterno = SwDataBaseGiàPresente
    NomeServerInterno = NomeServer
    NomeDataBaseDaCreare = NomeDataBase
    ConnectionTimeOutInterno = ConnectionTimeOut
    DataGridViewElencoComandi_internal = GrigliaDati
    PercorsoAssemblyInterno = PercorsoAssembly
    PercorsoCreazioneDataBaseInterno = PercorsoCreazioneDataBase
    NomeProprietarioDataBaseInterno = NomeProprietarioDataBase
    ProgressBarProgressoCreazioneInterno = ProgressBarProgressoCreazione
    IstanzaCorrente = IstanzaSQL
    OggettiDatabase_internal = OggettiDatabase
  End Sub

  ''' <summary>
  ''' Runs the whole sequence, or only counts it when SwContaSolo is True. It returns NumeroPasso.
  ''' In count mode that is the number of steps the run takes for VersioneCorrente. In execute mode
  ''' it is the same number on success and 0 after a failure. With a blank PercorsoAssemblyInterno
  ''' it is 0 in both modes, since no step runs.
  ''' </summary>
  Public Function EseguiCreazione(ByVal SwContaSolo As Boolean, ByVal VersioneCorrente As System.Version) As Short
    ' Zero-based position of the current step. It doubles as the value written to the progress bar
    ' and as the function result.
    Dim NumeroPasso As Short = 0
    Dim Index As Integer
    ' True means some step has failed. Each step is entered only while this is False, and the
    ' step's result is written back here.
    Dim SwStatoErrorePrecedente As Boolean = False
    ' Stays 0 in count mode and when the database already exists, because the size-read step does
    ' not run then.
    Dim DimensioneDatabaseModel As Integer = 0


    ' Trim makes a path of only spaces count as blank. In that case every step is skipped, nothing
    ' is counted, and the critical message below is shown.
    If Trim(PercorsoAssemblyInterno) <> "" Then

      '*******************************************************************
      '*******************************************************************

      'controllo che CLR sia attivo
      If SwStatoErrorePrecedente = False Then
        ' In count mode nothing runs and no row is added, yet the step is still counted by the
        ' increment after the If blocks.
        If SwContaSolo = False Then
          ' A local installation and a remote one use different CLR checks, but both write one
          ' grid row with the same description.
          If SwInstallazioneRemotaInterno = False Then
            SwStatoErrorePrecedente = Me.EseguiPassoControlloCLREnabledDaLocale(NumeroPasso, SwStatoErrorePrecedente)
          Else
            SwStatoErrorePrecedente = Me.EseguiPassoControlloCLREnabledDaRemoto(NumeroPasso, SwStatoErrorePrecedente)
          End If

          ' Called only after the step has added a row, so Rows.Count - 1 is at least 0 when the
          ' grid scrolls.
          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      ' The increment sits outside both Ifs. A step therefore counts whether it ran, was skipped
      ' in count mode, or was skipped after an earlier error, and count mode and execute mode
      ' agree. For example, the CLR check is step 0 and the size read is step 1.
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'Legge la dimensione del Database Model
      If SwStatoErrorePrecedente = False Then
        ' With an existing database this step and the next two are skipped.
        ' DimensioneDatabaseModel then stays 0, and later steps work on the database that is
        ' already there.
        If SwContaSolo = False And SwDataBaseGiàPresenteInterno = False Then
          ' DimensioneDatabaseModel is passed ByRef and receives the model size used by the
          ' creation step.
          SwStatoErrorePrecedente = Me.EseguiPassoLeggiDimensioneDatabaseModel(NumeroPasso, SwStatoErrorePrecedente, DimensioneDatabaseModel)

          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'creazione database
      If SwStatoErrorePrecedente = False Then
        ' The size passed on is the model size plus its 10 percent, truncated by Int. For example,
        ' 200 becomes 200 + 20 = 220, and 25 becomes 25 + Int(2.5) = 27. After a failed size read
        ' this step is skipped, so the zero size is never used for creation.
        If SwContaSolo = False And SwDataBaseGiàPresenteInterno = False Then
          'Aggiunge il 10% di spazio
          SwStatoErrorePrecedente = Me.EseguiPassoCreaDataBase(NumeroPasso,
                                                               CInt(DimensioneDatabaseModel + Int(DimensioneDatabaseModel * 10 / 100)),
                                                               SwStatoErrorePrecedente)
          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'cambia proprietario datebase
      If SwStatoErrorePrecedente = False Then
        ' Runs right after creation and only for a newly created database, using
        ' NomeProprietarioDataBaseInterno as the owner.
        If SwContaSolo = False And SwDataBaseGiàPresenteInterno = False Then
          SwStatoErrorePrecedente = Me.EseguiPassoCambiaProprietarioDataBase(NumeroPasso, SwStatoErrorePrecedente)
          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'disabilita la ricerca full-text
      If SwStatoErrorePrecedente = False Then
        ' From here on the steps run whether or not the database already existed, so an existing
        ' database also gets full-text disabled, trustworthy set, roles created and the assembly
        ' loaded.
        If SwContaSolo = False Then
          SwStatoErrorePrecedente = Me.EseguiPassoDisabilitaFullText(NumeroPasso, SwStatoErrorePrecedente)
          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'attiva il Trustoworthy del datebase
      If SwStatoErrorePrecedente = False Then
        If SwContaSolo = False Then
          ' Runs before the assembly load below, so the database is already trustworthy when that
          ' load is attempted.
          SwStatoErrorePrecedente = Me.EseguiPassoAttivaTrustworthy(NumeroPasso, SwStatoErrorePrecedente)
          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'creazione ruoli del database
      If SwStatoErrorePrecedente = False Then
        If SwContaSolo = False Then
          ' Roles are created before the assembly and the schema objects.
          SwStatoErrorePrecedente = Me.EseguiPassoCreazioneRuoliDelDataBase(NumeroPasso, SwStatoErrorePrecedente)
          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'caricamento dell'assemby con proprieta EXTERNAL ACCESS
      If SwStatoErrorePrecedente = False Then
        If SwContaSolo = False Then
          ' The EXTERNAL ACCESS load is tried first; its failure is not final.
          SwStatoErrorePrecedente = Me.EseguiPassoCaricaAssemblyConExternalAccess(NumeroPasso, SwStatoErrorePrecedente)

          ' On failure the error flag is cleared and the SAFE load is tried with the same
          ' NumeroPasso. The grid then holds two rows for one step, and the bar is set to the same
          ' position twice. If the SAFE load succeeds, the run goes on and ends as successful,
          ' while the red EXTERNAL ACCESS row stays in the log.
          If SwStatoErrorePrecedente Then
            'carica il vecchio CLR
            SwStatoErrorePrecedente = False
            SwStatoErrorePrecedente = Me.EseguiPassoCaricaAssemblyConSafe(NumeroPasso, SwStatoErrorePrecedente)
          End If

          Me.VisualizzaUltimaRigaDataGridView()
        End If
      End If
      NumeroPasso = CShort(NumeroPasso + 1%)

      '*******************************************************************
      '*******************************************************************

      'creazione tabelle
      For Index = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1
        ' Covers codes PRIMA_TABELLA + 1 to ULTIMA_TABELLA - 1, that is 3 to 89 (87 codes). A code
        ' is used only if its creation version is not newer than VersioneCorrente. System.Version
        ' compares component by component, and an undefined component ranks below 0, so 3.0 is
        ' less than 3.0.0.
        If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then
          If SwStatoErrorePrecedente = False Then
            If SwContaSolo = False Then
              ' An object already deleted as of VersioneCorrente is not created. It is still
              ' counted by the increment below, which keeps the totals of both modes equal.
              If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) = False Then
                SwStatoErrorePrecedente = Me.EseguiPassoCreaTabella(NumeroPasso, SwStatoErrorePrecedente, OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)), VersioneCorrente)

                Me.VisualizzaUltimaRigaDataGridView()
                ' Exit For leaves before the increment, so neither the failing table nor any later
                ' table is counted. The loops that follow still iterate, but with the error set
                ' they only advance NumeroPasso.
                If SwStatoErrorePrecedente = True Then Exit For
              End If
            End If
          End If
          ' Inside the version If, so objects introduced after VersioneCorrente take no step in
          ' either mode.
          NumeroPasso = CShort(NumeroPasso + 1%)
        End If
      Next

      '*******************************************************************
      '*******************************************************************

      'creazione stored-procedure
      For Index = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1
        ' Codes 107 to 326 are visited, minus LX000 (107), so procedures 108 to 326 are the
        ' candidates. The skipped code is neither created nor counted.
        If Index <> LX000 Then
          If (OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30))).VersioneDiCreazione <= VersioneCorrente Then
            If SwStatoErrorePrecedente = False Then
              If SwContaSolo = False Then
                If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) = False Then
                  ' Stored procedures, functions and views all go through EseguiPassoCreaOggetto,
                  ' each with 0.0.0 as DaVersione, because here every object is created from
                  ' nothing rather than upgraded.
                  SwStatoErrorePrecedente = Me.EseguiPassoCreaOggetto(NumeroPasso, SwStatoErrorePrecedente, OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)), VersioneCorrente, New System.Version(0, 0, 0))

                  Me.VisualizzaUltimaRigaDataGridView()
                  ' A failed procedure ends this loop only. The function and view loops that
                  ' follow still run and count their steps, but create nothing.
                  If SwStatoErrorePrecedente = True Then Exit For
                End If
              End If
            End If
            NumeroPasso = CShort(NumeroPasso + 1%)
          End If
        End If
      Next

      '*******************************************************************
      '*******************************************************************

      'creazione function
      For Index = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1
        ' Covers codes 329 to 354, after all stored procedures. The same version and deletion
        ' filters as for tables apply.
        If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then
          If SwStatoErrorePrecedente = False Then
            If SwContaSolo = False Then
              If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) = False Then
                SwStatoErrorePrecedente = Me.EseguiPassoCreaOggetto(NumeroPasso, SwStatoErrorePrecedente, OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)), VersioneCorrente, New System.Version(0, 0, 0))

                Me.VisualizzaUltimaRigaDataGridView()
                If SwStatoErrorePrecedente = True Then Exit For
              End If
            End If
          End If
          ' Counts each function whose creation version qualifies, whether it was created, skipped
          ' as deleted, or skipped after an error.
          NumeroPasso = CShort(NumeroPasso + 1%)
        End If
      Next

      '*******************************************************************
      '*******************************************************************

      'creazione views
      For Index = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1
        ' Covers codes 92 to 104. Views are created last, after tables, procedures and functions,
        ' even though their codes lie between the table and procedure ranges.
        If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).VersioneDiCreazione <= VersioneCorrente Then
          If SwStatoErrorePrecedente = False Then
            If SwContaSolo = False Then
              If OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)).SwOggettoEliminato(VersioneCorrente) = False Then
                SwStatoErrorePrecedente = Me.EseguiPassoCreaOggetto(NumeroPasso, SwStatoErrorePrecedente, OggettiDatabase_internal.Oggetto(CType(Index, LanleRix.StoredProcedures.CodiceOggetto30)), VersioneCorrente, New System.Version(0, 0, 0))

                Me.VisualizzaUltimaRigaDataGridView()
                ' Failure on a view ends this last loop. Control then goes straight to the cleanup
                ' step below.
                If SwStatoErrorePrecedente = True Then Exit For
              End If
            End If
          End If
          NumeroPasso = CShort(NumeroPasso + 1%)
        End If
      Next

      '*******************************************************************
      '*******************************************************************

    End If

    'se c'è stato un errore durante la creazione
    'elimina il Database
    If SwStatoErrorePrecedente = True Then
      ' Only an executed run can have the error flag set, since count mode runs no step.
      If SwContaSolo = False Then
        ' From here this always returns True. It returns True after a successful drop, after a
        ' failed drop, and when an existing database is left alone. So the run always ends with
        ' the critical message.
        SwStatoErrorePrecedente = Me.EseguiPassoEliminaDataBase(NumeroPasso, SwStatoErrorePrecedente, SwDataBaseGiàPresenteInterno)
        ' Reset after the drop step has used the reached position. As a result, every failed
        ' executed run returns 0 to the caller.
        NumeroPasso = 0
        Me.VisualizzaUltimaRigaDataGridView()
      End If
    End If

    ' Finishing touches are shown only in execute mode. Count mode returns its total silently.
    If SwContaSolo = False Then
      'ridimensiona la griglia
      RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)

      ' A blank assembly path is reported as failed here, even though no step ran and nothing was
      ' dropped.
      If SwStatoErrorePrecedente = True Or Trim(PercorsoAssemblyInterno) = "" Then
        MsgBox(My.Resources.Errori_riscontrati_durante_la_creazione_del_database,
               MsgBoxStyle.Critical,
               My.Resources.Attenzione)
      Else
        ' The database name is inserted between two resource strings to form the success message.
        MsgBox(My.Resources.Il_database & " " & NomeDataBaseDaCreare & " " & My.Resources.è_stato_creato_con_successo,
               MsgBoxStyle.Information,
               My.Resources.Attenzione)
      End If
    End If

    ' Assigning to the function name sets the return value: the step count, or 0 as described
    ' above.
    EseguiCreazione = NumeroPasso
  End Function

  ''' <summary>
  ''' Scrolls so that the newest row, the step just logged, becomes the first visible one. It needs
  ''' at least one row, because an empty grid would give index -1.
  ''' </summary>
  Private Sub VisualizzaUltimaRigaDataGridView()
    'scende l'ascensore sulla griglia
    DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1
  End Sub

  ''' <summary>
  ''' Tries to load the CLR assembly from PercorsoAssemblyInterno with EXTERNAL ACCESS and logs the
  ''' outcome. Like every EseguiPasso method, it returns False on success and True on failure. If
  ''' called with SwStatoErrorePrecedente True, it only logs the step as not executed and returns
  ''' True.
  ''' </summary>
  Public Function EseguiPassoCaricaAssemblyConExternalAccess(ByVal NumeroPasso As Short,
                                                             ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    ' VB array bounds are upper limits, so this holds three slots (0 to 2). Only the first two are
    ' filled, and the third cell of the row is left empty.
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Caricamento_nuovo_assembly_EXTERNAL_ACCESS

    ' Value is set to the step position and then advanced by one, so after step n the bar shows n
    ' + 1. For example, step 7, the assembly load, leaves the bar at 8.
    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    ' This placeholder status is replaced by the success text or the error message once the call
    ' returns.
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    ' The new row becomes the last row, which the status-cell lookup below depends on.
    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    ' Captures the status cell of the row just added. It is handed to the load routine together
    ' with the grid, and it is rewritten below.
    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    ' Lets the form repaint the new row and the progress bar before the routine blocks the UI
    ' thread.
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then
      'crea assembly CLR con External Access
      MessaggioErrore = CaricaAssemblyConExternalAccessAsincronoPerCreazioneSenzaRiavvio(SwEsito,
                                                                                         IstanzaCorrente,
                                                                                         NomeDataBaseDaCreare,
                                                                                         PercorsoAssemblyInterno,
                                                                                         DataGridViewElencoComandi_internal,
                                                                                         MessaggioRiga)
      ' The routine reports success with SwEsito False. Any True counts as failure, and the
      ' returned string becomes the cell text.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        ' Errors are shown in red bold, built from the grid's own font family, size and unit so
        ' that only the weight and color change.
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        ' The error text is usually longer than the placeholder, so both columns are resized again
        ' to show it in full.
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      ' EseguiCreazione never reaches this branch for this method, because it calls the method
      ' only with False. Direct callers passing True get a gray, not-executed row.
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      ' Returns True unchanged, so the failure keeps propagating to the caller.
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Fallback load of the same assembly with SAFE permissions. EseguiCreazione calls it only after
  ''' the EXTERNAL ACCESS attempt has failed. The same row, progress and return pattern as the
  ''' EXTERNAL ACCESS method applies.
  ''' </summary>
  Public Function EseguiPassoCaricaAssemblyConSafe(ByVal NumeroPasso As Short,
                                                   ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Caricamento_nuovo_assembly_SAFE


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then
      'crea assembly CLR con SAFE
      MessaggioErrore = CaricaAssemblySafeAsincronoPerCreazioneSenzaRiavvio(SwEsito,
                                                                            IstanzaCorrente,
                                                                            NomeDataBaseDaCreare,
                                                                            PercorsoAssemblyInterno,
                                                                   DataGridViewElencoComandi_internal,
                                                                            MessaggioRiga)
      ' The SAFE load is reported as successful but incomplete. The appended text tells the DBA
      ' that EXTERNAL_ACCESS on the assembly must be set by hand.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente + ". " + My.Resources.Il_DBA_deve_impostare_la_proprietà_EXTERNAL_ACCESS_dell_assembly_LanleRixDatabase_manualmente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Creates one table of the catalog for VersioneCorrente and logs it under the table's
  ''' NomeOggetto. EseguiCreazione calls it for each qualifying code from 3 to 89 and stops that
  ''' loop on the first True returned.
  ''' </summary>
  Public Function EseguiPassoCreaTabella(ByVal NumeroPasso As Short,
                                         ByVal SwStatoErrorePrecedente As Boolean,
                                         ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase,
                                         ByVal VersioneCorrente As System.Version) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    ' The row description combines the resource text with the object name, so each table gets its
    ' own identifiable row.
    rigaPrincipale(0) = My.Resources.Creazione_tabella + " " + Oggetto.NomeOggetto


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then


      'crea tabella
      MessaggioErrore = CreaTabellaAsincrono(SwEsito,
                                             Oggetto,
                                             VersioneCorrente,
                                             IstanzaCorrente,
                                             NomeDataBaseDaCreare,
                                             DataGridViewElencoComandi_internal,
                                             MessaggioRiga)

      ' Unlike EseguiPassoCreaOggetto, this routine receives the grid and the status cell as well
      ' as the object and version. The final status is still set here after it returns.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Generic step for stored procedures, functions and views. The object and both versions go to
  ''' CreaOggetto, and EseguiCreazione always passes 0.0.0 as DaVersione. It returns True on
  ''' failure, which ends the loop that called it.
  ''' </summary>
  Public Function EseguiPassoCreaOggetto(ByVal NumeroPasso As Short,
                                         ByVal SwStatoErrorePrecedente As Boolean,
                                         ByRef Oggetto As LanleRix.StoredProcedures.SchemaOggettoDataBase,
                                         ByVal VersioneCorrente As System.Version,
                                         ByVal DaVersione As System.Version) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    ' The row description is built from the resource text and the object name, the same way as for
    ' tables.
    rigaPrincipale(0) = My.Resources.Creazione + " " + Oggetto.NomeOggetto


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then

      'crea oggetto
      MessaggioErrore = CreaOggetto(SwEsito,
                                    Oggetto,
                                    VersioneCorrente,
                                    DaVersione,
                                    IstanzaCorrente,
                                    NomeDataBaseDaCreare)
      ' CreaOggetto gets no grid or cell, so the row keeps its running placeholder until this
      ' point sets the result.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Sets the new database as trustworthy through AttivaTrustworthy, using only the instance and
  ''' the database name. Same row, progress and return pattern as the other steps.
  ''' </summary>
  Public Function EseguiPassoAttivaTrustworthy(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Attiva_database_trustworthy

    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then


      'attiva trustworthy per il database
      MessaggioErrore = AttivaTrustworthy(SwEsito, IstanzaCorrente, NomeDataBaseDaCreare)

      ' Success shows the plain done text. A failure makes EseguiCreazione skip roles, the
      ' assembly and all schema objects.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' First step of a local installation: asks ControlloCLREnabledDaLocale whether CLR is enabled on
  ''' IstanzaCorrente. A True result stops the whole run before any database is created. The drop
  ''' step that follows then finds nothing of this run to remove, but it still tries when the
  ''' database did not exist before.
  ''' </summary>
  Public Function EseguiPassoControlloCLREnabledDaLocale(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Controllo_CLR_Enabled

    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then

      'Controlla CLR Enabled
      MessaggioErrore = ControlloCLREnabledDaLocale(SwEsito, IstanzaCorrente)

      ' Success here only means the CLR check passed; no database exists yet at this point.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Remote counterpart of the local CLR check. Only the called routine differs: the description,
  ''' logging and return convention are the same.
  ''' </summary>
  Public Function EseguiPassoControlloCLREnabledDaRemoto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Controllo_CLR_Enabled

    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then

      'Controlla CLR Enabled
      MessaggioErrore = ControlloCLREnabledDaRemoto(SwEsito, IstanzaCorrente)

      ' A failure is logged in red like any other step, and all later steps in EseguiCreazione are
      ' skipped.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Reads the size of the server's model database into DimensioneDatabaseModel, which is passed
  ''' ByRef. EseguiCreazione calls it only for a database that does not exist yet, then adds 10
  ''' percent and passes the total to EseguiPassoCreaDataBase.
  ''' </summary>
  Public Function EseguiPassoLeggiDimensioneDatabaseModel(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef DimensioneDatabaseModel As Integer) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Lettura_della_dimensione_del_database_Model


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then

      ' On failure the size variable holds whatever the routine left in it. The caller does not
      ' use it then, because the creation step is skipped.
      MessaggioErrore = LeggiDimensioneDatabaseModel(SwEsito, DimensioneDatabaseModel, IstanzaCorrente)

      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Creates the database named NomeDataBaseDaCreare at PercorsoCreazioneDataBaseInterno. The size
  ''' passed in already includes the 10 percent added by EseguiCreazione. After this step succeeds,
  ''' any later failure makes EseguiPassoEliminaDataBase drop the database.
  ''' </summary>
  Public Function EseguiPassoCreaDataBase(ByVal NumeroPasso As Short, ByVal DimensioneInByte As Integer, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Creazione_database


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then

      ' Path, name, size and instance all come from constructor fields, except the size, which
      ' arrives as a parameter.
      MessaggioErrore = CreaDataBase(SwEsito,
                                     PercorsoCreazioneDataBaseInterno,
                                     NomeDataBaseDaCreare,
                                     DimensioneInByte,
                                     IstanzaCorrente)

      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Gives the new database the owner passed to the constructor. It is called only when the
  ''' database was created by this run.
  ''' </summary>
  Public Function EseguiPassoCambiaProprietarioDataBase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Assegnazione_proprietario


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then
      ' The owner name goes to the routine as given, without any check here. A rejected name shows
      ' up as the routine's error text in red.
      MessaggioErrore = CambiaProprietarioDataBase(SwEsito, NomeDataBaseDaCreare, NomeProprietarioDataBaseInterno, IstanzaCorrente)

      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Turns off full-text search on the target database. Unlike creation and owner change, it also
  ''' runs on a database that already existed.
  ''' </summary>
  Public Function EseguiPassoDisabilitaFullText(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Disabilita_ricerca_full_text


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then

      ' Needs only the database name and the instance. A failure here stops the run before
      ' trustworthy and roles are set.
      MessaggioErrore = DisabilitaFullText(SwEsito, NomeDataBaseDaCreare, IstanzaCorrente)

      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Runs CreazioneRuoliDelDataBase on the target database, logged under the default-protection
  ''' resource text.
  ''' </summary>
  Public Function EseguiPassoCreazioneRuoliDelDataBase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Impostazione_protezione_predefinita


    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    If SwStatoErrorePrecedente = False Then


      ' Runs on new and pre-existing databases alike, before the assembly and the schema objects.
      MessaggioErrore = CreazioneRuoliDelDataBase(SwEsito, NomeDataBaseDaCreare, IstanzaCorrente)

      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

  ''' <summary>
  ''' Cleanup after a failure, with the return value inverted compared with the other steps. The
  ''' database is dropped only when an error occurred and it did not exist before the run. In every
  ''' path reached from EseguiCreazione the result is True, so the run stays marked as failed.
  ''' </summary>
  Public Function EseguiPassoEliminaDataBase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByVal SwDatabaseGiàPresente As Boolean) As Boolean
    Dim rigaPrincipale(2) As String
    Dim SwEsito As Boolean
    Dim MessaggioRiga As DataGridViewCell
    Dim MessaggioErrore As String

    rigaPrincipale(0) = My.Resources.Eliminazione_database

    ' Here NumeroPasso is the position reached at the failure. Later steps keep advancing it, so
    ' it can already be near the total, and the + 1 may pass the bar's Maximum.
    If ProgressBarProgressoCreazioneInterno.Visible Then
      ProgressBarProgressoCreazioneInterno.Value = NumeroPasso
      Try
        ' ProgressBar throws when Value exceeds Maximum. The Try swallows that case only for this
        ' increment.
        ProgressBarProgressoCreazioneInterno.Value = ProgressBarProgressoCreazioneInterno.Value + 1
      Catch ex As Exception
        'evita il run-time error da parte della progress-bar
      End Try
    End If
    rigaPrincipale(1) = "... " + My.Resources.in_esecuzione

    DataGridViewElencoComandi_internal.Rows.Add(rigaPrincipale)
    DataGridViewElencoComandi_internal.AutoResizeColumn(0)
    DataGridViewElencoComandi_internal.AutoResizeColumn(1)

    MessaggioRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1).Cells(1)
    Application.DoEvents()

    ' A database that existed before the run is never dropped, whatever went wrong.
    If SwStatoErrorePrecedente = True And SwDatabaseGiàPresente = False Then

      'elimina database
      MessaggioErrore = DropDataBase(SwEsito, NomeDataBaseDaCreare, IstanzaCorrente)

      ' The routine reports success with SwEsito False, and that sets up the success row below.
      If SwEsito = False Then
        MessaggioRiga.Value = My.Resources.Eseguito_correttamente
        ' A successful drop is still reported as True so that EseguiCreazione shows the critical
        ' message. The database is gone, but the creation failed.
        SwEsito = True
      Else
        MessaggioRiga.Style.ForeColor = Color.Red
        MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                            DataGridViewElencoComandi_internal.Font.Size,
                                            FontStyle.Bold,
                                            DataGridViewElencoComandi_internal.Font.Unit)
        MessaggioRiga.Value = MessaggioErrore

        'forza il ridimensionamento della colonna
        DataGridViewElencoComandi_internal.AutoResizeColumn(0)
        DataGridViewElencoComandi_internal.AutoResizeColumn(1)
      End If
    Else
      ' Reached when the database pre-existed, or when there was no error. It logs the step as not
      ' executed.
      MessaggioRiga.Value = My.Resources.NON_ESEGUITO
      MessaggioRiga.Style.ForeColor = Color.Gray
      MessaggioRiga.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily,
                                          DataGridViewElencoComandi_internal.Font.Size,
                                          FontStyle.Bold,
                                          DataGridViewElencoComandi_internal.Font.Unit)
      ' Passes the incoming flag through. From EseguiCreazione that flag is always True.
      SwEsito = SwStatoErrorePrecedente
    End If

    Return SwEsito
  End Function

End Class
