' Runs a modal dialog that creates a new print form record. The caller passes connection data and
' a form type through ShowDialogConDati, which stores them in fields and then shows the form. On
' load the form lists the installed printers, preselects the default one, and fills a second list
' with that printer's paper sizes. Choosing a size copies its dimensions into the width and height
' fields, and two radio buttons switch between taking the size from a printer and typing it by
' hand. OK converts the size, hands it with the description to a stored-procedure call, and makes
' the dialog return True only when that call reports no error.
Imports LanleRix.ImageControls

Public Class FormNuovoModuloStampa

    ''' <summary>
    ''' Result returned by ShowDialogConDati. Only a successful OK sets it to True, so closing the
    ''' window any other way returns False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private SIDOrganizzazione_internal As System.Guid

    Private DescrizioneModuloStampa_internal As String

    Private TipoModulo_internal As Short
    Private SwModuloConPagine_internal As Boolean = False

    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    Private PagineGiàStampate_internal As SortedList

    Private OggettoNumeroPagina_internal As New LanleRix.ModuliStampa.OggettoNumeroPagina()

    Private Icone_internal As New LanleRix.IconeHardware.Icone()

    ''' <summary>
    ''' The fields are filled before ShowDialog because the OK and Help handlers read the connection
    ''' data from them. ShowDialog blocks until the form closes, and the flag is read afterwards.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal ConnectionTimeOut As Short, _
                                       ByVal VersioneDataBase As Version, _
                                       ByVal SIDOrganizzazione As System.Guid, _
                                       ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo) As Boolean

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDataBase
        SIDOrganizzazione_internal = SIDOrganizzazione

        TipoModulo_internal = TipoModulo

        ShowDialog()

        Return ValoreRitorno_internal
    End Function

    Private Sub FormProprietàModuloStampa_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim PageSettings As New System.Drawing.Printing.PageSettings
        Dim i As Integer

        GlobalizzaControlli()

        LabelDescrizioneModulo.BackColor = System.Drawing.SystemColors.Control
        LabelAltezza.BackColor = System.Drawing.SystemColors.Control
        LabelLarghezza.BackColor = System.Drawing.SystemColors.Control

        ' Tab order comes from a running counter: description 0, printer 1, format 2, width 3,
        ' height 4, Help 5, OK 6, Cancel 7. A new control is slotted in by inserting a line in
        ' this sequence.
        i = 0
        TextBoxDescrizioneModulo.TabIndex = i : i = i + 1
        ImageComboBoxStampante.TabIndex = i : i = i + 1
        ImageComboBoxFormatoModulo.TabIndex = i : i = i + 1
        NumericUpDownLarghezzaCM.TabIndex = i : i = i + 1
        NumericUpDownAltezzaCM.TabIndex = i : i = i + 1
        ButtonHelp.TabIndex = i : i = i + 1
        ButtonOK.TabIndex = i : i = i + 1
        ButtonAnnulla.TabIndex = i

        ' Printers must be loaded first, because the format list reads the PrinterSettings stored
        ' on the selected printer item. With no printer selected, the second call returns at once.
        CaricaListaStampanti()
        CaricaListaFormatiDisponibiliPerStampanteSelezionata()
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Creazione_nuovo_modulo_di_stampa
        LabelDescrizioneModulo.Text = My.Resources.Descrizione_modulo
        TextBoxDescrizioneModulo.Text = My.Resources.Nuovo_modulo_di_stampa
        Me.RadioButtonFormatoModuloStandard.Text = My.Resources.Seleziona_le_dimensioni_del_modulo_da_una_stampante
        Me.RadioButtonFormatoModuloPersonalizzato.Text = My.Resources.Personalizza_le_dimensioni_del_modulo
        LabelLarghezza.Text = My.Resources.Larghezza
        LabelAltezza.Text = My.Resources.Altezza
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Public Sub CaricaListaStampanti()
        Dim StrNomeStampante As String
        Dim SwTrovatoAlmenoUnaStampante As Boolean = False
        Dim IndexDefaultPrinter As Integer = -1
        Dim i As Integer = 0

        ' Each printer gets its own PrinterSettings object, kept in the item's Tag so the format
        ' list can later ask it for its paper sizes.
        For Each StrNomeStampante In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Dim PrinterSettings As New System.Drawing.Printing.PrinterSettings()
            Dim Item As New ImageControlItem

            PrinterSettings.PrinterName = StrNomeStampante

            Item.Text = StrNomeStampante
            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_STAMPANTE))

            Item.Tag = PrinterSettings

            Me.ImageComboBoxStampante.AddItem(Item)

            SwTrovatoAlmenoUnaStampante = True

            If PrinterSettings.IsDefaultPrinter = True Then
                IndexDefaultPrinter = i
            End If

            ' i is the position the item just took in the combo. This holds only while the combo
            ' starts empty, since nothing here clears it.
            i = i + 1
        Next

        If SwTrovatoAlmenoUnaStampante = True Then

            ' The default printer wins, and the first printer is used when none is flagged as
            ' default. For example, with three printers and the second one as default,
            ' SelectedIndex becomes 1.
            If (IndexDefaultPrinter >= 0) Then
                Me.ImageComboBoxStampante.SelectedIndex = IndexDefaultPrinter
            Else
                Me.ImageComboBoxStampante.SelectedIndex = 0
            End If

        Else
            ' With no printers, manual sizing is forced. Checking the custom radio runs its
            ' CheckedChanged handler, which disables both combos and enables the numeric fields.
            MsgBox(My.Resources.Nessuna_stampante_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.RadioButtonFormatoModuloStandard.Enabled = False
            Me.RadioButtonFormatoModuloPersonalizzato.Checked = True

        End If
    End Sub

    Public Sub CaricaListaFormatiDisponibiliPerStampanteSelezionata()
        Dim SwTrovatoAlmenoUnaStampante As Boolean = False
        Dim PrinterSettings As New System.Drawing.Printing.PrinterSettings
        Dim i As Integer = 0
        Dim Item As ImageControlItem

        If Me.ImageComboBoxStampante.SelectedItem Is Nothing Then Exit Sub
        PrinterSettings = Me.ImageComboBoxStampante.SelectedItem.Tag

        ' The list is cleared first so that switching printer replaces it rather than appending to
        ' it.
        Me.ImageComboBoxFormatoModulo.Items.Clear()

        For Each PaperSize As System.Drawing.Printing.PaperSize In PrinterSettings.PaperSizes

            Dim StrLarghezzaPollici As String
            Dim StrAltezzaPollici As String

            Item = New ImageControlItem

            ' PaperSize reports hundredths of an inch, so multiplying by 25.4/1000 gives
            ' centimetres. For example, width 827 gives 21.0058, shown as "21.01", and height 1169
            ' gives 29.6926, shown as "29.69".
            StrLarghezzaPollici = Format(PaperSize.Width * 25.4 / 1000, "#.##")
            StrAltezzaPollici = Format(PaperSize.Height * 25.4 / 1000, "#.##")
            Item.Text = PaperSize.PaperName & " (" & StrLarghezzaPollici & " x " & StrAltezzaPollici & " cm.)"

            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.DOCUMENTO_GENERICO)

            Item.Tag = PaperSize

            Me.ImageComboBoxFormatoModulo.AddItem(Item)

            SwTrovatoAlmenoUnaStampante = True

            i = i + 1
        Next

        If SwTrovatoAlmenoUnaStampante = True Then
            ' The first paper size becomes the selection, so the list is not left without a choice
            ' while sizes exist.
            Me.ImageComboBoxFormatoModulo.SelectedIndex = 0
        Else
            ' This is the same fallback as for no printers. The standard radio stays disabled
            ' afterwards, and the printer combo is disabled in custom mode, so another printer
            ' cannot be picked to recover.
            MsgBox(My.Resources.La_stampante_selezionata_non_ha_formati_carta_disponibili, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.RadioButtonFormatoModuloStandard.Enabled = False
            Me.RadioButtonFormatoModuloPersonalizzato.Checked = True
        End If
    End Sub

    Private Sub ImageComboBoxStampante_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxStampante.SelectedIndexChanged
        ' Each printer change rebuilds the paper-size list from the newly selected printer's
        ' settings.
        CaricaListaFormatiDisponibiliPerStampanteSelezionata()
    End Sub

    Private Sub ImageComboBoxFormatoModulo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFormatoModulo.SelectedIndexChanged
        Dim PaperSize As New System.Drawing.Printing.PaperSize
        Dim LarghezzaCM As Single = 0
        Dim AltezzaCM As Single = 0

        ' Every selected item copies its paper size into the numeric fields and locks them.
        ' With no selection the values stay as they are, and are unlocked only when
        ' SwModuloConPagine_internal is False.
        If Me.ImageComboBoxFormatoModulo.SelectedIndex >= 0 Then

            PaperSize = Me.ImageComboBoxFormatoModulo.SelectedItem.Tag

            LarghezzaCM = FunzioniRentador.ConvertiPolliciInCm(PaperSize.Width)
            AltezzaCM = FunzioniRentador.ConvertiPolliciInCm(PaperSize.Height)

            ' Value is a Decimal, so the Single is converted. A result outside the control's
            ' Minimum to Maximum range raises ArgumentOutOfRangeException.
            Me.NumericUpDownLarghezzaCM.Value = LarghezzaCM
            Me.NumericUpDownAltezzaCM.Value = AltezzaCM

            Me.NumericUpDownLarghezzaCM.Enabled = False
            Me.NumericUpDownAltezzaCM.Enabled = False
        Else

            If (SwModuloConPagine_internal = False) Then
                Me.NumericUpDownLarghezzaCM.Enabled = True
                Me.NumericUpDownAltezzaCM.Enabled = True
            End If

        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim LarghezzaPollici As Single
        Dim AltezzaPollici As Single

        ' Leading and trailing spaces are removed before storing. An empty description is passed
        ' on as it is, without a check.
        DescrizioneModuloStampa_internal = Trim(TextBoxDescrizioneModulo.Text)

        ' The converted size is rounded to the nearest unit before it is stored.
        LarghezzaPollici = Math.Round(FunzioniRentador.ConvertiCmInPollici(NumericUpDownLarghezzaCM.Value))
        AltezzaPollici = Math.Round(FunzioniRentador.ConvertiCmInPollici(NumericUpDownAltezzaCM.Value))

        ' The sizes are read from the numeric fields in both modes. In standard mode they hold
        ' whatever was last copied from the selected paper size. The organisation SID from
        ' ShowDialogConDati and the form type go along with them.
        sp.SPModuloStampaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, FunzioniRentador.GUID_NULLO, DescrizioneModuloStampa_internal, TipoModulo_internal, LarghezzaPollici, AltezzaPollici)

        ' On error the message is shown and the form stays open, so the user can change the input
        ' and press OK again while ValoreRitorno_internal stays False.
        If sp.ErroreProcedura = False Then
            ValoreRitorno_internal = True
            Me.Close()
        Else
            MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub


    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim StoredProcedure As LanleRix.StoredProcedures.Help35
        Dim ModConCollection As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        StoredProcedure = New LanleRix.StoredProcedures.Help35()
        ' Opens the topic TPStrumentiModuliDiStampa in the help file supplied by Help35, with this
        ' form as the owner window.
        ModConCollection.ShowHelp(Me, StoredProcedure.HelpFile, HelpNavigator.Topic, StoredProcedure.TPStrumentiModuliDiStampa)
    End Sub

    Private Sub ImageComboBoxStampante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxStampante.Load

    End Sub

    Private Sub ImageComboBoxFormatoModulo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFormatoModulo.Load

    End Sub

    Private Sub RadioButtonFormatoModuloStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles RadioButtonFormatoModuloStandard.CheckedChanged
        ' Checking one radio unchecks the other, so both handlers run, but only the handler of the
        ' newly checked button changes anything. In standard mode the size fields are locked so
        ' they follow the paper-size selection.
        If (RadioButtonFormatoModuloStandard.Checked) Then
            ImageComboBoxStampante.Enabled = True
            ImageComboBoxFormatoModulo.Enabled = True
            NumericUpDownLarghezzaCM.Enabled = False
            NumericUpDownAltezzaCM.Enabled = False
        End If

    End Sub

    Private Sub RadioButtonFormatoModuloPersonalizzato_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles RadioButtonFormatoModuloPersonalizzato.CheckedChanged
        ' In custom mode the size fields become editable. The values last copied from a paper size
        ' remain as the starting point.
        If (RadioButtonFormatoModuloPersonalizzato.Checked) Then
            ImageComboBoxStampante.Enabled = False
            ImageComboBoxFormatoModulo.Enabled = False
            NumericUpDownLarghezzaCM.Enabled = True
            NumericUpDownAltezzaCM.Enabled = True
        End If

    End Sub
End Class
