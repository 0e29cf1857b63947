''' <summary>
''' A user control for editing an email template: TO, CC and CCN addresses, subject, an HTML flag
''' and body text, plus a preview tab. CaricaDati fills the fields and their read-only flags while a
''' loading flag is set, so that only later user edits raise ValoriModificati. The host reads the
''' current values back through the read-only properties. SetFocusIniziale picks the first editable
''' field, so it depends on the read-only flags that CaricaDati applies. The HTML flag decides
''' whether the preview uses the web browser or the plain text box, and the preview copies the body
''' each time its tab is entered.
''' </summary>
Public Class MailTemplate250
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised on any change to an address, the subject, the HTML flag or the body outside
    ''' CaricaDati; it carries no data, so listeners read the properties.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' True only while CaricaDati runs; every change handler checks it so that filling the fields
    ''' from code is not reported as a modification.
    ''' </summary>
    Dim SwControlloInCaricamento_internal As Boolean = False

    ''' <summary>
    ''' Localizes the captions and clears the label backgrounds so the control's own background
    ''' shows through, then numbers the tab stops in visual order.
    ''' </summary>
    Private Sub MailForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelTO.BackColor = Color.Transparent
        LabelCC.BackColor = Color.Transparent
        LabelCCN.BackColor = Color.Transparent
        LabelOggetto.BackColor = Color.Transparent
        CheckBoxInviaComeHTML.BackColor = Color.Transparent

        ' The counter gives consecutive tab indexes 0 to 7: TO, CC, CCN, subject, HTML check box,
        ' tab control, body box and preview text box.
        Dim CONTATORE_TABINDEX As Integer = 0
        TextBoxIndirizzoTO.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1
        TextBoxIndirizzoCC.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1
        TextBoxIndirizzoCCN.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1
        TextBoxOggettoMail.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1
        CheckBoxInviaComeHTML.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1
        TabControlCorpoMessaggio.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1

        TextBoxTestoMail.TabIndex = CONTATORE_TABINDEX
        CONTATORE_TABINDEX += 1

        TextBoxVisualizzaMessaggio.TabIndex = CONTATORE_TABINDEX

    End Sub

    ''' <summary>
    ''' Sets the captions from My.Resources; it is public, so it can be called again outside Load.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        'TO
        LabelTO.Text = My.Resources.A
        'CC
        LabelCC.Text = My.Resources.Cc
        'CCN
        LabelCCN.Text = My.Resources.Ccn
        'Oggetto
        LabelOggetto.Text = My.Resources.Oggetto
        'Invia come HTML
        CheckBoxInviaComeHTML.Text = My.Resources.Invia_come_HTML
        'Sorgente
        TabPageSorgente.Text = My.Resources.Sorgente
        'Visualizza
        TabPageVisualizza.Text = My.Resources.Visualizza

    End Sub
    Public Sub CaricaDati(ByVal Caption As String, ByVal IndirizzoTO As String, ByVal SwIndirizzoTOReadOnly As Boolean, ByVal IndirizzoCC As String, ByVal SwIndirizzoCCReadOnly As Boolean, ByVal IndirizzoCCN As String, ByVal SwIndirizzoCCNReadOnly As Boolean, ByVal OggettoMail As String, ByVal SwOggettoMailReadOnly As Boolean, ByVal SwInviaComeHTML As Boolean, ByVal TestoMail As String)

        ' Set before any assignment so the TextChanged and CheckedChanged handlers triggered by
        ' the assignments below stay silent.
        SwControlloInCaricamento_internal = True

        LabelDescrizioneTipoAvvisoMail.Text = Caption

        'TO
        TextBoxIndirizzoTO.Text = IndirizzoTO
        TextBoxIndirizzoTO.ReadOnly = SwIndirizzoTOReadOnly

        'CC
        TextBoxIndirizzoCC.Text = IndirizzoCC
        TextBoxIndirizzoCC.ReadOnly = SwIndirizzoCCReadOnly

        'CCN
        TextBoxIndirizzoCCN.Text = IndirizzoCCN
        TextBoxIndirizzoCCN.ReadOnly = SwIndirizzoCCNReadOnly

        'Oggetto
        TextBoxOggettoMail.Text = OggettoMail
        TextBoxOggettoMail.ReadOnly = SwOggettoMailReadOnly

        'Invia come HTML
        CheckBoxInviaComeHTML.Checked = SwInviaComeHTML
        ' Setting Checked above can fire CheckedChanged, but that handler does nothing while
        ' loading, so the preview visibility is set here instead.
        If SwInviaComeHTML = True Then
            WebBrowserVisualizzaMessaggio.Visible = True
            TextBoxVisualizzaMessaggio.Visible = False
        Else
            WebBrowserVisualizzaMessaggio.Visible = False
            TextBoxVisualizzaMessaggio.Visible = True
        End If

        'Compilazione testo del messaggio
        TextBoxTestoMail.Text = TestoMail


        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Focuses the first non-read-only field in the order TO, CC, CCN, subject. For example, with
    ''' TO read-only and CC editable, CC gets focus. If all four are read-only, the body box gets
    ''' focus, without checking its own state.
    ''' </summary>
    Public Sub SetFocusIniziale()
        If TextBoxIndirizzoTO.ReadOnly = False Then
            TextBoxIndirizzoTO.Focus()

        ElseIf TextBoxIndirizzoCC.ReadOnly = False Then
            TextBoxIndirizzoCC.Focus()

        ElseIf TextBoxIndirizzoCCN.ReadOnly = False Then
            TextBoxIndirizzoCCN.Focus()

        ElseIf TextBoxOggettoMail.ReadOnly = False Then
            TextBoxOggettoMail.Focus()

        Else
            TextBoxTestoMail.Focus()

        End If

    End Sub


    Private Sub TextBoxIndirizzoTO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoTO.TextChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxIndirizzoCC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoCC.TextChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub


    Private Sub TextBoxIndirizzoCCN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoCCN.TextChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxOggettoMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxOggettoMail.TextChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Besides notifying, it swaps which preview control is visible so the preview matches the
    ''' flag; during CaricaDati both steps are skipped.
    ''' </summary>
    Private Sub CheckBoxInviaComeHTML_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaComeHTML.CheckedChanged
        If SwControlloInCaricamento_internal = False Then

            RaiseEvent ValoriModificati()

            If CheckBoxInviaComeHTML.Checked = True Then
                WebBrowserVisualizzaMessaggio.Visible = True
                TextBoxVisualizzaMessaggio.Visible = False
            Else
                WebBrowserVisualizzaMessaggio.Visible = False
                TextBoxVisualizzaMessaggio.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the current body into both preview controls on every entry, so the preview reflects
    ''' edits made on the source tab; only the control made visible by the HTML flag is seen.
    ''' </summary>
    Private Sub TabPageVisualizza_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPageVisualizza.Enter

        WebBrowserVisualizzaMessaggio.DocumentText = TextBoxTestoMail.Text
        TextBoxVisualizzaMessaggio.Text = TextBoxTestoMail.Text

    End Sub

    Private Sub TextBoxTestoMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTestoMail.TextChanged
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

#Region "Template Properties"
    ''' <summary>
    ''' These return the live control text, so they reflect the user's current edits, not the values
    ''' CaricaDati loaded.
    ''' </summary>
    Public ReadOnly Property IndirizzoTO() As String
        Get
            Return TextBoxIndirizzoTO.Text
        End Get
    End Property
    Public ReadOnly Property IndirizzoCC() As String
        Get
            Return TextBoxIndirizzoCC.Text
        End Get
    End Property
    Public ReadOnly Property IndirizzoCCN() As String
        Get
            Return TextBoxIndirizzoCCN.Text
        End Get
    End Property
    Public ReadOnly Property OggettoMail() As String
        Get
            Return TextBoxOggettoMail.Text
        End Get
    End Property
    Public ReadOnly Property InviaComeHTML() As Boolean
        Get
            Return CheckBoxInviaComeHTML.Checked
        End Get
    End Property
    Public ReadOnly Property TestoMail() As String
        Get
            Return TextBoxTestoMail.Text
        End Get
    End Property
#End Region

End Class
