' Shows a modal filter dialog for hardware objects in the approval list and turns the user's
' entries into two SQL strings over AggiornamentoConnettoriOggettiHardwareApprovati.
' ShowDialogConDati opens the form. On Load, GlobalizzaControlli fills the captions and the
' three-choice approval combo and selects its first entry, and then the tab order and empty fields
' are set. ButtonOK_Click checks that any UUID text parses as a Guid, and only then closes the
' form with the search flag raised. After the dialog returns, ShowDialogConDati builds a count
' query and a row query that share the same where clause from StringaWhere, which reads the
' controls' current values.
Imports LanleRix.ImageControls
Imports LanleRixCon.MetodiRemoti

''' <summary>
''' Form che permette di filtrare i dati degli oggetti hardware presenti
''' nella lista di approvazione.
''' </summary>
Public Class FormCercaOggettiInListaApprovazione

    ''' <summary>
    ''' Set True by ButtonOK_Click and lowered again when the UUID does not parse; in this code
    ''' nothing else sets it, so closing a fresh dialog another way leaves it False and
    ''' ShowDialogConDati returns False.
    ''' </summary>
    Private SwEseguiRicerca_internal As Boolean = False
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""

    ''' <summary>
    ''' Restituisce true/false se l'utente ha cliccato su OK o su ANNULLA.
    ''' Valorizza le stringhe passate per indirizzo con la query che
    ''' effettua la "count" e la query vera e propria per filtrare
    ''' gli oggetti presenti in lista.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal GUIDConnettore As Guid, _
                                      ByRef StringaCountSQL As String, _
                                      ByRef StringaQuerySQL As String) As Boolean


        ' Blocks until the form closes, so the where clause built below reads the control values
        ' as they were when the dialog closed.
        Me.ShowDialog()

        ' When no search was confirmed, the ByRef strings are left exactly as the caller passed
        ' them.
        If SwEseguiRicerca_internal = True Then

            'Query per il conteggio degli oggetti hardware
            StringaCountSQL = "select count(*)"
            StringaCountSQL += " from AggiornamentoConnettoriOggettiHardwareApprovati"
            ' Both queries call StringaWhere separately, so they get identical filters and the
            ' count matches the rows the second query returns.
            StringaCountSQL += StringaWhere(GUIDConnettore)

            'Query per il popolamento della tabella degli oggetti hardware
            StringaQuerySQL = "select GUIDOggetto, DataOraUltimoContatto, NomeNetBIOS, DominioWorkgroup, UUID, SerialNumber, Matricola, IMEI, MSISDN, DataOraApprovazione"
            StringaQuerySQL += " from AggiornamentoConnettoriOggettiHardwareApprovati"
            StringaQuerySQL += StringaWhere(GUIDConnettore)
            ' Rows come in ascending order of last contact; the count query has no order by
            ' because it returns a single value.
            StringaQuerySQL += " order by DataOraUltimoContatto"

        End If

        Return SwEseguiRicerca_internal

    End Function

    ''' <summary>
    ''' Compone e restituisce la clausola "where" comune alla "count"
    ''' e alla query vera e propria per filtrare gli oggetti presenti in lista.
    ''' </summary>
    Public Function StringaWhere(ByVal GUIDConnettore As Guid) As String

        Dim ClausolaWhere As String = ""

        ' The connector filter is always present, so every later condition can start with and.
        ' Example: APPROVATO with host text PC'1 gives where GUIDConnettore = '<guid>' and
        ' DataOraApprovazione is not NULL and NomeNetBIOS like '%PC''1%'.
        ClausolaWhere += " where GUIDConnettore = '" + GUIDConnettore.ToString + "'"

        ' SelectedItem is set because GlobalizzaControlli selects index 0 on Load;
        ' APPROVATO_E_NON_APPROVATO matches neither branch and adds no condition.
        If ComboBoxTipoDiApprovazione.SelectedItem.value = TipoApprovazioneOggetto.APPROVATO Then
            ClausolaWhere += "   and DataOraApprovazione is not NULL"
        ElseIf ComboBoxTipoDiApprovazione.SelectedItem.value = TipoApprovazioneOggetto.NON_APPROVATO Then
            ClausolaWhere += "   and DataOraApprovazione is NULL"
        End If

        ' A field counts as empty when it is blank after trimming, but the like pattern uses the
        ' untrimmed text, so surrounding spaces become part of the substring match; single quotes
        ' are doubled so the text stays inside the SQL literal.
        If Trim(TextBoxNomeNetBIOS.Text) <> "" Then
            ClausolaWhere += " and NomeNetBIOS like '%" + Replace(TextBoxNomeNetBIOS.Text, "'", "''") + "%'"
        End If

        If Trim(TextBoxDominioWorkgroup.Text) <> "" Then
            ClausolaWhere += " and DominioWorkgroup like '%" + Replace(TextBoxDominioWorkgroup.Text, "'", "''") + "%'"
        End If

        If Trim(TextBoxUUID.Text) <> "" Then
            ' UUID is the only exact-match filter and uses the trimmed text as typed;
            ' ButtonOK_Click has already checked that it parses as a Guid, but the parsed value is
            ' not what goes into the query.
            ClausolaWhere += " and UUID = '" + Replace(Trim(TextBoxUUID.Text), "'", "''") + "'"
        End If

        If Trim(TextBoxSerialNumber.Text) <> "" Then
            ClausolaWhere += " and SerialNumber like '%" + Replace(TextBoxSerialNumber.Text, "'", "''") + "%'"
        End If

        If Trim(TextBoxMatricola.Text) <> "" Then
            ClausolaWhere += " and Matricola like '%" + Replace(TextBoxMatricola.Text, "'", "''") + "%'"
        End If

        If Trim(TextBoxIMEI.Text) <> "" Then
            ClausolaWhere += " and IMEI like '%" + Replace(TextBoxIMEI.Text, "'", "''") + "%'"
        End If

        If Trim(TextBoxMSISDN.Text) <> "" Then
            ClausolaWhere += " and MSISDN like '%" + Replace(TextBoxMSISDN.Text, "'", "''") + "%'"
        End If

        Return ClausolaWhere

    End Function

    ''' <summary>
    ''' GlobalizzaControlli must run here before StringaWhere is ever used, since it fills the
    ''' approval combo and selects its first item.
    ''' </summary>
    Private Sub FormCercaInListaApprovazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Riporta i testi e le stringhe secondo la lingua corrente
        GlobalizzaControlli()

        LabelTipoDiApprovazione.BackColor = System.Drawing.Color.Transparent
        LabelNomeNetBIOS.BackColor = System.Drawing.Color.Transparent
        LabelDominioWorkgroup.BackColor = System.Drawing.Color.Transparent
        LabelUUID.BackColor = System.Drawing.Color.Transparent
        LabelSerialNumber.BackColor = System.Drawing.Color.Transparent
        LabelMatricola.BackColor = System.Drawing.Color.Transparent
        LabelIMEI.BackColor = System.Drawing.Color.Transparent
        LabelMSISDN.BackColor = System.Drawing.Color.Transparent


        TextBoxNomeNetBIOS.Text = ""
        TextBoxDominioWorkgroup.Text = ""
        TextBoxUUID.Text = ""
        TextBoxSerialNumber.Text = ""
        TextBoxMatricola.Text = ""
        TextBoxIMEI.Text = ""
        TextBoxMSISDN.Text = ""

        'Ordine tabulazione
        Dim IndiceTab As Integer = 0

        ' Tab order runs from the combo through the text boxes to OK and Annulla, with indexes 0
        ' to 9.
        ComboBoxTipoDiApprovazione.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxNomeNetBIOS.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxDominioWorkgroup.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxUUID.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxSerialNumber.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxMatricola.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxIMEI.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxMSISDN.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonOK.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonAnnulla.TabIndex = IndiceTab

    End Sub

    Private Sub FormCercaOggettiInListaApprovazione_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus starts on the host name box, even though the approval combo is first in the tab
        ' order.
        TextBoxNomeNetBIOS.Focus()
    End Sub

    Sub GlobalizzaControlli()

        Dim ComboBoxItemTipoDiApprovazioneApprovatoENonApprovato As New ComboBoxTraditionalItem
        Dim ComboBoxItemTipoDiApprovazioneApprovato As New ComboBoxTraditionalItem
        Dim ComboBoxItemTipoDiApprovazioneNONApprovato As New ComboBoxTraditionalItem

        Me.Text = My.Resources.Filtra_oggetti_hardware

        'Tipo di approvazione

        '        i valori possibili sono tre:
        'APPROVATI E NON APPROVATI
        'APPROVATI
        'NON APPROVATI

        ComboBoxItemTipoDiApprovazioneApprovatoENonApprovato.Value = TipoApprovazioneOggetto.APPROVATO_E_NON_APPROVATO
        ComboBoxItemTipoDiApprovazioneApprovatoENonApprovato.Text = My.Resources.Approvati_e_non_approvati

        ComboBoxItemTipoDiApprovazioneApprovato.Value = TipoApprovazioneOggetto.APPROVATO
        ComboBoxItemTipoDiApprovazioneApprovato.Text = My.Resources.Approvati
        ComboBoxItemTipoDiApprovazioneNONApprovato.Value = TipoApprovazioneOggetto.NON_APPROVATO
        ComboBoxItemTipoDiApprovazioneNONApprovato.Text = My.Resources.Non_approvati

        ' Item order matters: index 0 is APPROVATO_E_NON_APPROVATO, selected just below, so a new
        ' dialog filters on both states until the user changes it.
        ComboBoxTipoDiApprovazione.Items.Add(ComboBoxItemTipoDiApprovazioneApprovatoENonApprovato)
        ComboBoxTipoDiApprovazione.Items.Add(ComboBoxItemTipoDiApprovazioneApprovato)
        ComboBoxTipoDiApprovazione.Items.Add(ComboBoxItemTipoDiApprovazioneNONApprovato)

        ComboBoxTipoDiApprovazione.SelectedIndex = 0

        LabelTipoDiApprovazione.Text = My.Resources.Tipo_di_approvazione
        LabelNomeNetBIOS.Text = My.Resources.Nome_host
        LabelDominioWorkgroup.Text = My.Resources.Dominio_o_workgroup
        ' The UUID, IMEI and MSISDN captions are fixed text rather than resource strings, so they
        ' stay the same in every language.
        LabelUUID.Text = "UUID"
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelMatricola.Text = My.Resources.Matricola
        LabelIMEI.Text = "IMEI"
        LabelMSISDN.Text = "MSISDN"

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim SwErroreRilevato As Boolean = False

        ' The flag is raised first and lowered only on a parse failure, so OK with an empty UUID
        ' box always closes the form and confirms the search.
        SwEseguiRicerca_internal = True

        If Trim(TextBoxUUID.Text) <> "" Then
            Dim UUID As Guid
            Try
                ' The Guid constructor throws on text that is not a valid Guid format; its message
                ' is shown and the form stays open so the user can correct the value.
                UUID = New Guid(Trim(TextBoxUUID.Text))
            Catch ex As Exception
                SwErroreRilevato = True
                SwEseguiRicerca_internal = False
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If

        If SwErroreRilevato = False Then
            Close()
        End If

    End Sub

End Class
