' Lets the user choose the IIS site, a classic-pipeline application pool and the authentication
' and product options for installing one of two connector products. The caller passes current
' values by reference to ShowDialogConDati, which fills the controls, shows the form modally, and
' writes the choices back into the same arguments. CaricaListaSiti and CaricaListaPool read sites
' and pools from IIS through ServerManager, and the pool list is filtered by a framework version
' string that ShowDialogConDati derives and stores in a field. GestisciControlli keeps the enabled
' state of dependent controls in step with the radio buttons and checkboxes. The Boolean result is
' False only when the user confirms cancellation in ButtonAnnulla_Click.
Imports Microsoft.Web.Administration

Public Class FormSceltaSitoDiInstallazione

    ''' <summary>
    ''' Set to True only by a confirmed cancel, and read as the negated return value of
    ''' ShowDialogConDati.
    ''' </summary>
    Private SwErroreConfigurazione_internal As Boolean = False
    ''' <summary>
    ''' Holds the "vX.0" runtime string used both to filter pools in CaricaListaPool and to
    ''' configure a pool created by ButtonCreaPoolCompatibile_Click; ShowDialogConDati always
    ''' overwrites the initial value before either of those can run.
    ''' </summary>
    Private StringaVersioneFrameworkDelPool_internal As String = "v2.0"
    ''' <summary>
    ''' Remembered so the cancel handler can show the message for the product being installed.
    ''' </summary>
    Private Prodotto_internal As Prodotto

    ''' <summary>
    ''' Every ByRef argument is both input (initial control state) and output (read back after
    ''' ShowDialog returns), so the caller must pass its current configuration and read the updated
    ''' values afterwards. The output assignments run however the form was closed, so the arguments
    ''' are overwritten on cancel too.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Prodotto As Prodotto, ByVal VersioneFramework As Version, _
                                      ByRef NumeroSitoSelezionato As Long, ByRef NomeSitoSelezionato As String, _
                                      ByRef PoolSelezionato As String, ByRef SwAnonymousAuthentication As Boolean, _
                                      ByRef SwAbilitaCambioPassword As Boolean, ByRef DominioPredefinito As String, _
                                      ByRef SwMobileAbilitaSchedaUtente As Boolean, ByRef SwMobileAbilitaSchedaRubrica As Boolean, _
                                      ByRef SwMobileAbilitaSchedaTicket As Boolean, ByRef SwMobileAbilitaSchedaServiziEnterprise As Boolean, _
                                      ByRef SwMobileAbilitaSchedaNavigazioneStruttura As Boolean, ByRef CustomPath As String) As Boolean

        Dim Sito As SitoWeb
        Me.Prodotto_internal = Prodotto

        ' Runs before the product switch so that Windows authentication is already disabled when
        ' the branches below decide which radio button to check.
        If Modulo_funzioni_IIS.CercaWindowsAuthenticationsuIIS = False Then
            MsgBox(My.Resources.L_autenticazione_Windows_non_è_abilitata_su_Microsoft_Information_Server_installato_sul_computer_corrente & " " & _
                   My.Resources.Sarà_disponibile_soltanto_la_modalità_di_autenticazione_anonima & ".", _
                   MsgBoxStyle.Exclamation, _
                   My.Resources.Attenzione)
            RadioButtonWindowsAuthentication.Enabled = False
            RadioButtonAnonymousAuthentication.Checked = True
        End If

        CheckBoxAttivaCambioPassword.Checked = SwAbilitaCambioPassword
        TextBoxDominioPredefinito.Text = DominioPredefinito

        Select Case Prodotto
            Case Prodotto.LanleRixWebConnector
                Me.Text = My.Resources.Seleziona_un_sito_per_l_installazione_di_LanleRix_Web_Connector
                If SwAnonymousAuthentication Then
                    RadioButtonAnonymousAuthentication.Checked = True
                Else
                    ' Checking a disabled Windows radio would select an option that IIS cannot
                    ' provide; when it is disabled the anonymous radio, checked above, stays
                    ' selected.
                    If RadioButtonWindowsAuthentication.Enabled = True Then
                        RadioButtonWindowsAuthentication.Checked = True
                    End If
                End If

                ' The custom path is never offered for the Web Connector, so any incoming
                ' CustomPath is discarded and the output will be "".
                CheckBoxCustomPath.Checked = False
                TextBoxCustomPath.Text = ""

                GroupBoxConfigurazioneWebConnector.Enabled = True
                CheckBoxAbilitaSchedaUtente.Checked = SwMobileAbilitaSchedaUtente
                CheckBoxAbilitaSchedaRubrica.Checked = SwMobileAbilitaSchedaRubrica
                CheckBoxAbilitaSchedaTicket.Checked = SwMobileAbilitaSchedaTicket
                CheckBoxAbilitaSchedaServiziEnterprise.Checked = SwMobileAbilitaSchedaServiziEnterprise
                CheckBoxAbilitaSchedaNavigazioneStruttura.Checked = SwMobileAbilitaSchedaNavigazioneStruttura

                GroupBoxConfigurazionePortalConnector.Enabled = False

            Case Prodotto.LanleRixPortalConnector
                Me.Text = My.Resources.Seleziona_un_sito_per_l_installazione_di_LanleRix_Portal_Connector
                If SwAnonymousAuthentication Then
                    RadioButtonAnonymousAuthentication.Checked = True
                Else
                    If RadioButtonWindowsAuthentication.Enabled = True Then
                        RadioButtonWindowsAuthentication.Checked = True
                    End If
                End If

                ' A path made only of spaces counts as no custom path and leaves the checkbox off.
                If CustomPath.Trim <> "" Then
                    CheckBoxCustomPath.Checked = True
                    TextBoxCustomPath.Text = CustomPath
                Else
                    CheckBoxCustomPath.Checked = False
                    TextBoxCustomPath.Text = ""
                End If

                GroupBoxConfigurazioneWebConnector.Enabled = False
                ' These switches are cleared for the Portal Connector, so the caller always gets
                ' False for all five mobile tab options with this product.
                CheckBoxAbilitaSchedaUtente.Checked = False
                CheckBoxAbilitaSchedaRubrica.Checked = False
                CheckBoxAbilitaSchedaTicket.Checked = False
                CheckBoxAbilitaSchedaServiziEnterprise.Checked = False
                CheckBoxAbilitaSchedaNavigazioneStruttura.Checked = False

                GroupBoxConfigurazionePortalConnector.Enabled = True

        End Select


        ' Only the major version matters: 2.0 maps to "v2.0" and anything else maps to "v4.0", so
        ' for example a version of 3.5 takes the Case Else branch and gives "v4.0".
        Select Case VersioneFramework.Major
            Case 2 : StringaVersioneFrameworkDelPool_internal = "v2.0"
            Case 4 : StringaVersioneFrameworkDelPool_internal = "v4.0"
            Case Else : StringaVersioneFrameworkDelPool_internal = "v4.0"
        End Select

        ' The site list and pool list must be loaded before GestisciControlli and ShowDialog; both
        ' loaders can disable ButtonOK when IIS has nothing usable.
        CaricaListaSiti(NumeroSitoSelezionato)
        CaricaListaPool(PoolSelezionato, StringaVersioneFrameworkDelPool_internal)
        ' Called explicitly because the CheckedChanged handlers fire only when a value actually
        ' changes, and the preset values may equal the designer defaults.
        GestisciControlli()

        Me.ShowDialog()

        ' SelectedItem is Nothing when no site was loaded; accessing Numero then throws, and the
        ' catch falls back to site 1, while the name keeps its incoming value because of the guard
        ' on the next line.
        Sito = DirectCast(ComboBoxListaSiti.SelectedItem, SitoWeb)
        Try
            NumeroSitoSelezionato = Sito.Numero
        Catch ex As Exception
            NumeroSitoSelezionato = 1
        End Try
        If Sito IsNot Nothing Then NomeSitoSelezionato = Sito.Nome
        ' Returns the bare pool name (the ValueMember), not the displayed text with version and
        ' mode; with an empty list it is Nothing.
        PoolSelezionato = ComboBoxListaPoolDiApplicazioni.SelectedValue
        SwAnonymousAuthentication = RadioButtonAnonymousAuthentication.Checked
        SwAbilitaCambioPassword = CheckBoxAttivaCambioPassword.Checked
        DominioPredefinito = TextBoxDominioPredefinito.Text.Trim

        SwMobileAbilitaSchedaUtente = CheckBoxAbilitaSchedaUtente.Checked
        SwMobileAbilitaSchedaRubrica = CheckBoxAbilitaSchedaRubrica.Checked
        SwMobileAbilitaSchedaTicket = CheckBoxAbilitaSchedaTicket.Checked
        SwMobileAbilitaSchedaServiziEnterprise = CheckBoxAbilitaSchedaServiziEnterprise.Checked
        SwMobileAbilitaSchedaNavigazioneStruttura = CheckBoxAbilitaSchedaNavigazioneStruttura.Checked

        ' An unchecked box always yields "", whatever text remains in the text box.
        If CheckBoxCustomPath.Checked Then
            CustomPath = TextBoxCustomPath.Text.Trim
        Else
            CustomPath = ""
        End If

        Return Not SwErroreConfigurazione_internal

    End Function


    ''' <summary>
    ''' Localizes the captions first, then assigns tab order in visual sequence: the site list at 0,
    ''' then consecutive indices from 2 through to the Cancel button.
    ''' </summary>
    Private Sub FormSceltaSitoDiInstallazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer

        Call GlobalizzaControlli()

        LabelDescrizioneDominioPredefinito.BackColor = Color.Transparent

        Me.BringToFront()

        I = 0
        ComboBoxListaSiti.TabIndex = I
        I = 2
        ComboBoxListaPoolDiApplicazioni.TabIndex = I
        I = I + 1
        ButtonCreaPoolCompatibile.TabIndex = I
        I = I + 1
        RadioButtonWindowsAuthentication.TabIndex = I
        I = I + 1
        RadioButtonAnonymousAuthentication.TabIndex = I
        I = I + 1
        GroupBoxConfigurazioneComune.TabIndex = I
        I = I + 1
        CheckBoxAttivaCambioPassword.TabIndex = I
        I = I + 1
        TextBoxDominioPredefinito.TabIndex = I
        I = I + 1
        GroupBoxConfigurazioneWebConnector.TabIndex = I
        I = I + 1
        CheckBoxAbilitaSchedaUtente.TabIndex = I
        I = I + 1
        CheckBoxAbilitaSchedaRubrica.TabIndex = I
        I = I + 1
        CheckBoxAbilitaSchedaTicket.TabIndex = I
        I = I + 1
        CheckBoxAbilitaSchedaServiziEnterprise.TabIndex = I
        I = I + 1
        CheckBoxAbilitaSchedaNavigazioneStruttura.TabIndex = I
        I = I + 1
        GroupBoxConfigurazionePortalConnector.TabIndex = I
        I = I + 1
        CheckBoxCustomPath.TabIndex = I
        I = I + 1
        TextBoxCustomPath.TabIndex = I
        I = I + 1
        ButtonOK.TabIndex = I
        I = I + 1
        ButtonAnnulla.TabIndex = I

    End Sub

    ''' <summary>
    ''' Every caption comes from the resource file; the " (*)" suffix on the five tab checkboxes
    ''' points to the footnote label, which states that they apply only to mobile mode.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelListaSitiDisponibili.Text = My.Resources.Siti_disponibili
        LabelListaPoolDisponibili.Text = My.Resources.Pool_di_applicazioni_disponibili
        ButtonCreaPoolCompatibile.Text = My.Resources.Crea_nuovo
        RadioButtonWindowsAuthentication.Text = My.Resources.Autenticazione_Windows
        RadioButtonAnonymousAuthentication.Text = My.Resources.Autenticazione_anonima
        GroupBoxConfigurazioneComune.Text = My.Resources.Configurazione_comune
        CheckBoxAttivaCambioPassword.Text = My.Resources.Abilita_cambio_password
        LabelDescrizioneDominioPredefinito.Text = My.Resources.Dominio_predefinito
        GroupBoxConfigurazioneWebConnector.Text = My.Resources.Configurazione_specifica_per & " LanleRix Web Connector"
        CheckBoxAbilitaSchedaUtente.Text = My.Resources.Abilita_la_scheda_Utente & " (*)"
        CheckBoxAbilitaSchedaRubrica.Text = My.Resources.Abilita_la_scheda_Rubrica & " (*)"
        CheckBoxAbilitaSchedaTicket.Text = My.Resources.Abilita_la_scheda_Ticket_di_Supporto & " (*)"
        CheckBoxAbilitaSchedaServiziEnterprise.Text = My.Resources.Abilita_la_scheda_Servizi_Enterprise & " (*)"
        CheckBoxAbilitaSchedaNavigazioneStruttura.Text = My.Resources.Abilita_la_scheda_Navigazione_Struttura & " (*)"
        LabelSpiegazioneCheckbox.Text = "(*) " & My.Resources.Questa_configurazione_è_relativa_soltanto_alla_modalità_mobile
        GroupBoxConfigurazionePortalConnector.Text = My.Resources.Configurazione_specifica_per & " LanleRix Portal Connector"
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    ''' <summary>
    ''' Binds the IIS sites to the combo box ordered by site Id, then tries to preselect
    ''' NumeroSitoSelezionato.
    ''' </summary>
    Public Sub CaricaListaSiti(ByVal NumeroSitoSelezionato As Long)

        Dim I As Integer = 0
        Dim StringaNome As String = ""
        Dim NumeroSito As Long = 0
        Dim ArrayListSiti As New ArrayList
        Dim SortedListSiti As New SortedList

        Dim ServerManager As New ServerManager

        ' Clearing DataSource before Items is needed because Items cannot be modified while a data
        ' source is bound.
        ComboBoxListaSiti.DataSource = Nothing
        ComboBoxListaSiti.Items.Clear()
        ComboBoxListaSiti.Enabled = True

        For I = 0 To ServerManager.Sites.Count - 1
            StringaNome = ServerManager.Sites(I).Name
            NumeroSito = ServerManager.Sites(I).Id
            ArrayListSiti.Add(New SitoWeb(StringaNome, NumeroSito))
            ' SortedList orders the entries by the numeric site Id and throws if the same Id is
            ' added twice.
            SortedListSiti.Add(NumeroSito, New SitoWeb(StringaNome, NumeroSito))
        Next
        ServerManager.Dispose()

        If I = 0 Then
            MsgBox(My.Resources.Nessun_sito_trovato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ButtonOK.Enabled = False
            Exit Sub
        End If

        ' The values of the sorted list are SitoWeb objects, so Nome is displayed and Numero is
        ' the value used by SelectedValue.
        ComboBoxListaSiti.DataSource = SortedListSiti.GetValueList
        ComboBoxListaSiti.DisplayMember = "Nome"
        ComboBoxListaSiti.ValueMember = "Numero"
        ComboBoxListaSiti.SelectedIndex = 0

        ' For a Long, comparing with Nothing means comparing with 0, so a zero site number keeps
        ' the first site selected.
        If NumeroSitoSelezionato <> Nothing Then
            Try
                ComboBoxListaSiti.SelectedValue = NumeroSitoSelezionato
            Catch Ex As Exception
                ComboBoxListaSiti.SelectedValue = 0
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Shows only pools whose runtime version equals StringaVersioneFramework and whose pipeline
    ''' mode is Classic, compared without regard to case; StringaNome, when not blank, is
    ''' preselected by bare pool name.
    ''' </summary>
    Public Sub CaricaListaPool(ByVal StringaNome As String, ByVal StringaVersioneFramework As String)

        Dim I As Integer = 0
        Dim Nome As String = ""
        Dim VersioneFramework As String = ""
        Dim ManagedPipelineMode As String = ""
        Dim ArrayListPool As New ArrayList

        Dim ServerManager As New ServerManager

        ComboBoxListaPoolDiApplicazioni.DataSource = Nothing
        ComboBoxListaPoolDiApplicazioni.Items.Clear()
        ComboBoxListaPoolDiApplicazioni.Enabled = True

        For Each ApplicationPool As ApplicationPool In ServerManager.ApplicationPools
            Nome = ApplicationPool.Name
            VersioneFramework = ApplicationPool.ManagedRuntimeVersion.ToString
            ManagedPipelineMode = ApplicationPool.ManagedPipelineMode.ToString
            If VersioneFramework = StringaVersioneFramework And LCase(ManagedPipelineMode) = "classic" Then
                I = I + 1
                ' The value is the bare name and the display adds version and mode: "LanleRixPool"
                ' is shown as "LanleRixPool (v4.0/Classic)".
                ArrayListPool.Add(New PoolDiApplicazioni(Nome, Nome & " (" & VersioneFramework & "/" & ManagedPipelineMode & ")"))
            End If
        Next
        ServerManager.Dispose()

        If I = 0 Then
            MsgBox(My.Resources.Su_questo_computer_non_sono_presenti_pool_di_applicazioni_compatibili_con_questa_versione_di_LanleRix_Web_Connector_È_necessario_crearne_almeno_uno_per_poter_proseguire, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            ComboBoxListaPoolDiApplicazioni.Enabled = False
            ' Disabling OK stops the user from continuing until a compatible pool exists, for
            ' example one made with the Create button, whose reload re-enables it at the end of
            ' this method.
            ButtonOK.Enabled = False
            Exit Sub
        End If

        ComboBoxListaPoolDiApplicazioni.DataSource = ArrayListPool
        ComboBoxListaPoolDiApplicazioni.DisplayMember = "NomeEsteso"
        ComboBoxListaPoolDiApplicazioni.ValueMember = "Nome"
        ComboBoxListaPoolDiApplicazioni.SelectedIndex = 0

        If Trim(StringaNome) <> "" Then
            ComboBoxListaPoolDiApplicazioni.SelectedValue = StringaNome
            ' When no pool with that name is bound, the selection is reset to the first pool
            ' rather than left empty.
            If ComboBoxListaPoolDiApplicazioni.SelectedValue Is Nothing Then
                ComboBoxListaPoolDiApplicazioni.SelectedIndex = 0
            End If
        End If

        ButtonOK.Enabled = True

    End Sub

    ''' <summary>
    ''' Closing returns control to ShowDialogConDati, which then reads the controls; the error flag
    ''' stays False, so the call reports success.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Dim RisultatoDellaDomanda As DialogResult

        ' MsgBox returns a MsgBoxResult, cast here to DialogResult; the Yes values of the two
        ' enumerations share the same number, so the comparison below works.
        Select Case Prodotto_internal
            Case Prodotto.LanleRixWebConnector : RisultatoDellaDomanda = CType(MsgBox(My.Resources.Annullando_l_operazione_LanleRix_Web_Connector_non_sarà_installato & ". " & _
                                                                                   My.Resources.Vuoi_annullare, _
                                                                                   MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                                                                   My.Resources.Attenzione), DialogResult)
            Case Prodotto.LanleRixPortalConnector : RisultatoDellaDomanda = CType(MsgBox(My.Resources.Annullando_l_operazione_LanleRix_Portal_Connector_non_sarà_installato & ". " & _
                                                                                     My.Resources.Vuoi_annullare, _
                                                                                     MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                                                                     My.Resources.Attenzione), DialogResult)
        End Select

        If RisultatoDellaDomanda = DialogResult.Yes Then
            Select Case Prodotto_internal
                Case Prodotto.LanleRixWebConnector : MsgBox(My.Resources.L_installazione_di_LanleRix_Web_Connector_è_stata_annullata, _
                                                         MsgBoxStyle.Exclamation, _
                                                         My.Resources.Attenzione)
                Case Prodotto.LanleRixPortalConnector : MsgBox(My.Resources.L_installazione_di_LanleRix_Portal_Connector_è_stata_annullata, _
                                                            MsgBoxStyle.Exclamation, _
                                                            My.Resources.Attenzione)
            End Select

            ' This flag makes ShowDialogConDati return False after the form closes.
            SwErroreConfigurazione_internal = True

            Me.Close()
        Else
            ' Setting DialogResult to None keeps the modal form open when the user declines to
            ' cancel.
            Me.DialogResult = DialogResult.None
        End If

    End Sub

    ''' <summary>
    ''' Creates a pool that passes the filter in CaricaListaPool (current runtime string and Classic
    ''' mode), commits it to IIS and reloads the list with the new pool selected.
    ''' </summary>
    Private Sub ButtonCreaPoolCompatibile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreaPoolCompatibile.Click

        Dim Form As New FormCreaNuovoPoolApplicazioni
        Dim SM As New ServerManager
        Dim Pool As ApplicationPool
        Dim NomePool As String = "LanleRixPool"
        Dim Err As Boolean = False

        ' The creation form receives the proposed name "LanleRixPool" and the runtime string;
        ' nothing is created when it returns False.
        If Form.ShowDialogConDati(NomePool, StringaVersioneFrameworkDelPool_internal) Then
            Try
                ' Adding a name that already exists throws; the message is shown and Err skips the
                ' configuration and commit, so Pool is never used unassigned.
                Pool = SM.ApplicationPools.Add(NomePool)
            Catch Exc As Exception
                Err = True
                MsgBox(Exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Err = False Then
                Pool.ManagedRuntimeVersion = StringaVersioneFrameworkDelPool_internal
                Pool.ManagedPipelineMode = ManagedPipelineMode.Classic
                ' The pool must be committed before CaricaListaPool runs, because that method
                ' opens its own ServerManager and reads the saved configuration.
                SM.CommitChanges()

                Call CaricaListaPool(NomePool, StringaVersioneFrameworkDelPool_internal)
            End If
        End If
        SM.Dispose()
    End Sub

    ''' <summary>
    ''' This handler and those below share one rule set in GestisciControlli, so any option change
    ''' re-evaluates every dependent control.
    ''' </summary>
    Private Sub RadioButtonWindowsAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonWindowsAuthentication.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub RadioButtonAnonymousAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAnonymousAuthentication.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxAttivaCambioPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaCambioPassword.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxAbilitaSchedaUtente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAbilitaSchedaUtente.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxAbilitaSchedaRubrica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAbilitaSchedaRubrica.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxAbilitaSchedaTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAbilitaSchedaTicket.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxAbilitaSchedaServiziEnterprise_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAbilitaSchedaServiziEnterprise.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxAbilitaSchedaNavigazioneStruttura_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAbilitaSchedaNavigazioneStruttura.CheckedChanged
        Call GestisciControlli()
    End Sub

    Private Sub CheckBoxCustomPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCustomPath.CheckedChanged
        Call GestisciControlli()
    End Sub

    ''' <summary>
    ''' Windows authentication disables password change and default domain, and anonymous
    ''' authentication enables them; if neither radio is checked their state is left as it was. The
    ''' custom path text box is editable only while its checkbox is checked.
    ''' </summary>
    Private Sub GestisciControlli()
        If RadioButtonWindowsAuthentication.Checked Then
            CheckBoxAttivaCambioPassword.Enabled = False
            TextBoxDominioPredefinito.Enabled = False
        End If

        If RadioButtonAnonymousAuthentication.Checked Then
            CheckBoxAttivaCambioPassword.Enabled = True
            TextBoxDominioPredefinito.Enabled = True
        End If

        If CheckBoxCustomPath.Checked Then
            TextBoxCustomPath.Enabled = True
        Else
            TextBoxCustomPath.Enabled = False
        End If

    End Sub

End Class
