' Sets up the opening state of a mail-composition user control. CaricaDatiIniziali stores the
' event, object and send types and fills the TO, CC, CCN, subject and body fields. On request it
' also locks those fields against editing. Subject and body pass through TestoGlobalizzato on one
' shared MailToken35_Globalizzati instance before they are shown. The Load-style handler
' globalizes the controls, clears the label backgrounds and fixes the tab order.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls


Partial Public Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    Dim TipoEventoCorrente_internal As MailTipoEvento
    Dim TipoOggettoCorrente_internal As TipoOggettoChiamata
    Dim TipoInvioCorrente_internal As MailTipoInvio
    Dim SwControlloInCaricamento_internal As Boolean
    ''' <summary>
    ''' One instance handles both the subject and the body conversion in CaricaDatiIniziali.
    ''' </summary>
    Dim LogiXSP_MailTokenP35_Globalizzati_internal As New MailToken35_Globalizzati

    Public Sub CaricaDatiIniziali(TipoEvento As MailTipoEvento, TipoOggetto As TipoOggettoChiamata, TipoInvio As MailTipoInvio, IndirizzoTO As String, IndirizzoCC As String, IndirizzoCCN As String, OggettoMessaggio As String, CorpoMessaggio As String, InviaComeHTML As Boolean, SwControlloReadonly As Boolean)

        Me.TipoEventoCorrente_internal = TipoEvento
        Me.TipoOggettoCorrente_internal = TipoOggetto
        Me.TipoInvioCorrente_internal = TipoInvio

        ConfiguraCasellaTO(IndirizzoTO)

        ConfiguraContextMenuToken()

        ' The TO box and the HTML check box are disabled, while the other fields are only made
        ' read-only, so their text can still be selected and copied.
        If SwControlloReadonly = True Then
            TextBoxHalfReadIndirizzoTO.Enabled = False
            TextBoxIndirizzoCC.ReadOnly = True
            TextBoxIndirizzoCCN.ReadOnly = True
            TextBoxOggettoMessaggio.ReadOnly = True
            CheckBoxInviaComeHTML.Enabled = False
            TextBoxCorpoMessaggio.ReadOnly = True
        End If

        ' The values are assigned after the read-only switch, because ReadOnly does not stop code
        ' from setting Text.
        TextBoxIndirizzoCC.Text = IndirizzoCC
        TextBoxIndirizzoCCN.Text = IndirizzoCCN
        TextBoxOggettoMessaggio.Text = LogiXSP_MailTokenP35_Globalizzati_internal.TestoGlobalizzato(OggettoMessaggio)
        TextBoxCorpoMessaggio.Text = LogiXSP_MailTokenP35_Globalizzati_internal.TestoGlobalizzato(CorpoMessaggio)
        CheckBoxInviaComeHTML.Checked = InviaComeHTML

        TabPageSorgente.Select()

        ' Cleared only after every field has been filled.
        SwControlloInCaricamento_internal = False

    End Sub

    Private Sub MailFormAvanzatoCorpoMail_Load(sender As Object, e As EventArgs)

        GlobalizzaControlli()

        LabelTO.BackColor = Drawing.Color.Transparent
        LabelCC.BackColor = Drawing.Color.Transparent
        LabelCCN.BackColor = Drawing.Color.Transparent
        LabelOggetto.BackColor = Drawing.Color.Transparent
        CheckBoxInviaComeHTML.BackColor = Drawing.Color.Transparent

        ' Contatore numbers the tab stops in reading order: TO gets 0, CC 1, CCN 2, subject 3, the
        ' HTML check box 4 and the body 5.
        Dim Contatore As Int32 = 0

        TextBoxHalfReadIndirizzoTO.TabIndex = Contatore
        Contatore += 1
        TextBoxIndirizzoCC.TabIndex = Contatore
        Contatore += 1
        TextBoxIndirizzoCCN.TabIndex = Contatore
        Contatore += 1
        TextBoxOggettoMessaggio.TabIndex = Contatore
        Contatore += 1
        CheckBoxInviaComeHTML.TabIndex = Contatore
        Contatore += 1
        TextBoxCorpoMessaggio.TabIndex = Contatore
    End Sub

End Class
