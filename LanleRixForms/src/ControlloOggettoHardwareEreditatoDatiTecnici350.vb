' Shows the technical data of one hardware item in a user control derived from
' _ControlloOggettoGenerico350: BIOS, RAM, CPU, operating system, mobile identifiers and last
' login. CaricaDati fills every field while the inherited loading flag is set, so the change
' handlers stay silent, then calls RenderizzaControllo if the inherited render flag asks for it.
' After loading, each edit in a handled field raises EseguiEventoClasseBase_ValoriModificati. RAM
' and CPU speed are kept in private fields that their text boxes mirror: grouped digits when
' unfocused, the raw number while focused. Read-only properties hand the values back to the
' caller, and four buttons open tree dialogs for the hardware SID stored by CaricaDati.
Option Explicit On

Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliComuni.ModuloEventi
Imports LanleRix.ModuliComuni.ModuloFormattazioni


''' <summary>
''' Inherits the connection data, the flags named Sw..._inherited and the event helper
''' EseguiEventoClasseBase_ValoriModificati from the base control; this class only sets and reads
''' them.
''' </summary>
Public Class ControlloOggettoHardwareEreditatoDatiTecnici350
    Inherits _ControlloOggettoGenerico350

#Region "Dichiarazione variabili"
    ''' <summary>
    ''' Set only by CaricaDati; passed to every dialog the four buttons open, and compared with
    ''' GUID_NULLO to decide whether those buttons start disabled.
    ''' </summary>
    Private SIDHardware_internal As Guid
    Private DataUltimaLogin_internal As DateTime
    ''' <summary>
    ''' Numeric source for the RAM box: CaricaDati and the RAM TextChanged handler write it, and the
    ''' focus handlers rebuild the box text from it.
    ''' </summary>
    Private RAM_internal As Long
    Private VelocitàCPU_internal As Integer
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Must run before the getters return loaded values, since it stores the connection data
    ''' through InizializzaControllo and the SIDs the button dialogs need. It may be called again to
    ''' reload, and the flags are reset on each call.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal VersioneBIOS As String, ByVal DataBIOS As DateTime, ByVal PasswordBIOS As String, ByVal RAM As Long, ByVal NumeroCPU As Int16, ByVal NumeroCore As Int16, ByVal NumeroVCPU As Int16, ByVal TipoCPU As String, ByVal VelocitàCPU As Int16, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal IMEI As String, ByVal IMEI2 As String, ByVal MSISDN As String, ByVal PIN As String, ByVal PUK As String, ByVal DataUltimaLogin As DateTime, ByVal LoginUtente As String, ByVal NomeUtente As String)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Raised before any field is written, so the TextChanged and ValueChanged handlers below
        ' skip the modification event while the values are being loaded.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        ' Cleared so that the next RenderizzaControllo treats the control as not yet rendered and
        ' goes through its first-render branch again.
        SwControlloRenderizzato_inherited = False

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDHardware_internal = SIDHardware

        Me.TextBoxVersioneBIOS.Text = VersioneBIOS
        Me.CalendarioPersonalizzatoDataBIOS.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_inherited, "", DataBIOS)
        Me.TextBoxPasswordBIOS.Text = PasswordBIOS
        Me.RAM_internal = RAM
        ' For example RAM = 8192 shows as "8,192" with a comma group separator, or "8.192" with a
        ' dot. RAM = 0 shows as an empty box, because "#,###" prints no digits for zero.
        Me.TextBoxRAM.Text = Format(RAM_internal, "#,###")
        Me.TextBoxNumeroCPU.Text = NumeroCPU
        Me.TextBoxNumeroCore.Text = NumeroCore
        Me.TextBoxNumeroVCPU.Text = NumeroVCPU
        Me.TextBoxTipoCPU.Text = TipoCPU
        Me.VelocitàCPU_internal = VelocitàCPU
        Me.TextBoxVelocitàCPU.Text = Format(VelocitàCPU_internal, "#,###")
        Me.TextBoxNomeSistemaOperativo.Text = NomeSistemaOperativo
        Me.TextBoxVersioneSistemaOperativo.Text = VersioneSistemaOperativo
        Me.TextBoxServicePackSistemaOperativo.Text = ServicePackSistemaOperativo
        Me.TextBoxLinguaSistemaOperativo.Text = LinguaSistemaOperativo
        Me.TextBoxIMEI.Text = IMEI
        Me.TextBoxIMEI2.Text = IMEI2
        Me.TextBoxMSISDN.Text = MSISDN
        Me.TextBoxPIN.Text = PIN
        Me.TextBoxPUK.Text = PUK
        Me.DataUltimaLogin_internal = DataUltimaLogin
        ' A last-login date equal to DATA_DUMMY leaves the box empty instead of printing that date
        ' in the long date-time format.
        If DataUltimaLogin_internal <> DATA_DUMMY Then
            Me.TextBoxDataUltimaLogin.Text = Format(DataUltimaLogin, FormatoDataOraLunga_inherited)
        Else
            Me.TextBoxDataUltimaLogin.Text = ""
        End If
        Me.TextBoxLoginUtente.Text = LoginUtente
        Me.TextBoxNomeUtente.Text = NomeUtente

        ' The four buttons start disabled when no hardware SID is given. Setting
        ' ControlloMultioggetto afterwards assigns Enabled = Not value to the same buttons, so a
        ' later False turns them back on whatever the SID.
        If SIDHardware_internal = GUID_NULLO Then
            Me.ButtonInterfacceDiRete.Enabled = False
            Me.ButtonAmministratoriLocali.Enabled = False
            Me.ButtonDischiFisici.Enabled = False
            Me.ButtonDischiLogici.Enabled = False
        End If

        ' The loading flag is cleared before rendering. RenderizzaControllo sets and clears it on
        ' its own, and edits made after this point raise the modification event.
        SwControlloInCaricamento_inherited = False
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Shows LabelControlloNonInizializzato until CaricaDati has set the data-loaded flag. Once
    ''' data is loaded, the rendered flag is set on the first call only, and a debug message box
    ''' appears when SwDebug is on.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        ' Chiamata alla classe base: ci deve essere sempre!
        MyBase.RenderizzaControllo()

        ' Held true for the whole render, so any field change made during it does not raise the
        ' modification event.
        SwControlloInCaricamento_inherited = True

        If Not SwDatiCaricati_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            If Not SwControlloRenderizzato_inherited Then
                SwControlloRenderizzato_inherited = True
                If SwDebug = True Then MsgBox("Render! " & Me.Name)
            End If
        End If

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Runs the base behaviour first and then focuses the BIOS version box, which Load gives tab
    ''' index 0.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()

        Me.TextBoxVersioneBIOS.Focus()
    End Sub

    ''' <summary>
    ''' On load, applies resource texts through GlobalizzaControlli, makes the description labels
    ''' transparent, and assigns the tab order explicitly.
    ''' </summary>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Questo controllo va usato SEMPRE come primo controllo custom utente!
        '
        ' Eseguo la globalizzazione dei controlli
        GlobalizzaControlli()

        ' Imposto il back color delle etichette
        LabelDescrizioneVersioneBIOS.BackColor = Color.Transparent
        LabelDescrizioneDataBIOS.BackColor = Color.Transparent
        LabelDescrizionePasswordBIOS.BackColor = Color.Transparent
        LabelDescrizioneRAM.BackColor = Color.Transparent
        LabelDescrizioneNumeroCPU.BackColor = Color.Transparent
        LabelDescrizioneTipoCPU.BackColor = Color.Transparent
        LabelDescrizioneVelocitàCPU.BackColor = Color.Transparent
        LabelDescrizioneNomeSistemaOperativo.BackColor = Color.Transparent
        LabelDescrizioneVersioneSistemaOperativo.BackColor = Color.Transparent
        LabelDescrizioneServicePackSistemaOperativo.BackColor = Color.Transparent
        LabelDescrizioneLinguaSistemaOperativo.BackColor = Color.Transparent
        LabelDescrizioneIMEI.BackColor = Color.Transparent
        LabelDescrizioneIMEI2.BackColor = Color.Transparent
        LabelDescrizioneMSISDN.BackColor = Color.Transparent
        LabelDescrizionePIN.BackColor = Color.Transparent
        LabelDescrizionePUK.BackColor = Color.Transparent
        LabelDescrizioneDataUltimaLogin.BackColor = Color.Transparent
        LabelDescrizioneLoginUtente.BackColor = Color.Transparent
        LabelDescrizioneNomeUtente.BackColor = Color.Transparent

        ' Modifica del 07/06/05: procedo ad eseguire il "TabIndex"
        Dim TabIndex As Integer = 0
        ' Tab indices run 0 to 24 in field order: the 21 input fields first, then the four dialog
        ' buttons. A new control has to be slotted into this sequence, and every later index
        ' shifts by one.
        Me.TextBoxVersioneBIOS.TabIndex = TabIndex
        TabIndex += 1
        Me.CalendarioPersonalizzatoDataBIOS.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxPasswordBIOS.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxRAM.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxNumeroCPU.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxNumeroCore.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxNumeroVCPU.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxTipoCPU.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxVelocitàCPU.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxNomeSistemaOperativo.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxVersioneSistemaOperativo.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxServicePackSistemaOperativo.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxLinguaSistemaOperativo.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxIMEI.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxIMEI2.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxMSISDN.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxPIN.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxPUK.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxDataUltimaLogin.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxLoginUtente.TabIndex = TabIndex
        TabIndex += 1
        Me.TextBoxNomeUtente.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonInterfacceDiRete.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonAmministratoriLocali.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonDischiFisici.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonDischiLogici.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Label and button captions come from My.Resources, so they follow the resource culture in use
    ''' rather than designer text.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        LabelDescrizioneVersioneBIOS.Text = My.Resources.Versione_BIOS
        LabelDescrizioneDataBIOS.Text = My.Resources.Data_BIOS
        LabelDescrizionePasswordBIOS.Text = My.Resources.Password_BIOS
        LabelDescrizioneRAM.Text = My.Resources.RAM
        ' A single caption, CPU_CORE_VCPU, covers the three boxes for CPU, core and virtual CPU
        ' counts, which have no labels of their own.
        LabelDescrizioneNumeroCPU.Text = My.Resources.CPU_CORE_VCPU
        LabelDescrizioneTipoCPU.Text = My.Resources.Tipo_CPU
        ' Built as the Velocità resource followed by the lower-cased Mhz resource in parentheses,
        ' giving the unit next to the speed field.
        LabelDescrizioneVelocitàCPU.Text = My.Resources.Velocità & " (" & My.Resources.Mhz.ToLower & ")"
        LabelDescrizioneNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelDescrizioneVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelDescrizioneServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelDescrizioneLinguaSistemaOperativo.Text = My.Resources.Lingua
        LabelDescrizioneIMEI.Text = My.Resources.IMEI
        LabelDescrizioneIMEI2.Text = My.Resources.IMEI_2
        LabelDescrizioneMSISDN.Text = My.Resources.MSISDN
        LabelDescrizionePIN.Text = My.Resources.PIN
        LabelDescrizionePUK.Text = My.Resources.PUK
        LabelDescrizioneDataUltimaLogin.Text = My.Resources.Ultima_login
        LabelDescrizioneLoginUtente.Text = My.Resources.Login_utente
        LabelDescrizioneNomeUtente.Text = My.Resources.Nome_utente

        ButtonInterfacceDiRete.Text = My.Resources.Interfacce_di_rete
        ButtonAmministratoriLocali.Text = My.Resources.Amministratori_locali
        ButtonDischiFisici.Text = My.Resources.Dischi_fisici
        ButtonDischiLogici.Text = My.Resources.Dischi_logici
    End Sub
#End Region

#Region "Gestione delle proprietà del controllo"
    ''' <summary>
    ''' Besides passing the value to the base property, the setter disables the IMEI, IMEI2, MSISDN,
    ''' PIN and PUK boxes and all four dialog buttons when the value is true, and enables them when
    ''' it is false.
    ''' </summary>
    Public Overrides Property ControlloMultioggetto() As Boolean
        Get
            Return MyBase.ControlloMultioggetto
        End Get
        Set(ByVal value As Boolean)
            MyBase.ControlloMultioggetto = value
            Me.TextBoxIMEI.Enabled = Not value
            Me.TextBoxIMEI2.Enabled = Not value
            Me.TextBoxMSISDN.Enabled = Not value
            Me.TextBoxPIN.Enabled = Not value
            Me.TextBoxPUK.Enabled = Not value
            Me.ButtonInterfacceDiRete.Enabled = Not value
            Me.ButtonAmministratoriLocali.Enabled = Not value
            Me.ButtonDischiFisici.Enabled = Not value
            Me.ButtonDischiLogici.Enabled = Not value
        End Set
    End Property

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboBoxTipoPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public ReadOnly Property VersioneBios() As String
        Get
            Return TextBoxVersioneBIOS.Text
        End Get
    End Property

    Public ReadOnly Property DataBIOS() As DateTime
        Get
            Return CalendarioPersonalizzatoDataBIOS.Valore
        End Get
    End Property

    Public ReadOnly Property PasswordBIOS() As String
        Get
            Return TextBoxPasswordBIOS.Text
        End Get
    End Property

    ''' <summary>
    ''' Reads the box text rather than RAM_internal. Any conversion failure returns 0, including an
    ''' empty box, which is what "#,###" shows for a RAM value of zero.
    ''' </summary>
    Public ReadOnly Property RAM() As Long
        Get
            Try
                ' The ',.' argument lists both characters that the "#,###" format may insert as
                ' group separator, depending on the culture.
                RAM = CLng(TogliCaratteriDaStringa(TextBoxRAM.Text, ",."))
            Catch ex As Exception
                RAM = 0
            End Try
        End Get
    End Property

    Public ReadOnly Property NumeroCPU() As Int16
        Get
            Try
                ' CShort throws on empty or non-numeric text and on values outside the Int16
                ' range, such as "40000"; each of these cases returns 0.
                NumeroCPU = CShort(TextBoxNumeroCPU.Text)
            Catch ex As Exception
                NumeroCPU = 0
            End Try
        End Get
    End Property

    Public ReadOnly Property NumeroCore() As Int16
        Get
            Try
                NumeroCore = CShort(TextBoxNumeroCore.Text)
            Catch ex As Exception
                NumeroCore = 0
            End Try
        End Get
    End Property

    Public ReadOnly Property NumeroVCPU() As Int16
        Get
            Try
                NumeroVCPU = CShort(TextBoxNumeroVCPU.Text)
            Catch ex As Exception
                NumeroVCPU = 0
            End Try
        End Get
    End Property

    Public ReadOnly Property TipoCPU() As String
        Get
            Return TextBoxTipoCPU.Text
        End Get
    End Property

    Public ReadOnly Property VelocitàCPU() As Int16
        Get
            Try
                ' Same conversion as the other counts, but applied after TogliCaratteriDaStringa,
                ' so a box showing grouped digits is handled. Any speed above 32767 overflows
                ' Int16 and returns 0.
                VelocitàCPU = CShort(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",."))
            Catch ex As Exception
                VelocitàCPU = 0
            End Try
        End Get
    End Property

    Public ReadOnly Property NomeSistemaOperativo() As String
        Get
            Return TextBoxNomeSistemaOperativo.Text
        End Get
    End Property

    Public ReadOnly Property VersioneSistemaOperativo() As String
        Get
            Return TextBoxVersioneSistemaOperativo.Text
        End Get
    End Property

    Public ReadOnly Property ServicePackSistemaOperativo() As String
        Get
            Return TextBoxServicePackSistemaOperativo.Text
        End Get
    End Property

    Public ReadOnly Property LinguaSistemaOperativo() As String
        Get
            Return TextBoxLinguaSistemaOperativo.Text
        End Get
    End Property

    Public ReadOnly Property IMEI() As String
        Get
            ' With the inherited multi-object flag set, this and the next four getters return an
            ' empty string, whatever their disabled boxes still contain.
            If SwControlloMultioggetto_inherited Then
                Return ""
            Else
                Return TextBoxIMEI.Text
            End If
        End Get
    End Property

    Public ReadOnly Property IMEI2() As String
        Get
            If SwControlloMultioggetto_inherited Then
                Return ""
            Else
                Return TextBoxIMEI2.Text
            End If
        End Get
    End Property

    Public ReadOnly Property MSISDN() As String
        Get
            If SwControlloMultioggetto_inherited Then
                Return ""
            Else
                Return TextBoxMSISDN.Text
            End If
        End Get
    End Property

    Public ReadOnly Property PIN() As String
        Get
            If SwControlloMultioggetto_inherited Then
                Return ""
            Else
                Return TextBoxPIN.Text
            End If
        End Get
    End Property

    Public ReadOnly Property PUK() As String
        Get
            If SwControlloMultioggetto_inherited Then
                Return ""
            Else
                Return TextBoxPUK.Text
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the value given to CaricaDati rather than reading TextBoxDataUltimaLogin, which no
    ''' handler in this class tracks.
    ''' </summary>
    Public ReadOnly Property DataUltimaLogin() As DateTime
        Get
            Return DataUltimaLogin_internal
        End Get
    End Property

    Public ReadOnly Property LoginUtente() As String
        Get
            Return TextBoxLoginUtente.Text
        End Get
    End Property

    Public ReadOnly Property NomeUtente() As String
        Get
            Return TextBoxNomeUtente.Text
        End Get
    End Property
#End Region

#Region "Gestione eventi controlli"
    ''' <summary>
    ''' Each handler in this region follows one pattern: it raises the base-class modification event
    ''' only when the loading flag is clear, so values set by CaricaDati or during rendering never
    ''' raise it.
    ''' </summary>
    Private Sub TextBoxVersioneBIOS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVersioneBIOS.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBIOS.ValueChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxPasswordBIOS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxPasswordBIOS.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxRAM_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.GotFocus
        ' While focused, the box shows the plain number from RAM_internal, for example "8192"
        ' instead of "8,192", so it can be edited without separators.
        TextBoxRAM.Text = RAM_internal
    End Sub

    Private Sub TextBoxRAM_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.LostFocus
        ' On leaving, the text is rebuilt from RAM_internal with grouping. Text that Val could not
        ' read, such as "abc", therefore comes back as the last value the TextChanged handler
        ' parsed.
        TextBoxRAM.Text = Format(RAM_internal, "#,###")
    End Sub

    Private Sub TextBoxRAM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxRAM.TextChanged
        ' Also runs when the focus handlers rewrite the text. RAM_internal is then parsed again
        ' from the shown digits, through TogliCaratteriDaStringa and Val, and the modification
        ' event fires even though no digit changed.
        If SwControlloInCaricamento_inherited = False Then
            ' Aggiorno il valore interno della grandezza della RAM
            RAM_internal = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",."))
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxNumeroCPU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroCPU.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxNumeroCore_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroCore.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxNumeroVCPU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroVCPU.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxTipoCPU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTipoCPU.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxVelocitàCPU_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.GotFocus
        ' Same plain-number display on focus as the RAM box, taken from VelocitàCPU_internal.
        TextBoxVelocitàCPU.Text = VelocitàCPU_internal
    End Sub

    Private Sub TextBoxVelocitàCPU_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.LostFocus
        ' Regrouped from VelocitàCPU_internal; a zero speed leaves the box empty, because "#,###"
        ' prints no digits for zero.
        TextBoxVelocitàCPU.Text = Format(VelocitàCPU_internal, "#,###")
    End Sub

    Private Sub TextBoxVelocitàCPU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.TextChanged
        ' Val reads the leading numeric part of the text and gives 0 for empty text. The result is
        ' stored in an Integer field, while CaricaDati and the VelocitàCPU getter work in Int16.
        If SwControlloInCaricamento_inherited = False Then
            ' Aggiorno il valore interno della velocità CPU
            VelocitàCPU_internal = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",."))
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxNomeSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxVersioneSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxServicePackSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxLinguaSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxIMEI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIMEI.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxIMEI2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxIMEI2.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxMSISDN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMSISDN.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxPIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxPIN.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxPUK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxPUK.TextChanged
        If SwControlloInCaricamento_inherited = False Then
            Call EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    Private Sub ButtonInterfacceDiRete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInterfacceDiRete.Click
        Dim Form As New FormAlberoInterfacce
        ' Each button opens a modal dialog with the inherited connection data, the organisation
        ' SID and the hardware SID stored by CaricaDati.
        Form.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDHardware_internal)
    End Sub

    Private Sub ButtonAmministratoriLocali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAmministratoriLocali.Click
        Dim Form As New FormAlberoAmministratoriLocali
        Form.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDHardware_internal)
    End Sub

    Private Sub ButtonDischiFisici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDischiFisici.Click
        Dim Form As New FormAlberoDischiFisici
        Form.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDHardware_internal)
    End Sub

    Private Sub ButtonDischiLogici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDischiLogici.Click
        Dim Form As New FormAlberoDischiLogici
        Form.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDHardware_internal)
    End Sub
#End Region

End Class
