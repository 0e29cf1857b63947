' Shows a modal dialog that lists the print-form elements that failed to load, each with its error
' text, in a two-column grid with an icon in each cell. ShowDialogConDati restores the window size
' from the registry, rebuilds the columns, adds one row per list entry and then opens the dialog.
' Load sets the localized texts and the tab order. FormClosing writes the size back.
' AggiungiTestataTabellaMessaggi must run before any row is added, because the rows find their
' cells by column name and copy the fonts stored in the column fields.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing

Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Registry


Public Class FormListaElementiStampaNonCompatibili

    '-------------------------------------------------------------------------------------------------
    ' COSTANTI PRIVATE
    '-------------------------------------------------------------------------------------------------
    Private Const NOME_COLONNA_DESCRIZIONE_ELEMENTO As String = "DescrizioneElemento"
    ''' <summary>
    ''' Each constant serves both as the column Name and as the key used later to find that column's
    ''' index when a row is filled.
    ''' </summary>
    Private Const NOME_COLONNA_ERRORE_CARICAMENTO As String = "ErroreCaricamento"

    '-------------------------------------------------------------------------------------------------
    ' PROPRIETA PRIVATE
    '-------------------------------------------------------------------------------------------------
    Private ColonnaDescrizioneElemento_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' These fields are kept after the columns are built so each new row can copy the column's
    ''' default font into its own cells.
    ''' </summary>
    Private ColonnaErroreCaricamento_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Supplies the image list and the icon indexes used for the grid cells.
    ''' </summary>
    Private Icone_internal As New Icone
    ''' <summary>
    ''' Holds the saved dialog width and height, read before the dialog opens and written back when
    ''' it closes.
    ''' </summary>
    Private ChiaviRegistro_internal As New ChiaviRegistro

    '-------------------------------------------------------------------------------------------------
    ' METODI PUBBLICI
    '-------------------------------------------------------------------------------------------------
    Public Sub ShowDialogConDati(ByRef ListaErrori As SortedList(Of String, String))
        'RIPRISTINO DEL DIMENSIONAMENTO DELLA FINESTRA
        Me.Width = ChiaviRegistro_internal.FinestraLogErroriImportTemplateStampa_Width
        ' The size is applied before ShowDialog so the dialog opens at the size saved last time.
        Me.Height = ChiaviRegistro_internal.FinestraLogErroriImportTemplateStampa_Height

        ' The columns are cleared and rebuilt on each call, so the header has to exist before the
        ' loop below adds rows.
        AggiungiTestataTabellaMessaggi()
        ' A SortedList enumerates in key order, so rows appear sorted by element description, and
        ' one description can appear only once; an empty list leaves only the headers.
        For Each Errore As KeyValuePair(Of String, String) In ListaErrori
            'RIGA ERRORE
            AggiungiRigaTabellaMessaggi(Errore.Key, Errore.Value)
        Next


        'RIDIMENSIONO LE COLONNE DAL PRIMO ACCESSO PER MEMORIZZARE LE COLONNE E RENDERE VISIBILE IL TESTO "....."
        GrigliaDati.AutoResizeColumns()

        'PER PERMETTERE LA LETTURA DELL'HELP CONTESTUALE SULLA GRIGLIA DEVO
        ' IMPOSTARE IL FOCUS SUL CONTROLLO
        ButtonChiudi.Focus()
        ' ShowDialog blocks until the dialog closes, and closing runs FormClosing, which saves the
        ' size.
        Me.ShowDialog()
    End Sub

    '-------------------------------------------------------------------------------------------------
    ' EVENTI LATO INTERFACCIA
    '-------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------
    Private Sub FormListaErroriImportazioneTemplateDiStampa_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs on every way of closing, both the Close button and the title bar, so the last
        ' size is always stored.
        ChiaviRegistro_internal.FinestraLogErroriImportTemplateStampa_Width = Me.Width
        ChiaviRegistro_internal.FinestraLogErroriImportTemplateStampa_Height = Me.Height
    End Sub
    '-----------------------------------------------------------------
    Private Sub FormListaErroriImportazioneTemplateDiStampa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'GLOBALIZZO LA FORM
        GlobalizzaControlli()

        ' The counter gives the Close button tab index 0 and the grid 1, so keyboard focus starts
        ' on the button.
        Dim TabIndex As Integer = 0
        ButtonChiudi.TabIndex = TabIndex
        TabIndex += 1

        GrigliaDati.TabIndex = TabIndex
    End Sub
    '-----------------------------------------------------------------
    Public Sub GlobalizzaControlli()
        ' All visible texts come from the project resources, so the dialog follows the resource
        ' language.
        Me.Text = My.Resources.Lista_degli_errori_del_modulo_di_stampa

        ' The two resource sentences are joined with ". " and a final "." is appended, because the
        ' resources hold them without end punctuation.
        LabelAvvisoErroriCaricamentoModulo.Text = My.Resources.Il_caricamento_del_modulo_di_stampa_ha_generato_almeno_un_errore & ". " & _
            My.Resources.Gli_elementi_con_errori_sono_stati_riportati_nella_tabella_seguente & "."

        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub
    '-----------------------------------------------------------------
    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub
    '-----------------------------------------------------------------
    Public Sub AggiungiTestataTabellaMessaggi()
        ' New column objects are created on each call, and they replace the ones the row method
        ' reads fonts from.
        ColonnaDescrizioneElemento_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaErroreCaricamento_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

        'DEFINISCO LE COLONNE DELLA GRIGLIA
        GrigliaDati.Columns.Clear()

        ColonnaDescrizioneElemento_internal.ValueType = "".GetType
        ' FontStyle.Regular is zero, so the OR leaves the grid's style unchanged and the cells get
        ' a copy of the grid font.
        ColonnaDescrizioneElemento_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneElemento_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneElemento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneElemento_internal.HeaderText = My.Resources.Elemento 'Descrizione elemento con errori
        ColonnaDescrizioneElemento_internal.Name = NOME_COLONNA_DESCRIZIONE_ELEMENTO
        ColonnaDescrizioneElemento_internal.Visible = True
        ColonnaDescrizioneElemento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort mode lets the user re-sort by clicking a header, overriding the initial
        ' key order.
        ColonnaDescrizioneElemento_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaDescrizioneElemento_internal)


        ColonnaErroreCaricamento_internal.ValueType = "".GetType
        ColonnaErroreCaricamento_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaErroreCaricamento_internal.DefaultCellStyle.Format = ""
        ColonnaErroreCaricamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaErroreCaricamento_internal.HeaderText = My.Resources.ERRORE
        ColonnaErroreCaricamento_internal.Name = NOME_COLONNA_ERRORE_CARICAMENTO
        ColonnaErroreCaricamento_internal.Visible = True
        ColonnaErroreCaricamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaErroreCaricamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaErroreCaricamento_internal)

    End Sub
    '-----------------------------------------------------------------
    Private Sub AggiungiRigaTabellaMessaggi(ByVal DescrizioneElemento As String, ByVal TestoErrore As String)
        ' Rows.Add returns the index of the new row, and the cells it creates take the column's
        ' cell type, so the casts below depend on both columns being image-and-text columns.
        Dim RigaOld As Integer = GrigliaDati.Rows.Add()
        Dim RigaMsg As DataGridViewRow = GrigliaDati.Rows(RigaOld)

        'DESCRIZIONE ELEMENTO DI STAMPA
        Dim ImageCell As LanleRix.ImageControls.DataGridViewImageAndTextCell = CType(GrigliaDati(GrigliaDati.Columns(NOME_COLONNA_DESCRIZIONE_ELEMENTO).Index, RigaOld), LanleRix.ImageControls.DataGridViewImageAndTextCell)
        ' Description cells show the generic document icon, while error cells show the error-log
        ' icon.
        ImageCell.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.DOCUMENTO_GENERICO)
        ImageCell.Testo = DescrizioneElemento
        ' The font is set on the cell style explicitly, matching the column's default font.
        ImageCell.Style.Font = ColonnaDescrizioneElemento_internal.DefaultCellStyle.Font

        'ERRORE CARICAMENTO
        Dim ImageCellErrore As LanleRix.ImageControls.DataGridViewImageAndTextCell = CType(GrigliaDati(GrigliaDati.Columns(NOME_COLONNA_ERRORE_CARICAMENTO).Index, RigaOld), LanleRix.ImageControls.DataGridViewImageAndTextCell)
        ImageCellErrore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        ImageCellErrore.Testo = TestoErrore
        ImageCellErrore.Style.Font = ColonnaErroreCaricamento_internal.DefaultCellStyle.Font

        ' Columns are resized only while the new row falls within the visible area. For example,
        ' if the first displayed row is 0 and 10 rows fit, rows 0 to 10 trigger a resize and row
        ' 11 onward skip it, which keeps long lists fast.
        If RigaOld <= GrigliaDati.FirstDisplayedScrollingRowIndex + GrigliaDati.DisplayedRowCount(False) Then
            'RIDIMENSIONO LE COLONNE SOLO FINCHE' LA RIGA RIENTRA TRA QUELLE VISUALIZZATE
            'QUESTO PER MANTENERE OTTIME PRESTAZIONI
            GrigliaDati.AutoResizeColumns()
        End If
    End Sub
    '-----------------------------------------------------------------
    Private Sub FormListaErroriImportazioneTemplateDiStampa_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'RIDIMENSIONO LE COLONNE DAL PRIMO ACCESSO PER MEMORIZZARLE E RENDERE VISIBILE IL TESTO "....."
        GrigliaDati.AutoResizeColumns()
    End Sub
    '-----------------------------------------------------------------
End Class
