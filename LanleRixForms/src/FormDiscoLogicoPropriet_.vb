''' <summary>
''' Shows a modal dialog for creating or editing the properties of one logical disk, and reports
''' whether the data was saved. ShowDialogConDati is the entry point. It initializes the form once,
''' loads the caller's values into the controls, optionally locks them, and then blocks on
''' ShowDialog. The OK handler asks the user to confirm and sends the trimmed field values with the
''' stored organization and hardware keys through LogiXSP. On success it sets the two flags that
''' ShowDialogConDati reads after the dialog closes, which are the only link between the button
''' handler and the values returned to the caller.
''' </summary>
Public Class FormDiscoLogicoProprietà

#Region " ShowDialog "

    ''' <summary>
    ''' Guards InizializzaControllo so the connection settings and the LogiXSP instance are set up
    ''' only once per form instance.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Stays False unless the OK handler saves successfully, so cancelling, closing the window or a
    ''' locked form all make ShowDialogConDati return False.
    ''' </summary>
    Private ValoreRitorno As Boolean
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    Private LogiXSP As StoredProcedures.SP
    Private SIDOrganizzazione As Guid
    Private SIDHardware As Guid
    Private SwCreaNuovoDiscoLogico As Boolean
    Private SwInterfacciaAutomatica As Boolean
    ''' <summary>
    ''' Set True by the OK handler only after a successful save; ShowDialogConDati checks it to
    ''' decide whether to overwrite the caller's ByRef arguments.
    ''' </summary>
    Private SwInterfacciaModificata As Boolean = False

    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Int16)
        ' Because of this guard, a later call on the same instance keeps the server, database and
        ' timeout from the first call.
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            LogiXSP = New StoredProcedures.SP(ConnectionTimeOut)
            ' The controls' Value is Decimal; raising Maximum to Int64.MaxValue keeps large Int64
            ' sizes from the caller within the upper bound when they are assigned.
            NumericUpDownSize.Maximum = Int64.MaxValue
            NumericUpDownFreeSpace.Maximum = Int64.MaxValue
        End If
    End Sub

    Public Overloads Function ShowDialogConDati(ByVal SwCreaNuovoDiscoLogico As Boolean, _
                                                 ByVal SwDiscoFisicoAutomatico As Boolean, _
                                                 ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal ConnectionTimeOut As Int16, _
                                                 ByVal SIDOrganizzazione As Guid, _
                                                 ByVal SIDHardware As Guid, _
                                                 ByVal DeviceID As String, _
                                             ByRef Description As String, _
                                             ByRef FileSystem As String, _
                                             ByRef Size As Int64, _
                                             ByRef FreeSpace As Int64, _
                                             ByRef ProviderName As String, _
                                             ByRef VolumeSerialNumber As String, _
                                             ByRef VolumeName As String) As Boolean
        ' Inizializzo il controllo 
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Recupero il valore per sapere se devo creare un oggetto oppure lo devo modificare
        Me.SwCreaNuovoDiscoLogico = SwCreaNuovoDiscoLogico

        ' Se devo creare un oggetto manuale, inizializzo le variabili per la creazione
        If Me.SwCreaNuovoDiscoLogico = True Then
            ' SwDiscoFisicoAutomatico and DeviceID are ByVal, so resetting them affects only this
            ' call; the other fields are ByRef, so clearing them also blanks the caller's
            ' variables before the dialog opens. In create mode the interface is therefore always
            ' editable.
            SwDiscoFisicoAutomatico = False
            DeviceID = ""
            Description = ""
            FileSystem = ""
            Size = 0
            FreeSpace = 0
            ProviderName = ""
            VolumeSerialNumber = ""
            VolumeName = ""
        End If

        ' Imposto lo stato della maschera prima della visualizzazzione
        SwInterfacciaAutomatica = SwDiscoFisicoAutomatico

        ' Salvo i valori della chiave primaria
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDHardware = SIDHardware

        ' Inserisco i valori sugli oggetti della maschera
        TextBoxDeviceID.Text = DeviceID
        TextBoxDescription.Text = Description
        TextBoxFileSystem.Text = FileSystem
        ' Size and FreeSpace must lie within the controls' Minimum and Maximum, otherwise setting
        ' Value throws ArgumentOutOfRangeException.
        NumericUpDownSize.Value = Size
        NumericUpDownFreeSpace.Value = FreeSpace
        TextBoxProviderName.Text = ProviderName
        TextBoxVolumeSerialNumber.Text = VolumeSerialNumber
        TextBoxVolumeName.Text = VolumeName

        ' Disabilito l'interfaccia se l'oggetto è uno standard (non modificabile dal cliente)
        If SwInterfacciaAutomatica = True Then
            ' For an automatic disk every field is read-only and OK is disabled, so the dialog can
            ' only be dismissed without saving and the caller's values stay unchanged.
            TextBoxDeviceID.ReadOnly = True
            TextBoxDescription.ReadOnly = True
            TextBoxFileSystem.ReadOnly = True
            NumericUpDownSize.ReadOnly = True
            NumericUpDownFreeSpace.ReadOnly = True
            TextBoxProviderName.ReadOnly = True
            TextBoxVolumeSerialNumber.ReadOnly = True
            TextBoxVolumeName.ReadOnly = True
            ButtonOK.Enabled = False
        End If

        ' Mostro la maschera
        Me.ShowDialog()

        ' Se "OK" è stato premuto, recupero il valore dei dati
        If SwInterfacciaModificata = True Then
            ' Values are read back only after a successful save, trimmed the same way as in the
            ' stored-procedure call, so the caller receives what was sent; a device ID typed as "
            ' C: " comes back as "C:".
            DeviceID = TextBoxDeviceID.Text.Trim()
            Description = TextBoxDescription.Text.Trim()
            FileSystem = TextBoxFileSystem.Text.Trim()
            Size = NumericUpDownSize.Value
            FreeSpace = NumericUpDownFreeSpace.Value
            ProviderName = TextBoxProviderName.Text.Trim()
            VolumeSerialNumber = TextBoxVolumeSerialNumber.Text.Trim()
            VolumeName = TextBoxVolumeName.Text.Trim()
        End If

        ' Restituisco il valore nella funzione
        Return ValoreRitorno

    End Function

#End Region

#Region " Interfaccia "

    ''' <summary>
    ''' Runs when the form is first shown, after ShowDialogConDati has already filled the controls,
    ''' so it only sets captions, label backgrounds, tab order and focus.
    ''' </summary>
    Private Sub FormInterfacciaProprietà_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Imposto al lingua
        GlobalizzaControlli()

        ' Setto lo sfondo trasparente per le label
        LabelDeviceID.BackColor = Color.Transparent
        LabelDescription.BackColor = Color.Transparent
        LabelFileSystem.BackColor = Color.Transparent
        LabelSize.BackColor = Color.Transparent
        LabelFreeSpace.BackColor = Color.Transparent
        LabelProviderName.BackColor = Color.Transparent
        LabelVolumeSerialNumber.BackColor = Color.Transparent
        LabelVolumeName.BackColor = Color.Transparent

        ' Creo la tabulazione tra i campi
        Dim w_Indice As Integer = 0
        ' The counter assigns consecutive tab indexes 0 to 9 in screen order: the eight data
        ' fields, then OK, then Annulla.
        TextBoxDeviceID.TabIndex = w_Indice
        w_Indice += 1
        TextBoxDescription.TabIndex = w_Indice
        w_Indice += 1
        TextBoxFileSystem.TabIndex = w_Indice
        w_Indice += 1
        NumericUpDownSize.TabIndex = w_Indice
        w_Indice += 1
        NumericUpDownFreeSpace.TabIndex = w_Indice
        w_Indice += 1
        TextBoxProviderName.TabIndex = w_Indice
        w_Indice += 1
        TextBoxVolumeSerialNumber.TabIndex = w_Indice
        w_Indice += 1
        TextBoxVolumeName.TabIndex = w_Indice
        w_Indice += 1
        ButtonOK.TabIndex = w_Indice
        w_Indice += 1
        ButtonAnnulla.TabIndex = w_Indice

        ' Setto il fuoco sul primo campo
        TextBoxDeviceID.Focus()

    End Sub

    ''' <summary>
    ''' Sets the window title, the eight labels and both buttons from the resource strings, so the
    ''' captions follow the current resource culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_dell_oggetto
        LabelDeviceID.Text = My.Resources.Identificatore
        LabelDescription.Text = My.Resources.Descrizione
        LabelFileSystem.Text = My.Resources.File_system
        LabelSize.Text = My.Resources.Dimensioni
        LabelFreeSpace.Text = My.Resources.Spazio_libero
        LabelProviderName.Text = My.Resources.Nome_provider
        LabelVolumeSerialNumber.Text = My.Resources.Serial_number
        LabelVolumeName.Text = My.Resources.Nome
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

#End Region

#Region " Pulsanti "

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Richiedo conferma salvataggio
        Dim w_Risposta As DialogResult

        ' Only the wording of the confirmation differs between create and modify; both paths make
        ' the same call below.
        If Me.SwCreaNuovoDiscoLogico = False Then
            w_Risposta = MsgBox(My.Resources.Confermi_la_modifica_dell_oggetto, CType(MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxStyle), My.Resources.Attenzione)
        Else
            w_Risposta = MsgBox(My.Resources.Confermi_la_creazione_del_nuovo_oggetto, CType(MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxStyle), My.Resources.Attenzione)
        End If

        ' Answering No leaves the form open with its edits intact.
        If w_Risposta = Windows.Forms.DialogResult.Yes Then
            ' The organization and hardware keys saved by ShowDialogConDati are passed together
            ' with the trimmed field values.
            LogiXSP.SPHardwareDiscoLogicoAggiuntaManuale(NomeServer, _
                                                         NomeDataBase, _
                                                         False, _
                                                         SIDOrganizzazione, _
                                                         SIDHardware, _
                                                         TextBoxDeviceID.Text.Trim(), _
                                                         TextBoxDescription.Text.Trim(), _
                                                         TextBoxFileSystem.Text.Trim(), _
                                                         CInt(NumericUpDownSize.Value), _
                                                         CInt(NumericUpDownFreeSpace.Value), _
                                                         TextBoxProviderName.Text.Trim(), _
                                                         TextBoxVolumeSerialNumber.Text.Trim(), _
                                                         TextBoxVolumeName.Text.Trim())

            ' ErroreProcedura is read right after the call to choose between the success path and
            ' the error message.
            If LogiXSP.ErroreProcedura = False Then
                If Me.SwCreaNuovoDiscoLogico = False Then
                    MsgBox(My.Resources.L_oggetto_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.L_oggetto_è_stato_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                End If

                ' Both flags must be set before Me.Close, because ShowDialogConDati reads them as
                ' soon as ShowDialog returns.
                SwInterfacciaModificata = True
                ValoreRitorno = True
                Me.Close()
            Else
                ' On failure the form stays open and the flags are unchanged, so the user can
                ' correct the fields and press OK again, or close the dialog and get False.
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

#End Region

End Class
