' Lets the user pick one priority type for a supplier and contract pair and hands it, with the
' organization and problem-type identifiers, to a level-specific add procedure on LogiXSP.
' ShowDialogConDati is the entry point. It builds the shared helpers once, stores the identifiers
' in fields and labels a two-node supplier/contract tree. It then runs one of three
' CaricaTipiPrioritàPerTipoProblema loaders, which fill ImageComboTipiPriorità from
' ContrattiTipiPriorità. Whether SIDTipoProblema2 and SIDTipoProblema3 equal GUID_NULLO decides
' the level, and ButtonOK_Click repeats the same test to pick the matching procedure. The form is
' shown only when loading succeeds, and ButtonOK_Click sets DialogResult to OK only when the
' procedure reports no error.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

''' <summary>
''' Keeps the connection settings and all context identifiers in fields, because the loaders and
''' ButtonOK_Click take no parameters and read what ShowDialogConDati stored.
''' </summary>
Public Class FormAggiungiFornitoreContrattoTipoPrioritàAutorizzato

    ''' <summary>
    ''' Set on the first call to InizializzaControllo, so later calls on the same instance keep the
    ''' helpers and connection settings already built instead of recreating them.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Copied by InizializzaControllo. Each loader builds its connection string from NomeServer and
    ''' NomeDatabase through LogiXSP.StringaConnessione, and ButtonOK_Click passes both to the add
    ''' procedure.
    ''' </summary>
    Private NomeServer As String = ""
    Private NomeDatabase As String = ""
    Private ConnectionTimeOut As Int16 = 30
    ''' <summary>
    ''' SIDTipoProblema1 is passed on at every level. Whether SIDTipoProblema2 and SIDTipoProblema3
    ''' equal GUID_NULLO selects level one, two or three in both ShowDialogConDati and
    ''' ButtonOK_Click, so the two tests must stay identical.
    ''' </summary>
    Private SIDOrganizzazione As Guid = GUID_NULLO
    Private SIDTipoProblema1 As Guid = GUID_NULLO
    Private SIDTipoProblema2 As Guid = GUID_NULLO
    Private SIDTipoProblema3 As Guid = GUID_NULLO
    ''' <summary>
    ''' These get no initializer. ShowDialogConDati assigns them before any loader or the OK handler
    ''' reads them. GUID_NULLO in either one makes the tree show a generic resource text instead of
    ''' a looked-up description.
    ''' </summary>
    Private SIDFornitore As Guid
    Private SIDContratto As Guid
    ''' <summary>
    ''' Icone supplies the dynamic image list used for both tree icons and combo images. LogiXSP
    ''' builds connection strings, runs the add procedures and exposes ErroreProcedura and
    ''' DescrizioneErrore after each call.
    ''' </summary>
    Private Icone As Icone
    Private LogiXSP As SP
    ''' <summary>
    ''' Created with the same timeout as LogiXSP in InizializzaControllo.
    ''' </summary>
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Builds the helpers that depend on the connection timeout and binds the icon list to the tree
    ''' view. It must run before anything touches Icone or LogiXSP, which is why ShowDialogConDati
    ''' calls it first.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                         ByVal NomeDatabase As String, _
                                         ByVal ConnectionTimeOut As Int16)

        ' A second call with other server, database or timeout values is ignored, and the values
        ' from the first call stay in effect for this instance.
        If Not Me.SwControlloInizializzato Then

            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            ' SP and ModuliComuni receive the timeout at construction, so the timeout cannot
            ' change for this instance after the first initialisation.
            Me.LogiXSP = New SP(ConnectionTimeOut)
            Me.Icone = New LanleRix.IconeHardware.Icone
            Me.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' The tree must use Icone.ImageListDinamica, because the ImageIndex values set in
            ' ShowDialogConDati are positions looked up in that same list.
            Me.TreeViewFornitoreContratto.ImageList = Me.Icone.ImageListDinamica

        End If

    End Sub

    ''' <summary>
    ''' Stores the context, labels the tree, loads the combo for the chosen level and shows the form
    ''' modally only if loading succeeded. The return value is whether the form ended with
    ''' DialogResult OK, so a failed load, where ShowDialog never runs, yields False.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                  ByVal NomeDatabase As String, _
                                  ByVal ConnectionTimeOut As Int16, _
                                  ByVal SIDOrganizzazione As Guid, _
                                  ByVal SIDTipoProblema1 As Guid, _
                                  ByVal SIDTipoProblema2 As Guid, _
                                  ByVal SIDTipoProblema3 As Guid, _
                                  ByVal SIDFornitore As Guid, _
                                  ByVal SIDContratto As Guid) As Boolean

        ' Must come before the tree setup, since Icone is created here. On a reused instance the
        ' call does nothing.
        Call Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' The fields are overwritten on every call so the loaders and ButtonOK_Click see the
        ' identifiers for this call.
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3
        Me.SIDFornitore = SIDFornitore
        Me.SIDContratto = SIDContratto

        ' The supplier node is the root and the contract node its only child. Both start with
        ' empty text and get their label in the branch below. IndexOfKey returns -1 when the key
        ' is not in the image list.
        Dim TreeNodeFornitore As TreeNode = Me.TreeViewFornitoreContratto.Nodes.Add("")
        TreeNodeFornitore.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_FORNITORE)
        TreeNodeFornitore.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_FORNITORE)
        Dim TreeNodeContratto As TreeNode = TreeNodeFornitore.Nodes.Add("")
        TreeNodeContratto.ImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CONTRATTO)
        TreeNodeContratto.SelectedImageIndex = Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CONTRATTO)
        ' Expanding the root keeps the contract label visible without user action.
        TreeNodeFornitore.Expand()

        ' The level is chosen by which deeper problem type is missing. Example: TipoProblema1 = A,
        ' TipoProblema2 = B and TipoProblema3 = GUID_NULLO fails this test and passes the ElseIf
        ' below. That call therefore uses CaricaTipiPrioritàPerTipoProblema2 and, on OK, the
        ' level-two procedure.
        If SIDTipoProblema2 = GUID_NULLO Then
            ' caso tipo problema 1

            If SIDFornitore = GUID_NULLO Then

                ' With a null supplier at level one, both nodes show fixed resource texts and no
                ' description lookup is made.
                TreeNodeFornitore.Text = My.Resources.Resources.TUTTI_I_FORNITORI
                TreeNodeContratto.Text = My.Resources.Resources.TUTTI_I_CONTRATTI

            Else

                ' The description comes from LeggiDescrizioneFornitore, called with the method
                ' parameters, which equal the fields just assigned.
                TreeNodeFornitore.Text = LeggiDescrizioneFornitore(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)

                ' With a supplier but no contract, level one labels the contract node with a text
                ' scoped to that supplier. Levels two and three use the parent-element text in the
                ' same case.
                If SIDContratto = GUID_NULLO Then

                    TreeNodeContratto.Text = My.Resources.Resources.TUTTI_I_CONTRATTI_PER_IL_FORNITORE

                Else

                    ' The contract description lookup needs both the supplier and the contract
                    ' identifiers.
                    TreeNodeContratto.Text = LeggiDescrizioneContratto350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore, SIDContratto)

                End If

            End If

            ' The dialog opens only when the level-one loader returns True. On failure the loader
            ' has already shown the error and disabled the combo.
            If Me.CaricaTipiPrioritàPerTipoProblema1 Then
                Me.ShowDialog()
            End If

        ElseIf SIDTipoProblema3 = GUID_NULLO Then
            ' caso tipo problema 2

            If SIDFornitore = GUID_NULLO Then

                ' At levels two and three, a null supplier labels both nodes with texts referring
                ' to the parent element rather than to all suppliers.
                TreeNodeFornitore.Text = My.Resources.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                TreeNodeContratto.Text = My.Resources.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE

            Else

                TreeNodeFornitore.Text = LeggiDescrizioneFornitore(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)

                If SIDContratto = GUID_NULLO Then

                    ' A null contract gets the same parent-element text as the no-supplier case.
                    TreeNodeContratto.Text = My.Resources.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE

                Else

                    TreeNodeContratto.Text = LeggiDescrizioneContratto350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore, SIDContratto)

                End If

            End If

            ' The level-two loader filters priorities through the database function, passing only
            ' TipoProblema1.
            If Me.CaricaTipiPrioritàPerTipoProblema2 Then
                Me.ShowDialog()
            End If

        Else

            If SIDFornitore = GUID_NULLO Then

                ' The labelling rules match level two. Only the loader and, on OK, the procedure
                ' differ.
                TreeNodeFornitore.Text = My.Resources.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                TreeNodeContratto.Text = My.Resources.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE

            Else

                TreeNodeFornitore.Text = LeggiDescrizioneFornitore(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)

                If SIDContratto = GUID_NULLO Then

                    TreeNodeContratto.Text = My.Resources.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE

                Else

                    TreeNodeContratto.Text = LeggiDescrizioneContratto350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore, SIDContratto)

                End If

            End If

            ' The level-three loader passes both TipoProblema1 and TipoProblema2 to the database
            ' function.
            If Me.CaricaTipiPrioritàPerTipoProblema3 Then
                Me.ShowDialog()
            End If

        End If

        ' ButtonOK_Click sets OK only after a successful procedure call. A failed load skips
        ' ShowDialog, so no button sets the result and the function returns False.
        Return Me.DialogResult = DialogResult.OK
    End Function

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, which is after a loader has already filled the
    ''' combo. So it only sets captions, label transparency and tab order.
    ''' </summary>
    Private Sub FormAggiungiFornitoreContrattoTipoPrioritàAutorizzato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        ' Transparent label backgrounds let the form background show through behind the captions.
        Me.LabelDescrizioneFornitoreEContratto.BackColor = Color.Transparent
        Me.LabelDescrizioneTipoPriorità.BackColor = Color.Transparent

        ' Tab order comes from a running counter: combo 0, OK 1, Annulla 2. A new control must be
        ' slotted into this sequence.
        Dim I As Integer = 0
        Me.ImageComboTipiPriorità.TabIndex = I
        I = I + 1
        Me.ButtonOK.TabIndex = I
        I = I + 1
        Me.ButtonAnnulla.TabIndex = I

    End Sub

    ''' <summary>
    ''' Sets each caption from the resource file, so the texts follow the current UI culture. Called
    ''' from the Load handler.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' ******************************
        Me.Text = My.Resources.Resources.Selezionare_un_elemento
        Me.LabelDescrizioneFornitoreEContratto.Text = My.Resources.Resources.Fornitore_e_contratto
        Me.LabelDescrizioneTipoPriorità.Text = My.Resources.Resources.Tipo_priorità
        Me.ButtonOK.Text = My.Resources.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla
        ' ******************************
    End Sub

    ''' <summary>
    ''' Fills the combo for level one. Items come in this order: a catch-all entry with priority
    ''' GUID_NULLO, then the contract's row whose priority is GUID_SISTEMA if one exists, then the
    ''' contract's other priorities sorted by description. Shows the error and returns False when
    ''' the connection or a query fails.
    ''' </summary>
    Public Function CaricaTipiPrioritàPerTipoProblema1() As Boolean

        '*************************************************************
        Dim SQLConnessione As SqlConnection
        Dim SQLComando As SqlCommand
        ' Starts as Nothing so the variable is assigned before the With blocks that follow the Try
        ' around ExecuteReader.
        Dim SQLDataReader As SqlDataReader = Nothing
        ' Errore gates every later step. Once it is True, no further query runs here, and
        ' MessaggioErrore is shown at the end.
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""

        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String = ""
        Dim OggettoFornitoreContrattoTipoPriorità As OggettoFornitoreContrattoTipoPriorità
        Dim ImageControlItem As ImageControlItem
        Dim I As Integer
        '*************************************************************

        '********************************
        'Connessione
        '********************************
        SQLConnessione = New SqlConnection(Me.LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        ' A failed Open is caught, and the message is kept for the message box at the end. Close
        ' is then skipped because the connection never opened.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        ' Everything that needs the open connection, including the catch-all entry, sits inside
        ' this block, so a failed Open leaves the combo empty.
        If Not Errore Then

            ' This catch-all entry has priority GUID_NULLO and the resource text for all priority
            ' types of the contract. It is added first so SelectedIndex 0 picks it, and choosing
            ' it sends GUID_NULLO as the priority on OK.
            OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                              Me.SIDContratto, _
                                                                                              GUID_NULLO, _
                                                                                              "", _
                                                                                              "", _
                                                                                              My.Resources.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_CONTRATTO)

            ' Each combo item carries the whole OggettoFornitoreContrattoTipoPriorità in Tag.
            ' ButtonOK_Click reads SIDPriorità back from it, so every added item needs its Tag
            ' set.
            ImageControlItem = New ImageControlItem
            ' The image is fetched by key from the dynamic list, and every item uses the same
            ' IMMAGINE_PRIORITA icon.
            ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
            ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
            ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
            Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

            'Creazione comando
            SQL = "select SIDPriorità, DescrizionePriorità"
            ' The first query targets only the row whose priority equals GUID_SISTEMA, so that row
            ' sits directly after the catch-all entry instead of in its alphabetical position.
            SQL = SQL & "  from ContrattiTipiPriorità"
            SQL = SQL & "  where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & "    and SIDFornitore = @SIDFornitore"
            SQL = SQL & "    and SIDContratto = @SIDContratto"
            SQL = SQL & "    and SIDPriorità = @SIDSistema"
            SQLComando = New SqlCommand(SQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLComando.Parameters.AddWithValue("@SIDFornitore", Me.SIDFornitore)
            SQLComando.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            ' AddWithValue lets the provider infer the SQL type from each Guid value.
            SQLComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            'Esecuzione comando e lettura risultato
            Try
                ' An execution failure is recorded rather than rethrown, so the user sees the
                ' message and the method returns False.
                SQLDataReader = SQLComando.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then

                With SQLDataReader
                    If .HasRows Then
                        ' Only the first row is read, and any further matching row is ignored.
                        .Read()
                        I = 0
                        ' A running index matches the select list: column 0 is SIDPriorità and
                        ' column 1 is DescrizionePriorità.
                        SIDPriorità = .GetGuid(I)
                        I = I + 1
                        ' The trimmed description gets the Predefinita resource in parentheses.
                        ' For example, a stored 'Normale  ' with resource text P becomes 'Normale
                        ' (P)'.
                        DescrizionePriorità = .GetString(I).Trim & " (" & My.Resources.Resources.Predefinita & ")"

                        OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                                         Me.SIDContratto, _
                                                                                                         SIDPriorità, _
                                                                                                         "", _
                                                                                                         "", _
                                                                                                         DescrizionePriorità)

                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
                        ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
                        ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
                        Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

                    End If

                    ' The reader must be closed before the next ExecuteReader on this connection.
                    ' Without multiple active result sets enabled, SqlClient refuses a second
                    ' reader while one is still open.
                    .Close()

                End With

                'Creazione comando
                SQL = "select SIDPriorità, DescrizionePriorità"
                ' The second query returns the contract's other priorities. Excluding GUID_SISTEMA
                ' keeps that row from appearing twice, and the order by sorts the rest
                ' alphabetically.
                SQL = SQL & "  from ContrattiTipiPriorità"
                SQL = SQL & "  where SIDOrganizzazione = @SIDOrganizzazione"
                SQL = SQL & "    and SIDFornitore = @SIDFornitore"
                SQL = SQL & "    and SIDContratto = @SIDContratto"
                SQL = SQL & "    and SIDPriorità <> @SIDSistema"
                SQL = SQL & "  order by DescrizionePriorità"
                SQLComando = New SqlCommand(SQL, SQLConnessione)
                SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                SQLComando.Parameters.AddWithValue("@SIDFornitore", Me.SIDFornitore)
                SQLComando.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                SQLComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

                'Esecuzione comando e lettura risultato
                Try
                    SQLDataReader = SQLComando.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Not Errore Then

                    With SQLDataReader
                        If .HasRows Then
                            ' Each row becomes one combo item, appended in query order. Example:
                            ' system row 'Normale' plus rows 'Bassa' and 'Alta' give catch-all,
                            ' 'Normale (P)', 'Alta', 'Bassa'.
                            While .Read
                                I = 0
                                SIDPriorità = .GetGuid(I)
                                I = I + 1
                                ' Unlike the first query, these descriptions get no suffix, only
                                ' the trim.
                                DescrizionePriorità = .GetString(I).Trim

                                OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                                                 Me.SIDContratto, _
                                                                                                                 SIDPriorità, _
                                                                                                                 "", _
                                                                                                                 "", _
                                                                                                                 DescrizionePriorità)

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
                                ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
                                Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

                            End While
                        End If

                        .Close()

                    End With
                End If
            End If

            ' Reached whenever the connection opened, even if a query failed afterwards.
            SQLConnessione.Close()
        End If

        ' On failure the combo is disabled so nothing can be picked, and the False result makes
        ' ShowDialogConDati skip ShowDialog.
        If Errore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            Me.ImageComboTipiPriorità.Enabled = False
        Else
            ' Index 0 is the catch-all entry, which exists whenever the connection opened without
            ' error, so a selection is in place when the dialog appears.
            Me.ImageComboTipiPriorità.SelectedIndex = 0
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' The level-two counterpart of the level-one loader keeps the same item order. The catch-all
    ''' text refers to the parent element instead. Each row is kept only when the computed column
    ''' from dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato is true.
    ''' </summary>
    Public Function CaricaTipiPrioritàPerTipoProblema2() As Boolean

        '*************************************************************
        Dim SQLConnessione As SqlConnection
        Dim SQLComando As SqlCommand
        Dim SQLDataReader As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String

        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String = ""
        Dim OggettoFornitoreContrattoTipoPriorità As OggettoFornitoreContrattoTipoPriorità
        Dim ImageControlItem As ImageControlItem
        Dim I As Integer
        '*************************************************************

        '********************************
        'Connessione
        '********************************
        SQLConnessione = New SqlConnection(Me.LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            ' The catch-all uses the resource text for all elements authorized for the parent
            ' object, matching the parent-element labels in the tree.
            OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                              Me.SIDContratto, _
                                                                                              GUID_NULLO, _
                                                                                              "", _
                                                                                              "", _
                                                                                              My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
            ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
            ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
            Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

            'Creazione comando
            SQL = "select SIDPriorità, DescrizionePriorità,"
            ' The third column calls the database function for each row. It passes the
            ' organization, SIDTipoProblema1, GUID_NULLO for the two deeper levels, and the row's
            ' own supplier, contract and priority. The result is read with GetBoolean.
            SQL = SQL & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
            SQL = SQL & "         @SIDTipoProblema1,"
            SQL = SQL & "         @SIDNullo,"
            SQL = SQL & "         @SIDNullo,"
            SQL = SQL & "         SIDFornitore,"
            SQL = SQL & "         SIDContratto,"
            SQL = SQL & "         SIDPriorità)"
            SQL = SQL & "  from ContrattiTipiPriorità"
            SQL = SQL & "  where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & "    and SIDFornitore = @SIDFornitore"
            SQL = SQL & "    and SIDContratto = @SIDContratto"
            SQL = SQL & "    and SIDPriorità = @SIDSistema"
            SQLComando = New SqlCommand(SQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLComando.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            ' @SIDNullo appears twice in the call and fills both unused problem-type slots with
            ' GUID_NULLO.
            SQLComando.Parameters.AddWithValue("@SIDNullo", GUID_NULLO)
            SQLComando.Parameters.AddWithValue("@SIDFornitore", Me.SIDFornitore)
            SQLComando.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            SQLComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            'Esecuzione comando e lettura risultato
            Try
                SQLDataReader = SQLComando.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then

                With SQLDataReader
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDPriorità = .GetGuid(I)
                        I = I + 1
                        ' The suffix here uses the Predefinito resource, while levels one and
                        ' three use Predefinita.
                        DescrizionePriorità = .GetString(I).Trim & " (" & My.Resources.Resources.Predefinito & ")"
                        I = I + 1

                        ' The system row is added only when the function returns true for it.
                        ' Otherwise the catch-all is followed directly by the sorted rows.
                        If .GetBoolean(I) Then

                            OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                                             Me.SIDContratto, _
                                                                                                             SIDPriorità, _
                                                                                                             "", _
                                                                                                             "", _
                                                                                                             DescrizionePriorità)

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
                            ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
                            ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
                            Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

                        End If

                    End If

                    ' Closed before the second query for the same one-open-reader reason as in the
                    ' level-one loader.
                    .Close()

                End With
            End If

            'Creazione comando
            SQL = "select SIDPriorità, DescrizionePriorità,"
            ' This query mirrors the first, but it excludes the GUID_SISTEMA row and orders by
            ' description. The same function column filters each row.
            SQL = SQL & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
            SQL = SQL & "         @SIDTipoProblema1,"
            SQL = SQL & "         @SIDNullo,"
            SQL = SQL & "         @SIDNullo,"
            SQL = SQL & "         SIDFornitore,"
            SQL = SQL & "         SIDContratto,"
            SQL = SQL & "         SIDPriorità)"
            SQL = SQL & "  from ContrattiTipiPriorità"
            SQL = SQL & "  where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & "    and SIDFornitore = @SIDFornitore"
            SQL = SQL & "    and SIDContratto = @SIDContratto"
            SQL = SQL & "    and SIDPriorità <> @SIDSistema"
            SQL = SQL & "  order by DescrizionePriorità"
            SQLComando = New SqlCommand(SQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLComando.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            SQLComando.Parameters.AddWithValue("@SIDNullo", GUID_NULLO)
            SQLComando.Parameters.AddWithValue("@SIDFornitore", Me.SIDFornitore)
            SQLComando.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            SQLComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            'Esecuzione comando e lettura risultato
            Try
                SQLDataReader = SQLComando.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then

                With SQLDataReader
                    If .HasRows Then
                        While .Read
                            I = 0
                            SIDPriorità = .GetGuid(I)
                            I = I + 1
                            DescrizionePriorità = .GetString(I).Trim
                            I = I + 1

                            ' Rows where the function returns false are skipped, so the combo can
                            ' end up holding only the catch-all entry.
                            If .GetBoolean(I) Then

                                OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                                                 Me.SIDContratto, _
                                                                                                                 SIDPriorità, _
                                                                                                                 "", _
                                                                                                                 "", _
                                                                                                                 DescrizionePriorità)

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
                                ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
                                Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

                            End If

                        End While
                    End If

                    .Close()

                End With

            End If

            SQLConnessione.Close()
        End If

        ' Error handling matches the level-one loader: a message box, a disabled combo and a False
        ' result.
        If Errore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            Me.ImageComboTipiPriorità.Enabled = False
        Else
            Me.ImageComboTipiPriorità.SelectedIndex = 0
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' The level-three loader differs from level two in two ways. It also passes SIDTipoProblema2
    ''' to the function, leaving only the third slot as GUID_NULLO. It also uses the Predefinita
    ''' suffix.
    ''' </summary>
    Public Function CaricaTipiPrioritàPerTipoProblema3() As Boolean

        '*************************************************************
        Dim SQLConnessione As SqlConnection
        Dim SQLComando As SqlCommand
        Dim SQLDataReader As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String

        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String = ""
        Dim OggettoFornitoreContrattoTipoPriorità As OggettoFornitoreContrattoTipoPriorità
        Dim ImageControlItem As ImageControlItem
        Dim I As Integer
        '*************************************************************

        '********************************
        'Connessione
        '********************************
        SQLConnessione = New SqlConnection(Me.LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            ' The catch-all entry is the same as at level two.
            OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                              Me.SIDContratto, _
                                                                                              GUID_NULLO, _
                                                                                              "", _
                                                                                              "", _
                                                                                              My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
            ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
            ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
            Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

            'Creazione comando
            SQL = "select SIDPriorità, DescrizionePriorità,"
            SQL = SQL & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
            SQL = SQL & "         @SIDTipoProblema1,"
            SQL = SQL & "         @SIDTipoProblema2,"
            SQL = SQL & "         @SIDNullo,"
            SQL = SQL & "         SIDFornitore,"
            SQL = SQL & "         SIDContratto,"
            SQL = SQL & "         SIDPriorità)"
            SQL = SQL & "  from ContrattiTipiPriorità"
            SQL = SQL & "  where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & "    and SIDFornitore = @SIDFornitore"
            SQL = SQL & "    and SIDContratto = @SIDContratto"
            SQL = SQL & "    and SIDPriorità = @SIDSistema"
            SQLComando = New SqlCommand(SQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLComando.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            ' The function's problem-type slots are filled as TipoProblema1, TipoProblema2 and
            ' GUID_NULLO, so SIDTipoProblema3 is not passed to it.
            SQLComando.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2)
            SQLComando.Parameters.AddWithValue("@SIDNullo", GUID_NULLO)
            SQLComando.Parameters.AddWithValue("@SIDFornitore", Me.SIDFornitore)
            SQLComando.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            SQLComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            'Esecuzione comando e lettura risultato
            Try
                SQLDataReader = SQLComando.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then

                With SQLDataReader
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDPriorità = .GetGuid(I)
                        I = I + 1
                        ' The suffix uses the Predefinita resource, as at level one.
                        DescrizionePriorità = .GetString(I).Trim & " (" & My.Resources.Resources.Predefinita & ")"
                        I = I + 1

                        ' As at level two, the system row appears only when the function column is
                        ' true.
                        If .GetBoolean(I) Then

                            OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                                             Me.SIDContratto, _
                                                                                                             SIDPriorità, _
                                                                                                             "", _
                                                                                                             "", _
                                                                                                             DescrizionePriorità)

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
                            ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
                            ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
                            Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

                        End If

                    End If

                    .Close()

                End With
            End If

            'Creazione comando
            SQL = "select SIDPriorità, DescrizionePriorità,"
            ' This query returns the non-system rows, alphabetical and filtered by the same
            ' function call.
            SQL = SQL & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
            SQL = SQL & "         @SIDTipoProblema1,"
            SQL = SQL & "         @SIDTipoProblema2,"
            SQL = SQL & "         @SIDNullo,"
            SQL = SQL & "         SIDFornitore,"
            SQL = SQL & "         SIDContratto,"
            SQL = SQL & "         SIDPriorità)"
            SQL = SQL & "  from ContrattiTipiPriorità"
            SQL = SQL & "  where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & "    and SIDFornitore = @SIDFornitore"
            SQL = SQL & "    and SIDContratto = @SIDContratto"
            SQL = SQL & "    and SIDPriorità <> @SIDSistema"
            SQL = SQL & "  order by DescrizionePriorità"
            SQLComando = New SqlCommand(SQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLComando.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1)
            SQLComando.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2)
            SQLComando.Parameters.AddWithValue("@SIDNullo", GUID_NULLO)
            SQLComando.Parameters.AddWithValue("@SIDFornitore", Me.SIDFornitore)
            SQLComando.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            SQLComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            'Esecuzione comando e lettura risultato
            Try
                SQLDataReader = SQLComando.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then

                With SQLDataReader
                    If .HasRows Then
                        While .Read
                            I = 0
                            SIDPriorità = .GetGuid(I)
                            I = I + 1
                            DescrizionePriorità = .GetString(I).Trim
                            I = I + 1

                            ' Rows the function rejects are skipped.
                            If .GetBoolean(I) Then

                                OggettoFornitoreContrattoTipoPriorità = New OggettoFornitoreContrattoTipoPriorità(Me.SIDFornitore, _
                                                                                                                 Me.SIDContratto, _
                                                                                                                 SIDPriorità, _
                                                                                                                 "", _
                                                                                                                 "", _
                                                                                                                 DescrizionePriorità)

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Me.Icone.ImageListDinamica.Images.Item(Me.Icone.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = OggettoFornitoreContrattoTipoPriorità.DescrizionePriorità
                                ImageControlItem.Tag = OggettoFornitoreContrattoTipoPriorità
                                Me.ImageComboTipiPriorità.AddItem(ImageControlItem)

                            End If

                        End While
                    End If

                    .Close()

                End With

            End If

            ' Closed only when Open succeeded.
            SQLConnessione.Close()
        End If

        If Errore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            Me.ImageComboTipiPriorità.Enabled = False
        Else
            Me.ImageComboTipiPriorità.SelectedIndex = 0
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Passes the selected item's priority, with the stored context, to the add procedure for the
    ''' current level. On success it confirms, sets DialogResult to OK and closes. On error it shows
    ''' DescrizioneErrore and leaves the form open, so the user can pick again or cancel.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim OggettoFornitoreContrattoTipoPriorità As OggettoFornitoreContrattoTipoPriorità

        ' Tag holds the object stored by the loaders, so choosing the catch-all entry sends
        ' GUID_NULLO as the priority.
        OggettoFornitoreContrattoTipoPriorità = CType(Me.ImageComboTipiPriorità.SelectedItem.Tag, OggettoFornitoreContrattoTipoPriorità)

        ' These tests must match the ones in ShowDialogConDati so the procedure fits the list that
        ' was loaded.
        If Me.SIDTipoProblema2 = GUID_NULLO Then
            ' Level one passes only SIDTipoProblema1. The third argument is the literal False in
            ' all three calls.
            Me.LogiXSP.SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato(Me.NomeServer, _
                                                                                        Me.NomeDatabase, _
                                                                                        False, _
                                                                                        Me.SIDOrganizzazione, _
                                                                                        Me.SIDTipoProblema1, _
                                                                                        Me.SIDFornitore, _
                                                                                        Me.SIDContratto, _
                                                                                        OggettoFornitoreContrattoTipoPriorità.SIDPriorità)
        ElseIf Me.SIDTipoProblema3 = GUID_NULLO Then
            ' Level two also passes SIDTipoProblema2.
            Me.LogiXSP.SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato(Me.NomeServer, _
                                                                                        Me.NomeDatabase, _
                                                                                        False, _
                                                                                        Me.SIDOrganizzazione, _
                                                                                        Me.SIDTipoProblema1, _
                                                                                        Me.SIDTipoProblema2, _
                                                                                        Me.SIDFornitore, _
                                                                                        Me.SIDContratto, _
                                                                                        OggettoFornitoreContrattoTipoPriorità.SIDPriorità)
        Else
            ' Level three passes all three problem types.
            Me.LogiXSP.SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato(Me.NomeServer, _
                                                                                        Me.NomeDatabase, _
                                                                                        False, _
                                                                                        Me.SIDOrganizzazione, _
                                                                                        Me.SIDTipoProblema1, _
                                                                                        Me.SIDTipoProblema2, _
                                                                                        Me.SIDTipoProblema3, _
                                                                                        Me.SIDFornitore, _
                                                                                        Me.SIDContratto, _
                                                                                        OggettoFornitoreContrattoTipoPriorità.SIDPriorità)
        End If

        ' The outcome is read from ErroreProcedura after whichever of the three calls ran.
        If Me.LogiXSP.ErroreProcedura Then
            MsgBox(Me.LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        Else
            MsgBox(My.Resources.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            ' Setting DialogResult before Close makes ShowDialog return OK, which
            ' ShowDialogConDati turns into True.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

End Class
