' Shows a modal dialog for viewing and editing the access rights of one database object, with the
' embedded ControlloPermessiOggettoDatabase control doing the loading and saving.
' ShowDialogConDati restores the saved window size, stores the connection and object parameters,
' calls CaricaDati on the control and then opens the dialog. The Shown handler fills the rights
' table and only afterwards clears the loading flag, so that only later DatiModificati events
' enable OK and Apply and mark the data as changed. OK and Apply confirm with the user before
' calling ImpostaDiritti. Closing asks about unsaved edits or an unfinished load, and it writes
' the window size back to the registry.
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormDirittiDiAccessoOggettoDataBase

    ''' <summary>
    ''' These parameters come only from ShowDialogConDati, and the form uses them only to pass them
    ''' to CaricaDati.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private NomeOggetto As String
    Private TipoOggetto As TipoOggettoDatabase
    ''' <summary>
    ''' Set by DatiModificati once loading is over, cleared after a successful save, and checked in
    ''' FormClosing.
    ''' </summary>
    Private SwValoriModificati As Boolean = False
    ''' <summary>
    ''' Stays True until the Shown handler has filled the table, so change events raised during that
    ''' fill are not counted as user edits.
    ''' </summary>
    Private SwFormInCaricamento As Boolean = True
    Private ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro


    ''' <summary>
    ''' Callers must use this instead of a plain ShowDialog, because the fields and CaricaDati have
    ''' to be set up before the form is shown. The rights table itself is filled later, in the Shown
    ''' handler.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal NomeOggettoDataBase As String, ByVal TipoOggettoDataBase As TipoOggettoDatabase)

        'Legge dal registro le dimensioni della finestra
        Me.Width = ChiaviRegistro.FinestraDirittiDatabase_Width
        Me.Height = ChiaviRegistro.FinestraDirittiDatabase_Height

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NomeOggetto = NomeOggettoDataBase
        TipoOggetto = TipoOggettoDataBase

        ControlloPermessiOggettoDatabase.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, NomeOggetto, TipoOggetto)
        Me.ShowDialog()

    End Sub


    Private Sub FormProprietàOggettoDataBase_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The loading check below runs only when there are no unsaved edits.
        If SwValoriModificati Then

            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If

        ElseIf ControlloPermessiOggettoDatabase.ListaInCaricamento Then
            ' Answering No keeps the form open. Answering Yes stops the control's loading before
            ' the form closes.
            If MsgBox(My.Resources.Il_controllo_è_ancora_in_caricamento_Confermi_l_interruzione_della_procedura, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            Else
                ControlloPermessiOggettoDatabase.InterrompiCaricamentoDati()
            End If
        End If

        'Traccia nel registro le dimensioni della finestra
        ChiaviRegistro.FinestraDirittiDatabase_Width = Me.Width
        ChiaviRegistro.FinestraDirittiDatabase_Height = Me.Height

    End Sub

    Private Sub FormProprietàOggettoDataBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        ' The tab order is the control first, then Help, OK, Apply and Cancel, with indexes 0 to
        ' 4.
        Dim index As Integer = 0
        Me.ControlloPermessiOggettoDatabase.TabIndex = index : index += 1
        Me.ButtonHelp.TabIndex = index : index += 1
        Me.ButtonOK.TabIndex = index : index += 1
        Me.ButtonApplica.TabIndex = index : index += 1
        Me.ButtonAnnulla.TabIndex = index

    End Sub

    Private Sub FormProprietàOggettoDataBase_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Both buttons stay disabled until DatiModificati reports an edit after loading.
        Me.ButtonOK.Enabled = False
        Me.ButtonApplica.Enabled = False

        'Cambia il cursore in BUSY e inizia il caricamento della lista
        Me.Cursor = Cursors.WaitCursor
        ' The flags are reset only after this call returns, so DatiModificati events raised during
        ' the load leave the buttons disabled.
        ControlloPermessiOggettoDatabase.CaricaTabellaDiritti()
        Me.Cursor = Cursors.Default

        SwValoriModificati = False
        SwFormInCaricamento = False

    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Diritti_di_accesso_al_database
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonApplica.Text = My.Resources.Applica
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    Private Sub OggettoDirittiUtente_DatiModificati() Handles ControlloPermessiOggettoDatabase.DatiModificati

        'Abilita i pulsanti OK e Applica
        If Not SwFormInCaricamento Then
            Me.ButtonOK.Enabled = True
            Me.ButtonApplica.Enabled = True
            SwValoriModificati = True
        End If

    End Sub


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If MsgBox(My.Resources.Confermi_la_modifica_dei_permessi_di_accesso_per_l_oggetto, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' On success the flag is cleared before Close, so FormClosing does not warn about lost
            ' changes. On failure the dialog stays open with the edits still in place.
            If ControlloPermessiOggettoDatabase.ImpostaDiritti(False) Then
                MsgBox(My.Resources.I_permessi_di_accesso_per_l_oggetto_sono_stati_modificati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                SwValoriModificati = False
                Me.Close()
            Else
                MsgBox(My.Resources.Errori_durante_la_modifica_dei_diritti_di_accesso, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        If MsgBox(My.Resources.Confermi_la_modifica_dei_permessi_di_accesso_per_l_oggetto, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            If ControlloPermessiOggettoDatabase.ImpostaDiritti(False) Then
                MsgBox(My.Resources.I_permessi_di_accesso_per_l_oggetto_sono_stati_modificati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                ' Only Apply is disabled and OK stays enabled. A later edit enables both buttons
                ' again.
                Me.ButtonApplica.Enabled = False
                SwValoriModificati = False
            Else
                MsgBox(My.Resources.Errori_durante_la_modifica_dei_diritti_di_accesso, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpMapID As New LanleRix.StoredProcedures.Help35
        Dim m_comune As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(30)

        m_comune.ShowHelp(Me, HelpMapID.HelpFile, CStr(HelpNavigator.Topic), HelpMapID.TPSicurezza)
    End Sub

    ''' <summary>
    ''' Any prompt about unsaved edits or an unfinished load is shown by FormClosing, not here.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub
End Class
