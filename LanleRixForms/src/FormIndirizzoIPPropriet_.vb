''' <summary>
''' Modal dialog that creates or edits one IP address of a hardware interface and saves it through a
''' stored procedure. The caller uses ShowDialogConDati, which keeps the connection settings and the
''' organization, hardware and interface Guids in fields, fills the text box and then blocks on
''' ShowDialog. The OK handler asks for confirmation, calls LogiXSP, and on success sets
''' SwIndirizzoIPModificato and ValoreRitorno before closing. When ShowDialog returns, the trimmed
''' text is copied back through the ByRef argument only if that flag is set, and ValoreRitorno
''' becomes the result.
''' </summary>
Public Class FormIndirizzoIPProprietà

    ''' <summary>
    ''' The body runs only on the first call for a form instance. Later calls keep the first server,
    ''' database, timeout and SP object, even when ShowDialogConDati passes different values.
    ''' </summary>
    Private Overloads Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Me.SwControlloInizializzato = False Then
            Me.SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            'Setta il contesto delle stored procedures
            Me.LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        End If

    End Sub
    ''' <summary>
    ''' In create mode the caller's automatic flag is forced to False and the ByRef address is
    ''' blanked, so a new address always opens empty and editable. A create that is cancelled
    ''' therefore still hands back "".
    ''' </summary>
    Public Overloads Function ShowDialogConDati(ByVal SwCreaNuovoIndirizzoIP As Boolean, ByVal SwIndirizzoIPAutomatico As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDInterfaccia As System.Guid, ByRef IndirizzoIP As String) As Boolean

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        Me.SwCreaNuovoIndirizzoIP = SwCreaNuovoIndirizzoIP
        If Me.SwCreaNuovoIndirizzoIP Then
            SwIndirizzoIPAutomatico = False
            IndirizzoIP = ""
        End If
        Me.SwIndirizzoIPAutomatico = SwIndirizzoIPAutomatico
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDHardware = SIDHardware
        Me.SIDInterfaccia = SIDInterfaccia

        Me.TextBoxIndirizzoIP.Text = IndirizzoIP
        ' An automatic address is shown read-only with OK disabled, so it can be viewed here but
        ' not saved.
        If Me.SwIndirizzoIPAutomatico Then
            Me.TextBoxIndirizzoIP.ReadOnly = True
            Me.ButtonOK.Enabled = False
        Else
            Me.TextBoxIndirizzoIP.ReadOnly = False
            Me.ButtonOK.Enabled = True
        End If

        ' Both flags are reset before each showing because the fields outlive a call. Without the
        ' reset, a reused instance would report an earlier success.
        Me.SwIndirizzoIPModificato = False
        Me.ValoreRitorno = False

        'Visualizza il form
        ShowDialog()

        ' Only a confirmed and successful save writes back. The text is trimmed in the same way as
        ' the value that was sent to the stored procedure.
        If Me.SwIndirizzoIPModificato Then
            IndirizzoIP = Trim(Me.TextBoxIndirizzoIP.Text)
        End If

        ShowDialogConDati = Me.ValoreRitorno
    End Function

    ''' <summary>
    ''' Sets the localized captions, then the tab order: text box, OK, Annulla. Typing starts in the
    ''' address field.
    ''' </summary>
    Private Sub FormInterfacciaProprietà_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Me.LabelDescrizioneIndirizzoIP.BackColor = Color.Transparent

        Dim i As Integer

        i = 0
        Me.TextBoxIndirizzoIP.TabIndex = i
        i = i + 1
        Me.ButtonOK.TabIndex = i
        i = i + 1
        Me.ButtonAnnulla.TabIndex = i

        Me.TextBoxIndirizzoIP.Focus()

    End Sub

    ''' <summary>
    ''' Captions come from project resources, so they follow the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'form
        Me.Text = My.Resources.Proprietà_interfaccia

        'Labels
        Me.LabelDescrizioneIndirizzoIP.Text = My.Resources.Indirizzo_IP

        'Buttons
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' If the user answers No, nothing is saved and the dialog stays open.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim Risposta As MsgBoxResult
        Dim IndirizzoIP As String

        If Me.SwCreaNuovoIndirizzoIP = False Then
            Risposta = MsgBox(My.Resources.Confermi_la_modifica_dell_indirizzo_IP, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            Risposta = MsgBox(My.Resources.Confermi_la_creazione_del_nuovo_indirizzo_IP, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If
        If Risposta = MsgBoxResult.Yes Then
            IndirizzoIP = Trim(Me.TextBoxIndirizzoIP.Text)
            ' The same procedure serves both create and edit. Success is judged by the
            ' ErroreProcedura property that the call leaves on LogiXSP.
            Me.LogiXSP.SPHardwareInterfacciaIndirizzoIPManualeAggiungi(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.SIDHardware, Me.SIDInterfaccia, IndirizzoIP)
            If Not Me.LogiXSP.ErroreProcedura Then
                If Me.SwCreaNuovoIndirizzoIP = False Then
                    MsgBox(My.Resources.L_oggetto_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.L_oggetto_è_stato_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                End If
                ' Both flags must be set before Close, because ShowDialogConDati reads them once
                ' ShowDialog returns.
                Me.SwIndirizzoIPModificato = True
                Me.ValoreRitorno = True
                Me.Close()
            Else
                ' On failure the error text is shown and the dialog stays open, so the user can
                ' correct the address and retry.
                MsgBox(Me.LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

#Region " Variables "

    Private SwControlloInizializzato As Boolean = False        'indica che il default di libreria è stato inizializzato

    ''' <summary>
    ''' Result of ShowDialogConDati. It is True only after a successful save in the current showing.
    ''' </summary>
    Private ValoreRitorno As Boolean
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Created once in InizializzaControllo. ShowDialogConDati initializes it before ShowDialog, so
    ''' it exists when OK is clicked.
    ''' </summary>
    Private LogiXSP As LanleRix.StoredProcedures.SP

    Private SIDOrganizzazione As System.Guid
    Private SIDHardware As System.Guid
    Private SIDInterfaccia As System.Guid

    Private SwCreaNuovoIndirizzoIP As Boolean
    Private SwIndirizzoIPAutomatico As Boolean
    ''' <summary>
    ''' Set only by a successful OK. It controls the ByRef write-back.
    ''' </summary>
    Private SwIndirizzoIPModificato As Boolean = False


#End Region

End Class
