''' <summary>
''' Modal dialog that collects a domain name, an object name and notes, then submits a disapproval
''' of a local administrator object for one organization and hardware pair through a
''' stored-procedure wrapper. Callers use ShowDialogConDati, which stores the connection settings
''' and identifiers in private fields, presets the controls, blocks in ShowDialog and returns True
''' only when the OK handler's call succeeded. The Load handler localizes captions and sets the tab
''' order when the dialog opens. The change handlers set a shared modified flag that FormClosing
''' checks before discarding edits. The flag is cleared just before showing and again after a
''' successful submit.
''' </summary>
Public Class FormAmministratoreDisapprova
    Private SwControlloInizializzato_internal As Boolean = False
    Private ValoreRitorno_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private SIDOrganizzazione_internal As Guid
    Private SIDHardware_internal As Guid
    Private NomeDominio_internal As String
    Private NomeOggetto_internal As String

    Private SwValoriModificati_internal As Boolean = False

    ''' <summary>
    ''' Runs its body only on the first call for this form instance; later calls keep the first
    ''' server, database and timeout and reuse the same stored-procedure object.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        End If
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeDominio As String, ByVal NomeOggetto As String) As Boolean
        Call InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Inserire qui l'inizializzazione delle veriabili locali
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware
        NomeDominio_internal = NomeDominio
        NomeOggetto_internal = NomeOggetto

        ' A non-blank object name means an existing object is being disapproved, so the option is
        ' chosen by whether a domain is given and both options and both names are locked.
        ' Otherwise the user starts with a local object and types only the object name.
        If Trim(NomeOggetto) <> "" Then
            If Trim(NomeDominio) <> "" Then
                RadioButtonOggettoDiDominio.Checked = True
            Else
                RadioButtonOggettoLocale.Checked = True
            End If
            RadioButtonOggettoLocale.Enabled = False
            RadioButtonOggettoDiDominio.Enabled = False
            TextBoxNomeDominio.ReadOnly = True
            TextBoxNomeOggetto.ReadOnly = True

            TextBoxNomeDominio.Text = NomeDominio
            TextBoxNomeOggetto.Text = NomeOggetto
            TextBoxNoteDisapprovazione.Text = ""
        Else
            RadioButtonOggettoLocale.Checked = True
            RadioButtonOggettoLocale.Enabled = True
            RadioButtonOggettoDiDominio.Enabled = True
            TextBoxNomeOggetto.ReadOnly = False
            ' The domain box stays read-only until the user picks the domain option, whose
            ' CheckedChanged handler unlocks it.
            TextBoxNomeDominio.ReadOnly = True
            TextBoxNomeDominio.Text = ""
            TextBoxNomeOggetto.Text = ""
            TextBoxNoteDisapprovazione.Text = ""
        End If

        ' Setting Checked and Text above raises the change handlers, which mark the form as
        ' modified. The flag is reset here so an untouched dialog closes without the discard
        ' prompt.
        SwValoriModificati_internal = False
        ValoreRitorno_internal = False
        ' Blocks until the dialog closes; the result is whatever the OK handler left, which is
        ' False unless the submit succeeded.
        Me.ShowDialog()
        Return Me.ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Closing with changed values asks for confirmation; answering No cancels the close and keeps
    ''' the dialog open.
    ''' </summary>
    Private Sub FormAlberoAmministratoriApprovaNuovoAmministratoreLocale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when the dialog is shown, after ShowDialogConDati has already filled the controls.
    ''' </summary>
    Private Sub FormAlberoAmministratoriProprietàAmministratore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelDescrizioneNomeDominio.BackColor = Color.Transparent
        LabelDescrizioneNomeOggetto.BackColor = Color.Transparent
        LabelDescrizioneNoteDisapprovazione.BackColor = Color.Transparent


        ' The tab order follows the layout: the two options, then domain, object and notes, then
        ' OK and Cancel, numbered 0 through 6.
        Dim Indice As Integer = 0
        RadioButtonOggettoLocale.TabIndex = Indice
        Indice = Indice + 1
        RadioButtonOggettoDiDominio.TabIndex = Indice
        Indice = Indice + 1
        TextBoxNomeDominio.TabIndex = Indice
        Indice = Indice + 1
        TextBoxNomeOggetto.TabIndex = Indice
        Indice = Indice + 1
        TextBoxNoteDisapprovazione.TabIndex = Indice
        Indice = Indice + 1
        ButtonOK.TabIndex = Indice
        Indice = Indice + 1
        ButtonAnnulla.TabIndex = Indice
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Disapprova_amministratore_locale
        RadioButtonOggettoLocale.Text = My.Resources.Oggetto_locale
        RadioButtonOggettoDiDominio.Text = My.Resources.Oggetto_di_dominio
        LabelDescrizioneNomeDominio.Text = My.Resources.Nome_dominio
        LabelDescrizioneNomeOggetto.Text = My.Resources.Nome_oggetto
        LabelDescrizioneNoteDisapprovazione.Text = My.Resources.Note_disapprovazione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If MsgBox(My.Resources.Confermi_la_disapprovazione_di_questo_oggetto, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim NomeDominio As String
            ' For a local object the domain is sent empty, whatever text the domain box still
            ' holds.
            If RadioButtonOggettoLocale.Checked Then
                NomeDominio = ""
            Else
                NomeDominio = TextBoxNomeDominio.Text
            End If
            Dim NomeOggetto As String = TextBoxNomeOggetto.Text
            Dim NoteDisapprovazione As String = TextBoxNoteDisapprovazione.Text

            ' The identifiers are the ones stored when the dialog opened. Success or failure is
            ' read afterwards from the wrapper's error properties, not from a return value.
            Call LogiXSP_internal.SPHardwareAmministratoreLocaleDisapprova(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDHardware_internal, NomeDominio, NomeOggetto, NoteDisapprovazione)

            If Not LogiXSP_internal.ErroreProcedura Then
                MsgBox(My.Resources.L_oggetto_è_stato_disapprovato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                ' Cleared before Close so FormClosing does not show the discard prompt after a
                ' successful submit.
                SwValoriModificati_internal = False
                ValoreRitorno_internal = True
                Me.Close()
            Else
                ' On failure the dialog stays open with the user's values, and the result remains
                ' False.
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching to local locks the domain box. Its text is kept but is ignored on OK.
    ''' </summary>
    Private Sub RadioButtonOggettoLocale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonOggettoLocale.CheckedChanged
        SwValoriModificati_internal = True
        TextBoxNomeDominio.ReadOnly = True
    End Sub

    Private Sub RadioButtonOggettoDiDominio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonOggettoDiDominio.CheckedChanged
        SwValoriModificati_internal = True
        TextBoxNomeDominio.ReadOnly = False
    End Sub

    Private Sub TextBoxNomeDominio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeDominio.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxNomeOggetto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeOggetto.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub CalendarioPersonalizzatoScadenzaApprovazione_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxNoteApprovazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteDisapprovazione.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Makes ShowDialogConDati return False when this button is used.
        ValoreRitorno_internal = False
    End Sub
End Class
