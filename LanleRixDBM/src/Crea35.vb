Imports System.Data.SqlClient
Imports System.Drawing
Imports LanleRix.StoredProcedures
Imports System.Data.SqlTypes


''' <summary>
''' An instance is bound to one target database and to the caller's grid and progress bar. All step
''' methods read the fields below, and only the constructor assigns them.
''' </summary>
Public Class Crea35

    ''' <summary>
    ''' Chooses between the local and the remote CLR check for step 1 of EseguiCreazione.
    ''' </summary>
    Private SwInstallazioneRemota_internal As Boolean
    ''' <summary>
    ''' When True, EseguiCreazione still gives numbers to steps 2 to 4 (model size, creation, owner)
    ''' but does not run them, so the existing database is used as is. EseguiPassoEliminaDataBase
    ''' takes the same flag as a parameter instead of reading this field.
    ''' </summary>
    Private SwDataBaseGiàPresente_internal As Boolean
    Private NomeServer_internal As String = ""
    ''' <summary>
    ''' Target database name. It is passed to every database-level call and to every object
    ''' creation, and it appears in the final success message.
    ''' </summary>
    Private NomeDataBaseDaCreare_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    ''' <summary>
    ''' Folder handed to FunzioniDatabase.CreaDataBase. Only the creation step reads it.
    ''' </summary>
    Private PercorsoCreazioneDataBase_internal As String = ""
    ''' <summary>
    ''' Login handed to FunzioniDatabase.CambiaProprietarioDataBase by the owner step.
    ''' </summary>
    Private NomeProprietarioDataBase_internal As String = ""
    ''' <summary>
    ''' The caller's grid. Every step appends one row here: column 0 holds the step text and column
    ''' 1 the status cell, which is rewritten when the step ends.
    ''' </summary>
    Private DataGridViewElencoComandi_internal As DataGridView
    ''' <summary>
    ''' Forwarded to the two assembly-loading calls. If it is blank, EseguiCreazione also skips
    ''' every step and reports failure.
    ''' </summary>
    Private PercorsoAssembly_internal As String
    ''' <summary>
    ''' Written only while visible. Its Value is set to the current step number, so Maximum must be
    ''' at least the highest step number, otherwise ProgressBar throws ArgumentOutOfRangeException.
    ''' </summary>
    Private ProgressBarProgressoCreazione_internal As ProgressBar
    ''' <summary>
    ''' SQL instance handed to every FunzioniDatabase call made by the step methods.
    ''' </summary>
    Private IstanzaCorrente_internal As OggettoIstanzaSQL
    ''' <summary>
    ''' Catalog of database objects addressed by position. The loops in EseguiCreazione read
    ''' Oggetto(i) over the index ranges defined below.
    ''' </summary>
    Private OggettiDatabase_internal As OggettiDatabase35

    ' Indici utilizzati per scorrere le categorie
    Private PRIMO_ELEMENTO As Integer = 0
    ''' <summary>
    ''' The catalog is laid out as consecutive blocks: tables between 2 and 174, stored procedures
    ''' between 175 and 726, functions between 727 and 897, and views between 898 and 1022. The
    ''' loops run from PRIMA + 1 to ULTIMA - 1, so the bound indices themselves are never visited.
    ''' For tables that means indices 3 to 173, 171 entries.
    ''' </summary>
    Private SCRIPT_UPGRADE_INIZIALE As Integer = 1
    ''' <summary>
    ''' The function loop visits indices 728 to 896, 169 in all.
    ''' </summary>
    Private PRIMA_FUNCTION As Integer = 727
    ''' <summary>
    ''' The stored-procedure loop visits indices 176 to 725, 550 in all before the LX000 exclusion.
    ''' </summary>
    Private PRIMA_STORED_PROCEDURE As Integer = 175
    Private PRIMA_TABELLA As Integer = 2
    ''' <summary>
    ''' The view loop visits indices 899 to 1021, 123 in all.
    ''' </summary>
    Private PRIMA_VIEW As Integer = 898
    Private ULTIMA_FUNCTION As Integer = 897
    Private ULTIMA_STORED_PROCEDURE As Integer = 726
    Private ULTIMA_TABELLA As Integer = 174
    Private ULTIMA_VIEW As Integer = 1022
    Private SCRIPT_UPGRADE_FINALE As Integer = 1023
    Private ULTIMO_ELEMENTO As Integer = 1024
    ''' <summary>
    ''' Equals PRIMA_STORED_PROCEDURE + 1, so it is the first index the stored-procedure loop
    ''' reaches, and that loop skips it. This leaves 549 indices to consider.
    ''' </summary>
    Private LX000 As Integer = 176

    ''' <summary>
    ''' Only copies its arguments into fields and validates nothing, so a null PercorsoAssembly
    ''' fails only when EseguiCreazione calls Trim on it. The grid, progress bar, instance and
    ''' catalog are kept as references, so rows and progress written later appear in the caller's
    ''' own objects.
    ''' </summary>
    Sub New(ByVal SwInstallazioneRemota As Boolean, ByVal SwDataBaseGiàPresente As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal PercorsoAssembly As String, ByVal PercorsoCreazioneDataBase As String, ByVal NomeProprietarioDataBase As String, ByRef GrigliaDati As DataGridView, ByRef ProgressBarProgressoCreazione As System.Windows.Forms.ProgressBar, ByRef IstanzaSQL As OggettoIstanzaSQL, ByRef OggettiDatabase As OggettiDatabase35)

        SwInstallazioneRemota_internal = SwInstallazioneRemota
        SwDataBaseGiàPresente_internal = SwDataBaseGiàPresente
        NomeServer_internal = NomeServer
        NomeDataBaseDaCreare_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        DataGridViewElencoComandi_internal = GrigliaDati
        PercorsoAssembly_internal = PercorsoAssembly
        PercorsoCreazioneDataBase_internal = PercorsoCreazioneDataBase
        NomeProprietarioDataBase_internal = NomeProprietarioDataBase
        ProgressBarProgressoCreazione_internal = ProgressBarProgressoCreazione
        IstanzaCorrente_internal = IstanzaSQL
        OggettiDatabase_internal = OggettiDatabase
    End Sub

    ''' <summary>
    ''' With SwContaSolo True, returns the number of steps a real run would number. Otherwise
    ''' returns the last step number on success, or 0 on any failure, including a blank assembly
    ''' path. VersioneCorrente selects which stored procedures, functions and views qualify, and it
    ''' is the version used for every deletion check. Each step bumps NumeroPasso before SwContaSolo
    ''' is tested, so a count and a real run give the same number to the same step.
    ''' </summary>
    Function EseguiCreazione(ByVal SwContaSolo As Boolean, ByVal VersioneCorrente As System.Version) As Short

        ' Crea il Database ed esegue le operazioni inizali
        Dim NumeroPasso As Short = 0
        Dim NumeroElemento As Integer
        ' Error flag shared across all steps: False means no error so far. Once a step returns
        ' True, every later If Not SwEsito guard skips its work.
        Dim SwEsito As Boolean = False
        ' Filled ByRef by the model-size step. It stays 0 when the database already exists, and
        ' then the creation step that would read it is skipped as well.
        Dim DimensioneDatabaseModel As Integer = 0

        ' A blank assembly path skips the whole Else branch: no step runs and NumeroPasso stays 0.
        ' A count then returns 0, and a real run falls through to the error message below.
        If PercorsoAssembly_internal.Trim = "" Then
        Else

            ' Step 1 always gets a number; in count mode it is only numbered, not run.
            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo Then
                    ' The local and remote checks show the same row text and differ only in the
                    ' FunzioniDatabase routine they call.
                    If Not SwInstallazioneRemota_internal Then
                        ' Lavora in locale
                        SwEsito = EseguiPassoControlloCLREnabledDaLocale(NumeroPasso, SwEsito)
                    Else
                        ' Lavora in remoto
                        SwEsito = EseguiPassoControlloCLREnabledDaRemoto(NumeroPasso, SwEsito)
                    End If
                    ' Called only after the step has appended its row, so Rows.Count is at least 1
                    ' and the scroll index is never negative.
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                ' Steps 2 to 4 take their numbers even when SwDataBaseGiàPresente is True; they
                ' are then neither run nor shown. With an existing database the progress bar
                ' therefore jumps from 1 to 5.
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo And Not SwDataBaseGiàPresente_internal Then
                    ' Must come before step 3, which sizes the new database from the
                    ' DimensioneDatabaseModel value returned here.
                    SwEsito = EseguiPassoLeggiDimensioneDatabaseModel(NumeroPasso, SwEsito, DimensioneDatabaseModel)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo And Not SwDataBaseGiàPresente_internal Then
                    ' The size is the model size plus 10 percent, truncated by Int. For a model of
                    ' 3,145,728 this gives 3,145,728 + Int(314,572.8) = 3,460,300, passed as
                    ' DimensioneInByte.
                    SwEsito = EseguiPassoCreaDataBase(NumeroPasso, CType(DimensioneDatabaseModel + Int(DimensioneDatabaseModel * 10 / 100), Integer), SwEsito)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo And Not SwDataBaseGiàPresente_internal Then
                    ' The owner can be changed only once the database exists, so this step shares
                    ' the SwDataBaseGiàPresente guard with creation.
                    SwEsito = EseguiPassoCambiaProprietarioDataBase(NumeroPasso, SwEsito)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo Then
                    ' Steps 5 to 8 run for new and existing databases alike, so they are guarded
                    ' only by the error flag and count mode.
                    SwEsito = EseguiPassoDisabilitaFullText(NumeroPasso, SwEsito)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo Then
                    ' The trustworthy step runs before the roles and the assembly load; the order
                    ' is fixed by this sequence of guards.
                    SwEsito = EseguiPassoAttivaTrustworthy(NumeroPasso, SwEsito)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo Then
                    SwEsito = EseguiPassoCreazioneRuoliDelDataBase(NumeroPasso, SwEsito)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If

            If Not SwEsito Then
                NumeroPasso = NumeroPasso + 1
                If Not SwContaSolo Then
                    ' The assembly load is the last fixed step and comes before every object loop.
                    ' In a run where all goes well with a new database it is step 8.
                    SwEsito = EseguiPassoCaricaAssemblyConSafe(NumeroPasso, SwEsito)
                    VisualizzaUltimaRigaDataGridView()
                End If
            End If


            ' Crea le tabelle 
            ' -------------------------------------------------------------- ' 
            ''
            '' 06-08-2013
            '' Non sono più previste tabelle che non supportino la replica, quindi gli ultimi scripts vengono ignorati
            '' 11-05-2015
            '' Non sono più previste le tabelle e tutto il resto su un database separato a causa dei costi di Microsoft per ottenere una terza istanza separata
            '' e d'altra parte, con i tempi di oggi, non è possibile ragionevolmente pensare di avere database di dimensioni troppo grandi e nemmeno troppo traffico

            For NumeroElemento = PRIMA_TABELLA + 1 To ULTIMA_TABELLA - 1

                ' Tables are filtered on ModuloVariabiliGlobali.VersioneAssemblyPiùRecente, while
                ' the other three loops compare with VersioneCorrente. An entry gets a step number
                ' only if it passes this version check, the error guard and the not-deleted check.
                If OggettiDatabase_internal.Oggetto(NumeroElemento).VersioneDiCreazione <= ModuloVariabiliGlobali.VersioneAssemblyPiùRecente Then


                    If Not SwEsito Then
                        ' An object that SwOggettoEliminato reports as deleted for
                        ' VersioneCorrente gets no step number, so it is left out of the count
                        ' too.
                        If Not OggettiDatabase_internal.Oggetto(NumeroElemento).SwOggettoEliminato(VersioneCorrente) Then

                            NumeroPasso = NumeroPasso + 1
                            If Not SwContaSolo Then
                                ' Tables go through EseguiPassoCreaTabella and its table routine;
                                ' the other three kinds share EseguiPassoCreaOggetto.
                                SwEsito = EseguiPassoCreaTabella(NumeroPasso, SwEsito, OggettiDatabase_internal.Oggetto(NumeroElemento), VersioneCorrente)
                                VisualizzaUltimaRigaDataGridView()
                                ' Exit For leaves only this loop. The later loops still walk their
                                ' indices, but their If Not SwEsito guards stop any further step
                                ' or row.
                                If SwEsito Then

                                    ' Errore, esce
                                    Exit For

                                End If
                            End If
                        End If
                    End If
                End If

            Next NumeroElemento


            ' Crea le Stored Procedures  
            ' -------------------------------------------------------------- ' 

            For NumeroElemento = PRIMA_STORED_PROCEDURE + 1 To ULTIMA_STORED_PROCEDURE - 1

                ' Finora è stata creata solo una stored procedure su un database separato
                If NumeroElemento <> LX000 Then

                    ' Same filters as the table loop, but the version bound here is the caller's
                    ' VersioneCorrente.
                    If OggettiDatabase_internal.Oggetto(NumeroElemento).VersioneDiCreazione <= VersioneCorrente Then             ' NUOVA REPLICA DATI VERSIONE

                        If Not SwEsito Then
                            If Not OggettiDatabase_internal.Oggetto(NumeroElemento).SwOggettoEliminato(VersioneCorrente) Then

                                NumeroPasso = NumeroPasso + 1
                                If Not SwContaSolo Then
                                    ' Every stored procedure, function and view gets a DaVersione
                                    ' of 0.0.0 built on the spot, which EseguiPassoCreaOggetto
                                    ' forwards unchanged to FunzioniDatabase.CreaOggetto.
                                    SwEsito = EseguiPassoCreaOggetto(NumeroPasso, SwEsito, OggettiDatabase_internal.Oggetto(NumeroElemento), VersioneCorrente, New Version(0, 0, 0))
                                    VisualizzaUltimaRigaDataGridView()
                                    ' After an error here, the function and view loops below add
                                    ' no rows.
                                    If SwEsito Then

                                        ' Errore, esce
                                        Exit For

                                    End If
                                End If
                            End If
                        End If
                    End If                          ' NUOVA REPLICA DATI VERSIONE
                End If

            Next NumeroElemento


            ' Crea le Functions  
            ' -------------------------------------------------------------- ' 

            For NumeroElemento = PRIMA_FUNCTION + 1 To ULTIMA_FUNCTION - 1

                ' Functions follow the same rules as stored procedures, with no excluded index.
                If OggettiDatabase_internal.Oggetto(NumeroElemento).VersioneDiCreazione <= VersioneCorrente Then       ' NUOVA REPLICA DATI VERSIONE

                    If Not SwEsito Then
                        If Not OggettiDatabase_internal.Oggetto(NumeroElemento).SwOggettoEliminato(VersioneCorrente) Then

                            NumeroPasso = NumeroPasso + 1
                            If Not SwContaSolo Then
                                SwEsito = EseguiPassoCreaOggetto(NumeroPasso, SwEsito, OggettiDatabase_internal.Oggetto(NumeroElemento), VersioneCorrente, New Version(0, 0, 0))
                                VisualizzaUltimaRigaDataGridView()
                                If SwEsito Then

                                    ' Errore, esce
                                    Exit For

                                End If
                            End If
                        End If
                    End If
                End If                                  ' NUOVA REPLICA DATI VERSIONE

            Next NumeroElemento


            ' Crea le Views  
            ' -------------------------------------------------------------- ' 

            For NumeroElemento = PRIMA_VIEW + 1 To ULTIMA_VIEW - 1

                ' Views come last among the object kinds, with the same version, error and
                ' deletion filters.
                If OggettiDatabase_internal.Oggetto(NumeroElemento).VersioneDiCreazione <= VersioneCorrente Then        ' NUOVA REPLICA DATI VERSIONE

                    If Not SwEsito Then
                        If Not OggettiDatabase_internal.Oggetto(NumeroElemento).SwOggettoEliminato(VersioneCorrente) Then

                            NumeroPasso = NumeroPasso + 1
                            If Not SwContaSolo Then
                                SwEsito = EseguiPassoCreaOggetto(NumeroPasso, SwEsito, OggettiDatabase_internal.Oggetto(NumeroElemento), VersioneCorrente, New Version(0, 0, 0))
                                VisualizzaUltimaRigaDataGridView()
                                ' An error here ends the sequence, and control moves straight to
                                ' the summary below.
                                If SwEsito Then

                                    ' Errore, esce
                                    Exit For

                                End If
                            End If
                        End If
                    End If
                End If

            Next NumeroElemento


        End If

        ' Count mode returns before any column, message-box or grid work. SwEsito is still False
        ' here because no step ran.
        If SwContaSolo Then Return NumeroPasso


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, 100, False)


        ' Failure covers two cases: a step reported an error, or the assembly path was blank so
        ' nothing ran, in which case SwEsito is still False.
        If SwEsito Or PercorsoAssembly_internal.Trim = "" Then
            ' Eseguita con errore
            MsgBox(My.Resources.Errori_riscontrati_durante_la_creazione_del_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' As in Crea30, a failed run returns 0, which FormCreazione reads as "not created".
            NumeroPasso = 0
        Else
            ' Eseguita correttamente
            MsgBox(My.Resources.Il_database & " " & NomeDataBaseDaCreare_internal & " " & My.Resources.è_stato_creato_con_successo, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If

        ' In a real run that ends without errors this is the number of the last step.
        Return NumeroPasso

    End Function

    ''' <summary>
    ''' Makes the newest row the first one displayed. Callers must have added at least one row,
    ''' otherwise the index would be -1.
    ''' </summary>
    Private Sub VisualizzaUltimaRigaDataGridView()

        ' Assicura che l'ultima riga aggiunta sia visibile
        DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1

    End Sub

    ''' <summary>
    ''' Same step pattern as EseguiPassoCaricaAssemblyConSafe, but it calls the EXTERNAL_ACCESS
    ''' loader; returns True on error. With SwStatoErrorePrecedente True it does no database work,
    ''' marks the row as not executed and passes the True state on.
    ''' </summary>
    Function EseguiPassoCaricaAssemblyConExternalAccess(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Carica un assembly 
        Dim SwEsito As Boolean
        ' Riga(2) declares three slots, 0 to 2, and only the first two are filled. The grid
        ' therefore receives the step text in column 0, the running status in column 1 and Nothing
        ' for any third column.
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Caricamento_nuovo_assembly_EXTERNAL_ACCESS
        ' Value is set before the row appears, and it must lie between the bar's Minimum and
        ' Maximum.
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ' Rows.Add appends at the end, so the last index is the row just added. Its cell 1 is the
        ' one later overwritten with the outcome.
        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        ' Lets the form repaint the running row and the progress bar before the database call
        ' starts.
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Besides the instance, database name and assembly path, the loader receives the grid
            ' and the status cell. SwEsito is read after the call as its error flag, and Messaggio
            ' holds the text shown on failure.
            Messaggio = FunzioniDatabase.CaricaAssemblyConExternalAccessAsincronoPerCreazioneSenzaRiavvio(SwEsito, IstanzaCorrente_internal, NomeDataBaseDaCreare_internal, _
                                                                                PercorsoAssembly_internal, DataGridViewElencoComandi_internal, CellaMessaggio)

            If Not SwEsito Then


                ' On success, whatever text the cell holds is replaced by the success resource.
                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                ' A new bold Font is built from the grid's family, size and unit for each error
                ' cell, so the cell differs from the others only in weight and colour.
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        ' True means this step, or one before it, failed.
        Return SwEsito

    End Function

    ''' <summary>
    ''' Loads the assembly through
    ''' FunzioniDatabase.CaricaAssemblySafeAsincronoPerCreazioneSenzaRiavvio. EseguiCreazione calls
    ''' it only while SwEsito is False, so from there the grey not-executed branch does not arise.
    ''' </summary>
    Function EseguiPassoCaricaAssemblyConSafe(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Carica un assembly 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Caricamento_nuovo_assembly_SAFE
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Same argument list as the EXTERNAL_ACCESS loader; only the routine called differs.
            Messaggio = FunzioniDatabase.CaricaAssemblySafeAsincronoPerCreazioneSenzaRiavvio(SwEsito, IstanzaCorrente_internal, NomeDataBaseDaCreare_internal, _
                                                                                PercorsoAssembly_internal, DataGridViewElencoComandi_internal, CellaMessaggio)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                ' The loader's message goes into the cell as it is, so the user sees the text the
                ' routine returned.
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Creates one table from its catalog entry. The row text appends Oggetto.NomeOggetto to the
    ''' resource label, so each table gets its own row. Oggetto is passed ByRef but is not assigned
    ''' here, only forwarded.
    ''' </summary>
    Function EseguiPassoCreaTabella(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As System.Version) As Boolean

        ' Crea la tabella 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Creazione_tabella & " " & Oggetto.NomeOggetto
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Unlike FunzioniDatabase.CreaOggetto, this routine also receives the grid and the
            ' status cell, along with the entry and VersioneCorrente.
            Messaggio = FunzioniDatabase.CreaTabellaAsincrono(SwEsito, Oggetto, VersioneCorrente, IstanzaCorrente_internal, NomeDataBaseDaCreare_internal, DataGridViewElencoComandi_internal, CellaMessaggio)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        ' EseguiCreazione ends the table loop as soon as this returns True.
        Return SwEsito

    End Function

    ''' <summary>
    ''' Creates a stored procedure, function or view. DaVersione and VersioneCorrente are both
    ''' forwarded to FunzioniDatabase.CreaOggetto, which receives neither the grid nor the cell, so
    ''' the row shows only the running text until the final status is written.
    ''' </summary>
    Function EseguiPassoCreaOggetto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef Oggetto As SchemaOggettoDataBase, ByVal VersioneCorrente As Version, ByVal DaVersione As Version) As Boolean

        ' Crea un oggetto del database 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Creazione & " " & Oggetto.NomeOggetto
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)

        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then

            ' Only the instance and the database name go with the entry and the two versions. The
            ' error flag comes back through SwEsito and the failure text through Messaggio.
            Messaggio = FunzioniDatabase.CreaOggetto(SwEsito, Oggetto, VersioneCorrente, DaVersione, IstanzaCorrente_internal, NomeDataBaseDaCreare_internal)


            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        ' Callers in EseguiCreazione exit their loop when this is True.
        Return SwEsito

    End Function

    ''' <summary>
    ''' Sets the trustworthy property of NomeDataBaseDaCreare_internal. In EseguiCreazione it runs
    ''' for new and existing databases alike.
    ''' </summary>
    Function EseguiPassoAttivaTrustworthy(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Attiva la proprieà trustworthy del database 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Attiva_database_trustworthy
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Takes only the instance and the database name, and returns the error text through
            ' Messaggio.
            Messaggio = FunzioniDatabase.AttivaTrustworthy(SwEsito, IstanzaCorrente_internal, NomeDataBaseDaCreare_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Checks that CLR is enabled on the instance, working from the local machine. This is step 1
    ''' when SwInstallazioneRemota is False, and only the instance is passed, not the database name.
    ''' </summary>
    Function EseguiPassoControlloCLREnabledDaLocale(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Controlla che sia attivo il Common Language Runtime
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Controllo_CLR_Enabled
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Runs before the database exists, so it cannot depend on the target database.
            Messaggio = FunzioniDatabase.ControlloCLREnabledDaLocale(SwEsito, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Remote twin of EseguiPassoControlloCLREnabledDaLocale with the same row text.
    ''' EseguiCreazione uses it as step 1 when SwInstallazioneRemota is True.
    ''' </summary>
    Function EseguiPassoControlloCLREnabledDaRemoto(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Controlla che sia attivo il Common Language Runtime
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Controllo_CLR_Enabled
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Only the routine differs from the local check; the flag and the message are handled
            ' the same way.
            Messaggio = FunzioniDatabase.ControlloCLREnabledDaRemoto(SwEsito, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Reads the model database size into the ByRef DimensioneDatabaseModel. If the read fails, the
    ''' returned True stops the creation step that would use the value.
    ''' </summary>
    Function EseguiPassoLeggiDimensioneDatabaseModel(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByRef DimensioneDatabaseModel As Integer) As Boolean

        ' legge la dimensione del database Model
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Lettura_della_dimensione_del_database_Model
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' The size comes back through the ByRef argument, which is passed on directly to the
            ' routine.
            Messaggio = FunzioniDatabase.LeggiDimensioneDatabaseModel(SwEsito, DimensioneDatabaseModel, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' DimensioneInByte comes from EseguiCreazione as the model size plus 10 percent. The database
    ''' is created under PercorsoCreazioneDataBase_internal.
    ''' </summary>
    Function EseguiPassoCreaDataBase(ByVal NumeroPasso As Short, ByVal DimensioneInByte As Integer, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Crea il database 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String

        ' Crea la riga
        Riga(0) = My.Resources.Creazione_database
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' The folder, name, size and instance are the only inputs; the step has no other
            ' effect on the grid beyond its own row.
            Messaggio = FunzioniDatabase.CreaDataBase(SwEsito, PercorsoCreazioneDataBase_internal, NomeDataBaseDaCreare_internal, DimensioneInByte, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Makes NomeProprietarioDataBase_internal the owner. EseguiCreazione calls it only for a
    ''' database it has just created.
    ''' </summary>
    Function EseguiPassoCambiaProprietarioDataBase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Assegna il proprietario del database 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Assegnazione_proprietario
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Receives the database name before the owner name, unlike most calls here, which put
            ' the instance last.
            Messaggio = FunzioniDatabase.CambiaProprietarioDataBase(SwEsito, NomeDataBaseDaCreare_internal, NomeProprietarioDataBase_internal, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Turns off full-text search for the target database, whether it was just created or already
    ''' existed.
    ''' </summary>
    Function EseguiPassoDisabilitaFullText(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Disabilita la ricerca full text
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Disabilita_ricerca_full_text
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Passes only the database name and the instance.
            Messaggio = FunzioniDatabase.DisabilitaFullText(SwEsito, NomeDataBaseDaCreare_internal, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' The row shows the default-protection resource label while the routine creates the database
    ''' roles.
    ''' </summary>
    Function EseguiPassoCreazioneRuoliDelDataBase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean) As Boolean

        ' Crea i ruoli del database 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Impostazione_protezione_predefinita
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If Not SwStatoErrorePrecedente Then


            ' Runs after the trustworthy step and before the assembly load in EseguiCreazione.
            Messaggio = FunzioniDatabase.CreazioneRuoliDelDataBase(SwEsito, NomeDataBaseDaCreare_internal, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        Return SwEsito

    End Function

    ''' <summary>
    ''' Reverses the usual guard: it drops the database only when an earlier step failed and the
    ''' database was not there beforehand, so it never calls DropDataBase when SwDatabaseGiàPresente
    ''' is True. A successful drop still returns True so the earlier failure stays visible, and a
    ''' failed drop returns the routine's own True. In every other case it returns
    ''' SwStatoErrorePrecedente unchanged.
    ''' </summary>
    Function EseguiPassoEliminaDataBase(ByVal NumeroPasso As Short, ByVal SwStatoErrorePrecedente As Boolean, ByVal SwDatabaseGiàPresente As Boolean) As Boolean

        ' Elimina il database 
        Dim SwEsito As Boolean
        Dim Riga(2) As String, ColonnaRiga As DataGridViewRow, CellaMessaggio As DataGridViewCell
        Dim Messaggio As String


        ' Crea la riga
        Riga(0) = My.Resources.Eliminazione_database
        If ProgressBarProgressoCreazione_internal.Visible Then ProgressBarProgressoCreazione_internal.Value = NumeroPasso
        Riga(1) = "... " & My.Resources.in_esecuzione
        DataGridViewElencoComandi_internal.Rows.Add(Riga)

        ColonnaRiga = DataGridViewElencoComandi_internal.Rows(DataGridViewElencoComandi_internal.Rows.Count - 1)
        CellaMessaggio = ColonnaRiga.Cells(1)
        System.Windows.Forms.Application.DoEvents()


        ' => Esegue le operazioni relative a questo passo <= '                                 <======<===
        ' ----------------------------------------------------------------------------------- '  <======<===
        If SwStatoErrorePrecedente And Not SwDatabaseGiàPresente Then


            ' The routine's error flag arrives in SwEsito; on success it is overwritten just
            ' below.
            Messaggio = FunzioniDatabase.DropDataBase(SwEsito, NomeDataBaseDaCreare_internal, IstanzaCorrente_internal)

            If Not SwEsito Then


                CellaMessaggio.Value = My.Resources.Eseguito_correttamente

                ' The drop worked, but the run as a whole failed, so the error state must still be
                ' passed on.
                SwEsito = True

            Else

                ' Mostra il messaggio di errore
                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)
                ' A failed drop leaves SwEsito True from the routine, so the result is True on
                ' both branches.
                CellaMessaggio.Value = Messaggio

            End If

        Else

            ' Operazione non eseguita
            CellaMessaggio.Value = My.Resources.NON_ESEGUITO
            CellaMessaggio.Style.ForeColor = Color.Gray
            CellaMessaggio.Style.Font = New Font(DataGridViewElencoComandi_internal.Font.FontFamily, DataGridViewElencoComandi_internal.Font.Size, FontStyle.Bold, DataGridViewElencoComandi_internal.Font.Unit)

            ' Ripristina la condizione precedente
            SwEsito = SwStatoErrorePrecedente

        End If


        ' Risistema le colonne del datagridview 
        FunzioniDatabase.RisistemaColonne(DataGridViewElencoComandi_internal, ColonnaRiga.Index, False)


        ' True whenever SwStatoErrorePrecedente was True, whatever the drop did.
        Return SwEsito

    End Function

End Class
