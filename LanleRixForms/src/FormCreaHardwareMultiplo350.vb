' Runs a modal dialog that collects the settings for creating several hardware objects at once,
' inside the location context of a selected tree node. ShowDialogConDati stores the connection
' values once, copies the context identifiers from the node's Tag and hands them to the embedded
' control's CaricaDati before showing the form. OK reads every value back from that control and
' passes it, with the caller's progress bar, to a second dialog; this form closes only when that
' dialog returns True. The control's ValoriModificati event sets a flag that FormClosing checks,
' so the user is asked before unsaved edits are discarded.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni

Public Class FormCreaHardwareMultiplo350

    ''' <summary>
    ''' Makes InizializzaControllo a one-time step: once set, later calls are ignored, even if they
    ''' pass a different server, database or timeout.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Raised by the embedded control's ValoriModificati event and cleared only after a successful
    ''' creation. FormClosing reads it to decide whether to ask for confirmation.
    ''' </summary>
    Dim SwValoriModificati As Boolean = False

    ''' <summary>
    ''' The caller's progress bar, kept from ShowDialogConDati so that ButtonOK_Click can pass the
    ''' same instance on to the second dialog.
    ''' </summary>
    Dim ProgressBarCaricamentoDati As ProgressBar

    'Valori di connessione al database
    Dim NomeServer As String
    ''' <summary>
    ''' Filled by InizializzaControllo and read by ButtonOK_Click, so OK must not run before the
    ''' form has been initialized.
    ''' </summary>
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short

    Dim ConfigurazioneLanleRix As New ConfigurazioneLanleRix

    'Chiavi di registro
    Dim ChiaviRegistro As ChiaviRegistro

    'Stored procedures di LanleRix
    Dim LogiXSP As SP

    'Identificativi del contesto
    Private SIDOrganizzazione As System.Guid
    Private SIDArea As System.Guid
    Private SIDSito As System.Guid
    Private SIDBuilding As System.Guid
    Private SIDPiano As System.Guid
    Private SIDRoom As System.Guid
    Private SIDPostazione As System.Guid
    Private SIDHardware As System.Guid

    ''' <summary>
    ''' The parameters share names with the fields, so Me. is needed for the assignments. The SP
    ''' object gets the timeout given here and keeps it for the life of the form.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True

            'Inizializzazione delle chiavi di registro
            ChiaviRegistro = New ChiaviRegistro()

            'Stored procedures con il timeout di connessione
            LogiXSP = New SP(ConnectionTimeOut)

            'Ambiente
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
        End If
    End Sub

    ''' <summary>
    ''' Entry point used by callers instead of a bare ShowDialog. It initializes the form if needed,
    ''' loads the context into the embedded control, then blocks until the dialog closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
                                  ByVal NomeDataBase As String, _
                                  ByVal ConnectionTimeOut As Short, _
                                  ByVal NodoSelezionato As TreeNode, _
                                  ByRef ProgressBarCaricamento As ProgressBar)

        ' The connection arguments go to InizializzaControllo only on the first use. CaricaDati
        ' below always gets this call's arguments, while OK uses the values stored at
        ' initialization.
        If Not SwControlloInizializzato Then
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        'Identificativi del contesto
        Me.SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        Me.SIDArea = NodoSelezionato.Tag.SIDArea
        Me.SIDSito = NodoSelezionato.Tag.SIDSito
        Me.SIDBuilding = NodoSelezionato.Tag.SIDBuilding
        Me.SIDPiano = NodoSelezionato.Tag.SIDPiano
        Me.SIDRoom = NodoSelezionato.Tag.SIDRoom
        Me.SIDPostazione = NodoSelezionato.Tag.SIDPostazione

        ' Only the reference is kept. The bar itself stays owned by the caller.
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        'Inizializza il controllo con i dati necessari
        ControlloCreaOggettiHardwareMultipli350.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, GUID_NULLO)

        ' Runs modally, so the call returns only after FormClosing has let the form close.
        ShowDialog()

    End Sub


    ''' <summary>
    ''' Prompts only when the flag is set. Answering Yes lets the close go ahead and No cancels it,
    ''' keeping the form and its values. With no edits, the form closes without asking.
    ''' </summary>
    Private Sub FormCreaHardwareMultiplo350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati = True Then
            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, vbCritical + vbYesNo, My.Resources.Resources.Attenzione) = vbYes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Sets localized texts and a fixed tab order: Help gets 0, OK gets 1 and Annulla gets 2.
    ''' </summary>
    Private Sub FormCreaOggettoHardwareMultiplo_Load(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) _
        Handles MyBase.Load

        'Imposta i valori dei testi secondo le impostazioni globali (Cultura)
        GlobalizzaControlli()

        'Riordina i controlli nella Form secondo il TabIndex
        Dim IndexTab As Integer = 0
        ButtonHelp.TabIndex = IndexTab : IndexTab += 1
        ButtonOK.TabIndex = IndexTab : IndexTab += 1
        ButtonAnnulla.TabIndex = IndexTab

    End Sub

    ''' <summary>
    ''' Shown fires after the form is first displayed, so the initial focus is set once the controls
    ''' are visible.
    ''' </summary>
    Private Sub FormCreaOggettoHardwareMultiplo350_Shown(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) _
    Handles Me.Shown
        ControlloCreaOggettiHardwareMultipli350.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Public so the texts can be refreshed after a culture change. It sets the title and the OK
    ''' and Annulla captions, but leaves the Help button's text unchanged.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Creazione_nuovi_oggetti_hardware

        ButtonOK.Text = My.Resources.Resources.Crea_oggetti
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub


    ''' <summary>
    ''' A new log dialog is built on every click. Its Boolean result decides whether this form
    ''' closes; on False the form stays open so the user can correct the values.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
        Handles ButtonOK.Click

        Dim CreaOggettiHardwareMultipliLog As New FormCreaHardwareMultiploLog350()

        Dim SwCreaHardware As Boolean

        ' All values come from the embedded control's properties, including the context
        ' identifiers, not from this form's SID fields. They must stay in the exact order of the
        ' log dialog's ShowDialogConDati parameters.
        With ControlloCreaOggettiHardwareMultipli350
            SwCreaHardware = _
                CreaOggettiHardwareMultipliLog.ShowDialogConDati(Me.NomeServer, _
                                                                 Me.NomeDataBase, _
                                                                  Me.ConnectionTimeOut, _
                                                                  .NumeroOggettiDaCreare, _
                                                                  .SIDOrganizzazione, _
                                                                  .SIDArea, _
                                                                  .SIDSito, _
                                                                  .SIDBuilding, _
                                                                  .SIDPiano, _
                                                                  .SIDRoom, _
                                                                  .SIDPostazione, _
                                                                  .SIDTipoHardware, _
                                                                  .SIDProduttoreHardware, _
                                                                  .SIDModelloHardware, _
                                                                  .EreditaProprietarioDaPostazione, _
                                                                  .EreditaCentriCostoDaProprietario, _
                                                                  .SIDPostazioneProprietario, _
                                                                  .SIDCentroCosto, _
                                                                  .SIDCentroSubCosto, _
                                                                  .SIDCentroSubSubCosto, _
                                                                  .SIDFornitoreSupporto, _
                                                                  .SIDContratto, _
                                                                  .SIDPriorità, _
                                                                  .SIDCopertura, _
                                                                  .SIDTipoGruppoSupporto1, _
                                                                  .SIDTipoGruppoSupporto2, _
                                                                  .SIDGruppoSupporto, _
                                                                  .SIDFornitoreAcquisto, _
                                                                  .NumeroBolla, _
                                                                  .DataBolla, _
                                                                  .DataDecorrenzaGaranzia, _
                                                                  .DurataGaranziaMesi, _
                                                                  .DescrizioneHardware, _
                                                                  .AttivaAssistenza, _
                                                                  .AttivaAggiornamentoAutomatico, _
                                                                  .NomeNetBIOS, _
                                                                  .DominioWorkgroup, _
                                                                  .NomeSistemaOperativo, _
                                                                  .VersioneSistemaOperativo, _
                                                                  .ServicePackSistemaOperativo, _
                                                                  .LinguaSistemaOperativo, _
                                                                  .RAM, _
                                                                  .TipoCPU, _
                                                                  .NumeroCPU, _
                                                                  .NumeroCore, _
                                                                  .NumeroVCPU, _
                                                                  .VelocitàCPU, _
                                                                  .SerialNumber, _
                                                                  .SerialNumber2, _
                                                                  .UUID, _
                                                                  .VersioneBIOS, _
                                                                  .DataBIOS, _
                                                                  .PasswordBIOS, _
                                                                  .Matricola, _
                                                                  .Note, _
                                                                  .IMEI, _
                                                                  .IMEI2, _
                                                                  .MSISDN, _
                                                                  .PIN, _
                                                                  .PUK, _
                                                                  .SIDFlag1Hardware, _
                                                                  .NoteFlag1Hardware, _
                                                                  .SIDFlag2Hardware, _
                                                                  .NoteFlag2Hardware, _
                                                                  .SIDFlag3Hardware, _
                                                                  .NoteFlag3Hardware, _
                                                                  ProgressBarCaricamentoDati)
        End With

        ' The flag is cleared before Close so that FormClosing does not ask to discard changes
        ' that have already been used.
        If SwCreaHardware = True Then
            SwValoriModificati = False
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Opens the help file on the hardware-creation topic, with this form as the owner.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
        Handles ButtonHelp.Click

        Dim AssetHelp As New Help35
        Dim Moduli As New ModuliComuni.ModuliComuni(30)
        Moduli.ShowHelp(Me, AssetHelp.HelpFile, CStr(HelpNavigator.Topic), AssetHelp.TPAssetSchedeHardwareCreazione)
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
        Handles ButtonAnnulla.Click


    End Sub

    Private Sub ControlloCreaOggettiHardwareMultipli350_Load(sender As Object, e As EventArgs) Handles ControlloCreaOggettiHardwareMultipli350.Load

    End Sub

    ''' <summary>
    ''' Any edit reported by the embedded control marks the form as modified, and it stays marked
    ''' until a creation succeeds.
    ''' </summary>
    Private Sub ControlloCreaOggettiHardwareMultipli350_ValoriModificati() Handles ControlloCreaOggettiHardwareMultipli350.ValoriModificati
        SwValoriModificati = True
    End Sub
End Class
