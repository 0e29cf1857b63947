' A WinForms control for editing an enterprise service: its 16x16 icon, description, public flag,
' availability, minimum availability and an optional status description. CaricaDati fills the
' child controls while the SwControlloInCaricamento_inherited flag is set, so their change
' handlers don't report edits. It then recomputes the coloured status label and renders if a
' render was requested. Once loading ends, user edits go through the event handlers, which refresh
' the status where needed and call EseguiEventoClasseBase_ValoriModificati. The read-only
' properties read the current values back from the controls.
Imports LanleRix.Forms.GestoreEsteso_Windows
Imports DormeNix.RemoteMethods.Metodi_Enterprise
Imports DormeNix.RemoteMethods
Imports DormeNix.RemoteMethods.Helper
Imports DormeNix.RemoteMethods.Metodi_Core

Public Class ControlloServizioEnterpriseEreditatoDatiRentador350
#Region "Interfaccia"

    ''' <summary>
    ''' Call InizializzaControllo first, then set each control from the arguments. If the stream
    ''' can't be decoded as an image, the button keeps its current icon.
    ''' </summary>
    Public Sub CaricaDati(ByRef StreamTipoIcona As System.IO.MemoryStream, ByVal DescrizioneServizioEnterprise As String, ByVal SwPublic As Boolean, ByVal Health As Byte, HealthTrigger As Byte, HealthDescription As String)
        InizializzaControllo()

        ' While this flag is true, the TextChanged and CheckedChanged events raised by the
        ' assignments below don't report a change.
        SwControlloInCaricamento_inherited = True
        ' Marks the data as present, so RenderizzaControllo hides the "not initialized" label.
        SwDatiCaricati_inherited = True

        ' Cleared so that the next RenderizzaControllo counts as a first render again.
        SwControlloRenderizzato_inherited = False

        'Tipo Icona
        Try
            ButtonSfogliaIcona.Image = Image.FromStream(StreamTipoIcona)
        Catch Ecc As Exception
            'In caso di errore l'icona resta quella attuale
        End Try
        TextBoxDescrizioneServizioEnterprise.Text = DescrizioneServizioEnterprise

        CheckBoxSwPublic.Checked = SwPublic

        ' A Byte is never negative, so only the upper bound filters anything: for example, Health
        ' = 150 shows as 0.
        If Health >= 0 And Health <= 100 Then
            TrackBarHealth.Value = Health
        Else
            TrackBarHealth.Value = 0
        End If

        ' The same clamp as for Health: values from 101 to 255 become 0.
        If HealthTrigger >= 0 And HealthTrigger <= 100 Then
            TrackBarHealthThreshold.Value = HealthTrigger
        Else
            TrackBarHealthThreshold.Value = 0
        End If

        TextBoxHealthDescription.Text = HealthDescription

        'Ricalcolo la parte informativa del health status
        RicalcolaHealthStatus()

        ' Cleared before rendering, because RenderizzaControllo sets and clears the flag by
        ' itself.
        SwControlloInCaricamento_inherited = False

        ' Renders now only if a render was requested before the data arrived.
        If SwControlloDaRenderizzare_inherited = True Then
            RenderizzaControllo()
        End If

    End Sub

    Public Overrides Sub RenderizzaControllo()
        ' Holds the loading flag for the whole render, so no change is reported during it.
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_inherited = True

        ' Without CaricaDati the control only shows the "not initialized" label.
        If Not SwDatiCaricati_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            ' The debug message box appears once per load, because CaricaDati resets this flag.
            If Not SwControlloRenderizzato_inherited Then
                SwControlloRenderizzato_inherited = True
                If SwDebug Then MsgBox("Render! " & Me.Name)
            End If
        End If

        SwControlloInCaricamento_inherited = False
    End Sub

    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()
        TextBoxDescrizioneServizioEnterprise.Focus()
    End Sub

    ''' <summary>
    ''' The setter enables or disables each direct child; controls nested inside them follow their
    ''' container's Enabled state.
    ''' </summary>
    Public Overrides Property ControlloAbilitato() As Boolean
        Get
            Return SwControlloAbilitato_inherited
        End Get
        Set(ByVal Value As Boolean)
            SwControlloAbilitato_inherited = Value
            For Each ControlCorrente As Control In Me.Controls
                ControlCorrente.Enabled = Value
            Next
        End Set
    End Property

#End Region

#Region "Gestione base del controllo"

    ''' <summary>
    ''' On load: localizes the texts, makes two design-time coloured labels transparent, and sets a
    ''' tab order from 0 to 5 that matches the visual order.
    ''' </summary>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Globalizzazione dei controlli
        GlobalizzaControlli()

        'Le label colorate in fase di disegno diventano trasparenti a runtime
        LabelDescrizioneServizioEnterprise.BackColor = Color.Transparent
        LabelDescrizioneHealthDescription.BackColor = Color.Transparent

        'Setto il tabindex nell'ordine dei controlli
        Dim TabIndex As Integer = 0
        ButtonSfogliaIcona.TabIndex = TabIndex
        TabIndex += 1
        TextBoxDescrizioneServizioEnterprise.TabIndex = TabIndex
        TabIndex += 1
        CheckBoxSwPublic.TabIndex = TabIndex
        TabIndex += 1
        TrackBarHealth.TabIndex = TabIndex
        TabIndex += 1
        TrackBarHealthThreshold.TabIndex = TabIndex
        TabIndex += 1
        TextBoxHealthDescription.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' All visible texts come from the resources; the status description label appends the
    ''' "optional" text in lower case.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        'Globalizzazione della maschera
        LabelDescrizioneServizioEnterprise.Text = My.Resources.Descrizione
        CheckBoxSwPublic.Text = My.Resources.Questo_servizio_è_pubblico
        LabelDescrizioneHealth.Text = My.Resources.Disponibilità_del_servizio
        LabelDescrizioneHealthTrigger.Text = My.Resources.Disponibilità_minima
        LabelDescrizioneHealthStatus.Text = My.Resources.Stato_del_servizio
        LabelDescrizioneHealthDescription.Text = My.Resources.Descrizione_dello_stato_del_servizio & " (" & My.Resources.Opzionale.ToLower & ")"
    End Sub
#End Region

#Region "Eventi Controlli"

    ''' <summary>
    ''' Se la disponibilità è 100% esso è pienamente efficiente e va in stato verde
    ''' Se la disponibilità è inferiore al 100%, allora va comparata con il valore minimo.
    ''' Se la disponibilità del servizio è pari o superiore al minimo allora esso è degradato e va in stato giallo
    ''' se la disponibilità del servizio è inferiore al minimo allora esso non è disponibile
    ''' e quindi va in stato rosso
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RicalcolaHealthStatus()
        ' Reads both track bars, shows them as percentages and picks one of three states. For
        ' example, 100 gives green whatever the minimum is; 80 with a minimum of 80 gives yellow,
        ' because equal counts as degraded; 70 with a minimum of 80 gives red.
        Dim Disponibilità As Integer = TrackBarHealth.Value
        Dim DisponibilitàMinima As Integer = TrackBarHealthThreshold.Value

        LabelDisponibilitàServizio.Text = Disponibilità.ToString & "%"
        LabelDisponibilitàMinima.Text = DisponibilitàMinima.ToString & "%"

        'Verifica caso verde: pienamente efficiente
        If Disponibilità = 100 Then
            LabelHealthStatus1.BackColor = Color.Green
            LabelHealthStatus1.ForeColor = Color.White
            LabelHealthStatus1.Text = My.Resources.Il_servizio_è_pienamente_efficiente
            Exit Sub
        End If

        'Verifica caso Giallo: degradato
        If Disponibilità < 100 Then
            ' Availability is below 100 here, so it is compared against the minimum.
            If Disponibilità >= DisponibilitàMinima Then
                LabelHealthStatus1.BackColor = Color.Yellow
                LabelHealthStatus1.ForeColor = Color.Black
                LabelHealthStatus1.Text = My.Resources.Il_servizio_è_degradato
                Exit Sub
            Else
                'verifica caso rosso: servizio giù non disponibile
                LabelHealthStatus1.BackColor = Color.Red
                LabelHealthStatus1.ForeColor = Color.White
                LabelHealthStatus1.Text = My.Resources.Il_servizio_non_è_disponibile
            End If
        End If


    End Sub

    ''' <summary>
    ''' Only a file that decodes as an image and is exactly 16 by 16 pixels replaces the icon.
    ''' Cancelling the dialog or a decode error leaves the current icon in place.
    ''' </summary>
    Private Sub ButtonSfogliaIcona_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSfogliaIcona.Click
        'Selezione file icona
        Dim OpenFileDialogSelezioneIcona As New System.Windows.Forms.OpenFileDialog

        With OpenFileDialogSelezioneIcona
            .DefaultExt = "png"
            .Filter = My.Resources.File_di_tipo_immagine & " (*.PNG)|*.PNG;|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
            .FilterIndex = 1
            .RestoreDirectory = True
            If .ShowDialog = DialogResult.OK Then
                Dim Immagine As Image = Nothing
                Try
                    ' Image.FromFile keeps the file locked while the image is in use.
                    Immagine = Image.FromFile(.FileName)
                Catch Ecc As Exception
                    'In caso di errore l'icona resta quella attuale
                    Exit Sub
                End Try
                ' A rejected image is disposed and a warning is shown, so it never reaches the
                ' button.
                If Immagine.Height <> 16 Or Immagine.Width <> 16 Then
                    Immagine.Dispose()
                    MsgBox(My.Resources.Le_dimensioni_dell_immagine_non_sono_corrette & ". " & My.Resources.Si_prega_di_caricare_un_immagine_in_formato_16x16 & ".", MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Exit Sub
                End If
                ' A new icon counts as a change only outside loading.
                ButtonSfogliaIcona.Image = Immagine

                'Se non siamo in fase di caricamento segnalo la modifica dei valori
                If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Every text edit made outside loading is reported as a change.
    ''' </summary>
    Private Sub TextBoxDescrizioneServizioEnterprise_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneServizioEnterprise.TextChanged
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

    Private Sub CheckBoxServizioPubblico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSwPublic.CheckedChanged
        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()
    End Sub

    ''' <summary>
    ''' The status label is refreshed before the change is reported, so listeners see the new state.
    ''' </summary>
    Private Sub TrackBarDisponibilitàDelServizio_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarHealth.Scroll
        If Not SwControlloInCaricamento_inherited Then
            RicalcolaHealthStatus()
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Moving the minimum can also change the colour: for example, availability 70 goes from yellow
    ''' to red when the minimum moves from 60 to 75.
    ''' </summary>
    Private Sub TrackBarDisponibilitàMinimaDelServizio_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarHealthThreshold.Scroll
        If Not SwControlloInCaricamento_inherited Then
            RicalcolaHealthStatus()
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

#End Region

#Region "Proprietà del Controllo"

    ''' <summary>
    ''' Each read re-encodes the button image as PNG into a new stream. After Save the stream
    ''' position is at its end, so the caller must rewind it before calling Read; ToArray works
    ''' without rewinding.
    ''' </summary>
    Public ReadOnly Property TipoIcona() As System.IO.MemoryStream
        Get
            Dim StreamTipoIcona As IO.MemoryStream = New IO.MemoryStream
            ButtonSfogliaIcona.Image.Save(StreamTipoIcona, System.Drawing.Imaging.ImageFormat.Png)
            Return StreamTipoIcona
        End Get
    End Property

    Public ReadOnly Property DescrizioneServizioEnterprise() As String
        Get
            Return TextBoxDescrizioneServizioEnterprise.Text
        End Get
    End Property

    Public ReadOnly Property SwPublic() As Boolean
        Get
            Return CheckBoxSwPublic.Checked
        End Get
    End Property

    ''' <summary>
    ''' The track bar's Integer value is returned as a Byte, which fits while the value stays
    ''' between 0 and 100 as CaricaDati sets it.
    ''' </summary>
    Public ReadOnly Property Health() As Byte
        Get
            Return TrackBarHealth.Value
        End Get
    End Property

    Public ReadOnly Property HealthThreshold() As Byte
        Get
            Return TrackBarHealthThreshold.Value
        End Get
    End Property

    Public ReadOnly Property HealthDescription() As String
        Get
            Return TextBoxHealthDescription.Text
        End Get
    End Property


#End Region


End Class
