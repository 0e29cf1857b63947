' Shows a modal dialog that displays or edits one physical disk's properties and, when the user
' confirms, saves them through the stored-procedure wrapper. Callers use ShowDialogConDati: it
' sets up the connection settings once, fills the controls from its arguments and then blocks on
' ShowDialog. ButtonOK_Click does the save and sets two flags. After the dialog closes,
' ShowDialogConDati reads those flags to decide whether to copy the edited values back into the
' caller's ByRef variables and what to return.
Imports LanleRix.StoredProcedures

Public Class FormDiscoFisicoProprietà
    'Valori delle proprietà 
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Returned by ShowDialogConDati; it is set True only after a successful save.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean
    'Valori della connessione 
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    'Struttura con le stored Procedures
    Private LogiXSP_internal As SP
    'valori dell'interfaccia 
    Private SIDOrganizzazione_internal As Guid
    Private SIDHardware_internal As Guid
    Private DeviceID_internal As String
    Private Caption_internal As String
    Private SwCreaNuovaInterfaccia_internal As Boolean
    Private SwInterfacciaAutomatica_internal As Boolean
    ''' <summary>
    ''' Set only after a successful save; it controls whether the control values are copied back to
    ''' the caller.
    ''' </summary>
    Private SwInterfacciaModificata_internal As Boolean = False

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The SP object only receives the timeout here; the server and database names are
            ' passed on each procedure call.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ' NumericUpDown defaults to a maximum of 100, so without this, assigning a disk size
            ' such as 500107862016 at the Value assignment below would throw
            ' ArgumentOutOfRangeException.
            NumericUpDownSize.Maximum = Int64.MaxValue

        End If
    End Sub
    ''' <summary>
    ''' The ByRef arguments receive the edited values, and the result is True, only when the user
    ''' confirmed and the save succeeded; cancelling leaves both unchanged.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal SwCreaNuovoDiscoFisico As Boolean, ByVal SwDiscoFisicoAutomatico As Boolean, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal DeviceID As String, ByRef Caption As String, ByRef InterfaceType As String, ByRef MediaType As String, ByRef FirmwareRevision As String, ByRef Manufacturer As String, ByRef Model As String, ByRef SerialNumber As String, ByRef Size As Long) As Boolean
        'inizializzo il controllo 
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SwCreaNuovaInterfaccia_internal = SwCreaNuovoDiscoFisico
        ' A new disk can never be automatic. Because Caption and InterfaceType are ByRef, clearing
        ' them here also clears the caller's variables, even if the user later cancels; MediaType
        ' and the other fields keep the values passed in.
        If SwCreaNuovaInterfaccia_internal = True Then
            SwDiscoFisicoAutomatico = False
            DeviceID = ""
            Caption = ""
            InterfaceType = ""

        End If
        SwInterfacciaAutomatica_internal = SwDiscoFisicoAutomatico
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware
        DeviceID_internal = DeviceID
        TextBoxDeviceID.Text = DeviceID
        TextBoxCaption.Text = Caption
        TextBoxInterfaceType.Text = InterfaceType
        TextBoxMediaType.Text = MediaType
        TextBoxFirmwareRevision.Text = FirmwareRevision
        TextBoxManufacturer.Text = Manufacturer
        TextBoxModel.Text = Model
        TextBoxSerialNumber.Text = SerialNumber
        NumericUpDownSize.Value = Size
        ' An automatic disk is view-only: every field is read-only and OK is disabled, so the save
        ' path cannot run and the result stays False.
        If SwInterfacciaAutomatica_internal = True Then
            TextBoxDeviceID.ReadOnly = True
            TextBoxCaption.ReadOnly = True
            TextBoxInterfaceType.ReadOnly = True
            TextBoxMediaType.ReadOnly = True
            TextBoxFirmwareRevision.ReadOnly = True
            TextBoxManufacturer.ReadOnly = True
            TextBoxModel.ReadOnly = True
            TextBoxSerialNumber.ReadOnly = True
            NumericUpDownSize.ReadOnly = True
            ButtonOK.Enabled = False
        End If
        ' Blocks until ButtonOK_Click calls Close or the user cancels; the Load handler runs
        ' inside this call, after the controls were filled.
        ShowDialog()
        If SwInterfacciaModificata_internal = True Then
            DeviceID = TextBoxDeviceID.Text
            Caption = TextBoxCaption.Text
            InterfaceType = TextBoxInterfaceType.Text
            MediaType = TextBoxMediaType.Text
            FirmwareRevision = TextBoxFirmwareRevision.Text
            Manufacturer = TextBoxManufacturer.Text
            Model = TextBoxModel.Text
            SerialNumber = TextBoxSerialNumber.Text
            ' The Decimal value is converted implicitly to Long.
            Size = NumericUpDownSize.Value

        End If
        ShowDialogConDati = ValoreRitorno_internal
    End Function
    Private Sub FormInterfacciaProprietà_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        'background label 
        LabelDeviceID.BackColor = Color.Transparent
        LabelCaption.BackColor = Color.Transparent
        LabelInterfaceType.BackColor = Color.Transparent
        LabelMediaType.BackColor = Color.Transparent
        LabelFirmwareRevision.BackColor = Color.Transparent
        LabelManufacturer.BackColor = Color.Transparent
        LabelModel.BackColor = Color.Transparent
        LabelSerialNumber.BackColor = Color.Transparent
        LabelSize.BackColor = Color.Transparent
        ' Tab order runs down the fields from 0 to 8, then OK is 9 and Annulla is 10.
        Dim i As Integer = 0
        TextBoxDeviceID.TabIndex = i
        i = i + 1
        TextBoxCaption.TabIndex = i
        i = i + 1
        TextBoxInterfaceType.TabIndex = i
        i = i + 1
        TextBoxMediaType.TabIndex = i
        i = i + 1
        TextBoxFirmwareRevision.TabIndex = i
        i = i + 1
        TextBoxManufacturer.TabIndex = i
        i = i + 1
        TextBoxModel.TabIndex = i
        i = i + 1
        TextBoxSerialNumber.TabIndex = i
        i = i + 1
        NumericUpDownSize.TabIndex = i
        i = i + 1
        ButtonOK.TabIndex = i
        i = i + 1
        ButtonAnnulla.TabIndex = i
        TextBoxDeviceID.Focus()

    End Sub
    Public Sub GlobalizzaControlli()
        Text = My.Resources.Proprietà_dell_oggetto
        LabelDeviceID.Text = My.Resources.Identificatore
        LabelCaption.Text = My.Resources.Descrizione
        LabelInterfaceType.Text = My.Resources.Tipo_di_interfaccia
        LabelMediaType.Text = My.Resources.Tipo
        LabelFirmwareRevision.Text = My.Resources.Firmware
        LabelManufacturer.Text = My.Resources.Produttore
        LabelModel.Text = My.Resources.Modello
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelSize.Text = My.Resources.Dimensioni
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim rc As DialogResult
        If SwCreaNuovaInterfaccia_internal = False Then
            ' The confirmation wording depends on whether a new disk is being created or an
            ' existing one modified.
            rc = MsgBox(My.Resources.Confermi_la_modifica_dell_oggetto, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            rc = MsgBox(My.Resources.Confermi_la_creazione_del_nuovo_oggetto, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        If rc = MsgBoxResult.Yes Then
            ' Both creation and modification call the same procedure with trimmed text from the
            ' controls. DeviceID_internal is not used here; the device ID comes from the text box.
            LogiXSP_internal.SPHardwareDiscoFisicoAggiuntaManuale(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDHardware_internal, TextBoxDeviceID.Text.Trim, TextBoxCaption.Text.Trim, TextBoxInterfaceType.Text.Trim, TextBoxMediaType.Text.Trim, TextBoxFirmwareRevision.Text.Trim, TextBoxManufacturer.Text.Trim, TextBoxModel.Text.Trim, TextBoxSerialNumber.Text.Trim, NumericUpDownSize.Value)
            ' On failure the error description is shown and the dialog stays open with both flags
            ' unchanged, so the user can correct the fields and press OK again.
            If LogiXSP_internal.ErroreProcedura = False Then
                If SwCreaNuovaInterfaccia_internal = False Then
                    MsgBox(My.Resources.L_oggetto_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.L_oggetto_è_stato_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                End If
                ' Both flags are set before Close so that ShowDialogConDati sees them once
                ' ShowDialog returns.
                SwInterfacciaModificata_internal = True
                ValoreRitorno_internal = True
                Close()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If

    End Sub

End Class
