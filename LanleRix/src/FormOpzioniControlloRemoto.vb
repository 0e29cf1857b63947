''' <summary>
''' A modal dialog that edits a LanleRix.ModuliComuni.OggettoControlloRemoto. ShowDialogConDati
''' copies the object's icon, title, executable path and parameter strings into the controls, shows
''' the form, and writes the edited values back only when ValoreRitorno_internal was set.
''' ButtonOK_Click is the only place that sets that flag, and only after it adds %PATH% when it is
''' missing and checks for a non-blank title, an existing executable file and a %ID% token in either
''' parameter string. StringaParametriElementoPresente does the case-insensitive token search, while
''' the icon and browse buttons fill their controls through file dialogs.
''' </summary>
Public Class FormOpzioniControlloRemoto
    ''' <summary>
    ''' Result of ShowDialogConDati; it stays False unless OK passes every check, so closing the
    ''' form any other way discards the edits.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Set when ButtonIcona_Click accepts a new icon.
    ''' </summary>
    Dim SwImmagineModificata_internal As Boolean = False

    Public Function ShowDialogConDati(ByRef Controllo As LanleRix.ModuliComuni.OggettoControlloRemoto) As Boolean
        ' For an object marked as deleted the controls keep their designer values, so the dialog
        ' opens like a blank new entry.
        If Controllo.OggettoEliminato = False Then
            Try
                ' If cloning fails, for example when the object holds no image, the button falls
                ' back to a copy of the standard icon.
                ButtonIcona.Image = Controllo.Immagine.Clone
            Catch objException As Exception
                ButtonIcona.Image = PictureBoxIconaStandard.Image.Clone
            End Try
            TextBoxTitolo.Text = Controllo.TitoloControllo
            TextBoxPercorso.Text = Controllo.PercorsoEseguibile
            TextBoxParametri.Text = Trim(Controllo.StringaParametri)
            TextBoxParametriSendKeys.Text = Trim(Controllo.StringaParametriSendKeys)
        End If
        ' ShowDialog blocks until the form closes, so the flag read next already reflects how the
        ' user left it.
        Me.ShowDialog()
        If ValoreRitorno_internal Then ' Trasferisce le modifiche fatte dall'utente
            Dim objMemoryStream As New System.IO.MemoryStream
            ' Saving clears the deleted mark, and the icon is cloned so the object does not share
            ' the button's image instance.
            Controllo.OggettoEliminato = False
            Controllo.Immagine = ButtonIcona.Image.Clone
            Controllo.TitoloControllo = TextBoxTitolo.Text
            Controllo.PercorsoEseguibile = TextBoxPercorso.Text
            Controllo.StringaParametri = TextBoxParametri.Text
            Controllo.StringaParametriSendKeys = TextBoxParametriSendKeys.Text
        End If
        Return ValoreRitorno_internal
    End Function
    Private Sub FormOpzioniControlloRemoto_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so focus returns to the title box each time the form is
        ' brought forward.
        TextBoxTitolo.Focus()
    End Sub

    Private Sub FormOpzioniControlloRemoto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelTitoloProgramma.BackColor = SystemColors.Control
        LabelPercorso.BackColor = SystemColors.Control
        LabelParametri.BackColor = SystemColors.Control
        LabelParametriSendKeys.BackColor = SystemColors.Control
        ' Tab order is set in code as icon, title, path, browse, parameters, SendKeys parameters,
        ' help, OK, cancel.
        Dim intIndiceTab As Short = 0
        ButtonIcona.TabIndex = intIndiceTab : intIndiceTab += 1
        TextBoxTitolo.TabIndex = intIndiceTab : intIndiceTab += 1
        TextBoxPercorso.TabIndex = intIndiceTab : intIndiceTab += 1
        ButtonSfoglia.TabIndex = intIndiceTab : intIndiceTab += 1
        TextBoxParametri.TabIndex = intIndiceTab : intIndiceTab += 1
        TextBoxParametriSendKeys.TabIndex = intIndiceTab : intIndiceTab += 1
        ButtonHelp.TabIndex = intIndiceTab : intIndiceTab += 1
        ButtonOK.TabIndex = intIndiceTab : intIndiceTab += 1
        ButtonAnnulla.TabIndex = intIndiceTab
    End Sub
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Software_di_controllo_remoto
        LabelTitoloProgramma.Text = My.Resources.Titolo_programma
        LabelPercorso.Text = My.Resources.Percorso
        LabelParametri.Text = My.Resources.Parametri
        LabelParametriSendKeys.Text = My.Resources.Parametri_SendKeys_opzionali
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim bValoreRitorno As Boolean = False
        Dim objMemoryStream As New System.IO.MemoryStream
        ' %PATH% is prepended when absent, e.g. "-x %ID%" becomes "%PATH% -x %ID%"; this happens
        ' before validation, so the box stays changed even if OK is then refused.
        If StringaParametriElementoPresente(TextBoxParametri.Text, "%PATH%") = False Then
            TextBoxParametri.Text = "%PATH% " & TextBoxParametri.Text
        End If
        ' bValoreRitorno records whether %ID% appears in at least one of the two parameter
        ' strings.
        If StringaParametriElementoPresente(TextBoxParametri.Text, "%ID%") Then
            bValoreRitorno = True
        End If
        If StringaParametriElementoPresente(TextBoxParametriSendKeys.Text, "%ID%") Then
            bValoreRitorno = True
        End If
        ' Checks run in order title, executable, %ID%; the first failure shows its message and
        ' leaves the form open for correction.
        If Trim(TextBoxTitolo.Text) = "" Then
            MsgBox(My.Resources.Impossibile_caricare_un_software_di_controllo_remoto_senza_specificare_un_titolo, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        If System.IO.File.Exists(Trim(TextBoxPercorso.Text)) = False Then
            MsgBox(My.Resources.Impossibile_caricare_il_software_di_controllo_remoto_Il_file_eseguibile_specificato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        If bValoreRitorno = False Then
            MsgBox(My.Resources.Il_parametro_necessario_ID_non_è_stato_specificato_né_nella_stringa_Parametri_né_nella_stringa_Parametri_SendKeys, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        ValoreRitorno_internal = True
        Me.Close()
    End Sub
    Public Function StringaParametriElementoPresente(ByVal StringaDaRisolvere As String, ByVal StringaDaTrovare As String) As Boolean
        Dim strCarattere As Char
        Dim intIndice As Short
        Dim strMid As String
        Dim bElementoTrovato As Boolean = False
        ' A string shorter than the token cannot contain it and returns False at once.
        If Len(StringaDaRisolvere) < Len(StringaDaTrovare) Then Return bElementoTrovato
        ' Each "%" starts a comparison of a token-length slice, ignoring case; e.g. "a %id% b"
        ' with "%ID%" matches at position 3, where Mid yields "%id%". The loop runs to the end
        ' even after a match, which leaves the result unchanged.
        For intIndice = 1 To Len(StringaDaRisolvere)
            strCarattere = Mid(StringaDaRisolvere, intIndice, 1)
            If strCarattere = "%" Then
                ' The remaining length from this position must cover the whole token, so a "%"
                ' near the end is not compared against a truncated tail.
                If Len(StringaDaRisolvere) - intIndice + 1 >= Len(StringaDaTrovare) Then
                    strMid = Mid(StringaDaRisolvere, intIndice, Len(StringaDaTrovare))
                    If UCase(strMid) = UCase(StringaDaTrovare) Then
                        bElementoTrovato = True
                    End If
                End If
            End If
        Next intIndice
        Return bElementoTrovato
    End Function

    Private Sub ButtonIcona_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIcona.Click
        Dim objOpenFileDialog As New OpenFileDialog()
        objOpenFileDialog.DefaultExt = "bmp"
        objOpenFileDialog.Filter = My.Resources.File_Windows_Bitmap & " (*.BMP)|*.BMP"
        objOpenFileDialog.FilterIndex = 1
        objOpenFileDialog.RestoreDirectory = False
        Dim objImmagine As Image
        Dim strPercorso As String
        ' The Images folder under Program Files becomes the starting folder only when it exists;
        ' otherwise the dialog picks its own.
        strPercorso = CStr(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)) & "\GarbeVo\LanleRix\Images"
        If System.IO.Directory.Exists(strPercorso) Then
            objOpenFileDialog.InitialDirectory = strPercorso
        End If
        If objOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            objImmagine = Image.FromFile(objOpenFileDialog.FileName)
            ' Anything other than exactly 32x32 pixels is disposed and rejected, leaving the
            ' current icon in place.
            If objImmagine.Height <> 32 Or objImmagine.Width <> 32 Then
                objImmagine.Dispose()
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_32x32, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End If
            SwImmagineModificata_internal = True
            ButtonIcona.Image = objImmagine
        End If
    End Sub

    Private Sub ButtonSfoglia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click
        Dim objOpenFileDialog As New OpenFileDialog()
        objOpenFileDialog.DefaultExt = "exe"
        objOpenFileDialog.Filter = My.Resources.File_eseguibili & " (*.EXE)|*.EXE|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        objOpenFileDialog.FilterIndex = 1
        objOpenFileDialog.RestoreDirectory = False
        Dim strPercorso As String
        ' Browsing for the executable starts in Program Files when that folder exists.
        strPercorso = CStr(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles))
        If System.IO.Directory.Exists(strPercorso) Then
            objOpenFileDialog.InitialDirectory = strPercorso
        End If
        If objOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBoxPercorso.Text = objOpenFileDialog.FileName
        End If
    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim objHelp35 As New LanleRix.StoredProcedures.Help35
        ' Help opens the remote access options topic from the Help35 help file through
        ' ModuliComuni.ShowHelp, with this form as owner.
        Dim objModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ModuloInizio.TipoConnessione_public.Lanrotro)
        objModuliComuni.ShowHelp(Me, objHelp35.HelpFile, HelpNavigator.Topic, objHelp35.TPConsoleOpzioniAccessoRemoto)
    End Sub

End Class
