' Shows a modal filter dialog for the approval list of one connector and turns the user's choices
' into two SQL strings: a row count and a row query over
' AggiornamentoConnettoriPostazioniApprovate, both using the same WHERE clause. The caller invokes
' ShowDialogConDati, which blocks in ShowDialog while Load fills the combo, clears the text boxes
' and sets the tab order. Only ButtonOK_Click sets the flag before closing, and after ShowDialog
' returns that flag decides whether the ByRef strings are rebuilt and what is returned. Closing
' the form any other way leaves the caller's strings untouched and returns False.
Imports LanleRix.ImageControls
Public Class FormCercaPostazioniInListaApprovazione

    ''' <summary>
    ''' Starts False on each new instance and is set to True only in ButtonOK_Click, so it tells
    ''' ShowDialogConDati whether the user confirmed.
    ''' </summary>
    Dim SwEseguiRicerca_internal As Boolean = False

    Dim StringaCountSQL_internal As String = ""
    Dim StringaQuerySQL_internal As String = ""

    ''' <summary>
    ''' StringaWhere reads the controls only after ShowDialog returns, which works because a form
    ''' closed after ShowDialog is hidden rather than disposed. The returned Boolean tells the
    ''' caller whether the two strings are new.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal GUIDConnettore As System.Guid, ByRef StringaCountSQL As String, ByRef StringaQuerySQL As String) As Boolean

        '------------------------------------------------------------------------------
        Me.ShowDialog()
        '------------------------------------------------------------------------------
        If SwEseguiRicerca_internal Then
            ' The count and the data query both call StringaWhere against the same unchanged
            ' controls, so the count matches the number of rows the query returns.
            StringaCountSQL = "select count(*)"
            StringaCountSQL = StringaCountSQL & " from " + "AggiornamentoConnettoriPostazioniApprovate"
            StringaCountSQL = StringaCountSQL & StringaWhere(GUIDConnettore)

            StringaQuerySQL = "select GUIDOggetto, DataOraUltimoContatto, NomeUtente, DominioWorkgroup, DescrizionePostazione, DataOraApprovazione"
            StringaQuerySQL = StringaQuerySQL & " from " + "AggiornamentoConnettoriPostazioniApprovate"
            StringaQuerySQL = StringaQuerySQL & StringaWhere(GUIDConnettore)
            ' Ascending order, so the workstations with the oldest last contact come first.
            StringaQuerySQL = StringaQuerySQL & " order by DataOraUltimoContatto"

        End If
        '------------------------------------------------------------------------------
        ShowDialogConDati = SwEseguiRicerca_internal
        '------------------------------------------------------------------------------

    End Function


    ''' <summary>
    ''' Always starts with the connector condition and appends one AND per active filter. Example:
    ''' combo set to APPROVATO and domain O'Neil gives " where GUIDConnettore = '…'   and
    ''' DataOraApprovazione is not NULL and DominioWorkgroup like '%O''Neil%'".
    ''' </summary>
    Function StringaWhere(ByVal GUIDConnettore As System.Guid) As String

        Dim StringaWhere_internal As String

        StringaWhere_internal = ""
        '------------------------------------------------------------------------------
        StringaWhere_internal = StringaWhere_internal & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
        '------------------------------------------------------------------------------
        If (ComboBoxTipoDiApprovazione.SelectedItem.value = TipoApprovazioneOggetto.APPROVATO) Then

            StringaWhere_internal = StringaWhere_internal & "   and DataOraApprovazione is not NULL"

        ElseIf (ComboBoxTipoDiApprovazione.SelectedItem.value = TipoApprovazioneOggetto.NON_APPROVATO) Then

            StringaWhere_internal = StringaWhere_internal & "   and DataOraApprovazione is NULL"

        End If
        '------------------------------------------------------------------------------
        If Trim(TextBoxDescrizionePostazione.Text) <> "" Then

            ' Doubling apostrophes keeps the text inside the SQL literal. The emptiness test uses
            ' Trim, but the untrimmed text is inserted, so surrounding spaces and any % or _ the
            ' user types stay part of the LIKE pattern.
            StringaWhere_internal = StringaWhere_internal & " and DescrizionePostazione like '%" & Replace(TextBoxDescrizionePostazione.Text, "'", "''") & "%'"

        End If
        '------------------------------------------------------------------------------
        If Trim(TextBoxDominio.Text) <> "" Then

            StringaWhere_internal = StringaWhere_internal & " and DominioWorkgroup like '%" & Replace(TextBoxDominio.Text, "'", "''") & "%'"

        End If
        '------------------------------------------------------------------------------
        If Trim(TextBoxNomeUtente.Text) <> "" Then

            StringaWhere_internal = StringaWhere_internal & " and NomeUtente like '%" & Replace(TextBoxNomeUtente.Text, "'", "''") & "%'"

        End If
        '------------------------------------------------------------------------------
        StringaWhere = StringaWhere_internal
        '------------------------------------------------------------------------------

    End Function

    ''' <summary>
    ''' GlobalizzaControlli runs first so that the combo is filled and has a selection before the
    ''' form is shown.
    ''' </summary>
    Private Sub FormCercaInListaApprovazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------------
        Dim Pos As Integer

        GlobalizzaControlli()

        LabelTipoDiApprovazione.BackColor = System.Drawing.Color.Transparent
        LabelDescrizionePostazione.BackColor = System.Drawing.Color.Transparent
        LabelDominioUtente.BackColor = System.Drawing.Color.Transparent
        LabelNomeUtente.BackColor = System.Drawing.Color.Transparent

        TextBoxDescrizionePostazione.Text = ""
        TextBoxDominio.Text = ""
        TextBoxNomeUtente.Text = ""

        ' Assigns TabIndex 0 to 5 in visual order: the combo, the three text boxes, OK, then
        ' Annulla.
        Pos = 0

        '------------------------------------------------------------------------------
        ComboBoxTipoDiApprovazione.TabIndex = Pos
        Pos = Pos + 1
        '------------------------------------------------------------------------------
        TextBoxDescrizionePostazione.TabIndex = Pos
        Pos = Pos + 1
        '------------------------------------------------------------------------------
        TextBoxDominio.TabIndex = Pos
        Pos = Pos + 1
        '------------------------------------------------------------------------------
        TextBoxNomeUtente.TabIndex = Pos
        Pos = Pos + 1
        '------------------------------------------------------------------------------
        ButtonOK.TabIndex = Pos
        Pos = Pos + 1
        '------------------------------------------------------------------------------
        ButtonAnnulla.TabIndex = Pos

    End Sub

    ''' <summary>
    ''' Focus is given in Shown because controls cannot take focus until they are visible. This puts
    ''' the caret in the description box even though the combo has TabIndex 0.
    ''' </summary>
    Private Sub FormCercaPostazioniInListaApprovazione_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        '-------------------------------------------------------------------------
        TextBoxDescrizionePostazione.Focus()
        '-------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Loads the captions from resources and adds three items whose Value is a
    ''' TipoApprovazioneOggetto member. Each call adds the items again, so it relies on running
    ''' once, from Load.
    ''' </summary>
    Sub GlobalizzaControlli()

        Dim ComboBoxTraditionalItemTmp1 As New ComboBoxTraditionalItem
        Dim ComboBoxTraditionalItemTmp2 As New ComboBoxTraditionalItem
        Dim ComboBoxTraditionalItemTmp3 As New ComboBoxTraditionalItem

        '-------------------------------------------------------------------------
        Me.Text = My.Resources.Filtra_postazioni
        '-------------------------------------------------------------------------
        ComboBoxTraditionalItemTmp1.Value = TipoApprovazioneOggetto.APPROVATO_E_NON_APPROVATO
        ComboBoxTraditionalItemTmp1.Text = My.Resources.Approvati_e_non_approvati
        ComboBoxTraditionalItemTmp2.Value = TipoApprovazioneOggetto.APPROVATO
        ComboBoxTraditionalItemTmp2.Text = My.Resources.Approvati
        ComboBoxTraditionalItemTmp3.Value = TipoApprovazioneOggetto.NON_APPROVATO
        ComboBoxTraditionalItemTmp3.Text = My.Resources.Non_approvati
        ComboBoxTipoDiApprovazione.Items.Add(ComboBoxTraditionalItemTmp1)
        ComboBoxTipoDiApprovazione.Items.Add(ComboBoxTraditionalItemTmp2)
        ComboBoxTipoDiApprovazione.Items.Add(ComboBoxTraditionalItemTmp3)
        ComboBoxTipoDiApprovazione.SelectedIndex = 0
        '-------------------------------------------------------------------------
        LabelTipoDiApprovazione.Text = My.Resources.Tipo_di_approvazione
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelDominioUtente.Text = My.Resources.Dominio
        LabelNomeUtente.Text = My.Resources.Nome_utente
        '-------------------------------------------------------------------------
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        '-------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' The flag must be set before Close, because ShowDialog returns as soon as the form closes and
    ''' ShowDialogConDati then reads it.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        SwEseguiRicerca_internal = True
        Me.Close()
    End Sub


End Class
