' Applies the formatting toolbar to the print-page design form that is the active MDI child, and
' opens the connector management dialogs from the Tools menu. Each formatting handler reads
' ActiveMdiChild into a FormMDIChildModuloStampaPaginaDesignMode variable and does nothing to the
' page when it is Nothing. When the composition control has a selected object
' (OggettoSelezionato), the change goes to that object. Otherwise it goes to the control's
' matching "current" property (NomeFontCorrente, DimensioneFontCorrente, FontBoldCorrente and so
' on). The alignment handlers are the exception: they always set the control's alignment
' properties, with no check for a selected object.
#Region " Imports "

Imports System.Data.OleDb

Imports LanleRix.IconeHardware

Imports LanleRix.ModuliPrincipali
Imports LanleRix.ModuliComuni

Imports LanleRix.ModuliStampa

Imports LanleRix.ModuloPlanimetria
Imports LanleRix.ModuliGestione
Imports LanleRix.ModuliImpostazioni
Imports LanleRix.ModuloStoricoEventi

Imports LanleRix.Database.Connessione
Imports LanleRix.Database.Recordset
Imports LanleRix.ModuliGestione.ModuloEtichette
Imports LanleRix.ModuliImpostazioni.ModuloModelliReport
Imports LanleRix.ModuloPianificazioneTest
Imports Microsoft.Web.Administration
Imports Microsoft.Win32
Imports LanleRix.ConfigurazioneConnettore

#End Region

Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form
#Region " Variabili Locali "

#End Region

#Region " Proprietà "

#End Region

#Region " Metodi "

#End Region

#Region " Eventi "

#End Region

#Region "Controlli - definizione"
#End Region

#Region "ToolStripComboBoxFontCorrente_TextChanged"
    ''' <summary>
    ''' Pushes the font name chosen in the combo box to the active design page. Nothing happens
    ''' while SelectedItem is Nothing, so text typed into the combo that does not select an item is
    ''' ignored.
    ''' </summary>
    Private Sub ToolStripComboBoxFontCorrente_TextChanged(sender As Object, e As EventArgs) Handles ToolStripComboBoxFontCorrente.TextChanged
        ' ActiveMdiChild is assigned straight into the design-form type. With no active child the
        ' variable is Nothing, and every later step is guarded by that check.
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If ToolStripComboBoxFontCorrente.SelectedItem IsNot Nothing Then

            If mdiChild IsNot Nothing Then

                ' With a selected object, only that object's font changes. Without one, the name
                ' is stored as the control's current font name.
                If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontName = ToolStripComboBoxFontCorrente.SelectedItem.ToString
                Else

                    mdiChild.ControlloComposizionePaginaDiStampa.NomeFontCorrente = ToolStripComboBoxFontCorrente.SelectedItem.ToString
                End If
            End If

        End If

    End Sub
#End Region

#Region "ToolStripTextBoxDimensioneFont_TextChanged"

    ''' <summary>
    ''' Clamps the font size text to the range 1–100 and then applies it. Val reads the leading
    ''' numeric part of the text: "12abc" gives 12, and "" or "abc" gives 0.
    ''' </summary>
    Private Sub ToolStripTextBoxDimensioneFont_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBoxDimensioneFont.TextChanged
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ' Assigning Text from inside TextChanged raises this handler again. For "150", the text
        ' becomes "100", the nested call applies 100, and this call then goes on and applies 100
        ' as well.
        If Val(ToolStripTextBoxDimensioneFont.Text) > 100 Then
            ToolStripTextBoxDimensioneFont.Text = 100
        End If

        ' This check also catches empty or non-numeric text, since Val returns 0 for it. Clearing
        ' the box therefore immediately turns it into "1".
        If Val(ToolStripTextBoxDimensioneFont.Text) < 1 Then
            ToolStripTextBoxDimensioneFont.Text = 1
        End If

        ' By this point Val of the text is within 1–100. Fractional input such as "10.5" is passed
        ' through as 10.5.
        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then
                mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontSize = Val(ToolStripTextBoxDimensioneFont.Text)
            Else

                mdiChild.ControlloComposizionePaginaDiStampa.DimensioneFontCorrente = Val(ToolStripTextBoxDimensioneFont.Text)
            End If
        End If
    End Sub

#End Region

#Region "ToolStripButtonBold_Click"

    ''' <summary>
    ''' Inverts bold on the selected object, or on the control's current bold setting when nothing
    ''' is selected. Each click reads the stored value and writes its opposite. The button's own
    ''' Checked state is not touched here.
    ''' </summary>
    Private Sub ToolStripButtonBold_Click(sender As Object, e As EventArgs) Handles ToolStripButtonBold.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then

                If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontBold = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontBold = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontBold = True
                End If

            Else
                If mdiChild.ControlloComposizionePaginaDiStampa.FontBoldCorrente = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.FontBoldCorrente = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.FontBoldCorrente = True
                End If
            End If
        End If
    End Sub

#End Region

#Region "ToolStripButtonItalic_Click"

    ''' <summary>
    ''' Same toggle pattern as bold, applied to FontItalic on the selected object or
    ''' FontItalicCorrente on the control.
    ''' </summary>
    Private Sub ToolStripButtonItalic_Click(sender As Object, e As EventArgs) Handles ToolStripButtonItalic.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then

                If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontItalic = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontItalic = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontItalic = True
                End If

            Else

                If mdiChild.ControlloComposizionePaginaDiStampa.FontItalicCorrente = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.FontItalicCorrente = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.FontItalicCorrente = True
                End If
            End If
        End If
    End Sub

#End Region

#Region "ToolStripButtonUnderline_Click"

    ''' <summary>
    ''' Same toggle pattern as bold, applied to FontUnderline on the selected object or
    ''' FontUnderlineCorrente on the control.
    ''' </summary>
    Private Sub ToolStripButtonUnderline_Click(sender As Object, e As EventArgs) Handles ToolStripButtonUnderline.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then

                If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontUnderline = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontUnderline = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontUnderline = True
                End If

            Else

                If mdiChild.ControlloComposizionePaginaDiStampa.FontUnderlineCorrente = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.FontUnderlineCorrente = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.FontUnderlineCorrente = True
                End If
            End If
        End If
    End Sub

#End Region

#Region "ToolStripButtonBorder_Click"

    ''' <summary>
    ''' Toggles the border in the same way as bold. It also sets ToolStripButtonBorder.Checked to
    ''' the new value, so the button shows the state that was just written.
    ''' </summary>
    Private Sub ToolStripButtonBorder_Click(sender As Object, e As EventArgs) Handles ToolStripButtonBorder.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then

                ' For a selected object, the Border property is inverted and the button is checked
                ' only when the border is now on.
                If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.Border = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.Border = False
                    ToolStripButtonBorder.Checked = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.Border = True
                    ToolStripButtonBorder.Checked = True
                End If

            Else

                ' With no selection, the control-level FontBorderCorrente is toggled instead, and
                ' the button again follows the new value.
                If mdiChild.ControlloComposizionePaginaDiStampa.FontBorderCorrente = True Then
                    mdiChild.ControlloComposizionePaginaDiStampa.FontBorderCorrente = False
                    ToolStripButtonBorder.Checked = False
                Else
                    mdiChild.ControlloComposizionePaginaDiStampa.FontBorderCorrente = True
                    ToolStripButtonBorder.Checked = True
                End If
            End If
        End If
    End Sub

#End Region

#Region "ToolStripMenuItemAllineamentoSinistra_Click"

    ''' <summary>
    ''' The drop-down's image is swapped before the child check. The toolbar therefore shows the
    ''' chosen alignment even when no design page is open.
    ''' </summary>
    Private Sub ToolStripMenuItemAllineamentoSinistra_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAllineamentoSinistra.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ToolStripDropDownButtonAllineamentoOrizzontale.Image = ToolStripMenuItemAllineamentoSinistra.Image

        If mdiChild IsNot Nothing Then

            ' Horizontal alignment is set on the composition control itself, whether or not an
            ' object is selected.
            mdiChild.ControlloComposizionePaginaDiStampa.AllineamentoTestoOrizzontale = TipoAllineamentoOrizzontale.Sinistra
        End If
    End Sub

#End Region

#Region "ToolStripMenuItemAllineamentoCentro_Click"

    ''' <summary>
    ''' Same pattern as left alignment, with the centre image and
    ''' TipoAllineamentoOrizzontale.Centro.
    ''' </summary>
    Private Sub ToolStripMenuItemAllineamentoCentro_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAllineamentoCentro.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ToolStripDropDownButtonAllineamentoOrizzontale.Image = ToolStripMenuItemAllineamentoCentro.Image

        If mdiChild IsNot Nothing Then

            mdiChild.ControlloComposizionePaginaDiStampa.AllineamentoTestoOrizzontale = TipoAllineamentoOrizzontale.Centro
        End If
    End Sub

#End Region

#Region "ToolStripMenuItemAllineamentoDestra_Click"

    ''' <summary>
    ''' Same pattern as left alignment, with the right image and TipoAllineamentoOrizzontale.Destra.
    ''' </summary>
    Private Sub ToolStripMenuItemAllineamentoDestra_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAllineamentoDestra.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ToolStripDropDownButtonAllineamentoOrizzontale.Image = ToolStripMenuItemAllineamentoDestra.Image

        If mdiChild IsNot Nothing Then

            mdiChild.ControlloComposizionePaginaDiStampa.AllineamentoTestoOrizzontale = TipoAllineamentoOrizzontale.Destra
        End If
    End Sub

#End Region

#Region "ToolStripMenuItemAllineamentoAlto_Click"

    ''' <summary>
    ''' Vertical counterpart of the horizontal handlers. It updates the vertical drop-down's image
    ''' first, then sets AllineamentoTestoVerticale on the control when a design child is active.
    ''' </summary>
    Private Sub ToolStripMenuItemAllineamentoAlto_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAllineamentoAlto.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ToolStripDropDownButtonAllineamentoVerticale.Image = ToolStripMenuItemAllineamentoAlto.Image

        If mdiChild IsNot Nothing Then

            mdiChild.ControlloComposizionePaginaDiStampa.AllineamentoTestoVerticale = TipoAllineamentoVerticale.ALTO
        End If
    End Sub

#End Region

#Region "ToolStripMenuItemAllineamentoMedio_Click"

    ''' <summary>
    ''' Same as the top-alignment handler, using MEDIO.
    ''' </summary>
    Private Sub ToolStripMenuItemAllineamentoMedio_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAllineamentoMedio.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ToolStripDropDownButtonAllineamentoVerticale.Image = ToolStripMenuItemAllineamentoMedio.Image

        If mdiChild IsNot Nothing Then

            mdiChild.ControlloComposizionePaginaDiStampa.AllineamentoTestoVerticale = TipoAllineamentoVerticale.MEDIO
        End If
    End Sub

#End Region

#Region "ToolStripMenuItemAllineamentoBasso_Click"

    ''' <summary>
    ''' Same as the top-alignment handler, using BASSO.
    ''' </summary>
    Private Sub ToolStripMenuItemAllineamentoBasso_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAllineamentoBasso.Click
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        ToolStripDropDownButtonAllineamentoVerticale.Image = ToolStripMenuItemAllineamentoBasso.Image

        If mdiChild IsNot Nothing Then

            mdiChild.ControlloComposizionePaginaDiStampa.AllineamentoTestoVerticale = TipoAllineamentoVerticale.BASSO
        End If
    End Sub

#End Region

#Region "ToolStripButtonForegroundColor_Click"

    ''' <summary>
    ''' Opens a colour picker preloaded with the current text colour of the selected object, or with
    ''' the control's ColoreTestoCorrente when nothing is selected. It then writes the picked colour
    ''' back to the same target.
    ''' </summary>
    Private Sub ToolStripButtonForegroundColor_Click(sender As Object, e As EventArgs) Handles ToolStripButtonForegroundColor.Click
        Dim dialogoColore As New ColorDialog
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then
                dialogoColore.Color = mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontForeColor
            Else
                dialogoColore.Color = mdiChild.ControlloComposizionePaginaDiStampa.ColoreTestoCorrente
            End If
        End If

        ' The DialogResult is not checked, so dialogoColore.Color is written back after any way of
        ' closing the dialog. Preloading the colour above is what makes that write-back keep the
        ' existing colour when the user picks nothing.
        dialogoColore.ShowDialog()

        ' The child and the selection are tested again after the modal dialog, using the same
        ' branch as the preload. The colour is therefore returned to the target it was read from.
        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then
                mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontForeColor = dialogoColore.Color
            Else
                mdiChild.ControlloComposizionePaginaDiStampa.ColoreTestoCorrente = dialogoColore.Color
            End If
        End If
    End Sub

#End Region

#Region "ToolStripButtonBackgroundColor_Click"

    ''' <summary>
    ''' Mirror of the foreground handler for the background colour. It reads and writes
    ''' FontBackColor on the selected object, or ColoreSfondoCorrente on the control, around the
    ''' same unchecked ShowDialog call.
    ''' </summary>
    Private Sub ToolStripButtonBackgroundColor_Click(sender As Object, e As EventArgs) Handles ToolStripButtonBackgroundColor.Click
        Dim dialogoColore As New ColorDialog
        Dim mdiChild As FormMDIChildModuloStampaPaginaDesignMode = ActiveMdiChild

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then
                dialogoColore.Color = mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontBackColor
            Else
                dialogoColore.Color = mdiChild.ControlloComposizionePaginaDiStampa.ColoreSfondoCorrente
            End If
        End If

        ' As with the foreground colour, the result of ShowDialog is ignored, and the preloaded or
        ' picked colour is assigned back below.
        dialogoColore.ShowDialog()

        If mdiChild IsNot Nothing Then

            If mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato IsNot Nothing Then
                mdiChild.ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontBackColor = dialogoColore.Color
            Else
                mdiChild.ControlloComposizionePaginaDiStampa.ColoreSfondoCorrente = dialogoColore.Color
            End If
        End If
    End Sub

#End Region

#Region "MainMenuStripStrumentiLanleRixDownloadAndInstall_Click"
    ''' <summary>
    ''' Bound to MainMenuStripStrumentiGestioneConnettori.Click. It opens the legacy connector
    ''' management form modally through its ShowDialogConDati method.
    ''' </summary>
    Private Sub MainMenuStripStrumentiLanleRixDownloadAndInstall_Click(sender As Object, e As EventArgs) Handles MainMenuStripStrumentiGestioneConnettori.Click
        Dim formLegacy As New FormGestioneConnettoriLegacy
        ' The form receives ModuloInizio.VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public as
        ' its data.
        formLegacy.ShowDialogConDati(ModuloInizio.VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public)
    End Sub
#End Region

#Region "MainMenuStripStrumentiGestioneConnettoriOpen_Click"
    ''' <summary>
    ''' Opens FormGestioneConnettoriOpen through its parameterless ShowDialogConDati. Unlike the
    ''' legacy form, it is given no data from ModuloInizio.
    ''' </summary>
    Private Sub MainMenuStripStrumentiGestioneConnettoriOpen_Click(sender As Object, e As EventArgs) Handles MainMenuStripStrumentiGestioneConnettoriOpen.Click
        Dim formOpen As New FormGestioneConnettoriOpen
        formOpen.ShowDialogConDati()
    End Sub
#End Region
End Class
