' A base user control for working on one support call, identified by organization, call type, year
' and number. InizializzaControllo runs once to store the connection settings, build the
' stored-procedure and helper objects, and copy the date formats and alarm value from the
' registry. The visibility and refresh flags drive RenderizzaControllo, an empty hook that derived
' controls fill in. The CaricaDati methods take changes from the host and re-render, and the
' EseguiEvento helpers raise the events back to it. The three Friend functions ask for
' confirmation and workinfo text, run a stored procedure and report any error.
Imports System.Windows.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class _ControlloChiamataGenerico350

    ''' <summary>
    ''' Set once by InizializzaControllo so that later calls do nothing. The SwControlloVisibile
    ''' setter reads it to choose between showing the "not initialized" label and rendering.
    ''' </summary>
    Friend SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Backing field for SwControlloVisibile. It is written only through the property, whose setter
    ''' renders.
    ''' </summary>
    Friend _SwControlloVisibile As Boolean = False
    ''' <summary>
    ''' Starts True, so the first render after initialization treats the data as stale. The
    ''' CaricaDati methods write this field directly rather than the property, so each of them
    ''' renders exactly once instead of also going through the property's conditional render.
    ''' </summary>
    Friend _SwControlloDaAggiornare As Boolean = True
    Friend SwControlloInCaricamento As Boolean = True
    ''' <summary>
    ''' Only set to True, by CaricaDatiAlcuniValoriModificatiSenzaSalvare. Nothing in this class
    ''' resets it.
    ''' </summary>
    Friend SwAlcuniValoriModificatiSenzaSalvare As Boolean = False
    ''' <summary>
    ''' These, and the objects below, stay Nothing until InizializzaControllo runs. The
    ''' stored-procedure functions and EseguiEventoClasseBaseCambiaStatoChiamata dereference them,
    ''' so initialization must come first.
    ''' </summary>
    Friend NomeServer, NomeDatabase As String
    Friend ConnectionTimeOut As Short
    Friend VersioneDatabase As Version
    Friend ConfigurazioneLanleRix As ConfigurazioneLanleRix

    ''' <summary>
    ''' Together these four values identify the call. Every database call in this class passes all
    ''' four.
    ''' </summary>
    Friend SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer
    Friend StatusChiamata As StatusChiamata, DescrizioneTipoChiamata As String, CodiceTipoChiamata As String

    ''' <summary>
    ''' Copied from the registry during initialization, for use by derived controls.
    ''' </summary>
    Friend FormatoDataOraLunga, FormatoDataOraBreve, FormatoDataLunga, FormatoDataBreve As String

    Friend AllarmeChiamate As Integer

    Friend Icone As LanleRix.IconeHardware.Icone

    Friend LogiXSP As SP
    Friend ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    Friend ChiaviRegistro As ChiaviRegistro

    Friend SwDebug As Boolean = False

    Delegate Sub ValoriModificatiEventHandler()
    Public Event ValoriModificati As ValoriModificatiEventHandler

    Delegate Sub CambiaSIDOrganizzazioneEventHandler(ByVal SIDOrganizzazione As Guid)
    Public Event CambiaSIDOrganizzazione As CambiaSIDOrganizzazioneEventHandler

    Delegate Sub CambiaStatoChiamataEventHandler(ByVal StatoChiamata As StatusChiamata)
    Public Event CambiaStatoChiamata As CambiaStatoChiamataEventHandler

    Delegate Sub TipoProblemaModificatoEventHandler(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
    Public Event TipoProblemaModificato As TipoProblemaModificatoEventHandler

    Delegate Sub FornitoreContrattoModificatoEventHandler(ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, ByVal SIDCopertura As Guid)
    Public Event FornitoreContrattoModificato As FornitoreContrattoModificatoEventHandler

    Delegate Sub ListaNoteModificataEventHandler()
    Public Event ListaNoteModificata As ListaNoteModificataEventHandler

    Delegate Sub MostraClessidraEventHandler()
    Public Event MostraClessidra As MostraClessidraEventHandler

    Delegate Sub NascondiClessidraEventHandler()
    Public Event NascondiClessidra As NascondiClessidraEventHandler

    ''' <summary>
    ''' Only sets the label text from resources. Any real setup waits for InizializzaControllo.
    ''' </summary>
    Private Sub _ControlloChiamataGenerico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlliMaster()
    End Sub

    Sub GlobalizzaControlliMaster()
        LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato
    End Sub

    ''' <summary>
    ''' Keeps the label in front and centered. For example, with Width 301 and a label 100 wide,
    ''' Left = CInt(150.5 - 50) = CInt(100.5), which rounds to even and gives 100.
    ''' </summary>
    Private Sub _ControlloChiamataGenerico_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        LabelControlloNonInizializzato.BringToFront()
        LabelControlloNonInizializzato.Top = CInt(Me.Height / 2 - LabelControlloNonInizializzato.Height / 2)
        LabelControlloNonInizializzato.Left = CInt(Me.Width / 2 - LabelControlloNonInizializzato.Width / 2)
    End Sub

    ''' <summary>
    ''' Only the first call has any effect. A second call with a different server or database is
    ''' silently ignored.
    ''' </summary>
    Friend Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True
            LabelControlloNonInizializzato.Visible = False
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Icone = New LanleRix.IconeHardware.Icone
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
            ' LogiXSP must exist before the next two lines, which read the database version and
            ' configuration through it.
            LogiXSP = New SP(Me.ConnectionTimeOut)
            VersioneDatabase = LogiXSP.VersioneRidottaDatabase(Me.NomeServer, Me.NomeDatabase)
            ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer, Me.NomeDatabase)
            ChiaviRegistro = New ChiaviRegistro
            FormatoDataOraLunga = ChiaviRegistro.FormatoDataOraLunga
            FormatoDataOraBreve = ChiaviRegistro.FormatoDataOraBreve
            FormatoDataLunga = ChiaviRegistro.FormatoDataLunga
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
            AllarmeChiamate = ChiaviRegistro.AllarmeChiamate
        End If
    End Sub

    ''' <summary>
    ''' Setting either value after initialization renders, even when set to False. Before
    ''' initialization it only shows the label.
    ''' </summary>
    Overridable Property SwControlloVisibile As Boolean
        Get
            Return _SwControlloVisibile
        End Get
        Set(ByVal Value As Boolean)
            _SwControlloVisibile = Value
            If Not SwControlloInizializzato Then
                LabelControlloNonInizializzato.Visible = True
            Else
                RenderizzaControllo()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Renders only while the control is marked visible, so a hidden control just keeps the flag
    ''' until it is shown.
    ''' </summary>
    Overridable Property SwControlloDaAggiornare As Boolean
        Get
            Return _SwControlloDaAggiornare
        End Get
        Set(ByVal Value As Boolean)
            _SwControlloDaAggiornare = Value
            If _SwControlloVisibile Then RenderizzaControllo()
        End Set
    End Property

    ''' <summary>
    ''' Empty hook. Derived controls override it and can check _SwControlloDaAggiornare to decide
    ''' whether to reload.
    ''' </summary>
    Overridable Sub RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Renders unconditionally, whether or not the control is visible.
    ''' </summary>
    Overridable Sub CaricaDatiSIDOrganizzazioneModificato(ByVal NuovoSIDOrganizzazione As Guid)
        SIDOrganizzazione = NuovoSIDOrganizzazione
        _SwControlloDaAggiornare = True
        RenderizzaControllo()
    End Sub

    Overridable Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As StatusChiamata)
        StatusChiamata = NuovoStatoChiamata
        _SwControlloDaAggiornare = True
        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Empty by default. Derived controls override it to react to the three problem-type keys.
    ''' </summary>
    Overridable Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

    End Sub

    ''' <summary>
    ''' Only records the unsaved state. It neither renders nor raises an event.
    ''' </summary>
    Overridable Sub CaricaDatiAlcuniValoriModificatiSenzaSalvare()
        SwAlcuniValoriModificatiSenzaSalvare = True
    End Sub

    Sub EseguiEventoClasseBaseValoriModificati()
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Reads the current status from the database through ModuliComuni.StatusChiamata350 rather
    ''' than sending the StatusChiamata field, so handlers get the stored value.
    ''' </summary>
    Sub EseguiEventoClasseBaseCambiaStatoChiamata()
        RaiseEvent CambiaStatoChiamata(ModuliComuni.StatusChiamata350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata))
    End Sub

    Sub EseguiEventoClasseBaseCambiaTipoProblema(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        RaiseEvent TipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
    End Sub

    Sub EseguiEventoClasseBaseCambiaFornitoreContratto(ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, ByVal SIDCopertura As Guid)
        RaiseEvent FornitoreContrattoModificato(SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura)
    End Sub

    Sub EseguiEventoClasseBaseListaNoteModificata()
        RaiseEvent ListaNoteModificata()
    End Sub

    ''' <summary>
    ''' DoEvents handles pending window messages before the host shows the hourglass, letting the
    ''' screen repaint first.
    ''' </summary>
    Sub EseguiEventoClasseBaseMostraClessidra()
        Application.DoEvents()
        RaiseEvent MostraClessidra()
    End Sub

    Sub EseguiEventoClasseBaseNascondiClessidra()
        Application.DoEvents()
        RaiseEvent NascondiClessidra()
    End Sub

    ''' <summary>
    ''' Returns True only when the user confirms, the workinfo dialog returns True and the procedure
    ''' reports no error. Declining either dialog returns False without touching the database.
    ''' </summary>
    Friend Function SPChiamataRimuoviApprovazione() As Boolean
        Dim ValoreRestituito As DialogResult
        Dim TestoWorkinfo As String = ""
        Dim SwTestoCondivisoConCliente As Boolean = False
        SPChiamataRimuoviApprovazione = False
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        ValoreRestituito = MsgBox(My.Resources.Confermi_la_rimozione_dell_approvazione, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        If ValoreRestituito = DialogResult.Yes Then
            ' TestoWorkinfo and SwTestoCondivisoConCliente, as they stand after this dialog, are
            ' what the procedure receives.
            If FormWorkinfo.ShowDialogConDati(TestoWorkinfo, SwTestoCondivisoConCliente, False) Then
                EseguiEventoClasseBaseMostraClessidra()
                LogiXSP.SPChiamataRimuoviApprovazione_ASYNC(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwTestoCondivisoConCliente)
                ' The hourglass is hidden before the error check, so a failure message never
                ' appears under it.
                EseguiEventoClasseBaseNascondiClessidra()
                ' Success is read from LogiXSP.ErroreProcedura, the state the shared SP object
                ' holds after this call.
                If Not LogiXSP.ErroreProcedura Then
                    SPChiamataRimuoviApprovazione = True
                Else
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same flow as SPChiamataRimuoviApprovazione. The prompt joins two resource strings with ". "
    ''' so the user is also told the ticket will reopen.
    ''' </summary>
    Friend Function SPChiamataRimuoviDisapprovazione() As Boolean
        Dim ValoreRestituito As DialogResult
        Dim TestoWorkinfo As String = ""
        Dim SwTestoCondivisoConCliente As Boolean = False
        SPChiamataRimuoviDisapprovazione = False
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        ValoreRestituito = MsgBox(My.Resources.La_disapprovazione_del_ticket_sarà_rimossa_e_il_ticket_verrà_riaperto + ". " + My.Resources.Confermi_la_rimozione_della_disapprovazione_del_ticket, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        If ValoreRestituito = DialogResult.Yes Then
            If FormWorkinfo.ShowDialogConDati(TestoWorkinfo, SwTestoCondivisoConCliente, False) Then
                EseguiEventoClasseBaseMostraClessidra()
                LogiXSP.SPChiamataRimuoviDisapprovazione_ASYNC(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwTestoCondivisoConCliente)
                EseguiEventoClasseBaseNascondiClessidra()
                If Not LogiXSP.ErroreProcedura Then
                    SPChiamataRimuoviDisapprovazione = True
                Else
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same confirm, workinfo, hourglass and error-check flow as the two functions above. It uses a
    ''' Question icon and calls EseguiProcessoAScalare_SPChiamataRiapri_ASYNC, whose argument order
    ''' differs from theirs.
    ''' </summary>
    Friend Function SPChiamataRiapri() As Boolean
        Dim ValoreRestituito As DialogResult
        Dim TestoWorkinfo As String = ""
        Dim SwTestoCondivisoConCliente As Boolean = False
        SPChiamataRiapri = False
        Dim FormWorkinfo As New FormInserimentoWorkinfo350
        ValoreRestituito = MsgBox(My.Resources.Confermi_la_riapertura_del_ticket, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        If ValoreRestituito = DialogResult.Yes Then
            If FormWorkinfo.ShowDialogConDati(TestoWorkinfo, SwTestoCondivisoConCliente, False) Then
                EseguiEventoClasseBaseMostraClessidra()
                LogiXSP.EseguiProcessoAScalare_SPChiamataRiapri_ASYNC(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, True, TestoWorkinfo, SwTestoCondivisoConCliente)
                EseguiEventoClasseBaseNascondiClessidra()
                If Not LogiXSP.ErroreProcedura Then
                    SPChiamataRiapri = True
                Else
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
    End Function

End Class
