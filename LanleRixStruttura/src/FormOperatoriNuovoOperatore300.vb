' A modal dialog that collects a description, an e-mail and a phone number for a new operator and
' hands them back to the caller. ShowDialogConDati stores the incoming values in private fields,
' and the Load handler copies them into the text boxes. After the modal loop ends, the trimmed box
' contents are written back through the ByRef arguments only if OK was accepted. OK refuses a
' blank description, so an accepted dialog always returns a non-empty description, while Cancel or
' closing the window leaves the caller's variables as they were.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormOperatoriNuovoOperatore300

#Region " Variabili "
    ' ********************************************************************************
    ’ Variabili locali corrispondenti alle proprietà
    ' ********************************************************************************
    Private DescrizioneOperatoreInterna As String
    Private EMailOperatoreInterna As String
    Private TelefonoOperatoreInterno As String
    '
    ' ********************************************************************************
    ’ Variabili locali
    ' ********************************************************************************
    Private SwPremutoOK As Boolean
#End Region

#Region " Metodi Pubblici "
    ''' <summary>
    ''' Returns True only when the dialog was closed by an accepted OK. The three ByRef arguments
    ''' act as both the initial values and the results.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef DescrizioneOperatore As String, ByRef EMailOperatore As String, ByRef TelefonoOperatore As String) As Boolean
        '
        DescrizioneOperatoreInterna = DescrizioneOperatore
        EMailOperatoreInterna = EMailOperatore
        TelefonoOperatoreInterno = TelefonoOperatore
        ' ShowDialog blocks until Close is called from a button handler or the window is closed,
        ' so the flag read below is already final.
        ShowDialog()
        '
        If SwPremutoOK = True Then
            '
            DescrizioneOperatore = Trim$(TextBoxDescrizioneOperatore.Text)
            EMailOperatore = Trim$(TextBoxEMailOperatore.Text)
            TelefonoOperatore = Trim$(TextBoxTelefonoOperatore.Text)
            '
        End If
        '
        Return SwPremutoOK
        '
    End Function
#End Region

#Region " Metodi "
    Private Sub FormOperatoriNuovoOperatore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        GlobalizzaControlli()
        ' The flag is cleared on every Load, so a closed dialog counts as cancelled unless OK sets
        ' it again.
        SwPremutoOK = False
        '
        LabelDescrizioneOperatore.BackColor = Color.Transparent
        LabelEMailOperatore.BackColor = Color.Transparent
        LabelTelefonoOperatore.BackColor = Color.Transparent
        '
        TextBoxDescrizioneOperatore.Text = DescrizioneOperatoreInterna
        TextBoxEMailOperatore.Text = EMailOperatoreInterna
        TextBoxTelefonoOperatore.Text = TelefonoOperatoreInterno
        '
        With Me
            Dim ii As Integer = 0
            ' The counter gives consecutive tab stops 0 to 5 in this order, so Tab moves through
            ' the three fields first and then Help, OK and Cancel.
            TextBoxDescrizioneOperatore.TabIndex = ii : ii += 1
            TextBoxEMailOperatore.TabIndex = ii : ii += 1
            TextBoxTelefonoOperatore.TabIndex = ii : ii += 1
            ButtonHelp.TabIndex = ii : ii += 1
            ButtonOK.TabIndex = ii : ii += 1
            ButtonAnnulla.TabIndex = ii : ii += 1
        End With
        '
    End Sub

    ''' <summary>
    ''' Takes the window title, labels and button captions from the resources so they follow the
    ''' resource culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        '
        Text = My.Resources.Nuovo_operatore
        LabelDescrizioneOperatore.Text = My.Resources.Descrizione_operatore
        LabelEMailOperatore.Text = My.Resources.eMail
        LabelTelefonoOperatore.Text = My.Resources.Telefono
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        '
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        '
        If Trim$(TextBoxDescrizioneOperatore.Text) = "" Then
            MsgBox(My.Resources.Inserire_una_descrizione_valida, _
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)
        Else
            ' The flag must be set before Close, because ShowDialogConDati reads it as soon as
            ' ShowDialog returns.
            SwPremutoOK = True
            Close()
        End If
        '
    End Sub

    ''' <summary>
    ''' Cancel does not set the flag, so the caller's ByRef values are not overwritten.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        '
        Close()
        '
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        '
        Dim H As New Help35
        Dim MC As New ModuliComuni.ModuliComuni(30)
        '
        MC.ShowHelp(Me, H.HelpFile, CStr(HelpNavigator.Topic), H.TPHelpDeskRuoliGruppiSupportoEOperatori)
        '
    End Sub
#End Region

End Class
