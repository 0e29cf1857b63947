''' <summary>
''' Modal picker with two fixed choices: a plain workstation (value 0) and a container (value 1).
''' The caller calls ShowDialogConDati, which blocks in ShowDialog. During that call, Load sets the
''' captions and tab order and then fills the combo. The OK handler stores the selected item's Tag
''' and closes the form. ShowDialogConDati then returns that number, or -1 when no choice was
''' confirmed.
''' </summary>
Public Class FormScegliTipoPostazione301

    Private StringaRicercaInterno As String = ""
    ''' <summary>
    ''' Closing the window from the title bar runs neither button handler, so the caller then gets
    ''' -1, the same as pressing Annulla.
    ''' </summary>
    Private ValoreRitorno As Integer = -1
    Private Icone_internal As New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Returns only after the form closes, so ValoreRitorno already holds what the button handlers
    ''' wrote.
    ''' </summary>
    Public Function ShowDialogConDati() As Integer

        ShowDialog()

        Return ValoreRitorno

    End Function

    Private Sub FormScegliTipoPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim iControl As Int16 = 0

        'Globalizzazione controlli
        Call GlobalizzaControlli()

        LabelTipoPostazione.BackColor = System.Drawing.SystemColors.Control

        'Inizializzazione variabili
        iControl = 0

        'Assegnazione dei TAB index
        ImageComboTipoPostazione.TabIndex = iControl
        iControl += 1
        ButtonOK.TabIndex = iControl
        iControl += 1
        ButtonAnnulla.TabIndex = iControl

        'Caricamento valori
        Call CaricaValori()

    End Sub

    Sub GlobalizzaControlli()

        'Titolo form
        Me.Text = My.Resources.Seleziona_un_tipo_di_postazione

        LabelTipoPostazione.Text = My.Resources.Tipo_postazione

        'Buttons
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Sub CaricaValori()
        Dim NewItem As LanleRix.ImageControls.ImageControlItem

        ImageComboTipoPostazione.Items.Clear()

        NewItem = New LanleRix.ImageControls.ImageControlItem
        ' The image is found by key. If the key is not in ImageListDinamica, IndexOfKey gives -1
        ' and the indexer throws.
        NewItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE))
        NewItem.Text = My.Resources.Postazione
        ' The Tag is the value handed back to the caller: 0 for a plain workstation.
        NewItem.Tag = 0
        ImageComboTipoPostazione.AddItem(NewItem)

        NewItem = New LanleRix.ImageControls.ImageControlItem
        NewItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE))
        NewItem.Text = My.Resources.Contenitore
        NewItem.Tag = 1
        ImageComboTipoPostazione.AddItem(NewItem)

        ' Preselects the first entry so SelectedItem is never Nothing when OK is pressed.
        ImageComboTipoPostazione.SelectedIndex = 0
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Turns the Tag back into an integer, for example 1 when Contenitore is chosen.
        ValoreRitorno = CInt(ImageComboTipoPostazione.SelectedItem.Tag)
        Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = -1
    End Sub
End Class
