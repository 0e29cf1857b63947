' Modal picker that lets the user choose a support-group path (first-level type, second-level
' type, group) and record it as authorized for a problem type at level 1, 2 or 3.
' ShowDialogConDati stores the caller's SIDs and fills the first combo from SQL Server with the
' loader for the problem's level, and only after a successful load does it show the dialog. Each
' combo's SelectedIndexChanged handler runs the next loader, so one choice cascades down to the
' groups combo. ButtonOK_Click sends the selected group item's SIDs to the matching SP procedure,
' and ShowDialogConDati returns whether that call succeeded.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

''' <summary>
''' Each combo item's Tag holds an OggettoGruppoSupporto carrying the SIDs of every level above it.
''' Later steps read the whole path from the selected item, not from the other combos. Every loader
''' fills its combo in the same order: a placeholder at index 0, then, when it queries, the
''' organization's GUID_SISTEMA row labelled as default, then the remaining rows sorted by
''' description. Across this form the constructor receives three SIDs, then three descriptions, then
''' three notes, for first-level type, second-level type and group.
''' </summary>
Public Class FormAggiungiGruppoSupportoAutorizzatoAssegnazioneSelezione
    ''' <summary>
    ''' Set by the first InizializzaControllo call. Later calls leave server, database, timeout and
    ''' the SP and Icone instances unchanged.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Server and database given to SP.StringaConnessione each time a loader builds a new
    ''' connection. The loaders never reuse a connection between calls.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Copied from ShowDialogConDati at initialization; the SP instance is constructed with the
    ''' same timeout value.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16 = 30
    ''' <summary>
    ''' Organization filter used in every query's where clause. It is also the first argument of the
    ''' authorization function and of the SP procedures.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' SIDTipoProblema1 to 3 hold the problem type path. Which of levels 2 and 3 are GUID_NULLO
    ''' picks the level everywhere in the form: SIDTipoProblema2 null means level 1 whatever level 3
    ''' holds, otherwise SIDTipoProblema3 null means level 2, otherwise level 3. Example: (P1,
    ''' GUID_NULLO, P3) is treated as level 1.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' First-level type to preselect. GUID_NULLO selects the placeholder at index 0. A SID that is
    ''' not listed, including one the authorization function refused, also ends at index 0.
    ''' </summary>
    Private SIDTipoGruppoSupporto1Selezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Second-level type to preselect. It is read again each time the second combo is rebuilt after
    ''' a first-level change, so it applies under every first-level choice, not only the first one.
    ''' </summary>
    Private SIDTipoGruppoSupporto2Selezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Result of the dialog. ShowDialogConDati resets it to False, and only a successful SP call in
    ''' ButtonOK_Click sets it to True.
    ''' </summary>
    Private SwGruppoAggiunto_internal As Boolean = False
    ''' <summary>
    ''' Kept as a field because every second-level loader sets ImageComboTipiGruppoSupporto2.Enabled
    ''' to Not this flag on success. A locked combo therefore stays disabled through every reload
    ''' caused by first-level changes.
    ''' </summary>
    Private SwTipoGruppoSupporto2Bloccato_internal As Boolean = False
    ''' <summary>
    ''' Supplies ImageListDinamica and the image indexes for the icons of the three kinds of combo
    ''' item.
    ''' </summary>
    Private Icone_internal As Icone
    ''' <summary>
    ''' Supplies the connection string and the three procedures that record the authorization. After
    ''' each call the outcome is read back from its ErroreProcedura and DescrizioneErrore.
    ''' </summary>
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' Builds only the designer controls. No data is loaded and no connection settings exist until
    ''' ShowDialogConDati runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' One-time setup guarded by SwControlloInizializzato_internal. A second call with a different
    ''' server or database is ignored, so an instance stays bound to its first connection settings.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The SP and Icone instances are created only here. Every loader and ButtonOK_Click
            ' dereference them, so this must run before any of them.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone()
        End If
    End Sub

    ''' <summary>
    ''' Entry point for callers. It returns True only when the user confirmed and the SP call
    ''' succeeded. It returns False when the first combo fails to load, in which case the dialog is
    ''' never shown, or when the dialog is closed in any other way. Caller locks on the two type
    ''' combos are applied before loading, so the user cannot change a level fixed by the caller.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDTipoGruppoSupporto1Selezionato As Guid, ByVal SwTipoGruppoSupporto1Bloccato As Boolean, ByVal SIDTipoGruppoSupporto2Selezionato As Guid, ByVal SwTipoGruppoSupporto2Bloccato As Boolean) As Boolean

        ' Must come before every loader, because they read NomeServer_internal,
        ' NomeDatabase_internal, LogiXSP_internal and Icone_internal.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)


        ' Imposta le variabili di classe con i parametri ricevuti
        SwGruppoAggiunto_internal = False
        ' Stored before loading because the loaders, the authorization queries and ButtonOK_Click
        ' read these fields, not the parameters.
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1Selezionato
        ' No loader sets the first combo back to enabled; its loaders only disable it on failure.
        ' Disabling it once here is therefore enough to keep the caller's first-level choice.
        If SwTipoGruppoSupporto1Bloccato = True Then
            ImageComboTipiGruppoSupporto1.Enabled = False
        End If
        ' Saved before loading, because the second-level loader runs during the first combo's
        ' selection and needs it for the preselection.
        SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2Selezionato
        SwTipoGruppoSupporto2Bloccato_internal = SwTipoGruppoSupporto2Bloccato
        ' On its own this disable would be undone: the second-level loader resets Enabled from
        ' SwTipoGruppoSupporto2Bloccato_internal, stored just above. The stored flag is what keeps
        ' the lock.
        If SwTipoGruppoSupporto2Bloccato = True Then
            ImageComboTipiGruppoSupporto2.Enabled = False
        End If

        ' Solo controllo passati in ingresso
        ' Carica il form
        If SIDTipoProblema2 = GUID_NULLO Then
            ' Tipologia di problema a livello 1
            If CaricaTipiGruppoSupporto1PerTipoProblema1() = True Then
                ' Level 1: SIDTipoProblema2 is GUID_NULLO. The first combo lists every first-level
                ' type of the organization with no authorization filter. The dialog opens only if
                ' that load succeeded.
                Me.ShowDialog()
            End If
        ElseIf SIDTipoProblema3 = GUID_NULLO Then
            ' Tipologia di problema a livello 2
            If CaricaTipiGruppoSupporto1PerTipoProblema2() = True Then
                ' Level 2: SIDTipoProblema2 is set and SIDTipoProblema3 is GUID_NULLO. The first
                ' combo keeps only rows the authorization function accepts when given the level-1
                ' problem SID.
                Me.ShowDialog()
            End If
        Else
            ' Tipologia di problema a livello 3
            If CaricaTipiGruppoSupporto1PerTipoProblema3() = True Then
                ' Level 3: both lower problem SIDs are set. The first combo is filtered with the
                ' level-1 and level-2 problem SIDs passed to the authorization function.
                Me.ShowDialog()
            End If
        End If

        ' Read after ShowDialog returns, so it shows what ButtonOK_Click did while the dialog was
        ' open. A failed load skips ShowDialog and leaves the False set above.
        Return SwGruppoAggiunto_internal
    End Function


    ''' <summary>
    ''' Runs when ShowDialog first displays the form. By then ShowDialogConDati has already filled
    ''' the combos, so this handler only sets texts, label backgrounds and tab order.
    ''' </summary>
    Private Sub FormAggiungiGruppoSupportoAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Called before the tab order is set so that every caption comes from the resources,
        ' whatever the designer holds.
        GlobalizzaControlli()
        ' Transparent backgrounds let the three caption labels show the form's background behind
        ' them.
        LabelDescrizioneTipoGruppoSupporto1.BackColor = Color.Transparent
        LabelDescrizioneTipoGruppoSupporto2.BackColor = Color.Transparent
        LabelDescrizioneGruppoSupporto.BackColor = Color.Transparent

        ' Tab order is assigned from a running counter, in order: combo1 0, notes1 1, combo2 2,
        ' notes2 3, groups combo 4, group notes 5, OK 6, Annulla 7. To insert a control, put its
        ' assignment at the right point in this sequence and the later ones shift up by one.
        Dim TabIndex As Integer = 0
        ImageComboTipiGruppoSupporto1.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoGruppoSupporto1.TabIndex = TabIndex
        TabIndex += 1
        ImageComboTipiGruppoSupporto2.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoGruppoSupporto2.TabIndex = TabIndex
        TabIndex += 1
        ImageComboGruppiSupporto.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteGruppoSupporto.TabIndex = TabIndex
        TabIndex += 1
        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Public, and reads every caption from My.Resources, so calling it again picks up the strings
    ''' for the current UI culture. The Load handler calls it once.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Selezionare_un_elemento
        LabelDescrizioneTipoGruppoSupporto1.Text = My.Resources.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello
        LabelDescrizioneTipoGruppoSupporto2.Text = My.Resources.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello
        LabelDescrizioneGruppoSupporto.Text = My.Resources.Resources.Gruppo_supporto
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Level-1 loader for the first combo. Every first-level type of the organization is listed
    ''' with no authorization check. Items are appended to whatever the combo already holds. It
    ''' returns False after showing the error, disabling all three combos and emptying the notes;
    ''' ShowDialogConDati then skips the dialog.
    ''' </summary>
    Private Function CaricaTipiGruppoSupporto1PerTipoProblema1() As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        ' IndiceSelezionato stays -1 until an item matches
        ' SIDTipoGruppoSupporto1Selezionato_internal. RecordCount holds the combo index of the
        ' last item added, with the placeholder as 0.
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Imposta la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Apre la connessione
        Try
            ' A failed Open or a failed query shows its message below, and in either case the
            ' caller skips ShowDialog.
            Connessione.Open()
        Catch ex As Exception
            ' Only the flag and the message are kept here. The message box and the disabling of
            ' controls happen once, in the closing block, for any failure in this method.
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' Continua con il caricamento solo se non c'è stato nessun errore
        If SwErrore = False Then
            ' Placeholder at index 0 with GUID_NULLO in all three SIDs. Selecting it makes the
            ' second-level and groups loaders take their GUID_NULLO branch, so only placeholders
            ' appear below it. Its resource text fills both the description and the note shown in
            ' TextBoxNoteTipoGruppoSupporto1.
            Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        My.Resources.Resources.TUTTI_I_GRUPPI_DI_SUPPORTO,
                                                                        "",
                                                                        "",
                                                                        My.Resources.Resources.TUTTI_I_GRUPPI_DI_SUPPORTO,
                                                                        "",
                                                                        "")

            ' The item shows the object's DescrizioneTipoGruppoSupporto1 with the first-level
            ' icon. The Tag keeps the object itself, which the SelectedIndexChanged handler reads
            ' back.
            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
            ImageControlItem.Tag = NuovoOggettoGruppoSupporto

            ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
            ' The placeholder is index 0. Each later add increments RecordCount before the
            ' preselection test, so at the test RecordCount equals the new item's index.
            RecordCount = 0
            If SIDTipoGruppoSupporto1Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

            ' Qui aggiunge gli elementi rimanenti
            Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1"
            ' First query: only the organization's GUID_SISTEMA row. This places the default type
            ' right after the placeholder, whatever its description sorts as.
            Istruzione += "  from TipiGruppoSupporto1"
            Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Istruzione += "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

            ' The command uses the connection opened above. That connection stays open through
            ' both queries and is closed once at the end.
            Comando = New SqlCommand(Istruzione, Connessione)

            Try
                ' A failure here sets the flag, so the second query is skipped. The connection is
                ' still closed below, because that close is outside the query checks.
                RecordSet = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                SwErrore = True
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                With RecordSet
                    ' With no GUID_SISTEMA row, only the placeholder is in the combo at this point
                    ' and the sorted rows start at index 1.
                    If .HasRows = True Then
                        ' Carica solo un elemento
                        .Read()
                        Dim Posizione As Integer = 0

                        ' Columns are read by position in the order of the select list: 0 SID, 1
                        ' description, 2 notes. Changing the select list means changing these
                        ' positions too.
                        SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                        Posizione += 1
                        ' Trimmed, then suffixed with the Predefinito resource in parentheses.
                        ' Example: a stored ' Base ' becomes 'Base (' followed by the Predefinito
                        ' text and ')'.
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                        Posizione += 1
                        NoteTipoGruppoSupporto1 = Trim(.GetString(Posizione))

                        ' The default entry carries GUID_SISTEMA in all three SID fields, not only
                        ' the first. The second-level loader then queries with GUID_SISTEMA as the
                        ' first-level SID.
                        Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA,
                                                                               GUID_SISTEMA,
                                                                               GUID_SISTEMA,
                                                                               DescrizioneTipoGruppoSupporto1,
                                                                               "",
                                                                               "",
                                                                               NoteTipoGruppoSupporto1,
                                                                               "",
                                                                               "")

                        ImageControlItem = New ImageControls.ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                        ImageControlItem.Tag = OggettoGruppoSupporto

                        ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
                        RecordCount = RecordCount + 1
                        ' Example: with the placeholder at 0 and this row at 1, a saved selection
                        ' of GUID_SISTEMA makes IndiceSelezionato 1.
                        If SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1 Then IndiceSelezionato = RecordCount
                    End If
                    ' This reader must be closed before the next ExecuteReader on the same
                    ' connection. Without MARS, SqlClient allows only one open reader per
                    ' connection, and the second command would fail.
                    .Close()
                End With

                ' Continua con gli altri record
                ' Tutti i record eccetto USER_XXX
                Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1"
                Istruzione += "  from TipiGruppoSupporto1"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Second query: every other first-level type of the organization, sorted by
                ' description. GUID_SISTEMA is excluded so the default row is not listed twice.
                Istruzione += "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzione += "  order by DescrizioneTipoGruppoSupporto1"

                Comando = New SqlCommand(Istruzione, Connessione)

                ' Carica la tabella
                Try
                    ' A failure of this query is reported the same way as the first one, but the
                    ' placeholder and the default row are already in the combo.
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            ' Each row read becomes one combo item. An empty result leaves just
                            ' the placeholder and the default row.
                            Do While .Read()
                                Dim Posizione As Integer = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                                Posizione += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                                Posizione += 1
                                NoteTipoGruppoSupporto1 = Trim(.GetString(Posizione))

                                ' Regular rows carry their own first-level SID and GUID_NULLO for
                                ' the two lower levels. The second-level loader fills those in
                                ' later.
                                Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                       GUID_NULLO,
                                                                                       GUID_NULLO,
                                                                                       DescrizioneTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "",
                                                                                       NoteTipoGruppoSupporto1,
                                                                                       "",
                                                                                       "")

                                ImageControlItem = New ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                ImageControlItem.Tag = OggettoGruppoSupporto

                                ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
                                RecordCount = RecordCount + 1
                                ' Example: placeholder 0, default row 1, then sorted rows 2, 3 and
                                ' 4. If the saved SID is the third sorted row, RecordCount is 4
                                ' when that row is added, so IndiceSelezionato becomes 4. Without
                                ' a default row the same item would be index 3.
                                If SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1 Then IndiceSelezionato = RecordCount
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If

            ' Reached whenever Open succeeded, even when a query failed, because this close sits
            ' outside both query checks.
            Connessione.Close()
        End If  ' If SwErrore = False Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            ' On failure all three combos are disabled and the note boxes emptied, so a partly
            ' filled form cannot be used to pick a group.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            ' A saved SID that was not found leaves -1, which falls back to the placeholder at 0.
            ' Setting the selection here is what
            ' ImageComboTipiGruppoSupporto1_SelectedIndexChanged reacts to when it loads the
            ' second combo.
            If IndiceSelezionato <> -1 Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Reloads the second-level combo for a level-1 problem type after the first-level choice
    ''' changes, and clears the group combo. On failure it returns False with the lower combos and
    ''' OK disabled, and its message is shown.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema1(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        ' Same locals as the first-combo loader. Here RecordCount indexes
        ' ImageComboTipiGruppoSupporto2, with its placeholder as 0.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Pulisce le combo
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ' Both lower combos are emptied, so items from a previously chosen first-level type never
        ' remain. The groups combo is refilled only when the second combo's selection changes.
        ImageComboGruppiSupporto.Items.Clear()

        ' Carica gruppi di supporto di secondo livello

        ' Carica le tipologie di gruppi di supporto di secondo livello
        ' Se SIDTipoGruppoSupporto1 = GUID_NULLO carica automaticamente un gruppo di supporto P_LIVELLO_1
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            ' A GUID_NULLO first-level SID comes from the first combo's placeholder. This branch
            ' runs no query and opens no connection, and lists only one placeholder.
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' Memorizza l'oggetto
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   GUID_NULLO,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "")

            ' The second-level icon and text are used. The text comes from the placeholder's
            ' DescrizioneTipoGruppoSupporto2, which is the
            ' TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO resource.
            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
            RecordCount = 0
            ' With only one item in the combo, both outcomes of this check end with SelectedIndex
            ' 0.
            If SIDTipoGruppoSupporto2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If
        Else

            ' This placeholder keeps the chosen first-level SID, with GUID_NULLO for the second
            ' level and the group. If it is kept, ButtonOK_Click sends that SID with GUID_NULLO
            ' below it.
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   GUID_NULLO,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
            ImageControlItem.Tag = OggettoGruppoSupporto

            ' Added before the connection is built, so the placeholder stays in the combo even if
            ' Open fails. The combo is then disabled by the closing block.
            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
            RecordCount = 0
            If SIDTipoGruppoSupporto1Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

            ' Imposta la connessione
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Apre la connessione
            Try
                ' On failure the message is shown and the lower controls and OK are disabled in
                ' the closing step.
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                ' Qui aggiunge il record USER_ corrispondente all'elemento SIDTipoGruppoSupporto1
                Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2"
                ' First query: the GUID_SISTEMA second-level type under the given first-level
                ' type, filtered by organization.
                Istruzione += "  from TipiGruppoSupporto2"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Istruzione += "    and SIDTipoGrupposupporto2 = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlCommand(Istruzione, Connessione)

                Try
                    ' A failure here skips the second query; the connection is still closed
                    ' further down.
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua con il caricamento solo se non c'è stato nessun errore
                If SwErrore = False Then
                    ' With no default row, the sorted second-level types start at index 1.
                    With RecordSet
                        If .HasRows = True Then
                            ' Carica solo un elemento
                            .Read()
                            Dim Posizione As Integer = 0

                            ' Read by position, as in the select list: SID, description, notes.
                            SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                            Posizione += 1
                            ' Default label: trimmed description followed by the Predefinito
                            ' resource in parentheses, the same format as in the first combo.
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                            Posizione += 1
                            NoteTipoGruppoSupporto2 = Trim(.GetString(Posizione))

                            ' Default second-level entry: first-level SID from the argument,
                            ' second-level SID from the row, GUID_NULLO for the group until the
                            ' groups loader supplies one.
                            Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                        SIDTipoGruppoSupporto2,
                                                                                        GUID_NULLO,
                                                                                        "",
                                                                                        DescrizioneTipoGruppoSupporto2,
                                                                                        "",
                                                                                        "",
                                                                                        NoteTipoGruppoSupporto2,
                                                                                        "")

                            ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                            ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
                            RecordCount = RecordCount + 1
                            ' When present, this row is index 1, right after the placeholder.
                            If SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2 Then IndiceSelezionato = RecordCount
                        End If
                        ' Closed before the next ExecuteReader on the same connection.
                        .Close()
                    End With

                    ' Carica le altre tipologie di gruppo di supporto di secondo livello
                    Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2"
                    Istruzione += "  from TipiGruppoSupporto2"
                    Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    ' The other second-level types under the same first-level type, sorted by
                    ' description, with GUID_SISTEMA excluded so the default appears only once.
                    Istruzione += "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                    Istruzione += "  order by DescrizioneTipoGruppoSupporto2"

                    Comando = New SqlCommand(Istruzione, Connessione)

                    ' Carica la tabella
                    Try
                        RecordSet = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try

                    ' Continua solo se non c'è stato nessun errore
                    If SwErrore = False Then
                        With RecordSet
                            If .HasRows = True Then
                                ' One combo item per row. The first-level SID stays the argument
                                ' for each of them.
                                Do While .Read()
                                    Dim Posizione As Integer = 0

                                    SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                                    Posizione += 1
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    NoteTipoGruppoSupporto2 = Trim(.GetString(Posizione))

                                    ' Each regular second-level item pairs the argument's
                                    ' first-level SID with the row's SID. This pair is what the
                                    ' groups loader receives from the second combo's handler.
                                    Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                                SIDTipoGruppoSupporto2,
                                                                                                GUID_NULLO,
                                                                                                "",
                                                                                                DescrizioneTipoGruppoSupporto2,
                                                                                                "",
                                                                                                "",
                                                                                                NoteTipoGruppoSupporto2,
                                                                                                "")

                                    ImageControlItem = New ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                    ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                    ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
                                    RecordCount = RecordCount + 1
                                    ' Example: no default row, then rows A, B and C. If B holds
                                    ' the saved SID, RecordCount is 2 when B is added, so B is
                                    ' selected at index 2.
                                    If SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2 Then IndiceSelezionato = RecordCount
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If

                ' Closed whenever Open succeeded. The GUID_NULLO branch above never creates a
                ' connection at all.
                Connessione.Close()
            End If  ' If SwErrore = False Then
        End If  ' If SIDTipoGruppoSupporto1 = GUID_NULLO Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            ' Failure disables the second combo, the groups combo and OK. The first combo stays
            ' usable, so another first-level choice runs this load again.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' On success the combo is re-enabled unless the caller locked it. This clears a
            ' disable left by an earlier failed load.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato_internal
            ' A saved second-level SID that was not found leaves -1 and falls back to the
            ' placeholder. The selection set here is what
            ' ImageComboTipiGruppoSupporto2_SelectedIndexChanged reacts to when it fills the
            ' groups combo.
            If IndiceSelezionato <> -1 Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-1 groups loader. It rebuilds ImageComboGruppiSupporto for the given pair of types.
    ''' There is no preselection: on success the placeholder at index 0 is selected and both the
    ''' combo and OK are enabled.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema1(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Pulisce le combo
        ImageComboGruppiSupporto.Items.Clear()

        ' Carica gruppi di supporto di secondo livello

        ' Se SIDTipoGruppoSupporto2 = GUID_NULLO carica automaticamente un gruppo di supporto P_LIVELLO_2
        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
            ' A GUID_NULLO second-level SID means the second combo's placeholder was chosen. Only
            ' the group placeholder is listed and no query runs.
            SIDGruppoSupporto = GUID_NULLO
            ' Memorizza l'oggetto
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   SIDTipoGruppoSupporto2,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            ' Group items use the IMMAGINE_GRUPPOSUPPORTO icon and show DescrizioneGruppoSupporto.
            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboGruppiSupporto.AddItem(ImageControlItem)

        Else

            ' This placeholder carries both type SIDs with GUID_NULLO for the group. That is what
            ' ButtonOK_Click sends if the user keeps it.
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   SIDTipoGruppoSupporto2,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
            ImageControlItem.Tag = OggettoGruppoSupporto

            ' Added before the connection is opened. A failed Open therefore still leaves the
            ' placeholder in the combo, although the closing block disables the combo and OK.
            ImageComboGruppiSupporto.AddItem(ImageControlItem)

            ' Imposta la connessione
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Apre la connessione
            Try
                ' A failed Open is reported in the closing block, which also disables OK.
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                ' Qui aggiunge il record USER_ corrispondente all'elemento SIDTipoGruppoSupporto1
                Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto"
                ' First query: the GUID_SISTEMA group under the given pair of types, filtered by
                ' organization.
                Istruzione += "  from GruppiSupporto"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                Istruzione += "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlCommand(Istruzione, Connessione)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua con il caricamento solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        ' When no default group exists, the sorted groups start at index 1.
                        If .HasRows = True Then
                            ' Carica solo un elemento
                            .Read()
                            Dim Posizione As Integer = 0

                            SIDGruppoSupporto = .GetGuid(Posizione)
                            Posizione += 1
                            ' Same default label format as the type loaders: trimmed description
                            ' followed by the Predefinito resource in parentheses.
                            DescrizioneGruppoSupporto = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                            Posizione += 1
                            NoteGruppoSupporto = Trim(.GetString(Posizione))

                            ' Every group item carries both type SIDs from the arguments.
                            ' ButtonOK_Click therefore takes the whole path from this one item.
                            Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                        SIDTipoGruppoSupporto2,
                                                                                        SIDGruppoSupporto,
                                                                                        "",
                                                                                        "",
                                                                                        DescrizioneGruppoSupporto,
                                                                                        "",
                                                                                        "",
                                                                                        NoteGruppoSupporto)

                            ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneGruppoSupporto
                            ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                            ImageComboGruppiSupporto.AddItem(ImageControlItem)
                        End If
                        ' Closed before the second ExecuteReader on the same connection.
                        .Close()
                    End With

                    ' Carica gli altri gruppi di supporto
                    Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto"
                    Istruzione += "  from GruppiSupporto"
                    Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    ' The other groups under the same pair of types, default excluded, sorted by
                    ' description.
                    Istruzione += "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    Istruzione += "  order by DescrizioneGruppoSupporto"

                    Comando = New SqlCommand(Istruzione, Connessione)

                    ' Carica la tabella
                    Try
                        RecordSet = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try

                    ' Continua solo se non c'è stato nessun errore
                    If SwErrore = False Then
                        With RecordSet
                            If .HasRows = True Then
                                ' No preselection test here. The saved SIDs affect only the two
                                ' type combos.
                                Do While .Read()
                                    Dim Posizione As Integer = 0

                                    SIDGruppoSupporto = .GetGuid(Posizione)
                                    Posizione += 1
                                    DescrizioneGruppoSupporto = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    NoteGruppoSupporto = Trim(.GetString(Posizione))

                                    Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                                SIDTipoGruppoSupporto2,
                                                                                                SIDGruppoSupporto,
                                                                                                "",
                                                                                                "",
                                                                                                DescrizioneGruppoSupporto,
                                                                                                "",
                                                                                                "",
                                                                                                NoteGruppoSupporto)

                                    ImageControlItem = New ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneGruppoSupporto
                                    ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                    ImageComboGruppiSupporto.AddItem(ImageControlItem)
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If

                ' Reached whenever Open succeeded, even after a failed query.
                Connessione.Close()
            End If  ' If SwErrore = False Then
        End If  ' If SIDTipoGruppoSupporto2 = GUID_NULLO Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            ' OK is disabled so that no group from a failed load can be submitted. The type combos
            ' stay usable, so changing them retries the load.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' Index 0 is the placeholder, which every path reaching this line has added.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ' Re-enabling here also clears a disable left by an earlier failed load of this combo.
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-2 loader for the first combo. It matches the level-1 version, except that each row
    ''' gets a fourth column from dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione and is
    ''' listed only when that column is True. It returns False after showing the error and disabling
    ''' the combos, and ShowDialogConDati then skips the dialog.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema2() As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Imposta la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Apre la connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' Continua con il caricamento solo se non c'è stato nessun errore
        If SwErrore = False Then
            ' The placeholder uses the TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            ' resource and GUID_NULLO SIDs. It is listed without any authorization check.
            Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                                        "",
                                                                        "",
                                                                        My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                                        "",
                                                                        "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
            ImageControlItem.Tag = NuovoOggettoGruppoSupporto

            ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
            RecordCount = 0
            If SIDTipoGruppoSupporto1Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

            ' For each row the function receives: the organization, the level-1 problem SID,
            ' GUID_NULLO for problem levels 2 and 3, the row's first-level SID, and GUID_NULLO for
            ' the lower group levels. A level-2 problem is thus checked against its level-1
            ' parent; SIDTipoProblema2 is not passed.
            Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            Istruzione += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
            Istruzione += "         '" & SIDTipoProblema1_internal.ToString & "',"
            Istruzione += "         '" & GUID_NULLO.ToString & "',"
            Istruzione += "         '" & GUID_NULLO.ToString & "',"
            Istruzione += "         SIDTipoGruppoSupporto1,"
            Istruzione += "         '" & GUID_NULLO.ToString & "',"
            Istruzione += "         '" & GUID_NULLO.ToString & "')"
            Istruzione += "  from TipiGruppoSupporto1"
            Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' As in the level-1 loader, this first query fetches only the GUID_SISTEMA row.
            Istruzione += "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Istruzione, Connessione)

            Try
                RecordSet = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                SwErrore = True
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                With RecordSet
                    If .HasRows = True Then
                        ' Carica solo un elemento
                        .Read()
                        Dim Posizione As Integer = 0

                        SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                        Posizione += 1
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                        Posizione += 1
                        NoteTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                        Posizione += 1
                        ' GetBoolean needs the function to return bit. When it is False the
                        ' default row is left out and RecordCount stays 0, so the sorted rows
                        ' start at index 1.
                        If .GetBoolean(Posizione) = True Then
                            ' The default entry has GUID_SISTEMA in all three SID fields, as in
                            ' the level-1 loader.
                            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA,
                                                                                   GUID_SISTEMA,
                                                                                   GUID_SISTEMA,
                                                                                   DescrizioneTipoGruppoSupporto1,
                                                                                   "",
                                                                                   "",
                                                                                   NoteTipoGruppoSupporto1,
                                                                                   "",
                                                                                   "")

                            ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            ImageControlItem.Tag = OggettoGruppoSupporto

                            ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
                            RecordCount = RecordCount + 1
                            ' When listed, this item is index 1, because only the placeholder
                            ' comes before it.
                            If SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1 Then IndiceSelezionato = RecordCount
                        End If
                    End If
                    .Close()
                End With

                ' Qui aggiunge gli elementi rimanenti
                Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                Istruzione += "         '" & SIDTipoProblema1_internal.ToString & "',"
                Istruzione += "         '" & GUID_NULLO.ToString & "',"
                Istruzione += "         '" & GUID_NULLO.ToString & "',"
                Istruzione += "         SIDTipoGruppoSupporto1,"
                Istruzione += "         '" & GUID_NULLO.ToString & "',"
                Istruzione += "         '" & GUID_NULLO.ToString & "')"
                Istruzione += "  from TipiGruppoSupporto1"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' The remaining first-level types, each with the same function column, default
                ' excluded, sorted by description.
                Istruzione += "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzione += "  order by DescrizioneTipoGruppoSupporto1"

                Comando = New SqlCommand(Istruzione, Connessione)

                ' Carica la tabella
                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            Do While .Read()
                                Dim Posizione As Integer = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                                Posizione += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                                Posizione += 1
                                NoteTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                                Posizione += 1
                                ' Rows the function refuses are skipped without incrementing
                                ' RecordCount, so RecordCount stays equal to the combo index.
                                ' Example: placeholder 0, default 1, then sorted rows A (True), B
                                ' (False), C (True): A gets index 2 and C gets index 3.
                                If .GetBoolean(Posizione) = True Then
                                    Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                           GUID_NULLO,
                                                                                           GUID_NULLO,
                                                                                           DescrizioneTipoGruppoSupporto1,
                                                                                           "",
                                                                                           "",
                                                                                           NoteTipoGruppoSupporto1,
                                                                                           "",
                                                                                           "")

                                    ImageControlItem = New ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    ImageControlItem.Tag = OggettoGruppoSupporto

                                    ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
                                    RecordCount = RecordCount + 1
                                    ' A saved SID whose row was refused never matches here, so it
                                    ' falls back to index 0 below.
                                    If SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1 Then IndiceSelezionato = RecordCount
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If

            ' Closed whenever Open succeeded, before the selection below runs the cascade; the
            ' second-level loader opens its own connection.
            Connessione.Close()
        End If  ' If SwErrore = False Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            ' All three combos are disabled and the notes emptied. The caller receives False and
            ' no dialog is shown.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            ' Setting the selection is what the first combo's handler reacts to when it loads the
            ' second combo with the level-2 loader.
            If IndiceSelezionato <> -1 Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-2 loader for the second combo. It clears both lower combos and lists a placeholder.
    ''' Unless the first-level SID is GUID_NULLO, it then lists the default and the other
    ''' second-level types that the authorization function accepts for the level-1 problem parent.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema2(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Pulisce le combo
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()

        ' Carica gruppi di supporto di secondo livello

        ' Carica le tipologie di gruppi di supporto di secondo livello
        ' Se SIDTipoGruppoSupporto1 = GUID_NULLO carica automaticamente un gruppo di supporto P_LIVELLO_1
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            ' A GUID_NULLO first-level SID gives the placeholder only, with no query and no
            ' authorization check.
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' Memorizza l'oggetto
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   GUID_NULLO,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
            RecordCount = 0
            If SIDTipoGruppoSupporto2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

        Else

            ' Placeholder with the chosen first-level SID and GUID_NULLO below it. It is listed
            ' without asking the function.
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   GUID_NULLO,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
            RecordCount = 0
            ' The placeholder is preselected at index 0 when the saved second-level SID is
            ' GUID_NULLO.
            If SIDTipoGruppoSupporto2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

            ' Imposta la connessione
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Apre la connessione
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                ' Qui aggiunge il record USER_ corrispondente all'elemento SIDTipoGruppoSupporto1
                Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Per-row function arguments: the organization, the level-1 problem SID,
                ' GUID_NULLO twice for problem levels 2 and 3, the row's first- and second-level
                ' SIDs, and GUID_NULLO for the group.
                Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                Istruzione += "        '" & SIDTipoProblema1_internal.ToString & "',"
                Istruzione += "        '" & GUID_NULLO.ToString & "',"
                Istruzione += "        '" & GUID_NULLO.ToString & "',"
                Istruzione += "        SIDTipoGruppoSupporto1,"
                Istruzione += "        SIDTipoGruppoSupporto2,"
                Istruzione += "'" & GUID_NULLO.ToString & "')"
                Istruzione += "  from TipiGruppoSupporto2"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlCommand(Istruzione, Connessione)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua con il caricamento solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            ' Carica solo un elemento
                            .Read()
                            Dim Posizione As Integer = 0

                            SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                            Posizione += 1
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                            Posizione += 1
                            NoteTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                            Posizione += 1
                            ' When the function refuses the default row it is omitted, and the
                            ' sorted rows begin at index 1.
                            If .GetBoolean(Posizione) = True Then
                                Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                            SIDTipoGruppoSupporto2,
                                                                                            GUID_NULLO,
                                                                                            "",
                                                                                            DescrizioneTipoGruppoSupporto2,
                                                                                            "",
                                                                                            "",
                                                                                            NoteTipoGruppoSupporto2,
                                                                                            "")

                                ImageControlItem = New ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
                                RecordCount = RecordCount + 1
                                ' When listed, the default row is index 1.
                                If SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2 Then IndiceSelezionato = RecordCount
                            End If
                        End If
                        .Close()
                    End With

                    ' Carica le altre tipologie di gruppo di supporto di secondo livello
                    Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                    Istruzione += "        '" & SIDTipoProblema1_internal.ToString & "',"
                    Istruzione += "        '" & GUID_NULLO.ToString & "',"
                    Istruzione += "        '" & GUID_NULLO.ToString & "',"
                    Istruzione += "        SIDTipoGruppoSupporto1,"
                    Istruzione += "        SIDTipoGruppoSupporto2,"
                    Istruzione += "'" & GUID_NULLO.ToString & "')"
                    Istruzione += "  from TipiGruppoSupporto2"
                    Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    ' The remaining second-level types under the chosen first-level type, default
                    ' excluded, sorted, each checked by the function.
                    Istruzione += "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                    Istruzione += "  order by DescrizioneTipoGruppoSupporto2"

                    Comando = New SqlCommand(Istruzione, Connessione)

                    ' Carica la tabella
                    Try
                        RecordSet = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try

                    ' Continua solo se non c'è stato nessun errore
                    If SwErrore = False Then
                        With RecordSet
                            If .HasRows = True Then
                                Do While .Read()
                                    Dim Posizione As Integer = 0

                                    SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                                    Posizione += 1
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    NoteTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    ' Example: placeholder 0, default refused, then rows X (True)
                                    ' and Y (True). A saved SID equal to Y gives RecordCount 2, so
                                    ' Y is selected at index 2.
                                    If .GetBoolean(Posizione) = True Then
                                        Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                                    SIDTipoGruppoSupporto2,
                                                                                                    GUID_NULLO,
                                                                                                    "",
                                                                                                    DescrizioneTipoGruppoSupporto2,
                                                                                                    "",
                                                                                                    "",
                                                                                                    NoteTipoGruppoSupporto2,
                                                                                                    "")

                                        ImageControlItem = New ImageControls.ImageControlItem
                                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                        ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
                                        RecordCount = RecordCount + 1
                                        If SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2 Then IndiceSelezionato = RecordCount
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If

                Connessione.Close()
            End If  ' If SwErrore = False Then
        End If  ' If SIDTipoGruppoSupporto1 = GUID_NULLO Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' Re-enabled unless the caller locked the second level. The selection below runs the
            ' groups load through the second combo's handler.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato_internal
            If IndiceSelezionato <> -1 Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-2 groups loader. It lists the placeholder and, for a non-null second-level SID, the
    ''' default and the other groups of the type pair that the function accepts for the level-1
    ''' problem parent. On success index 0 is selected.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema2(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Pulisce le combo
        ImageComboGruppiSupporto.Items.Clear()

        ' Carica gruppi di supporto di secondo livello

        ' Se SIDTipoGruppoSupporto2 = GUID_NULLO carica automaticamente un gruppo di supporto P_LIVELLO_2
        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
            ' A GUID_NULLO second-level SID gives only the placeholder, and no connection is
            ' opened.
            SIDGruppoSupporto = GUID_NULLO
            ' Memorizza l'oggetto
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   SIDTipoGruppoSupporto2,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboGruppiSupporto.AddItem(ImageControlItem)

        Else

            ' Placeholder with both type SIDs and a GUID_NULLO group. It is added before the
            ' query, so it stays in the combo if the query fails.
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   SIDTipoGruppoSupporto2,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboGruppiSupporto.AddItem(ImageControlItem)


            ' Imposta la connessione
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Apre la connessione
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                ' Qui aggiunge il record USER_ corrispondente all'elemento SIDTipoGruppoSupporto1
                Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Here the function also gets the row's own group SID as its last argument, after
                ' the two type SIDs read from GruppiSupporto's columns. The where clause makes
                ' those type columns equal to the arguments.
                Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                Istruzione += "        '" & SIDTipoProblema1_internal.ToString & "',"
                Istruzione += "        '" & GUID_NULLO.ToString & "',"
                Istruzione += "        '" & GUID_NULLO.ToString & "',"
                Istruzione += "        SIDTipoGruppoSupporto1,"
                Istruzione += "        SIDTipoGruppoSupporto2,"
                Istruzione += "        SIDGruppoSupporto)"
                Istruzione += "  from GruppiSupporto"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione += "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                Istruzione += "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlCommand(Istruzione, Connessione)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua con il caricamento solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            ' Carica solo un elemento
                            .Read()
                            Dim Posizione As Integer = 0

                            SIDGruppoSupporto = .GetGuid(Posizione)
                            Posizione += 1
                            DescrizioneGruppoSupporto = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                            Posizione += 1
                            NoteGruppoSupporto = Trim(.GetString(Posizione))
                            Posizione += 1
                            ' The default group is listed only when the function returns True.
                            If .GetBoolean(Posizione) = True Then
                                Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                            SIDTipoGruppoSupporto2,
                                                                                            SIDGruppoSupporto,
                                                                                            "",
                                                                                            "",
                                                                                            DescrizioneGruppoSupporto,
                                                                                            "",
                                                                                            "",
                                                                                            NoteGruppoSupporto)

                                ImageControlItem = New ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneGruppoSupporto
                                ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                ' Group items carry both type SIDs, so OK can submit them without
                                ' looking at the type combos.
                                ImageComboGruppiSupporto.AddItem(ImageControlItem)
                            End If
                        End If
                        .Close()
                    End With

                    ' Carica gli altri gruppi di supporto
                    Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                    Istruzione += "        '" & SIDTipoProblema1_internal.ToString & "',"
                    Istruzione += "        '" & GUID_NULLO.ToString & "',"
                    Istruzione += "        '" & GUID_NULLO.ToString & "',"
                    Istruzione += "        SIDTipoGruppoSupporto1,"
                    Istruzione += "        SIDTipoGruppoSupporto2,"
                    Istruzione += "        SIDGruppoSupporto)"
                    Istruzione += "  from GruppiSupporto"
                    Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    ' The other groups of the type pair, default excluded, sorted by description.
                    Istruzione += "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    Istruzione += "  order by DescrizioneGruppoSupporto"

                    Comando = New SqlCommand(Istruzione, Connessione)

                    ' Carica la tabella
                    Try
                        RecordSet = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try

                    ' Continua solo se non c'è stato nessun errore
                    If SwErrore = False Then
                        With RecordSet
                            If .HasRows = True Then
                                Do While .Read()
                                    Dim Posizione As Integer = 0

                                    SIDGruppoSupporto = .GetGuid(Posizione)
                                    Posizione += 1
                                    DescrizioneGruppoSupporto = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    NoteGruppoSupporto = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    ' Refused groups are skipped. No index needs tracking, because
                                    ' index 0 is selected at the end.
                                    If .GetBoolean(Posizione) = True Then
                                        Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                                    SIDTipoGruppoSupporto2,
                                                                                                    SIDGruppoSupporto,
                                                                                                    "",
                                                                                                    "",
                                                                                                    DescrizioneGruppoSupporto,
                                                                                                    "",
                                                                                                    "",
                                                                                                    NoteGruppoSupporto)

                                        ImageControlItem = New ImageControls.ImageControlItem
                                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                        ImageComboGruppiSupporto.AddItem(ImageControlItem)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If

                Connessione.Close()
            End If  ' If SwErrore = False Then
        End If  ' If SIDTipoGruppoSupporto2 = GUID_NULLO Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' The placeholder is selected and OK enabled. The groups combo's handler then shows
            ' the placeholder's note.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-3 loader for the first combo. It follows the same steps as the level-2 version; only
    ''' the function arguments differ, now including SIDTipoProblema2_internal.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto1PerTipoProblema3() As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String = ""
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Imposta la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Apre la connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        ' Continua con il caricamento solo se non c'è stato nessun errore
        If SwErrore = False Then
            ' Placeholder with GUID_NULLO SIDs and the
            ' TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE text, listed without a check.
            Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                                        "",
                                                                        "",
                                                                        My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE,
                                                                        "",
                                                                        "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
            ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
            ImageControlItem.Tag = NuovoOggettoGruppoSupporto

            ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
            RecordCount = 0
            If SIDTipoGruppoSupporto1Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

            ' Function arguments: the organization, the level-1 and level-2 problem SIDs,
            ' GUID_NULLO for level 3, the row's first-level SID, and GUID_NULLO for the lower
            ' group levels. A level-3 problem is thus checked against its level-2 parent path.
            Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            Istruzione += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
            Istruzione += "         '" & SIDTipoProblema1_internal.ToString & "',"
            Istruzione += "         '" & SIDTipoProblema2_internal.ToString & "',"
            Istruzione += "         '" & GUID_NULLO.ToString & "',"
            Istruzione += "         SIDTipoGruppoSupporto1,"
            Istruzione += "         '" & GUID_NULLO.ToString & "',"
            Istruzione += "         '" & GUID_NULLO.ToString & "')"
            Istruzione += "  from TipiGruppoSupporto1"
            Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Istruzione += "    and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Istruzione, Connessione)

            Try
                RecordSet = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                SwErrore = True
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                With RecordSet
                    If .HasRows = True Then
                        ' Carica solo un elemento
                        .Read()
                        Dim Posizione As Integer = 0

                        SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                        Posizione += 1
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                        Posizione += 1
                        NoteTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                        Posizione += 1
                        ' The default row is dropped when the function returns False, and
                        ' RecordCount then stays 0.
                        If .GetBoolean(Posizione) = True Then
                            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA,
                                                                                   GUID_SISTEMA,
                                                                                   GUID_SISTEMA,
                                                                                   DescrizioneTipoGruppoSupporto1,
                                                                                   "",
                                                                                   "",
                                                                                   NoteTipoGruppoSupporto1,
                                                                                   "",
                                                                                   "")

                            ImageControlItem = New ImageControls.ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                            ImageControlItem.Tag = OggettoGruppoSupporto

                            ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
                            RecordCount = RecordCount + 1
                            ' When listed, the default row is index 1.
                            If SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1 Then IndiceSelezionato = RecordCount
                        End If
                    End If
                    .Close()
                End With

                ' Qui aggiunge gli elementi rimanenti
                Istruzione = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                Istruzione += "         '" & SIDTipoProblema1_internal.ToString & "',"
                Istruzione += "         '" & SIDTipoProblema2_internal.ToString & "',"
                Istruzione += "         '" & GUID_NULLO.ToString & "',"
                Istruzione += "         SIDTipoGruppoSupporto1,"
                Istruzione += "         '" & GUID_NULLO.ToString & "',"
                Istruzione += "         '" & GUID_NULLO.ToString & "')"
                Istruzione += "  from TipiGruppoSupporto1"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' The other first-level types, default excluded, sorted, with the same function
                ' column.
                Istruzione += "    and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzione += "  order by DescrizioneTipoGruppoSupporto1"

                Comando = New SqlCommand(Istruzione, Connessione)

                ' Carica la tabella
                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            Do While .Read()
                                Dim Posizione As Integer = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                                Posizione += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                                Posizione += 1
                                NoteTipoGruppoSupporto1 = Trim(.GetString(Posizione))
                                Posizione += 1
                                ' Only accepted rows advance RecordCount, which keeps it equal to
                                ' the combo index.
                                If .GetBoolean(Posizione) = True Then
                                    Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                           GUID_NULLO,
                                                                                           GUID_NULLO,
                                                                                           DescrizioneTipoGruppoSupporto1,
                                                                                           "",
                                                                                           "",
                                                                                           NoteTipoGruppoSupporto1,
                                                                                           "",
                                                                                           "")

                                    ImageControlItem = New ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto1
                                    ImageControlItem.Tag = OggettoGruppoSupporto

                                    ImageComboTipiGruppoSupporto1.AddItem(ImageControlItem)
                                    RecordCount = RecordCount + 1
                                    ' A refused row never reaches this test, so its SID cannot be
                                    ' preselected.
                                    If SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1 Then IndiceSelezionato = RecordCount
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If

            ' Reached whenever Open succeeded, even if a query failed.
            Connessione.Close()
        End If  ' If SwErrore = False Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            ' Failure disables all three combos and empties the notes. ShowDialogConDati receives
            ' False and skips the dialog.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboTipiGruppoSupporto1.Enabled = False
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto1.Text = ""
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
        Else
            ' A saved SID refused by the function is not in the combo, so -1 falls back to the
            ' placeholder.
            If IndiceSelezionato <> -1 Then
                ImageComboTipiGruppoSupporto1.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-3 loader for the second combo. It has the same shape as the level-2 version, with
    ''' SIDTipoProblema2_internal added to the function arguments.
    ''' </summary>
    Public Function CaricaTipiGruppoSupporto2PerTipiProblema3(ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Pulisce le combo
        ImageComboTipiGruppoSupporto2.Items.Clear()
        ImageComboGruppiSupporto.Items.Clear()

        ' Carica gruppi di supporto di secondo livello

        ' Carica le tipologie di gruppi di supporto di secondo livello
        ' Se SIDTipoGruppoSupporto1 = GUID_NULLO carica automaticamente un gruppo di supporto P_LIVELLO_1
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            ' When the first-level placeholder was chosen, only the placeholder is listed and no
            ' query runs.
            SIDTipoGruppoSupporto2 = GUID_NULLO
            ' Memorizza l'oggetto
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   GUID_NULLO,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
            RecordCount = 0
            If SIDTipoGruppoSupporto2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

        Else

            ' Placeholder with the chosen first-level SID and GUID_NULLO below it, listed without
            ' asking the function.
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   GUID_NULLO,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "")

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
            RecordCount = 0
            ' The placeholder is preselected when the saved second-level SID is GUID_NULLO.
            If SIDTipoGruppoSupporto2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = RecordCount
            End If

            ' Imposta la connessione
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Apre la connessione
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                ' Qui aggiunge il record USER_ corrispondente all'elemento SIDTipoGruppoSupporto1
                Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                ' Function arguments: the organization, problem levels 1 and 2, GUID_NULLO for
                ' level 3, the row's two type SIDs, and GUID_NULLO for the group.
                Istruzione += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                Istruzione += "         '" & SIDTipoProblema1_internal.ToString & "',"
                Istruzione += "         '" & SIDTipoProblema2_internal.ToString & "',"
                Istruzione += "         '" & GUID_NULLO.ToString & "',"
                Istruzione += "         SIDTipoGruppoSupporto1,"
                Istruzione += "         SIDTipoGruppoSupporto2,"
                Istruzione += "         '" & GUID_NULLO.ToString & "')"
                Istruzione += "  from TipiGruppoSupporto2"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlCommand(Istruzione, Connessione)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua con il caricamento solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            ' Carica solo un elemento
                            .Read()
                            Dim Posizione As Integer = 0

                            SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                            Posizione += 1
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                            Posizione += 1
                            NoteTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                            Posizione += 1
                            ' The default second-level type is omitted when the function refuses
                            ' it.
                            If .GetBoolean(Posizione) = True Then
                                Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                            SIDTipoGruppoSupporto2,
                                                                                            GUID_NULLO,
                                                                                            "",
                                                                                            DescrizioneTipoGruppoSupporto2,
                                                                                            "",
                                                                                            "",
                                                                                            NoteTipoGruppoSupporto2,
                                                                                            "")

                                ImageControlItem = New ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
                                RecordCount = RecordCount + 1
                                ' When listed, the default row is index 1.
                                If SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2 Then IndiceSelezionato = RecordCount
                            End If
                        End If
                        .Close()
                    End With

                    ' Carica le altre tipologie di gruppo di supporto di secondo livello
                    Istruzione = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                    Istruzione += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                    Istruzione += "         '" & SIDTipoProblema1_internal.ToString & "',"
                    Istruzione += "         '" & SIDTipoProblema2_internal.ToString & "',"
                    Istruzione += "         '" & GUID_NULLO.ToString & "',"
                    Istruzione += "         SIDTipoGruppoSupporto1,"
                    Istruzione += "         SIDTipoGruppoSupporto2,"
                    Istruzione += "         '" & GUID_NULLO.ToString & "')"
                    Istruzione += "  from TipiGruppoSupporto2"
                    Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    ' The remaining types under the chosen first-level type, default excluded,
                    ' sorted, each checked per row.
                    Istruzione += "    and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                    Istruzione += "  order by DescrizioneTipoGruppoSupporto2"

                    Comando = New SqlCommand(Istruzione, Connessione)

                    ' Carica la tabella
                    Try
                        RecordSet = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try

                    ' Continua solo se non c'è stato nessun errore
                    If SwErrore = False Then
                        With RecordSet
                            If .HasRows = True Then
                                Do While .Read()
                                    Dim Posizione As Integer = 0

                                    SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                                    Posizione += 1
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    NoteTipoGruppoSupporto2 = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    ' Refused rows leave RecordCount unchanged, which keeps the
                                    ' preselection index aligned with the combo.
                                    If .GetBoolean(Posizione) = True Then
                                        Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                                    SIDTipoGruppoSupporto2,
                                                                                                    GUID_NULLO,
                                                                                                    "",
                                                                                                    DescrizioneTipoGruppoSupporto2,
                                                                                                    "",
                                                                                                    "",
                                                                                                    NoteTipoGruppoSupporto2,
                                                                                                    "")

                                        ImageControlItem = New ImageControls.ImageControlItem
                                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneTipoGruppoSupporto2
                                        ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                        ImageComboTipiGruppoSupporto2.AddItem(ImageControlItem)
                                        RecordCount = RecordCount + 1
                                        If SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2 Then IndiceSelezionato = RecordCount
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If

                ' Closed whenever Open succeeded; the GUID_NULLO branch creates no connection.
                Connessione.Close()
            End If  ' If SwErrore = False Then
        End If  ' If SIDTipoGruppoSupporto1 = GUID_NULLO Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            ' The second combo, the groups combo and OK are disabled. The first combo stays usable
            ' to retry.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboTipiGruppoSupporto2.Enabled = False
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteTipoGruppoSupporto2.Text = ""
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' Re-enabled unless locked. The selection then loads the groups combo through its
            ' handler.
            ImageComboTipiGruppoSupporto2.Enabled = Not SwTipoGruppoSupporto2Bloccato_internal
            If IndiceSelezionato <> -1 Then
                ImageComboTipiGruppoSupporto2.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Level-3 groups loader. It matches the level-2 groups loader, except that the function also
    ''' receives SIDTipoProblema2_internal.
    ''' </summary>
    Public Function CaricaGruppiSupportoPerTipiProblema3(ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Istruzione As String = ""
        Dim IndiceSelezionato As Integer = -1
        Dim RecordCount As Integer = 0
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim ImageControlItem As ImageControls.ImageControlItem

        ' Pulisce le combo
        ImageComboGruppiSupporto.Items.Clear()

        ' Carica gruppi di supporto di secondo livello

        ' Se SIDTipoGruppoSupporto2 = GUID_NULLO carica automaticamente un gruppo di supporto P_LIVELLO_2
        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
            ' A GUID_NULLO second-level SID gives the placeholder only, with no connection.
            SIDGruppoSupporto = GUID_NULLO
            ' Memorizza l'oggetto
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   SIDTipoGruppoSupporto2,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboGruppiSupporto.AddItem(ImageControlItem)

        Else

            ' The placeholder is kept even if a later database step fails.
            Dim OggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                   SIDTipoGruppoSupporto2,
                                                                   GUID_NULLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO,
                                                                   "",
                                                                   "",
                                                                   My.Resources.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ImageControlItem.Text = OggettoGruppoSupporto.DescrizioneGruppoSupporto
            ImageControlItem.Tag = OggettoGruppoSupporto

            ImageComboGruppiSupporto.AddItem(ImageControlItem)

            ' Imposta la connessione
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Apre la connessione
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            ' Continua con il caricamento solo se non c'è stato nessun errore
            If SwErrore = False Then
                ' Qui aggiunge il record USER_ corrispondente all'elemento SIDTipoGruppoSupporto1
                Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                ' Arguments: the organization, problem levels 1 and 2, GUID_NULLO for level 3,
                ' then the row's two type SIDs and its group SID.
                Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                Istruzione += "        '" & SIDTipoProblema1_internal.ToString & "',"
                Istruzione += "        '" & SIDTipoProblema2_internal.ToString & "',"
                Istruzione += "        '" & GUID_NULLO.ToString & "',"
                Istruzione += "        SIDTipoGruppoSupporto1,"
                Istruzione += "        SIDTipoGruppoSupporto2,"
                Istruzione += "        SIDGruppoSupporto)"
                Istruzione += "  from GruppiSupporto"
                Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Istruzione += "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                Istruzione += "    and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

                Comando = New SqlCommand(Istruzione, Connessione)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    SwErrore = True
                End Try

                ' Continua con il caricamento solo se non c'è stato nessun errore
                If SwErrore = False Then
                    With RecordSet
                        If .HasRows = True Then
                            ' Carica solo un elemento
                            .Read()
                            Dim Posizione As Integer = 0

                            SIDGruppoSupporto = .GetGuid(Posizione)
                            Posizione += 1
                            DescrizioneGruppoSupporto = Trim(.GetString(Posizione)) & " (" & My.Resources.Resources.Predefinito & ")"
                            Posizione += 1
                            NoteGruppoSupporto = Trim(.GetString(Posizione))
                            Posizione += 1
                            ' The default group is listed only when the function accepts it.
                            If .GetBoolean(Posizione) = True Then
                                Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                            SIDTipoGruppoSupporto2,
                                                                                            SIDGruppoSupporto,
                                                                                            "",
                                                                                            "",
                                                                                            DescrizioneGruppoSupporto,
                                                                                            "",
                                                                                            "",
                                                                                            NoteGruppoSupporto)

                                ImageControlItem = New ImageControls.ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneGruppoSupporto
                                ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                ImageComboGruppiSupporto.AddItem(ImageControlItem)
                            End If
                        End If
                        .Close()
                    End With

                    ' Carica gli altri gruppi di supporto
                    Istruzione = "select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                    Istruzione += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_internal.ToString & "',"
                    Istruzione += "        '" & SIDTipoProblema1_internal.ToString & "',"
                    Istruzione += "        '" & SIDTipoProblema2_internal.ToString & "',"
                    Istruzione += "        '" & GUID_NULLO.ToString & "',"
                    Istruzione += "        SIDTipoGruppoSupporto1,"
                    Istruzione += "        SIDTipoGruppoSupporto2,"
                    Istruzione += "        SIDGruppoSupporto)"
                    Istruzione += "  from GruppiSupporto"
                    Istruzione += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    Istruzione += "    and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    ' The other groups of the pair, default excluded, sorted by description.
                    Istruzione += "    and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    Istruzione += "  order by DescrizioneGruppoSupporto"

                    Comando = New SqlCommand(Istruzione, Connessione)

                    ' Carica la tabella
                    Try
                        RecordSet = Comando.ExecuteReader()
                    Catch ex As Exception
                        DescrizioneErrore = ex.Message
                        SwErrore = True
                    End Try

                    ' Continua solo se non c'è stato nessun errore
                    If SwErrore = False Then
                        With RecordSet
                            If .HasRows = True Then
                                Do While .Read()
                                    Dim Posizione As Integer = 0

                                    SIDGruppoSupporto = .GetGuid(Posizione)
                                    Posizione += 1
                                    DescrizioneGruppoSupporto = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    NoteGruppoSupporto = Trim(.GetString(Posizione))
                                    Posizione += 1
                                    ' Refused groups are skipped. The selection at the end is
                                    ' always index 0.
                                    If .GetBoolean(Posizione) = True Then
                                        Dim NuovoOggettoGruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1,
                                                                                                    SIDTipoGruppoSupporto2,
                                                                                                    SIDGruppoSupporto,
                                                                                                    "",
                                                                                                    "",
                                                                                                    DescrizioneGruppoSupporto,
                                                                                                    "",
                                                                                                    "",
                                                                                                    NoteGruppoSupporto)

                                        ImageControlItem = New ImageControls.ImageControlItem
                                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        ImageControlItem.Text = NuovoOggettoGruppoSupporto.DescrizioneGruppoSupporto
                                        ImageControlItem.Tag = NuovoOggettoGruppoSupporto

                                        ImageComboGruppiSupporto.AddItem(ImageControlItem)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If

                Connessione.Close()
            End If  ' If SwErrore = False Then
        End If  ' If SIDTipoGruppoSupporto2 = GUID_NULLO Then

        ' Analizzare SwErrore per disabilitare i controlli una volta usciti dal ciclo principale
        If SwErrore = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ImageComboGruppiSupporto.Enabled = False
            TextBoxNoteGruppoSupporto.Text = ""
            ButtonOK.Enabled = False
        Else
            ' The placeholder is selected, and the combo and OK are enabled, which also clears a
            ' disable left by an earlier failure.
            ImageComboGruppiSupporto.SelectedIndex = 0
            ImageComboGruppiSupporto.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' Restituisce l'esito dell'operazione
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Records the choice for this dialog's problem level, using only the SIDs stored in the
    ''' selected group item's Tag. On a procedure error the message is shown and the dialog stays
    ''' open for another attempt. On success the result flag is set and the form closes, which ends
    ''' ShowDialog.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Qua registra nel database la richiesta di aggiunta del gruppo di supporto autorizzato
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag

        ' Same level test as ShowDialogConDati. Level 1 passes only SIDTipoProblema1, level 2 adds
        ' SIDTipoProblema2, and level 3 adds SIDTipoProblema3.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            ' The type SIDs come from the group item, which the groups loaders build from the same
            ' arguments they queried with, so they match the path shown in the combos. Example:
            ' choosing the first-level placeholder cascades to a group item with GUID_NULLO in all
            ' three fields.
            LogiXSP_internal.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione(NomeServer_internal,
                                                                                      NomeDatabase_internal,
                                                                                      False,
                                                                                      SIDOrganizzazione_internal,
                                                                                      SIDTipoProblema1_internal,
                                                                                      OggettoGruppoSupporto.SIDTipoGruppoSupporto1,
                                                                                      OggettoGruppoSupporto.SIDTipoGruppoSupporto2,
                                                                                      OggettoGruppoSupporto.SIDGruppoSupporto)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            ' Level 2: both problem SIDs are passed, followed by the three support-group SIDs.
            LogiXSP_internal.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoAssegnazione(NomeServer_internal,
                                                                                      NomeDatabase_internal,
                                                                                      False,
                                                                                      SIDOrganizzazione_internal,
                                                                                      SIDTipoProblema1_internal,
                                                                                      SIDTipoProblema2_internal,
                                                                                      OggettoGruppoSupporto.SIDTipoGruppoSupporto1,
                                                                                      OggettoGruppoSupporto.SIDTipoGruppoSupporto2,
                                                                                      OggettoGruppoSupporto.SIDGruppoSupporto)
        Else
            ' Level 3: all three problem SIDs are passed, followed by the three support-group
            ' SIDs.
            LogiXSP_internal.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoAssegnazione(NomeServer_internal,
                                                                                      NomeDatabase_internal,
                                                                                      False,
                                                                                      SIDOrganizzazione_internal,
                                                                                      SIDTipoProblema1_internal,
                                                                                      SIDTipoProblema2_internal,
                                                                                      SIDTipoProblema3_internal,
                                                                                      OggettoGruppoSupporto.SIDTipoGruppoSupporto1,
                                                                                      OggettoGruppoSupporto.SIDTipoGruppoSupporto2,
                                                                                      OggettoGruppoSupporto.SIDGruppoSupporto)
        End If

        ' The outcome is read from the SP instance after whichever procedure ran.
        If LogiXSP_internal.ErroreProcedura = True Then
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        Else
            ' The only place the flag becomes True. ShowDialogConDati returns it once Close ends
            ' the modal loop.
            SwGruppoAggiunto_internal = True
            MsgBox(My.Resources.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing; items are added by the loaders.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto1.Load
    End Sub

    ''' <summary>
    ''' Cascades a first-level change. It shows the item's note and rebuilds the second combo with
    ''' the loader for the current problem level. That loader sets the second combo's selection,
    ''' which in turn loads the groups.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto1.SelectedIndexChanged
        ' The Tag is the OggettoGruppoSupporto stored by the loader. Assigning it from Object
        ' without a cast compiles only with Option Strict Off.
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboTipiGruppoSupporto1.SelectedItem.Tag

        TextBoxNoteTipoGruppoSupporto1.Text = OggettoGruppoSupporto.NoteTipoGruppoSupporto1

        ' The level test is repeated so that the second-level loader matches the one that filled
        ' the first combo.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiGruppoSupporto2PerTipiProblema1(OggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiGruppoSupporto2PerTipiProblema2(OggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        Else
            CaricaTipiGruppoSupporto2PerTipiProblema3(OggettoGruppoSupporto.SIDTipoGruppoSupporto1)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing; the items come from the second-level loaders.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto2.Load
    End Sub

    ''' <summary>
    ''' Cascades a second-level change. It shows the note and rebuilds the groups combo from the
    ''' item's first- and second-level SIDs.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGruppoSupporto2.SelectedIndexChanged
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboTipiGruppoSupporto2.SelectedItem.Tag

        TextBoxNoteTipoGruppoSupporto2.Text = OggettoGruppoSupporto.NoteTipoGruppoSupporto2

        ' The same three-way level test picks the groups loader for this problem level.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaGruppiSupportoPerTipiProblema1(OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaGruppiSupportoPerTipiProblema2(OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        Else
            CaricaGruppiSupportoPerTipiProblema3(OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing; the items come from the groups loaders.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.Load
    End Sub

    ''' <summary>
    ''' Only shows the selected group's note. ButtonOK_Click reads the choice itself from the
    ''' selected item.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag

        TextBoxNoteGruppoSupporto.Text = OggettoGruppoSupporto.NoteGruppoSupporto
    End Sub

End Class
