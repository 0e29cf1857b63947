' Lets the user choose which columns of another DataGridView are visible by listing them as rows
' with a checkbox in a modal dialog. ShowDialogConDati is the entry point: it keeps a reference to
' the source grid, builds this form's three columns, then fills one row per listable source column
' before showing the dialog. Each row stores its source column's 1-based position, which
' ButtonChiudi_Click later uses to write the checkbox states back onto the source grid. A shared
' modified flag decides whether closing asks for confirmation, and the return value is True only
' after the Chiudi button has applied the changes.
Imports System.text
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormElencoGestioneColonne

#Region "Dichiarazione variabili            "

#Region "Dichiarazione costanti"
    ''' <summary>
    ''' Column names used both when building the list columns and when reading cells by name, as in
    ''' the filter handler.
    ''' </summary>
    Private Const CAMPO_POSIZIONE As String = "Posizione"
    Private Const CAMPO_DESCRIZIONE As String = "Descrizione"
    Private Const CAMPO_STATO As String = "Stato"
#End Region

    ''' <summary>
    ''' Becomes True as soon as CaricaRigheTabella adds any row. While it stays False,
    ''' ShowDialogConDati shows a message instead of the dialog.
    ''' </summary>
    Private SwMostraForm_internal As Boolean = False

    Private ColonnaPosizione_internal As DataGridViewTextBoxColumn
    Private ColonnaNomeColonna_internal As DataGridViewTextBoxColumn
    Private ColonnaStato_internal As DataGridViewCheckBoxColumn

    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' Returned by ShowDialogConDati. It stays False unless ButtonChiudi_Click runs, so closing the
    ''' form any other way reports that nothing was applied.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    ''' <summary>
    ''' Reference to the caller's grid. Its Columns are read to build the list and have their
    ''' Visible property written back on Chiudi.
    ''' </summary>
    Private GrigliaDati_internal As DataGridView
    ''' <summary>
    ''' Set by any cell click or bulk check/uncheck, and reset by Chiudi just before it closes, so
    ''' FormClosing only asks for confirmation when edits would be discarded.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean

    Private TipoQuerySQL_internal As TipoQuerySQL

#End Region

#Region "Funzioni e Procedure Pubbliche     "

    ''' <summary>
    ''' The header must be built before the rows, because the row code addresses cells through the
    ''' column objects' Index. The form is sized from ChiaviRegistro_public only when at least one
    ''' row exists.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal ConfigurazioneLanleRix As ConfigurazioneLanleRix, _
                                      ByVal TipoQuery As TipoQuerySQL, _
                                      ByRef GrigliaDati As DataGridView) As Boolean

        GrigliaDati_internal = GrigliaDati
        ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix
        TipoQuerySQL_internal = TipoQuery

        Call CaricaIntestazioneTabella()

        Call CaricaRigheTabella()

        If SwMostraForm_internal = True Then
            ' Row 0 exists here because the flag is only set after a row has been added.
            ' Deselecting it removes the default highlight on the first row.
            DataGridViewColonneTabella.Rows(0).Selected = False
            Me.Width = ChiaviRegistro_public.FinestraGestioneColonne_Width
            Me.Height = ChiaviRegistro_public.FinestraGestioneColonne_Height
            Me.ShowDialog()
        Else
            MsgBox(My.Resources.Non_ci_sono_colonne_nascoste_da_mostrare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

        Return ValoreRitorno_internal
    End Function

#End Region

#Region "Funzioni e Procedure Private       "

#Region "Gestione Form"

    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Gestione_colonne
        Me.ButtonChiudi.Text = My.Resources.Chiudi
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Builds the position, name and checkbox columns, each using the source grid's font. Or-ing
    ''' with FontStyle.Regular (value 0) leaves the style unchanged. Automatic sorting is safe,
    ''' because each row carries its own source position rather than relying on its row order.
    ''' </summary>
    Private Sub CaricaIntestazioneTabella()
        ColonnaPosizione_internal = New DataGridViewTextBoxColumn
        ColonnaPosizione_internal.ValueType = New Integer().GetType
        ColonnaPosizione_internal.HeaderText = "#"
        ColonnaPosizione_internal.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColonnaPosizione_internal.Name = CAMPO_POSIZIONE
        ColonnaPosizione_internal.DefaultCellStyle.Font = New Font(GrigliaDati_internal.Font, GrigliaDati_internal.Font.Style Or FontStyle.Regular)
        ColonnaPosizione_internal.DefaultCellStyle.Format = ""
        ColonnaPosizione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColonnaPosizione_internal.Visible = True
        ColonnaPosizione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaPosizione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        DataGridViewColonneTabella.Columns.Add(ColonnaPosizione_internal)

        ColonnaNomeColonna_internal = New DataGridViewTextBoxColumn
        ColonnaNomeColonna_internal.ValueType = New String("").GetType
        ColonnaNomeColonna_internal.HeaderText = My.Resources.Colonna
        ColonnaNomeColonna_internal.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeColonna_internal.Name = CAMPO_DESCRIZIONE
        ColonnaNomeColonna_internal.DefaultCellStyle.Font = New Font(GrigliaDati_internal.Font, GrigliaDati_internal.Font.Style Or FontStyle.Regular)
        ColonnaNomeColonna_internal.DefaultCellStyle.Format = ""
        ColonnaNomeColonna_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeColonna_internal.Visible = True
        ColonnaNomeColonna_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeColonna_internal.SortMode = DataGridViewColumnSortMode.Automatic
        DataGridViewColonneTabella.Columns.Add(ColonnaNomeColonna_internal)

        ColonnaStato_internal = New DataGridViewCheckBoxColumn
        ColonnaStato_internal.ValueType = New Boolean().GetType
        ColonnaStato_internal.HeaderText = My.Resources.Mostra
        ColonnaStato_internal.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColonnaStato_internal.Name = CAMPO_STATO
        ColonnaStato_internal.DefaultCellStyle.Font = New Font(GrigliaDati_internal.Font, GrigliaDati_internal.Font.Style Or FontStyle.Regular)
        ColonnaStato_internal.DefaultCellStyle.Format = ""
        ColonnaStato_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ColonnaStato_internal.Visible = True
        ColonnaStato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaStato_internal.SortMode = DataGridViewColumnSortMode.Automatic
        DataGridViewColonneTabella.Columns.Add(ColonnaStato_internal)
    End Sub

    ''' <summary>
    ''' Walks the source columns in index order. Under the SMALLBUSINESS configuration, some columns
    ''' are left out of the list depending on the query type; otherwise every column is listed. A
    ''' column left out never gets a row, so Chiudi never changes its visibility.
    ''' </summary>
    Private Sub CaricaRigheTabella()
        Dim NumeroRighe As Integer
        Dim IndiceColonna As Integer

        For IndiceColonna = 0 To GrigliaDati_internal.Columns.Count - 1
            ' Checked on every iteration. Any configuration other than SMALLBUSINESS takes the
            ' Else branch, which lists every column whatever the query type.
            If ConfigurazioneLanleRix_internal = LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
                Select Case TipoQuerySQL_internal
                    Case TipoQuerySQL.ELENCO_HARDWARE

                        ' The source column's Tag is read as the hardware column identifier. Four
                        ' of those identifiers are excluded from the list.
                        Dim TagColonnaHardware As IndiceColonnaTabellaHardware = CType(GrigliaDati_internal.Columns(IndiceColonna).Tag, IndiceColonnaTabellaHardware)

                        If TagColonnaHardware = IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO OrElse _
                            TagColonnaHardware = IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA OrElse _
                            TagColonnaHardware = IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA OrElse _
                            TagColonnaHardware = IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA Then

                            Continue For
                        End If

                        NumeroRighe = DataGridViewColonneTabella.Rows.Add()
                        Dim RigaCorrente As DataGridViewRow = DataGridViewColonneTabella.Rows(NumeroRighe)
                        ' The position is stored 1-based. For example, source column index 3 is
                        ' shown as 4, and Chiudi subtracts 1 to get back to index 3.
                        DataGridViewColonneTabella.Item(ColonnaPosizione_internal.Index, NumeroRighe).Value = IndiceColonna + 1
                        DataGridViewColonneTabella.Item(ColonnaNomeColonna_internal.Index, NumeroRighe).Value = GrigliaDati_internal.Columns(IndiceColonna).HeaderText
                        CType(DataGridViewColonneTabella.Item(ColonnaStato_internal.Index, NumeroRighe), DataGridViewCheckBoxCell).Value = GrigliaDati_internal.Columns(IndiceColonna).Visible
                        SwMostraForm_internal = True
                    Case TipoQuerySQL.ELENCO_POSTAZIONI
                        Dim TagColonnaPostazione As IndiceColonnaTabellaPostazioni = CType(GrigliaDati_internal.Columns(IndiceColonna).Tag, IndiceColonnaTabellaPostazioni)

                        If TagColonnaPostazione = IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO Then
                            Continue For
                        End If

                        NumeroRighe = DataGridViewColonneTabella.Rows.Add()
                        Dim RigaCorrente As DataGridViewRow = DataGridViewColonneTabella.Rows(NumeroRighe)
                        DataGridViewColonneTabella.Item(ColonnaPosizione_internal.Index, NumeroRighe).Value = IndiceColonna + 1
                        DataGridViewColonneTabella.Item(ColonnaNomeColonna_internal.Index, NumeroRighe).Value = GrigliaDati_internal.Columns(IndiceColonna).HeaderText
                        CType(DataGridViewColonneTabella.Item(ColonnaStato_internal.Index, NumeroRighe), DataGridViewCheckBoxCell).Value = GrigliaDati_internal.Columns(IndiceColonna).Visible
                        SwMostraForm_internal = True
                    ' This case has no statements, and Visual Basic cases do not fall through. So
                    ' under SMALLBUSINESS a NON_RICONOSCIUTO query lists no columns, and the form
                    ' is not shown.
                    Case TipoQuerySQL.NON_RICONOSCIUTO
                    Case Else
                        NumeroRighe = DataGridViewColonneTabella.Rows.Add()
                        Dim RigaCorrente As DataGridViewRow = DataGridViewColonneTabella.Rows(NumeroRighe)
                        DataGridViewColonneTabella.Item(ColonnaPosizione_internal.Index, NumeroRighe).Value = IndiceColonna + 1
                        DataGridViewColonneTabella.Item(ColonnaNomeColonna_internal.Index, NumeroRighe).Value = GrigliaDati_internal.Columns(IndiceColonna).HeaderText
                        CType(DataGridViewColonneTabella.Item(ColonnaStato_internal.Index, NumeroRighe), DataGridViewCheckBoxCell).Value = GrigliaDati_internal.Columns(IndiceColonna).Visible
                        SwMostraForm_internal = True
                End Select
            Else
                NumeroRighe = DataGridViewColonneTabella.Rows.Add()
                Dim RigaCorrente As DataGridViewRow = DataGridViewColonneTabella.Rows(NumeroRighe)
                DataGridViewColonneTabella.Item(ColonnaPosizione_internal.Index, NumeroRighe).Value = IndiceColonna + 1
                DataGridViewColonneTabella.Item(ColonnaNomeColonna_internal.Index, NumeroRighe).Value = GrigliaDati_internal.Columns(IndiceColonna).HeaderText
                CType(DataGridViewColonneTabella.Item(ColonnaStato_internal.Index, NumeroRighe), DataGridViewCheckBoxCell).Value = GrigliaDati_internal.Columns(IndiceColonna).Visible
                SwMostraForm_internal = True
            End If
        Next IndiceColonna
    End Sub

    ''' <summary>
    ''' Answering No to the discard prompt cancels the close. The window size is saved even when the
    ''' close is cancelled.
    ''' </summary>
    Private Sub FormElencoGestioneColonne_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SwValoriModificati_internal = True AndAlso MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
            e.Cancel = True
        End If
        ChiaviRegistro_public.FinestraGestioneColonne_Width = Me.Width
        ChiaviRegistro_public.FinestraGestioneColonne_Height = Me.Height
    End Sub

    ''' <summary>
    ''' Sets the tab order explicitly: filter box, the two bulk buttons, the list, then Chiudi and
    ''' Annulla.
    ''' </summary>
    Private Sub FormElencoGestioneColonne_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GlobalizzaControlli()
        Dim indice As Integer = 0
        TextBoxFiltro.TabIndex = indice : indice += 1
        ButtonCheckAll.TabIndex = indice : indice += 1
        ButtonUncheckAll.TabIndex = indice : indice += 1
        DataGridViewColonneTabella.TabIndex = indice : indice += 1
        ButtonChiudi.TabIndex = indice : indice += 1
        ButtonAnnulla.TabIndex = indice

    End Sub

    ''' <summary>
    ''' Column auto-sizing runs once the form is displayed, after the rows have been filled.
    ''' </summary>
    Private Sub FormElencoGestioneColonne_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Call Me.TextBoxFiltro.Focus()

        DataGridViewColonneTabella.AutoResizeColumns()

    End Sub

    ''' <summary>
    ''' Filters rows by a case-insensitive substring match on the column name, using the trimmed
    ''' filter text. An empty filter matches every name, so all rows become visible again.
    ''' </summary>
    Private Sub TextBoxFiltro_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFiltro.TextChanged
        For indice As Integer = 0 To Me.DataGridViewColonneTabella.Rows.Count - 1
            If Me.DataGridViewColonneTabella.Rows(indice).Cells(CAMPO_DESCRIZIONE).Value.ToUpper.Contains(Me.TextBoxFiltro.Text.Trim.ToUpper) = True Then
                Me.DataGridViewColonneTabella.Rows(indice).Visible = True
            Else
                ' A DataGridView will not hide the row that holds the current cell. So the current
                ' cell is cleared before hiding, and if that still fails, a second attempt selects
                ' row 1 and pumps messages first. A failure on that second attempt is ignored, and
                ' the row stays visible.
                Try
                    Me.DataGridViewColonneTabella.Rows(0).Selected = True
                    Me.DataGridViewColonneTabella.CurrentCell = Nothing
                    Me.DataGridViewColonneTabella.Rows(indice).Visible = False
                Catch ex1 As Exception
                    Try
                        Me.DataGridViewColonneTabella.Rows(1).Selected = True
                        Application.DoEvents()
                        Me.DataGridViewColonneTabella.Rows(indice).Visible = False
                    Catch ex2 As Exception
                    End Try
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any content click marks the list as modified, even a click outside the checkbox column. The
    ''' checkbox value is toggled here directly, and the clicked row is deselected.
    ''' </summary>
    Private Sub DataGridViewColonneTabella_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewColonneTabella.CellContentClick
        SwValoriModificati_internal = True
        If e.RowIndex >= 0 Then
            Me.DataGridViewColonneTabella.Rows(e.RowIndex).Selected = False
            If e.ColumnIndex = Me.ColonnaStato_internal.Index Then
                Dim CeladaCorrente As DataGridViewCheckBoxCell = CType(Me.DataGridViewColonneTabella.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewCheckBoxCell)
                If CeladaCorrente.Value = True Then
                    CeladaCorrente.Value = False
                Else
                    CeladaCorrente.Value = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, sets every row to shown, including rows currently hidden by the filter,
    ''' because the loop does not check Rows.Visible.
    ''' </summary>
    Private Sub ButtonCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheckAll.Click
        If MsgBox(My.Resources.Saranno_visualizzate_tutte_le_colonne & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            SwValoriModificati_internal = True
            For indice As Integer = 0 To Me.DataGridViewColonneTabella.Rows.Count - 1
                Me.DataGridViewColonneTabella.Rows(indice).Cells(Me.ColonnaStato_internal.Index).Value = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, sets every row to hidden, including rows filtered out of view, just like
    ''' the check-all handler.
    ''' </summary>
    Private Sub ButtonUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUncheckAll.Click
        If MsgBox(My.Resources.Saranno_nascoste_tutte_le_colonne & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            SwValoriModificati_internal = True
            For indice As Integer = 0 To Me.DataGridViewColonneTabella.Rows.Count - 1
                Me.DataGridViewColonneTabella.Rows(indice).Cells(Me.ColonnaStato_internal.Index).Value = False
            Next
        End If
    End Sub

#End Region

#Region "Gestione bottoni"
    ''' <summary>
    ''' The modified flag is cleared first so that Me.Close does not trigger the discard prompt in
    ''' FormClosing. Then each row's checkbox is applied to the source column found from its stored
    ''' position. This works in any sort order, and filtered-out rows are applied too.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        SwValoriModificati_internal = False
        Dim indice As Integer
        Dim IndiceColonnaGriglia As Integer
        Dim CeladaCorrente As DataGridViewCheckBoxCell
        For indice = 0 To Me.DataGridViewColonneTabella.Rows.Count - 1
            IndiceColonnaGriglia = CInt(CType(Me.DataGridViewColonneTabella.Rows(indice).Cells(Me.ColonnaPosizione_internal.Index), DataGridViewTextBoxCell).Value - 1)
            CeladaCorrente = CType(Me.DataGridViewColonneTabella.Rows(indice).Cells(Me.ColonnaStato_internal.Index), DataGridViewCheckBoxCell)
            GrigliaDati_internal.Columns(IndiceColonnaGriglia).Visible = CBool(CeladaCorrente.Value)
        Next
        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only marks the result as not applied. No source column is touched here, so the source grid
    ''' keeps its previous visibility.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
    End Sub

#End Region

#End Region

End Class
