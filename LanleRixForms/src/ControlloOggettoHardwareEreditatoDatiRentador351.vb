' A settings panel that shows and edits one hardware item's automatic-detection switch, domain or
' workgroup, NetBIOS name and expiry date, building on the generic object control it inherits.
' CaricaDati fills the fields and connection settings while SwControlloInCaricamento_inherited is
' raised, so the field assignments do not report edits. Once loading ends, any user change to a
' wired field calls EseguiEventoClasseBase_ValoriModificati. RenderizzaControllo runs once per
' load, and multi-object mode disables and blanks the NetBIOS name.
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni

Public Class ControlloOggettoHardwareEreditatoDatiRentador351
    Inherits _ControlloOggettoGenerico350

    ''' <summary>
    ''' On load the captions are localized first, then backgrounds and tab order are fixed.
    ''' </summary>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        '-----------------------
        ' ------ Colore -------
        '-----------------------
        Me.CheckBoxAttivaAggiornamentoAutomatico.BackColor = Color.Transparent

        'Labels
        Me.LabelDescrizioneDominioWorkgroup.BackColor = Color.Transparent
        Me.LabelDescrizioneNomeNetBIOS.BackColor = Color.Transparent
        Me.LabelDescrizioneDataScadenzaElemento.BackColor = Color.Transparent

        '-----------------------
        ' ---- Tab Index ------
        '-----------------------
        Dim TabIndex As Integer = 0
        Me.CheckBoxAttivaAggiornamentoAutomatico.TabIndex = TabIndex
        TabIndex += 1
        'Dominio Workgroup
        Me.GroupBoxAggiornamentoNetBIOS.TabIndex = TabIndex
        TabIndex += 1
        'Dominio Workgroup
        Me.TextBoxDominioWorkgroup.TabIndex = TabIndex
        TabIndex += 1
        'NomeNetBIOS
        Me.TextBoxNomeNetBIOS.TabIndex = TabIndex
        TabIndex += 1
        'Data Scadenza Elemento
        Me.CalendarioPersonalizzatoDataScadenzaElemento.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Captions come from the project resources, so they follow the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        Me.GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Aggiorna_per_Dominio_Nome_NetBIOS
        Me.LabelDescrizioneDominioWorkgroup.Text = My.Resources.Dominio
        Me.LabelDescrizioneNomeNetBIOS.Text = My.Resources.Nome_NetBIOS

        Me.LabelDescrizioneDataScadenzaElemento.Text = My.Resources.Data_scadenza
    End Sub

    ''' <summary>
    ''' Setting this to True disables the NetBIOS name box, and False enables it again; the getter
    ''' simply defers to the base class.
    ''' </summary>
    Public Overrides Property ControlloMultioggetto() As Boolean
        Get
            Return MyBase.ControlloMultioggetto
        End Get
        Set(ByVal Value As Boolean)
            MyBase.ControlloMultioggetto = Value
            'Nome NETBIOS
            Me.TextBoxNomeNetBIOS.Enabled = (Not Value)
        End Set
    End Property

    ''' <summary>
    ''' Only the flags on the base class are changed here: loading is raised so that the field
    ''' assignments below do not fire ValoriModificati, data is marked as loaded, and the rendered
    ''' flag is cleared so that the next RenderizzaControllo call runs in full.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SwAttivaAggiornamentoAutomatico As Boolean, ByVal DominioWorkgroup As String, ByVal NomeNetBIOS As String, ByVal DataScadenzaElemento As Date)

        'Inizializza
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'Carica
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione

        'Attiva Aggiornamento Automatico
        Me.CheckBoxAttivaAggiornamentoAutomatico.Checked = SwAttivaAggiornamentoAutomatico

        'Dominio WorkGroup
        Me.TextBoxDominioWorkgroup.Text = DominioWorkgroup

        'Nome NETBIOS
        Me.TextBoxNomeNetBIOS.Text = NomeNetBIOS

        'Data Scadenza Elemento
        Me.CalendarioPersonalizzatoDataScadenzaElemento.Valore = DataScadenzaElemento


        ' The loading flag is cleared only after every field is set, and rendering happens now
        ' only if a render was already requested.
        SwControlloInCaricamento_inherited = False

        If Me.SwControlloDaRenderizzare_inherited Then
            RenderizzaControllo()
        End If
    End Sub

    ''' <summary>
    ''' Without loaded data, this shows the not-initialized label and stops. The loading flag is
    ''' raised during the method and lowered again on every exit path.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_inherited = True
        If Not SwDatiCaricati_inherited Then
            Me.LabelControlloNonInizializzato.Visible = True
            SwControlloInCaricamento_inherited = False
            Exit Sub
        Else
            Me.LabelControlloNonInizializzato.Visible = False
        End If

        ' CaricaDati sets the rendered flag to False. The first call here sets it to True and
        ' continues, and later calls exit early until CaricaDati runs again.
        If Not SwControlloRenderizzato_inherited Then
            SwControlloRenderizzato_inherited = True
        Else
            SwControlloInCaricamento_inherited = False
            Exit Sub
        End If

        ' SwDebug shows a message box naming the control whenever a full render happens.
        If SwDebug Then MsgBox("Render! " & Name)

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' After the base class sets its initial focus, focus moves to the domain field.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()

        Me.TextBoxDominioWorkgroup.Focus()
    End Sub

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

    Private Sub ImageComboBoxTipoPostazione_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#Region " Properties "
    ReadOnly Property AttivaAggiornamentoAutomatico() As Boolean
        Get
            Return Me.CheckBoxAttivaAggiornamentoAutomatico.Checked
        End Get
    End Property

    ReadOnly Property DominioWorkgroup() As String
        Get
            Return Me.TextBoxDominioWorkgroup.Text
        End Get
    End Property

    ''' <summary>
    ''' In multi-object mode this returns an empty string instead of whatever text the disabled box
    ''' still holds.
    ''' </summary>
    ReadOnly Property NomeNetBIOS() As String
        Get
            If SwControlloMultioggetto_inherited Then
                Return ""
            Else
                Return Me.TextBoxNomeNetBIOS.Text
            End If
        End Get
    End Property

    ReadOnly Property DataScadenzaElemento() As Date
        Get
            Return Me.CalendarioPersonalizzatoDataScadenzaElemento.Valore
        End Get
    End Property


#End Region

    ''' <summary>
    ''' This is the handler wired to the checkbox, so toggling it outside loading reports a
    ''' modification.
    ''' </summary>
    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged

        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()

    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

    ''' <summary>
    ''' Leaving the field converts its text to upper case, for example "workgroup" to "WORKGROUP".
    ''' The assignment can raise TextChanged, which reports a modification when not loading.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.LostFocus
        Me.TextBoxDominioWorkgroup.Text = Me.TextBoxDominioWorkgroup.Text.ToUpper()
    End Sub

    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

    ''' <summary>
    ''' The NetBIOS name is upper-cased on leaving the field, the same way as the domain.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.LostFocus
        Me.TextBoxNomeNetBIOS.Text = Me.TextBoxNomeNetBIOS.Text.ToUpper()
    End Sub

    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

    Private Sub CalendarioPersonalizzatoDataScadenzaElemento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaElemento.Load

    End Sub

    ''' <summary>
    ''' Date changes count as edits only outside loading, so setting Valore in CaricaDati stays
    ''' silent.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataScadenzaElemento_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaElemento.ValueChanged
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

End Class
