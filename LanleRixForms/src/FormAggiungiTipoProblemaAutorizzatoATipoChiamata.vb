' Shows a modal dialog where the user picks a three-level path of problem types for one
' organization and call type. The choice is then recorded as an authorized problem type through
' the SP stored-procedure wrapper. ShowDialogConDati stores the connection settings and
' preselections in private fields, creates the SP and Icone helpers, fills the level-1 combo, and
' only then shows the form. Selecting an entry in a combo reloads the level below it from the
' database, so level 1 drives level 2 and level 2 drives level 3. Every list starts with a
' catch-all entry whose lower-level SIDs are GUID_NULLO. OK sends the three SIDs carried by the
' selected level-3 entry and closes with DialogResult.OK only when the procedure reports no error.
Imports System.Data.SqlClient

Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Public Class FormAggiungiTipoProblemaAutorizzatoATipoChiamata
    ''' <summary>
    ''' Entry point for callers, used instead of a plain ShowDialog because the loaders depend on
    ''' the fields, SP and Icone objects set here. Returns True only if the level-1 list loads and
    ''' the user then confirms successfully with OK.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoChiamata As Guid, _
                                      ByVal SIDTipoProblema1Selezionato As Guid, _
                                      ByVal SwTipoProblema1Bloccato As Boolean, _
                                      ByVal SIDTipoProblema2Selezionato As Guid, _
                                      ByVal SwTipoProblema2Bloccato As Boolean) As Boolean

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata

        SIDTipoProblema1Selezionato_internal = SIDTipoProblema1Selezionato
        ' The level-1 lock only disables the combo and is not stored, since nothing later
        ' re-enables ImageComboTipiProblema1.
        If SwTipoProblema1Bloccato Then
            ImageComboTipiProblema1.Enabled = False
        End If

        SIDTipoProblema2Selezionato_internal = SIDTipoProblema2Selezionato
        ' Kept in a field because every successful level-2 reload sets the combo's Enabled from it
        ' again; without it the lock would be undone by the first reload.
        SwTipoProblema2Bloccato_internal = SwTipoProblema2Bloccato
        If SwTipoProblema2Bloccato Then
            ImageComboTipiProblema2.Enabled = False
        End If

        ' The SP wrapper gets the timeout directly. It supplies both the connection string used by
        ' every loader and the stored procedure called by OK.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        Icone_internal = New Icone

        ' Loading happens before the form is shown. The selection made inside the loader reaches
        ' the SelectedIndexChanged handlers, so the lower levels are filled before Load runs. On a
        ' load failure the dialog is never displayed and the caller gets False.
        If CaricaTipiProblema1PerTipoChiamata() Then
            ' True only when ButtonOK_Click has set DialogResult.OK after a successful procedure
            ' call; any other dialog result gives False.
            Return Me.ShowDialog() = System.Windows.Forms.DialogResult.OK
        End If
        Return False
    End Function

    ''' <summary>
    ''' Runs when ShowDialog displays the form, after the combos have already been filled by
    ''' ShowDialogConDati.
    ''' </summary>
    Private Sub FormAggiungiTipoSoluzioneAutorizzato_Load(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) Handles MyBase.Load

        ' Captions are replaced before the form becomes visible, so the user never sees the
        ' designer texts.
        Call GlobalizzaControlli()

        LabelDescrizioneTipoProblema1.BackColor = Color.Transparent
        LabelDescrizioneTipoProblema2.BackColor = Color.Transparent
        LabelDescrizioneTipoProblema3.BackColor = Color.Transparent

        ' Tab order runs through each level's combo and then its notes box, for levels 1 to 3,
        ' then OK and Annulla: indices 0 through 7.
        Dim Tabindex As Integer = 0

        ImageComboTipiProblema1.TabIndex = Tabindex
        Tabindex += 1
        TextBoxNoteTipoProblema1.TabIndex = Tabindex
        Tabindex += 1

        ImageComboTipiProblema2.TabIndex = Tabindex
        Tabindex += 1
        TextBoxNoteTipoProblema2.TabIndex = Tabindex
        Tabindex += 1

        ImageComboTipiProblema3.TabIndex = Tabindex
        Tabindex += 1
        TextBoxNoteTipoProblema3.TabIndex = Tabindex
        Tabindex += 1

        ButtonOK.TabIndex = Tabindex
        Tabindex += 1
        ButtonAnnulla.TabIndex = Tabindex
    End Sub

    ''' <summary>
    ''' Sets the form title, the three level labels and both button captions from My.Resources, so
    ''' the displayed language follows the resource culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezionare_un_elemento
        LabelDescrizioneTipoProblema1.Text = My.Resources.Tipo_di_soluzione_di_primo_livello
        LabelDescrizioneTipoProblema2.Text = My.Resources.Tipo_di_soluzione_di_secondo_livello
        LabelDescrizioneTipoProblema3.Text = My.Resources.Tipo_di_soluzione_di_terzo_livello
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Fills the level-1 combo and selects an entry. Returns False on a connection or query
    ''' failure, after showing the message and disabling all three combos. An empty table is not an
    ''' error here: the combo then holds only the catch-all entry.
    ''' </summary>
    Public Function CaricaTipiProblema1PerTipoChiamata() As Boolean
        Dim DBConn As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim DBRead As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SQLString As String = ""

        Dim IndiceSelezionato As Integer = -1
        Dim IndiceCorrente As Integer = 0

        Dim SIDTipoProblema1Letto As Guid
        Dim DescrizioneTipoProblema1Letta As String = ""
        Dim NoteTipoProblema1Lette As String = ""
        Dim IndiceCampoCorrente As Integer

        ' Connessione al database
        DBConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Open failures are caught and recorded instead of thrown, so the single error branch at
        ' the end reports them and disables the controls.
        Try
            DBConn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            ' Catch-all entry at index 0 with all three SIDs GUID_NULLO. Its notes repeat the
            ' description, so the notes box shows the same text when it is chosen.
            Dim OggettoTipoProblema As New OggettoTipoProblema(GUID_NULLO, _
                                                               GUID_NULLO, _
                                                               GUID_NULLO, _
                                                               My.Resources.TUTTI_I_TIPI_DI_PROBLEMA, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_I_TIPI_DI_PROBLEMA, _
                                                               "", _
                                                               "")
            
            Dim ImageControlItem As ImageControlItem

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
            ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema1
            ImageControlItem.Tag = OggettoTipoProblema
            ImageComboTipiProblema1.AddItem(ImageControlItem)

            ' IndiceCorrente tracks the combo index of the last added item, so a row matching the
            ' preselection can be remembered. A GUID_NULLO preselection matches the catch-all.
            IndiceCorrente = 0
            If SIDTipoProblema1Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = IndiceCorrente
            End If

            ' Creazione della stringa di select

            SQLString = "select SIDTipoProblema1, DescrizioneTipoProblema1, NoteTipoProblema1"
            SQLString = SQLString & "  from TipiProblema1"
            SQLString = SQLString & "  where SIDOrganizzazione = @SIDOrganizzazione"
            ' Rows whose SID equals GUID_SISTEMA never appear in the list. Ordering by description
            ' fixes the combo order after the catch-all.
            SQLString = SQLString & "    and SIDTipoProblema1 <> @SIDSistema"
            SQLString = SQLString & "  order by DescrizioneTipoProblema1"

            SQLCmd = New SqlCommand(SQLString, DBConn)
            ' SIDs are bound by name as their string form, never concatenated into the SQL text.
            SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            SQLCmd.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)

            Try
                DBRead = SQLCmd.ExecuteReader()
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then
                With DBRead
                    If .HasRows Then
                        ' Columns are read by position in the order of the select list (SID,
                        ' description, notes), so changing the select list means changing these
                        ' reads. Description and notes are trimmed before display.
                        Do While .Read()

                            IndiceCampoCorrente = 0

                            SIDTipoProblema1Letto = .GetGuid(IndiceCampoCorrente)
                            IndiceCampoCorrente += 1

                            DescrizioneTipoProblema1Letta = .GetString(IndiceCampoCorrente).Trim
                            IndiceCampoCorrente += 1

                            NoteTipoProblema1Lette = .GetString(IndiceCampoCorrente).Trim

                            ' Level-1 entries carry only their own SID. The lower-level SIDs stay
                            ' GUID_NULLO until the lower loaders build entries carrying this SID
                            ' as parent.
                            OggettoTipoProblema = New OggettoTipoProblema(SIDTipoProblema1Letto, _
                                                                          GUID_NULLO, _
                                                                          GUID_NULLO, _
                                                                          DescrizioneTipoProblema1Letta, _
                                                                          "", _
                                                                          "", _
                                                                          NoteTipoProblema1Lette, _
                                                                          "", _
                                                                          "")

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                            ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema1
                            ImageControlItem.Tag = OggettoTipoProblema
                            ImageComboTipiProblema1.AddItem(ImageControlItem)

                            ' Incremented after adding, so the first row gets index 1 because the
                            ' catch-all occupies 0. Example: if the preselected SID is in the
                            ' third row, IndiceCorrente is 3 at that row and entry 3 is selected.
                            ' A later row with the same SID would overwrite it with its own index.
                            IndiceCorrente += 1

                            If SIDTipoProblema1Selezionato_internal = SIDTipoProblema1Letto Then
                                IndiceSelezionato = IndiceCorrente
                            End If
                        Loop
                    End If

                    ' The reader is closed before the connection. The connection is closed whether
                    ' or not the query succeeded, as long as it was opened.
                    .Close()
                End With
            End If
            DBConn.Close()
        End If
        ' On failure every level is disabled and all notes are cleared, so nothing can be picked.
        ' ShowDialogConDati then does not show the form.
        If Errore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Qualcosa e' andato male
            ImageComboTipiProblema1.Enabled = False
            ImageComboTipiProblema2.Enabled = False
            ImageComboTipiProblema3.Enabled = False
            TextBoxNoteTipoProblema1.Text = ""
            TextBoxNoteTipoProblema2.Text = ""
            TextBoxNoteTipoProblema3.Text = ""
        Else
            ' A preselected SID that matched no row leaves IndiceSelezionato at -1 and falls back
            ' to the catch-all. The SelectedIndexChanged handler reacts to this selection by
            ' loading level 2.
            If IndiceSelezionato <> -1 Then
                ImageComboTipiProblema1.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiProblema1.SelectedIndex = 0
            End If
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Rebuilds the level-2 list under the given level-1 SID and empties level 3, so no stale lower
    ''' entries survive a parent change. GUID_NULLO, the level-1 catch-all, yields only the level-2
    ''' catch-all with no query. For a real SID, a query with no rows counts as a silent failure
    ''' that disables both lower combos and OK, so a level-1 type without level-2 children cannot be
    ''' submitted.
    ''' </summary>
    Public Function CaricaTipiProblema2PerTipiChiamata(ByVal SIDTipoProblema1 As Guid) As Boolean
        Dim DBConn As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim DBRead As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLString As String

        Dim IndiceSelezionato As Integer = -1
        Dim IndiceCorrente As Integer = 0

        Dim SIDTipoProblema2Letto As Guid
        Dim DescrizioneTipoProblema2Letta As String = ""
        Dim NoteTipoProblema2Lette As String = ""
        Dim IndiceCampoCorrente As Integer

        ImageComboTipiProblema2.Items.Clear()
        ImageComboTipiProblema3.Items.Clear()

        If SIDTipoProblema1 = GUID_NULLO Then
            SIDTipoProblema2Letto = GUID_NULLO
            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1, _
                                                               GUID_NULLO, _
                                                               GUID_NULLO, _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                                               "")

            Dim ImageControlItem As New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
            ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema2
            ImageControlItem.Tag = OggettoTipoProblema
            ImageComboTipiProblema2.AddItem(ImageControlItem)

            ' Without a query only index 0 exists. A non-null level-2 preselection cannot match
            ' here, but the fallback still selects 0.
            IndiceCorrente = 0
            If SIDTipoProblema2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = IndiceCorrente
            End If
        Else
            ' Same catch-all as the other branch, carrying the parent level-1 SID, so choosing it
            ' stands for every level 2 under that parent.
            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1, _
                                                               GUID_NULLO, _
                                                               GUID_NULLO, _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                                               "")

            Dim ImageControlItem As New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
            ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema2
            ImageControlItem.Tag = OggettoTipoProblema
            ImageComboTipiProblema2.AddItem(ImageControlItem)

            IndiceCorrente = 0
            If SIDTipoProblema2Selezionato_internal = GUID_NULLO Then
                IndiceSelezionato = IndiceCorrente
            End If

            ' Connessione al database
            DBConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            Try
                DBConn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                ' Creazione della stringa di select

                SQLString = "select SIDTipoProblema2, DescrizioneTipoProblema2, NoteTipoProblema2"
                SQLString = SQLString & "  from TipiProblema2"
                SQLString = SQLString & "  where SIDOrganizzazione = @SIDOrganizzazione"
                ' Filtered by organization and the parent level-1 SID, again excluding
                ' GUID_SISTEMA rows and ordered by description.
                SQLString = SQLString & "    and SIDTipoProblema1 = @SIDTipoProblema1"
                SQLString = SQLString & "    and SIDTipoProblema2 <> @SIDSistema"
                SQLString = SQLString & "  order by DescrizioneTipoProblema2"

                SQLCmd = New SqlCommand(SQLString, DBConn)
                SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
                SQLCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                SQLCmd.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)

                Try
                    DBRead = SQLCmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Not Errore Then
                    With DBRead
                        If .HasRows Then

                            Do While .Read()

                                IndiceCampoCorrente = 0

                                SIDTipoProblema2Letto = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1

                                DescrizioneTipoProblema2Letta = .GetString(IndiceCampoCorrente).Trim
                                IndiceCampoCorrente += 1

                                NoteTipoProblema2Lette = .GetString(IndiceCampoCorrente).Trim

                                ' Each entry carries its parent level-1 SID with its own, so the
                                ' level-2 handler can pass both to the level-3 loader straight
                                ' from the selected tag.
                                OggettoTipoProblema = New OggettoTipoProblema(SIDTipoProblema1, _
                                                                              SIDTipoProblema2Letto, _
                                                                              GUID_NULLO, _
                                                                              "", _
                                                                              DescrizioneTipoProblema2Letta, _
                                                                              "", _
                                                                              "", _
                                                                              NoteTipoProblema2Lette, _
                                                                              "")

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
                                ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema2
                                ImageControlItem.Tag = OggettoTipoProblema
                                ImageComboTipiProblema2.AddItem(ImageControlItem)

                                ' Same index bookkeeping as level 1: the catch-all is at 0, rows
                                ' start at 1, and a SID match records its index.
                                IndiceCorrente += 1

                                If SIDTipoProblema2Selezionato_internal = SIDTipoProblema2Letto Then
                                    IndiceSelezionato = IndiceCorrente
                                End If
                            Loop
                        Else
                            ' No rows is treated as failure but leaves MessaggioErrore empty, so
                            ' the error branch shows no message box.
                            Errore = True
                        End If

                        .Close()
                    End With
                End If
                DBConn.Close()
            End If
        End If

        ' A failure disables only levels 2 and 3 and OK. Level 1 stays usable, so the user can
        ' choose another parent and trigger a new load.
        If Errore Then
            ' Qualcosa e' andato male
            ImageComboTipiProblema2.Enabled = False
            ImageComboTipiProblema3.Enabled = False
            TextBoxNoteTipoProblema2.Text = ""
            TextBoxNoteTipoProblema3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' Re-enables the combo after a possible earlier failure unless the caller locked level
            ' 2. The level-2 preselection is checked on every reload, so returning to its parent
            ' restores it.
            ImageComboTipiProblema2.Enabled = Not SwTipoProblema2Bloccato_internal
            If IndiceSelezionato <> -1 Then
                ImageComboTipiProblema2.SelectedIndex = IndiceSelezionato
            Else
                ImageComboTipiProblema2.SelectedIndex = 0
            End If
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Rebuilds the level-3 list under the given level-1 and level-2 SIDs. A GUID_NULLO level 2
    ''' gives only the catch-all. Otherwise the catch-all is followed by the matching rows, and no
    ''' rows is a silent failure that disables level 3 and OK. There is no level-3 preselection:
    ''' success always selects index 0 and enables both the combo and OK.
    ''' </summary>
    Public Function CaricaTipiProblema3PerTipiChiamata(ByVal SIDTipoProblema1 As Guid, _
                                                       ByVal SIDTipoProblema2 As Guid) As Boolean
        Dim DBConn As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim DBRead As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLString As String

        Dim SIDTipoProblema3Letto As Guid
        Dim DescrizioneTipoProblema3Letta As String = ""
        Dim NoteTipoProblema3Lette As String = ""
        Dim IndiceCampoCorrente As Integer

        ImageComboTipiProblema3.Items.Clear()

        ' Reached when the level-2 catch-all is chosen. The single entry keeps the level-1 SID
        ' with GUID_NULLO for levels 2 and 3.
        If SIDTipoProblema2 = GUID_NULLO Then
            SIDTipoProblema3Letto = GUID_NULLO
            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1, _
                                                               SIDTipoProblema2, _
                                                               GUID_NULLO, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            Dim ImageControlItem As New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
            ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema3
            ImageControlItem.Tag = OggettoTipoProblema
            ImageComboTipiProblema3.AddItem(ImageControlItem)
         Else
            ' The catch-all here keeps both parent SIDs with GUID_NULLO for level 3, meaning every
            ' level 3 under the chosen level 2.
            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1, _
                                                               SIDTipoProblema2, _
                                                               GUID_NULLO, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                                               "", _
                                                               "", _
                                                               My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)

            Dim ImageControlItem As New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
            ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema3
            ImageControlItem.Tag = OggettoTipoProblema
            ImageComboTipiProblema3.AddItem(ImageControlItem)

            ' Connessione al database
            DBConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            Try
                DBConn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                ' Creazione della stringa di select

                SQLString = "select SIDTipoProblema3, DescrizioneTipoProblema3, NoteTipoProblema3"
                SQLString = SQLString & "  from TipiProblema3"
                SQLString = SQLString & "  where SIDOrganizzazione = @SIDOrganizzazione"
                SQLString = SQLString & "    and SIDTipoProblema1 = @SIDTipoProblema1"
                ' Both parent SIDs must match, so a level-3 row is listed only under its exact
                ' level-1 and level-2 path.
                SQLString = SQLString & "    and SIDTipoProblema2 = @SIDTipoProblema2"
                SQLString = SQLString & "    and SIDTipoProblema3 <> @SIDSistema"
                SQLString = SQLString & "  order by DescrizioneTipoProblema3"

                SQLCmd = New SqlCommand(SQLString, DBConn)
                SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
                SQLCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                SQLCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                SQLCmd.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)

                Try
                    DBRead = SQLCmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Not Errore Then
                    With DBRead
                        If .HasRows Then

                            Do While .Read()

                                IndiceCampoCorrente = 0

                                SIDTipoProblema3Letto = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1

                                DescrizioneTipoProblema3Letta = .GetString(IndiceCampoCorrente).Trim
                                IndiceCampoCorrente += 1

                                NoteTipoProblema3Lette = Trim(.GetString(IndiceCampoCorrente))

                                ' Each level-3 entry holds the full path of three SIDs, which is
                                ' exactly what ButtonOK_Click submits.
                                OggettoTipoProblema = New OggettoTipoProblema(SIDTipoProblema1, _
                                                                              SIDTipoProblema2, _
                                                                              SIDTipoProblema3Letto, _
                                                                              "", _
                                                                              "", _
                                                                              DescrizioneTipoProblema3Letta, _
                                                                              "", _
                                                                              "", _
                                                                              NoteTipoProblema3Lette)

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
                                ImageControlItem.Text = OggettoTipoProblema.DescrizioneTipoProblema3
                                ImageControlItem.Tag = OggettoTipoProblema
                                ImageComboTipiProblema3.AddItem(ImageControlItem)
                            Loop
                        Else
                            ' Silent failure, as at level 2: MessaggioErrore stays empty, so no
                            ' message box is shown.
                            Errore = True
                        End If

                        .Close()
                    End With
                End If
                DBConn.Close()
            End If
        End If

        ' Failure leaves level 3 and OK disabled, so the dialog can be confirmed only after a
        ' later reload succeeds.
        If Errore Then
            ' Qualcosa e' andato male
            ImageComboTipiProblema3.Enabled = False
            TextBoxNoteTipoProblema3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' Always the catch-all, so pressing OK right after a level-2 change submits every
            ' level 3 under that level 2 unless the user picks a row.
            ImageComboTipiProblema3.SelectedIndex = 0
            ImageComboTipiProblema3.Enabled = True
            ButtonOK.Enabled = True
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Submits the path held by the selected level-3 entry; GUID_NULLO at a level stands for its
    ''' catch-all. Example: with level 1 X and the level-2 catch-all chosen, level 3 holds only the
    ''' entry (X, GUID_NULLO, GUID_NULLO), and those three values are sent.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim OggettoTipoProblema As OggettoTipoProblema

        ' OK is enabled only after a successful level-3 load, which always selects an item, so a
        ' selected tag is expected here.
        OggettoTipoProblema = ImageComboTipiProblema3.SelectedItem.Tag

        LogiXSP_internal.SPTipoChiamataAggiungiTipoProblemaAutorizzato(NomeServer_internal, _
                                                                       NomeDatabase_internal, _
                                                                       False, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDTipoChiamata_internal, _
                                                                       OggettoTipoProblema.SIDTipoProblema1, _
                                                                       OggettoTipoProblema.SIDTipoProblema2, _
                                                                       OggettoTipoProblema.SIDTipoProblema3)
        ' On a procedure error the dialog stays open, so the user can change the selection or
        ' cancel. On success, DialogResult.OK closes it and makes ShowDialogConDati return True.
        If LogiXSP_internal.ErroreProcedura Then
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub ImageComboTipiSoluzione1_Load(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ImageComboTipiProblema1.Load

    End Sub

    ''' <summary>
    ''' Shows the chosen entry's notes and reloads level 2 under its SID. Selecting in level 2 in
    ''' turn cascades to level 3 through its own handler.
    ''' </summary>
    Private Sub ImageComboTipiProblema1_SelectedIndexChanged(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) Handles ImageComboTipiProblema1.SelectedIndexChanged
        Dim OggettoTipoProblema As OggettoTipoProblema

        OggettoTipoProblema = ImageComboTipiProblema1.SelectedItem.Tag

        TextBoxNoteTipoProblema1.Text = OggettoTipoProblema.NoteTipoProblema1
        CaricaTipiProblema2PerTipiChiamata(OggettoTipoProblema.SIDTipoProblema1)
    End Sub

    Private Sub ImageComboTipiSoluzione2_Load(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ImageComboTipiProblema2.Load

    End Sub

    ''' <summary>
    ''' Shows the notes and reloads level 3 using both the level-1 and level-2 SIDs carried by the
    ''' selected tag.
    ''' </summary>
    Private Sub ImageComboTipiProblema2_SelectedIndexChanged(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) Handles ImageComboTipiProblema2.SelectedIndexChanged
        Dim OggettoTipoProblema As OggettoTipoProblema

        OggettoTipoProblema = ImageComboTipiProblema2.SelectedItem.Tag

        TextBoxNoteTipoProblema2.Text = OggettoTipoProblema.NoteTipoProblema2
        CaricaTipiProblema3PerTipiChiamata(OggettoTipoProblema.SIDTipoProblema1, OggettoTipoProblema.SIDTipoProblema2)
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ImageComboTipiProblema3.Load

    End Sub

    ''' <summary>
    ''' Only updates the notes; OK reads the selected tag again when it is pressed.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione3_SelectedIndexChanged(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) Handles ImageComboTipiProblema3.SelectedIndexChanged
        Dim OggettoTipoProblema As OggettoTipoProblema

        OggettoTipoProblema = ImageComboTipiProblema3.SelectedItem.Tag

        TextBoxNoteTipoProblema3.Text = OggettoTipoProblema.NoteTipoProblema3
    End Sub

    ''' <summary>
    ''' Connection settings copied in ShowDialogConDati and reused by each loader and by the OK
    ''' procedure call.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30
    ''' <summary>
    ''' Organization and call type scope every query and the authorization written on OK.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDTipoChiamata_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Preselections: the level-1 SID is checked once in the initial load, the level-2 SID on every
    ''' level-2 reload.
    ''' </summary>
    Private SIDTipoProblema1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2Selezionato_internal As Guid = GUID_NULLO
    Private SwTipoProblema2Bloccato_internal As Boolean = False

    ''' <summary>
    ''' Both are created in ShowDialogConDati and are Nothing before it; the loaders and the OK
    ''' handler depend on them.
    ''' </summary>
    Private Icone_internal As Icone
    Private LogiXSP_internal As SP
End Class
