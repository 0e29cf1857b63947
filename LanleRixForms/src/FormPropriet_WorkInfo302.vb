''' <summary>
''' Properties of one work note of a 3.0.2 ticket. Declared nowhere in the repository; written from
''' its two callers: ElencoWorkInfo302 opens it on the note selected in its grid (the grid row's Tag
''' is the note's OggettoWorkInfo302 and its TestoWorkInfo cell the text), ModificaChiamata302 opens
''' it with no grid to add a note. The lists are those of ElencoWorkInfo302's query (support groups,
''' their operators, work note types) and OK saves through LogiXSP's
''' SPWorkInfoAggiungiOModificaInChiamata, keyed by the ticket and the note's creation time.
''' </summary>
Public Class FormProprietàWorkInfo302
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set on each ShowDialogConDati call and read by CaricaCombo to build the connection string
    ''' and by ButtonOK_Click to run the save.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_internal As StoredProcedures.SP
    Private Icone_internal As IconeHardware.Icone

    ''' <summary>
    ''' The ticket key is passed to the save unchanged and is never edited in the dialog.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    ' A new note takes its creation time when the dialog opens; an existing one keeps its own.
    Private DataCreazione_internal As Date
    ''' <summary>
    ''' ShowDialogConDati overwrites these only for an existing note, so on a later call for a new
    ''' note they keep what the previous call left. When a value is not among the rows of its list,
    ''' CaricaCombo selects the first item instead.
    ''' </summary>
    Private SIDGruppoSupporto_internal As Guid = GUID_NULLO
    Private SIDOperatore_internal As Guid = GUID_NULLO
    Private SIDTipoWorkInfo_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' True while ShowDialogConDati fills the lists, so a selection change in the group list during
    ''' loading does not write the group field or reload the operators.
    ''' </summary>
    Private SwCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Set to True only after a successful save in ButtonOK_Click. Annulla, Escape and the close
    ''' box do not change it.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to these controls.
    ''' </summary>
    Friend WithEvents LabelGruppoSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelOperatore As System.Windows.Forms.Label
    Friend WithEvents ImageComboOperatori As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTipoWorkInfo As System.Windows.Forms.Label
    Friend WithEvents ImageComboTipiWorkInfo As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelTestoWorkInfo As System.Windows.Forms.Label
    Friend WithEvents TextBoxTestoWorkInfo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button

    ''' <summary>
    ''' The controls must exist before ShowDialogConDati writes the text box and fills the lists, so
    ''' the constructor builds them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelGruppoSupporto = New System.Windows.Forms.Label()
        Me.LabelGruppoSupporto.Name = "LabelGruppoSupporto"
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.LabelOperatore = New System.Windows.Forms.Label()
        Me.LabelOperatore.Name = "LabelOperatore"
        Me.ImageComboOperatori = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboOperatori.Name = "ImageComboOperatori"
        Me.LabelTipoWorkInfo = New System.Windows.Forms.Label()
        Me.LabelTipoWorkInfo.Name = "LabelTipoWorkInfo"
        Me.ImageComboTipiWorkInfo = New LanleRix.ImageControls.ImageComboBox()
        Me.ImageComboTipiWorkInfo.Name = "ImageComboTipiWorkInfo"
        Me.LabelTestoWorkInfo = New System.Windows.Forms.Label()
        Me.LabelTestoWorkInfo.Name = "LabelTestoWorkInfo"
        Me.TextBoxTestoWorkInfo = New System.Windows.Forms.TextBox()
        Me.TextBoxTestoWorkInfo.Name = "TextBoxTestoWorkInfo"
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.SuspendLayout()

        Me.LabelGruppoSupporto.SetBounds(8, 12, 130, 20)
        Me.ImageComboGruppiSupporto.SetBounds(144, 8, 336, 24)
        Me.LabelOperatore.SetBounds(8, 44, 130, 20)
        Me.ImageComboOperatori.SetBounds(144, 40, 336, 24)
        Me.LabelTipoWorkInfo.SetBounds(8, 76, 130, 20)
        Me.ImageComboTipiWorkInfo.SetBounds(144, 72, 336, 24)
        Me.LabelTestoWorkInfo.SetBounds(8, 104, 472, 20)
        Me.TextBoxTestoWorkInfo.Multiline = True
        Me.TextBoxTestoWorkInfo.ScrollBars = ScrollBars.Vertical
        Me.TextBoxTestoWorkInfo.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.TextBoxTestoWorkInfo.SetBounds(8, 124, 472, 160)
        Me.ButtonOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.ButtonOK.SetBounds(324, 292, 75, 24)
        Me.ButtonAnnulla.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.ButtonAnnulla.SetBounds(405, 292, 75, 24)
        Me.ButtonAnnulla.DialogResult = DialogResult.Cancel

        Me.AcceptButton = Me.ButtonOK
        Me.CancelButton = Me.ButtonAnnulla
        Me.ClientSize = New System.Drawing.Size(488, 324)
        Me.Controls.AddRange(New Control() {Me.LabelGruppoSupporto, Me.ImageComboGruppiSupporto, Me.LabelOperatore, Me.ImageComboOperatori,
                                            Me.LabelTipoWorkInfo, Me.ImageComboTipiWorkInfo, Me.LabelTestoWorkInfo, Me.TextBoxTestoWorkInfo,
                                            Me.ButtonOK, Me.ButtonAnnulla})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "FormProprietàWorkInfo302"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Opens the note selected in Griglia, or a new note when Griglia is Nothing or has no current
    ''' row. True when the note was saved.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As Version,
                                      ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                                      ByVal Griglia As DataGridView) As Boolean
        ' Stays Nothing when there is no current row or its Tag holds some other type, and the
        ' dialog then opens a new note.
        Dim WorkInfo As StoredProcedures.OggettoWorkInfo302 = Nothing

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
        Icone_internal = New IconeHardware.Icone
        SIDOrganizzazione_internal = SIDOrganizzazione
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        DataCreazione_internal = Now

        If Griglia IsNot Nothing AndAlso Griglia.CurrentRow IsNot Nothing Then
            ' TryCast returns Nothing instead of throwing when the Tag is not an
            ' OggettoWorkInfo302.
            WorkInfo = TryCast(Griglia.CurrentRow.Tag, StoredProcedures.OggettoWorkInfo302)
        End If

        SwCaricamento_internal = True
        If WorkInfo IsNot Nothing Then
            DataCreazione_internal = WorkInfo.DataCreazione
            SIDGruppoSupporto_internal = WorkInfo.SIDGruppoSupporto
            SIDOperatore_internal = WorkInfo.SIDOperatore
            SIDTipoWorkInfo_internal = WorkInfo.SIDTipoWorkInfo
            ' Concatenating with "" turns a Nothing or DBNull cell value into an empty string
            ' before CStr.
            TextBoxTestoWorkInfo.Text = CStr(Griglia.CurrentRow.Cells("TestoWorkInfo").Value & "")
        End If

        ' The groups load before the operators because the operators query filters on
        ' SIDGruppoSupporto_internal. During loading the group list's selection does not write
        ' that field, so the operators are read for the value held here.
        CaricaCombo(ImageComboGruppiSupporto, "Select SIDGruppoSupporto, DescrizioneGruppoSupporto from GruppiSupporto where SIDOrganizzazione = @SIDOrganizzazione order by DescrizioneGruppoSupporto",
                    SIDGruppoSupporto_internal, Icone_internal.IMMAGINE_GRUPPOSUPPORTO, Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        CaricaOperatori()
        CaricaCombo(ImageComboTipiWorkInfo, "Select SIDTipoWorkInfo, DescrizioneTipoWorkInfo from TipiWorkInfo where SIDOrganizzazione = @SIDOrganizzazione order by DescrizioneTipoWorkInfo",
                    SIDTipoWorkInfo_internal, Icone_internal.IMMAGINE_WORKINFO_GENERICA, Icone_internal.IMMAGINE_LOG_VIETATO)
        ' From here on, picking a group updates the field and reloads the operators.
        SwCaricamento_internal = False

        Me.ShowDialog()
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Fills a list from a query returning SID and description, and selects Selezionato (the first
    ''' item when it is not among them). A read error leaves one ACCESSO_NEGATO item and disables it.
    ''' </summary>
    Private Sub CaricaCombo(ByVal Combo As LanleRix.ImageControls.ImageComboBox, ByVal Istruzione As String, ByVal Selezionato As Guid,
                            ByVal Immagine As String, ByVal ImmagineVietata As String)
        ' Counts the rows as they are added, so it is the index to select when a row's SID
        ' matches.
        Dim Indice As Integer = 0
        Combo.Clear()
        ' Re-enables the list, because a read error on an earlier fill of the same list (the
        ' operators reload) may have disabled it.
        Combo.Enabled = True
        Try
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                Dim Comando As New SqlClient.SqlCommand(Istruzione, Connessione)
                ' Both parameters are added for every query. Only the operators query uses
                ' @SIDGruppoSupporto.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto_internal)
                Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                    Do While Lettore.Read()
                        Dim Elemento As New LanleRix.ImageControls.ImageControlItem
                        Elemento.Image = Icone_internal.ImageListDinamica.Images(Immagine)
                        Elemento.Tag = Lettore.GetGuid(0)
                        ' A NULL description shows as an empty text. Trim drops padding.
                        Elemento.Text = If(Lettore.IsDBNull(1), "", Trim(Lettore.GetString(1)))
                        Combo.AddItem(Elemento)
                        ' If two rows carry the same SID, the later row wins.
                        If Lettore.GetGuid(0) = Selezionato Then Combo.SelectedIndex = Indice
                        Indice += 1
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' Removes any rows added before the failure, so the list holds only the placeholder
            ' item.
            Combo.Clear()
            Dim Elemento As New LanleRix.ImageControls.ImageControlItem
            Elemento.Image = Icone_internal.ImageListDinamica.Images(ImmagineVietata)
            Elemento.Text = My.Resources.ACCESSO_NEGATO
            ' The placeholder carries the wanted SID, so ButtonOK_Click reads the same value back
            ' and the save keeps it.
            Elemento.Tag = Selezionato
            Combo.AddItem(Elemento)
            Combo.Enabled = False
        End Try
        ' An empty result leaves nothing to select, and SelectedIndex stays -1. After a read error
        ' this selects the single placeholder.
        If Combo.SelectedIndex < 0 AndAlso Combo.Items.Count > 0 Then Combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The operators of the selected support group, as ElencoWorkInfo302 joins them.
    ''' </summary>
    Private Sub CaricaOperatori()
        CaricaCombo(ImageComboOperatori, "Select SIDOperatore, DescrizioneOperatore from GruppiSupportoOperatori where SIDOrganizzazione = @SIDOrganizzazione and SIDGruppoSupporto = @SIDGruppoSupporto order by DescrizioneOperatore",
                    SIDOperatore_internal, Icone_internal.IMMAGINE_OPERATORE, Icone_internal.IMMAGINE_OPERATORE_VIETATO)
    End Sub

    Private Sub FormProprietàWorkInfo302_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = My.Resources.Nota
        LabelGruppoSupporto.Text = My.Resources.Gruppo_di_supporto
        LabelOperatore.Text = My.Resources.Operatore
        LabelTipoWorkInfo.Text = My.Resources.Tipo_WorkInfo
        LabelTestoWorkInfo.Text = My.Resources.Testo_della_nota
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        ' Clear during a reload can leave no selection, and Tag would then fail.
        If SwCaricamento_internal OrElse ImageComboGruppiSupporto.SelectedItem Is Nothing Then Return
        ' Tag is an Object holding a Guid, which late binding converts on assignment.
        SIDGruppoSupporto_internal = ImageComboGruppiSupporto.SelectedItem.Tag
        CaricaOperatori()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' An empty list leaves the loaded value in place instead of clearing it.
        If ImageComboGruppiSupporto.SelectedItem IsNot Nothing Then SIDGruppoSupporto_internal = ImageComboGruppiSupporto.SelectedItem.Tag
        If ImageComboOperatori.SelectedItem IsNot Nothing Then SIDOperatore_internal = ImageComboOperatori.SelectedItem.Tag
        If ImageComboTipiWorkInfo.SelectedItem IsNot Nothing Then SIDTipoWorkInfo_internal = ImageComboTipiWorkInfo.SelectedItem.Tag

        ' The same call adds or modifies, and the text is trimmed before it is saved.
        LogiXSP_internal.SPWorkInfoAggiungiOModificaInChiamata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, AnnoRiferimento_internal,
                                                               NumeroChiamata_internal, DataCreazione_internal, SIDGruppoSupporto_internal, SIDOperatore_internal,
                                                               SIDTipoWorkInfo_internal, Trim(TextBoxTestoWorkInfo.Text))
        ' The procedure class reports failure through ErroreProcedura rather than an exception, so
        ' the flag is checked after every call.
        If LogiXSP_internal.ErroreProcedura Then
            ' The dialog stays open with the edits.
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ValoreRitorno_internal = True
            ' ValoreRitorno_internal is set first, so ShowDialogConDati returns True once
            ' ShowDialog comes back.
            Me.Close()
        End If
    End Sub
End Class
