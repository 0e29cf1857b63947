''' <summary>
''' Hosts a page-composition control in design mode as an MDI child and connects it to the
''' formatting toolbar of the main MDI window, reached through ModuloInizio.FinestraMDIMain_global.
''' ShowNoDialogConDati must be called to make the form useful: it stores the connection and
''' identity values, has the control load the page while reporting progress, then sets the title and
''' shows the form without blocking. The control then raises the AbilitaControlliFormattazione and
''' DisabilitaControlliFormattazione events, and the handlers here enable, disable and fill the
''' shared toolbar buttons from the control's current formatting or from the selected element.
''' Closing asks for confirmation when the page has unsaved changes, and resets the toolbar and
''' preview button whenever the close goes ahead. On load the form tags itself with its child type
''' and sizes itself relative to the main window.
''' </summary>
Public Class FormMDIChildModuloStampaPaginaDesignMode

    'Creazione Moduli
#Region "Creazione Moduli"
    ''' <summary>
    ''' The server, database, timeout and version fields are written only by ShowNoDialogConDati and
    ''' keep their default values until it runs.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As System.Version

    Private SIDOrganizzazione_internal As System.Guid
    Private SIDModuloStampa_internal As System.Guid
    Private SIDPagina_internal As System.Guid

    ''' <summary>
    ''' The descriptions start as empty strings, but ShowNoDialogConDati overwrites them with
    ''' whatever it receives, including Nothing.
    ''' </summary>
    Private DescrizioneModuloStampa_internal As String = ""
    Private DescrizionePagina_internal As String = ""

#End Region

#Region "Way of Working 3.4 - Form già creato, vengono passate le info per poter recuperare le informazioni."
    ''' <summary>
    ''' Every field is assigned before the load call because the call reads the fields rather than
    ''' the parameters. The progress bar is passed straight on to the control, which reports loading
    ''' progress through it. Show is non-modal, so this method returns as soon as the form is
    ''' displayed.
    ''' </summary>
    Public Sub ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As System.Version, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid, ByVal DescrizioneModulo As String, ByVal DescrizionePagina As String, ByRef ProgressBarCaricamentoDati As ProgressBar)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDataBase
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDModuloStampa_internal = SIDModuloStampa
        SIDPagina_internal = SIDPagina
        DescrizioneModuloStampa_internal = DescrizioneModulo
        DescrizionePagina_internal = DescrizionePagina

        ' The page is located by organization, print-module and page identifiers over the stored
        ' connection values; the database version is not part of this call.
        ControlloComposizionePaginaDiStampa.PaginaCaricaDatiDesignMode(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDModuloStampa_internal, DescrizioneModuloStampa_internal, SIDPagina_internal, ProgressBarCaricamentoDati)

        ControlloComposizionePaginaDiStampa.Focus()
        ' With DescrizioneModulo "Fattura" and DescrizionePagina "Pagina1" the title becomes the
        ' resource text, a space, then "Fattura/Pagina1". MostraAnteprimaDiStampa reuses this same
        ' title.
        Me.Text = My.Resources.Proprietà_di & " " & DescrizioneModulo & "/" & DescrizionePagina
        Me.Show()
    End Sub
#End Region

    ''' <summary>
    ''' The control does the saving and returns whether it succeeded. A confirmation message appears
    ''' only on True; on False nothing is shown here.
    ''' </summary>
    Public Sub SalvaModulo()
        Dim CheckSalvataggio As Boolean
        CheckSalvataggio = ControlloComposizionePaginaDiStampa.PaginaSalvaElementiDesignMode
        If CheckSalvataggio = True Then
            MsgBox(My.Resources.La_pagina_è_stata_salvata_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' The preview window receives the form's current title, set in ShowNoDialogConDati.
    ''' </summary>
    Public Sub MostraAnteprimaDiStampa()
        ControlloComposizionePaginaDiStampa.MostraFinestraAnteprimaDiStampa(Me.Text)
    End Sub

    ''' <summary>
    ''' The handler runs for every close attempt. When the page is unmodified, or the user answers
    ''' Yes, the close proceeds and the shared toolbar is reset. When the user answers No, the close
    ''' is cancelled and the toolbar keeps its current state.
    ''' </summary>
    Private Sub FormMDIChildModuloStampaPagina_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        If ControlloComposizionePaginaDiStampa.PaginaModificata Then
            If MsgBox(My.Resources.La_pagina_corrente_è_stata_modificata_Proseguendo_le_modifiche_apportate_andranno_perse_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
                ' The formatting controls and preview button belong to the main window and are
                ' shared by all children, so they are switched off when this page window goes
                ' away.
                ModuloInizio.FinestraMDIMain_global.DisattivaControlliFormattazione()                'Disattiviamo tutti i controlli
                ModuloInizio.FinestraMDIMain_global.DisattivaBottoneAnteprimaDiStampa()
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
            ModuloInizio.FinestraMDIMain_global.DisattivaControlliFormattazione()                'Disattiviamo tutti i controlli
            ModuloInizio.FinestraMDIMain_global.DisattivaBottoneAnteprimaDiStampa()
        End If
    End Sub

    ''' <summary>
    ''' The Tag records which kind of MDI child this is, so the kind can be read back from the form
    ''' itself.
    ''' </summary>
    Private Sub FormMDIChildModuloStampaPagina_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Tag = TipoMDIChild.MODULO_STAMPA_PAGINA
        CalcolaDimensioniInizialiFinestra()
    End Sub

#Region "Grandezze Finestra"
    ''' <summary>
    ''' The height is 80% of the main window's client height. The width is 80% of the client width
    ''' after subtracting the structure panel's width. Example: a 1000x700 client area with the
    ''' structure button checked and Asset1 200 wide gives height Int(700*80/100)=560 and width
    ''' Int((1000-200)*80/100)=640. With the button unchecked the width is 800. Int truncates the
    ''' fractional part before CInt converts the result.
    ''' </summary>
    Friend Sub CalcolaDimensioniInizialiFinestra()
        'Calcoliamo le dimensioni iniziali della finestra
        Dim GrandezzaAlberoComposizione As Long
        GrandezzaAlberoComposizione = 0
        ' Asset1's width is subtracted only while the structure toggle is checked, because only
        ' then is that panel taking up part of the client area.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = True Then
            GrandezzaAlberoComposizione = ModuloInizio.FinestraMDIMain_global.Asset1.Width
        End If
        Me.Height = CInt(Int((ModuloInizio.FinestraMDIMain_global.ClientSize.Height * 80) / 100))
        Me.Width = CInt(Int(((ModuloInizio.FinestraMDIMain_global.ClientSize.Width - GrandezzaAlberoComposizione) * 80) / 100))
    End Sub
#End Region

#Region "Controlli Formattazione"
    ''' <summary>
    ''' There are two paths. With no selected element, every formatting control is enabled and shows
    ''' the control's current formatting. With a selection, enablement depends on the element type
    ''' and the values come from the selected element.
    ''' </summary>
    Private Sub OggettoModuloStampa_AbilitaControlliFormattazione(ByVal TipoOggettoVirtuale As ModuliStampa.TipoElementoVirtuale) Handles ControlloComposizionePaginaDiStampa.AbilitaControlliFormattazione
        If ControlloComposizionePaginaDiStampa.OggettoSelezionato Is Nothing Then
            'Se non ci sono oggetti selezionati, lasciamo tutti i controlli attivi con la formattazione corrente.
            ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonForegroundColor.Enabled = True
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonBackgroundColor.Enabled = True

            ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.SelectedItem = ControlloComposizionePaginaDiStampa.NomeFontCorrente
            ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Text = CStr(ControlloComposizionePaginaDiStampa.DimensioneFontCorrente)
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Checked = ControlloComposizionePaginaDiStampa.FontBoldCorrente
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Checked = ControlloComposizionePaginaDiStampa.FontItalicCorrente
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Checked = ControlloComposizionePaginaDiStampa.FontUnderlineCorrente
            ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Checked = ControlloComposizionePaginaDiStampa.FontBorderCorrente
            ' Neither alignment Select has a Case Else, so a value outside the three listed cases
            ' leaves the drop-down image as it was.
            Select Case ControlloComposizionePaginaDiStampa.AllineamentoTestoOrizzontale
                Case ModuliStampa.TipoAllineamentoOrizzontale.Sinistra
                    ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoSinistra.Image
                Case ModuliStampa.TipoAllineamentoOrizzontale.Centro
                    ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoCentro.Image
                Case ModuliStampa.TipoAllineamentoOrizzontale.Destra
                    ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoDestra.Image
            End Select
            Select Case ControlloComposizionePaginaDiStampa.AllineamentoTestoVerticale
                Case ModuliStampa.TipoAllineamentoVerticale.ALTO
                    ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoAlto.Image
                Case ModuliStampa.TipoAllineamentoVerticale.MEDIO
                    ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoMedio.Image
                Case ModuliStampa.TipoAllineamentoVerticale.BASSO
                    ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoBasso.Image
            End Select
            ' Leaving here keeps the type-based path from running, because that path reads
            ' properties of OggettoSelezionato, which is Nothing in this branch.
            Exit Sub
        End If

        ' Images and tables disable every formatting control. Rich text boxes enable all of them
        ' except the two alignment drop-downs. Plain text boxes enable all of them. Any other type
        ' value matches no case and leaves enablement as it was.
        Select Case TipoOggettoVirtuale
            Case ModuliStampa.TipoElementoVirtuale.IMMAGINE, ModuliStampa.TipoElementoVirtuale.TABELLA
                ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonForegroundColor.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBackgroundColor.Enabled = False
            Case ModuliStampa.TipoElementoVirtuale.RICHTEXTBOX
                ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Enabled = False
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonForegroundColor.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBackgroundColor.Enabled = True
            Case ModuliStampa.TipoElementoVirtuale.TEXTBOX
                ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonForegroundColor.Enabled = True
                ModuloInizio.FinestraMDIMain_global.ToolStripButtonBackgroundColor.Enabled = True
        End Select

        ' The values are loaded whatever the element type, so for images and tables the disabled
        ' controls still show that element's font and border values.
        ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.SelectedItem = ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontName
        ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Text = CStr(ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontSize)
        ' The style flags are converted with CBool before they are assigned to the Checked states.
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Checked = CBool(ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontBold)
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Checked = CBool(ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontItalic)
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Checked = CBool(ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontUnderline)
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Checked = CBool(ControlloComposizionePaginaDiStampa.OggettoSelezionato.Border)
        Select Case ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontHorizontalAlignment
            Case ModuliStampa.TipoAllineamentoOrizzontale.Sinistra
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoSinistra.Image
            Case ModuliStampa.TipoAllineamentoOrizzontale.Centro
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoCentro.Image
            Case ModuliStampa.TipoAllineamentoOrizzontale.Destra
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoDestra.Image
        End Select
        Select Case ControlloComposizionePaginaDiStampa.OggettoSelezionato.FontVerticalAlignment
            Case ModuliStampa.TipoAllineamentoVerticale.ALTO
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoAlto.Image
            Case ModuliStampa.TipoAllineamentoVerticale.MEDIO
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoMedio.Image
            Case ModuliStampa.TipoAllineamentoVerticale.BASSO
                ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Image = ModuloInizio.FinestraMDIMain_global.ToolStripMenuItemAllineamentoBasso.Image
        End Select

    End Sub

    ''' <summary>
    ''' All ten formatting controls are disabled, but their values and checked states are left
    ''' untouched, so the last shown formatting stays visible while greyed out.
    ''' </summary>
    Private Sub OggettoModuloStampa_DisabilitaControlliFormattazione() Handles ControlloComposizionePaginaDiStampa.DisabilitaControlliFormattazione
        ModuloInizio.FinestraMDIMain_global.ToolStripComboBoxFontCorrente.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripTextBoxDimensioneFont.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonBold.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonItalic.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonUnderline.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonBorder.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripDropDownButtonAllineamentoVerticale.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonForegroundColor.Enabled = False
        ModuloInizio.FinestraMDIMain_global.ToolStripButtonBackgroundColor.Enabled = False
    End Sub
#End Region

    ''' <summary>
    ''' The control's Load event is handled with no action; page data reaches the control only
    ''' through ShowNoDialogConDati.
    ''' </summary>
    Private Sub OggettoModuloStampa_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ControlloComposizionePaginaDiStampa.Load

    End Sub
End Class
