' Shows one connector in a list as a user control. It loads the connector's metadata from its
' GUID, displays its name, image and install state, and fills an image combo box with one action
' for each available version: uninstall, upgrade, downgrade or install. The constructor builds the
' combo items and then calls ConfiguraControlli, which enables the connect and options buttons
' from the metadata. The button handlers open dialogs or start an external configuration program.
' Running the selected action raises ListaConnettoriModificata so the owner can rebuild the list.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls.ImageComboBox
Imports DormeNix.Metadata
Imports System.IO
Imports LanleRix.ModuliStampa.ClassiPartner


Public Class OggettoControlloConnettoreOpen

    ''' <summary>
    ''' These keys look up images in ImageListIcone, so each value must match a key name in that
    ''' image list.
    ''' </summary>
    Private Const ICONA_INSTALLA As String = "ICONA_INSTALLA"
    Private Const ICONA_DISINSTALLA As String = "ICONA_DISINSTALLA"
    Private Const ICONA_UPGRADE As String = "ICONA_UPGRADE"
    Private Const ICONA_DOWNGRADE As String = "ICONA_DOWNGRADE"

    Private ProgressivoControllo_internal As Integer
    Private GUIDConnettore_internal As Guid
    Private VersioneInstallata_internal As Version
    Private Metadati_internal As Metadata
    ''' <summary>
    ''' Overwritten on every pass of the constructor loop, so afterwards it holds the last connector
    ''' in the sorted list, or Nothing if the list was empty; ButtonInfo_Click shows this connector.
    ''' </summary>
    Private ConnettoreDefinitivo_internal As OpenConnector

    Public Event ListaConnettoriModificata()

    ''' <summary>
    ''' Elimina ogni dato precedente.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal GUIDConnettore As Guid)
        ' Every later check (image, name, installed, registered, customization, type, home
        ' directory) reads this Metadata instance built from the GUID.
        Metadati_internal = New Metadata(GUIDConnettore)
    End Sub

    ''' <param name="ProgressivoControllo">Un progressivo che 
    ''' permetta di distinguere il contatto scelto all'interno della lista assieme al 
    ''' relativo GUID.</param>
    Public Sub New(ByVal ProgressivoControllo As Integer,
                   ByVal GUIDConnettore As Guid,
                   ByVal ListaConnettori As SortedList(Of String, OpenConnector),
                   ByVal VersioneInstallata As Version,
                   ByVal VersioneMassima As Version)

        Dim MessaggioImageComboBox As String
        Dim NomeIcona As String

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Dim FlussoImmagine As New MemoryStream

        ' Solo aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().
        InizializzaControllo(GUIDConnettore)

        ProgressivoControllo_internal = ProgressivoControllo
        GUIDConnettore_internal = GUIDConnettore
        VersioneInstallata_internal = VersioneInstallata

        ' A VersioneInstallata equal to Version(0, 0, 0) means nothing is installed; the loop
        ' below uses the same test.
        If VersioneInstallata <> New Version(0, 0, 0) Then
            Try
                ' The image bytes are copied into the stream and the position is reset to 0 before
                ' Image.FromStream reads them; if this fails, the exception is swallowed and the
                ' picture box keeps its previous image.
                FlussoImmagine.Write(Metadati_internal.ConnectorImage, 0, Metadati_internal.ConnectorImage.GetLength(0))
                FlussoImmagine.Position = 0
                PictureBoxConnettore.Image = Image.FromStream(FlussoImmagine)
            Catch ex As Exception
                Dim Messaggio As String = ex.Message
            End Try

            LabelNomeConnettore.Text = Metadati_internal.CONNECTOR_NAME _
                & " (" & My.Resources.Installato.ToLower _
                & ", " & My.Resources.Versione.ToLower & " " & Metadati_internal.PRODUCT_VERSION.ToString() & ")"
            LabelNomeConnettore.Font = New Font(LabelNomeConnettore.Font, LabelNomeConnettore.Font.Style Or FontStyle.Bold)
        Else
            If ListaConnettori.Count > 0 Then
                ' Keys.Item(0) is the lowest key of the SortedList, so the label shows that
                ' connector's description.
                LabelNomeConnettore.Text = ListaConnettori(ListaConnettori.Keys.Item(0)).Description _
                    & " (" & My.Resources.Non_installato.ToLower & ")"
                ' FontStyle.Regular is zero, so the Or leaves the current style unchanged.
                LabelNomeConnettore.Font = New Font(LabelNomeConnettore.Font, LabelNomeConnettore.Font.Style Or FontStyle.Regular)
            End If
        End If

        For Each Connettore In ListaConnettori
            Dim Elemento As New LanleRix.ImageControls.ImageControlItem

            ConnettoreDefinitivo_internal = Connettore.Value

            ' The action is chosen in this order: an installed entry means uninstall; otherwise,
            ' if some version is installed, the versions are compared; otherwise install. Example:
            ' with 2.1.0 installed, an entry 2.0.5 gives downgrade and 2.2.0 gives upgrade; an
            ' entry equal to 2.1.0 but not flagged installed also gives upgrade.
            If ConnettoreDefinitivo_internal.IsInstalled = True Then
                NomeIcona = ICONA_DISINSTALLA
                MessaggioImageComboBox = My.Resources.Disinstalla + " " + ConnettoreDefinitivo_internal.ConnectorVersion.ToString()
            Else
                If VersioneInstallata <> New Version(0, 0, 0) Then

                    If ConnettoreDefinitivo_internal.ConnectorVersion < VersioneInstallata Then
                        NomeIcona = ICONA_DOWNGRADE
                        MessaggioImageComboBox = My.Resources.Esegui_il_downgrade_a + " " + ConnettoreDefinitivo_internal.ConnectorVersion.ToString()
                    Else
                        NomeIcona = ICONA_UPGRADE
                        MessaggioImageComboBox = My.Resources.Esegui_l_upgrade_a + " " + ConnettoreDefinitivo_internal.ConnectorVersion.ToString()
                    End If
                Else
                    NomeIcona = ICONA_INSTALLA
                    MessaggioImageComboBox = My.Resources.Installa + " " + ConnettoreDefinitivo_internal.ConnectorVersion.ToString()
                End If
            End If

            If ConnettoreDefinitivo_internal.Beta Then
                MessaggioImageComboBox &= " (beta)"
            End If

            ' The Tag keeps the connector so ButtonEseguiAzioneSelezionata_Click can cast it back
            ' from the selected item.
            Elemento.Tag = ConnettoreDefinitivo_internal
            Elemento.Image = ImageListIcone.Images(NomeIcona)
            Elemento.Text = MessaggioImageComboBox

            ImageComboBoxEseguiAzione.AddItem(Elemento)
        Next

        ' Selects the last added action, which belongs to the highest key; with no items the index
        ' passed is -1.
        ImageComboBoxEseguiAzione.SelectedIndex = Me.ImageComboBoxEseguiAzione.Items.Count - 1

        Me.ConfiguraControlli()
    End Sub

    Public ReadOnly Property ProgressivoControllo As Integer
        Get
            Return ProgressivoControllo_internal
        End Get
    End Property


    Private Sub OggettoControllo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The tab order is set to 0 to 3 in the sequence: combo box, execute, connect/disconnect,
        ' options.
        Dim sequenza As Integer = 0

        GlobalizzaControlli()

        LabelDescrizioneAzione.BackColor = Color.Transparent

        sequenza = 0

        Me.ImageComboBoxEseguiAzione.TabIndex = sequenza
        sequenza += 1

        Me.ButtonEseguiAzioneSelezionata.TabIndex = sequenza
        sequenza += 1

        Me.ButtonConnettiDisconnetti.TabIndex = sequenza
        sequenza += 1

        Me.ButtonConfiguraOpzioni.TabIndex = sequenza
    End Sub

    Public Sub GlobalizzaControlli()
        ButtonConfiguraOpzioni.Text = My.Resources.Opzioni
        LabelDescrizioneAzione.Text = My.Resources.Azione
        ButtonEseguiAzioneSelezionata.Text = My.Resources.Esegui_azione
    End Sub

    ''' <summary>
    ''' Un controllo deve personalizzare quegli aspetti in cui l'utente può inserire dati, come ad es. i testi 
    ''' dei messaggi.
    ''' </summary>
    Private Sub ConfiguraControlli()
        ' Both buttons stay disabled unless the connector is installed; the button text follows
        ' the registration state, and options need a specific customization.
        If Metadati_internal.ISConnectorInstalled Then
            ButtonConnettiDisconnetti.Enabled = True
            If Metadati_internal.IsConnectorRegistered() Then
                ButtonConnettiDisconnetti.Text = My.Resources.Disconnetti
            Else
                ButtonConnettiDisconnetti.Text = My.Resources.Connetti
            End If
            If Metadati_internal.HasSpecificCustomization Then
                ButtonConfiguraOpzioni.Enabled = True
            Else
                ButtonConfiguraOpzioni.Enabled = False
            End If
        Else
            ButtonConnettiDisconnetti.Enabled = False
            ButtonConnettiDisconnetti.Text = My.Resources.Connetti
            ButtonConfiguraOpzioni.Enabled = False
        End If
    End Sub

    Private Sub ButtonConnettiDisconnetti_Click(sender As System.Object, e As System.EventArgs) _
        Handles ButtonConnettiDisconnetti.Click
        Dim frmConnetti As New FormConnettiConnettore

        frmConnetti.ShowDialogConDati(GUIDConnettore_internal)

        ' Runs again after the dialog closes, so the button text and enabled states are
        ' re-evaluated after any connect or disconnect.
        ConfiguraControlli()
    End Sub

    Private Sub ButtonConfiguraOpzioni_Click(sender As System.Object, e As System.EventArgs) Handles ButtonConfiguraOpzioni.Click
        Dim Messaggio As String

        ' For an NT service the executable sits directly in HomeDirectory; otherwise it sits in
        ' its bin subfolder. The path is built by plain concatenation, so HomeDirectory must end
        ' with a separator. Shell returns without waiting, and a launch error such as a missing
        ' file is shown in a message box.
        If Metadati_internal.ConnectorType = ConnectorType.NT_SERVICE Then
            Try
                Shell(Metadati_internal.HomeDirectory & "DormeNix.CustomConfiguration.exe", AppWinStyle.NormalFocus, False)
            Catch ex As Exception
                Messaggio = ex.Message

                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        Else
            Try
                Shell(Metadati_internal.HomeDirectory & "bin\DormeNix.CustomConfiguration.exe", AppWinStyle.NormalFocus, False)
            Catch ex As Exception
                Messaggio = ex.Message

                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If

    End Sub

    Private Sub ButtonEseguiAzioneSelezionata_Click(sender As System.Object, e As System.EventArgs) _
        Handles ButtonEseguiAzioneSelezionata.Click
        Dim FormGestioneConnettori As New FormDisinstallaInstallaConnettore
        Dim Risp As MsgBoxResult
        Dim ConnettoreScelto As OpenConnector

        Risp = MsgBox(My.Resources.Confermi_l_esecuzione_dell_azione_selezionata, _
                        MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                        My.Resources.Attenzione)

        ' Both a Yes answer and a selected item are required; the event is raised only after the
        ' modal dialog returns, so the owner refreshes once the action has been handled.
        If Risp = MsgBoxResult.Yes AndAlso Me.ImageComboBoxEseguiAzione.SelectedItem IsNot Nothing Then
            ConnettoreScelto = CType(Me.ImageComboBoxEseguiAzione.SelectedItem.Tag, OpenConnector)

            FormGestioneConnettori.ShowDialogConDati(ConnettoreScelto, VersioneInstallata_internal)

            RaiseEvent ListaConnettoriModificata()
        End If
    End Sub

    Private Sub ButtonInfo_Click(sender As System.Object, e As System.EventArgs) Handles ButtonInfo.Click
        Dim FormInfoConnettore As New FormInfoConnettore

        ' Shows ConnettoreDefinitivo_internal, the last connector from the constructor loop, which
        ' is not necessarily the item selected in the combo box.
        FormInfoConnettore.ShowDialogConDati(ConnettoreDefinitivo_internal)
    End Sub

End Class
