''' <summary>
''' A user control that shows and edits three settings: an automatic-detection check box, a domain
''' or workgroup name and a NetBIOS name. Callers fill it through CaricaDati and read it back
''' through the read-only properties. The inherited SwControlloInCaricamento flag is raised while
''' code writes into the controls, so the change handlers call
''' EseguiEventoClasseBase_ValoriModificati only for edits made outside loading or rendering.
''' CaricaDati marks the data as loaded and renders at once when SwControlloDaRenderizzare is set;
''' until CaricaDati has run, RenderizzaControllo shows the not-initialized label.
''' </summary>
Public Class ControlloOggettoHardwareEreditatoDatiRentador350

    Public Sub CaricaDati( _
                            ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Int16, _
                            ByVal SIDOrganizzazione As System.Guid, _
                            ByVal SwAttivaAggiornamentoAutomatico As Boolean, _
                            ByVal DominioWorkgroup As String, _
                            ByVal NomeNetBIOS As String _
                    )

        ' The base control is initialized with the connection values before any state flags or
        ' fields are set.
        MyBase.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Raised before the check box and text boxes are filled, so their change handlers do not
        ' report these programmatic values as user edits.
        MyBase.SwControlloInCaricamento = True
        MyBase.SwDatiCaricati = True
        ' Reset so that the next RenderizzaControllo treats the control as not yet rendered.
        MyBase.SwControlloRenderizzato = False

        MyBase.SIDOrganizzazione = SIDOrganizzazione

        CheckBoxAttivaAggiornamentoAutomatico.Checked = SwAttivaAggiornamentoAutomatico
        TextBoxDominioWorkgroup.Text = DominioWorkgroup
        TextBoxNomeNetBIOS.Text = NomeNetBIOS

        MyBase.SwControlloInCaricamento = False

        ' Rendering happens here only when it was already requested; otherwise it is left to a
        ' later RenderizzaControllo call.
        If MyBase.SwControlloDaRenderizzare Then
            Me.RenderizzaControllo()
        End If

    End Sub

    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' Suppresses change notifications while rendering, mirroring CaricaDati.
        MyBase.SwControlloInCaricamento = True

        If Not MyBase.SwDatiCaricati Then
            'Visualizza label Non Inizializzato
            MyBase.LabelControlloNonInizializzato.Visible = True
        Else
            'Nasconde label Non Inizializzato
            MyBase.LabelControlloNonInizializzato.Visible = False

            ' SwControlloRenderizzato makes the debug message appear only on the first render
            ' after data is loaded.
            If Not MyBase.SwControlloRenderizzato Then
                MyBase.SwControlloRenderizzato = True
                If MyBase.SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If
            End If
        End If

        MyBase.SwControlloInCaricamento = False
    End Sub

    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()
        Me.TextBoxDominioWorkgroup.Focus()
    End Sub

    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneDominioWorkgroup.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescrizioneNomeNetBIOS.BackColor = System.Drawing.Color.Transparent

        ' Tab order is assigned in sequence: check box 0, group box 1, domain box 2, NetBIOS box
        ' 3.
        Dim Tab As Integer = 0

        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = Tab

        Tab = Tab + 1
        Me.GroupBoxAggiornamentoNetBIOS.TabIndex = Tab

        Tab = Tab + 1
        Me.TextBoxDominioWorkgroup.TabIndex = Tab

        Tab = Tab + 1
        Me.TextBoxNomeNetBIOS.TabIndex = Tab

    End Sub

    Private Sub GlobalizzaControlli()
        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        Me.GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Aggiorna_per_Dominio_Nome_NetBIOS
        Me.LabelDescrizioneDominioWorkgroup.Text = My.Resources.Dominio
        Me.LabelDescrizioneNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
    End Sub

    Public Overrides Property ControlloMultioggetto() As Boolean
        Get
            Return MyBase.ControlloMultioggetto
        End Get
        Set(ByVal value As Boolean)
            MyBase.ControlloMultioggetto = value

            ' In multi-object mode the NetBIOS name box is disabled.
            Me.TextBoxNomeNetBIOS.Enabled = Not value

        End Set
    End Property

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not MyBase.SwControlloInCaricamento Then
            MyBase.EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboBoxTipoPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public ReadOnly Property AttivaAggiornamentoAutomatico() As Boolean
        Get
            Return CheckBoxAttivaAggiornamentoAutomatico.Checked
        End Get
    End Property

    Public ReadOnly Property DominioWorkgroup() As String
        Get
            Return Me.TextBoxDominioWorkgroup.Text
        End Get
    End Property

    Public ReadOnly Property NomeNetBIOS() As String
        Get
            ' When SwControlloMultioggetto is set, an empty string is returned whatever the box
            ' contains.
            If Me.SwControlloMultioggetto Then
                Return ""
            Else
                Return Me.TextBoxNomeNetBIOS.Text
            End If
        End Get
    End Property

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
        If Not MyBase.SwControlloInCaricamento Then
            MyBase.EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not MyBase.SwControlloInCaricamento Then
            MyBase.EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxDominioWorkgroup_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.LostFocus
        ' Upper-cases on leaving the box, e.g. "srv01" becomes "SRV01"; the assignment raises
        ' TextChanged, whose handler reports a change unless loading is in progress.
        TextBoxDominioWorkgroup.Text = TextBoxDominioWorkgroup.Text.ToUpper
    End Sub

    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        If Not MyBase.SwControlloInCaricamento Then
            MyBase.EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxNomeNetBIOS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.LostFocus
        ' Same upper-casing as the domain box, with the same TextChanged side effect.
        TextBoxNomeNetBIOS.Text = TextBoxNomeNetBIOS.Text.ToUpper
    End Sub

    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        If Not MyBase.SwControlloInCaricamento Then
            MyBase.EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
End Class
