' Creates a given number of hardware records from one set of attribute values and logs the outcome
' of each creation in a grid. A caller passes every value to ShowDialogConDati. That method sets
' up the database helpers once, copies the values into fields and opens the form modally. The
' creation itself runs in the Load handler, before the user can act on the form. For a single
' object the identifying values are first checked with ModuliComuni.OggettoHardwareUnico; for
' several objects those identifiers are blanked instead. Each stored-procedure call then adds an
' info or error row to the grid and advances the caller's progress bar.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class FormCreaHardwareMultiploLog350

    ''' <summary>
    ''' Guards InizializzaControllo so the helpers are created only on its first call, even if the
    ''' dialog is shown again with other connection data.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Value returned by ShowDialogConDati; it starts True and is set to False only in the Load
    ''' handler's branch where OggettoHardwareUnico returned False.
    ''' </summary>
    Private SwChiudiFinestraAlTermine As Boolean = True
    Private NomeServer As String = ""                           ' nome del server di database
    Private NomeDataBase As String = ""                   ' nome del data base
    Private ConnectionTimeOut As Int16                          ' timeout della connessione al db
    Private VersioneDatabase As Version             ' versione del database
    Private LogiXSP As SP                                       ' interfaccia verso le stored procedure
    Private Icone As Icone                                      ' oggetto per la gestione delle icone e delle immagini
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni     ' oggetto per le funzionalità comuni
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Reset to GUID_NULLO on every ShowDialogConDati call and passed unchanged to each
    ''' stored-procedure call; with a single object it is also passed to OggettoHardwareUnico.
    ''' </summary>
    Private SIDHardware As Guid
    Private DescrizioneHardware As String = ""
    Private NomeNetBIOS As String = ""
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String = ""
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String = ""
    Private SIDModelloHardware As Guid
    Private DominioWorkgroup As String = ""
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    Private VersioneBIOS As String = ""
    Private DataBIOS As DateTime
    Private PasswordBIOS As String = ""
    Private RAM As Long
    Private NumeroCPU As Short
    Private NumeroCore As Short
    Private NumeroVCPU As Short
    Private TipoCPU As String = ""
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As DateTime
    Private NumeroBolla As String = ""
    ''' <summary>
    ''' Kept as a String although ShowDialogConDati receives a DateTime, so the date is converted
    ''' implicitly when the field is assigned.
    ''' </summary>
    Private DataBolla As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
    Private SerialNumber2 As String = ""
    Private UUID As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As DateTime
    Private AttivaAssistenza As Boolean = True
    Private DataModifica As DateTime
    Private SIDFornitoreSupporto As Guid
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private SIDFornitoreAcquisto As Guid
    Private SIDCentroCosto As Guid
    Private SIDCentroSubCosto As Guid
    Private SIDCentroSubSubCosto As Guid
    Private SIDTipoGruppoSupporto1 As Guid
    Private SIDTipoGruppoSupporto2 As Guid
    Private SIDGruppoSupporto As Guid
    Private Note As String = ""
    Private SIDFlag1Hardware As Guid
    Private NoteFlag1Hardware As String = ""
    Private SIDFlag2Hardware As Guid
    Private NoteFlag2Hardware As String = ""
    Private SIDFlag3Hardware As Guid
    Private NoteFlag3Hardware As String = ""
    Private IMEI As String = ""
    Private IMEI2 As String = ""
    Private MSISDN As String = ""
    Private PIN As String = ""
    Private PUK As String = ""
    Private EreditaProprietarioDaPostazione As Boolean
    Private EreditaCentriCostoDaProprietario As Boolean
    Private SIDPostazioneProprietario As Guid
    ''' <summary>
    ''' Number of records the Load handler creates; it also sets the progress bar range, so it is
    ''' expected to be at least 1 (a value of 0 would make Maximum equal to -1).
    ''' </summary>
    Private NumeroOggettiDaCreare As Int16
    ''' <summary>
    ''' The grid's only column, created by AggiungiTestataTabellaMessaggi; its font is reused for
    ''' every message cell.
    ''' </summary>
    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Progress bar owned by the caller and received by reference; this form only sets its range,
    ''' value and visibility.
    ''' </summary>
    Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Builds the stored-procedure wrapper, reads the database version, and creates the icon and
    ''' common-module helpers. All of them use the timeout from the first call only.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            LogiXSP = New SP(ConnectionTimeOut)
            ' VersioneDatabase is passed later to OggettoHardwareUnico, so it must be read before
            ' the Load handler runs.
            VersioneDatabase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            Icone = New Icone
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub
    ''' <summary>
    ''' Shadows the inherited ShowDialog overloads so callers supply every value the batch needs.
    ''' The call blocks until the form closes. It returns True unless the uniqueness check for a
    ''' single object stopped the run.
    ''' </summary>
    Friend Shadows Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                    ByVal ConnectionTimeOut As Short,
                                    ByVal NumeroOggetti As Int16,
                                    ByVal SIDOrganizzazione As Guid,
                                    ByVal SIDArea As Guid,
                                    ByVal SIDSito As Guid,
                                    ByVal SIDBuilding As Guid,
                                    ByVal SIDPiano As Guid,
                                    ByVal SIDRoom As Guid,
                                    ByVal SIDPostazione As Guid,
                                    ByVal SIDTipoHardware As Guid,
                                    ByVal SIDProduttoreHardware As Guid,
                                    ByVal SIDModelloHardware As Guid,
                                    ByVal EreditaProprietarioDaPostazione As Boolean,
                                    ByVal EreditaCentriCostoDaProprietario As Boolean,
                                    ByVal SIDPostazioneProprietario As Guid,
                                    ByVal SIDCentroCosto As Guid,
                                    ByVal SIDCentroSubCosto As Guid,
                                    ByVal SIDCentroSubSubCosto As Guid,
                                    ByVal SIDFornitoreSupporto As Guid,
                                    ByVal SIDContratto As Guid,
                                    ByVal SIDPriorità As Guid,
                                    ByVal SIDCopertura As Guid,
                                    ByVal SIDTipoGruppoSupporto1 As Guid,
                                    ByVal SIDTipoGruppoSupporto2 As Guid,
                                    ByVal SIDGruppoSupporto As Guid,
                                    ByVal SIDFornitoreAcquisto As Guid,
                                    ByVal NumeroBolla As String,
                                    ByVal DataBolla As DateTime,
                                    ByVal DataDecorrenzaGaranzia As DateTime,
                                    ByVal DurataGaranziaMesi As Byte,
                                    ByVal DescrizioneHardware As String,
                                    ByVal AttivaAssistenza As Boolean,
                                    ByVal AttivaAggiornamentoAutomatico As Boolean,
                                    ByVal NomeNetBIOS As String,
                                    ByVal DominioWorkgroup As String,
                                    ByVal NomeSistemaOperativo As String,
                                    ByVal VersioneSistemaOperativo As String,
                                    ByVal ServicePackSistemaOperativo As String,
                                    ByVal LinguaSistemaOperativo As String,
                                    ByVal RAM As Long,
                                    ByVal TipoCPU As String,
                                    ByVal NumeroCPU As Short,
                                    ByVal NumeroCore As Short,
                                    ByVal NumeroVCPU As Short,
                                    ByVal VelocitàCPU As Short,
                                    ByVal SerialNumber As String,
                                    ByVal SerialNumber2 As String,
                                    ByVal UUID As Guid,
                                    ByVal VersioneBIOS As String,
                                    ByVal DataBIOS As DateTime,
                                    ByVal PasswordBIOS As String,
                                    ByVal Matricola As String,
                                    ByVal Note As String,
                                    ByVal IMEI As String,
                                    ByVal IMEI2 As String,
                                    ByVal MSISDN As String,
                                    ByVal PIN As String,
                                    ByVal PUK As String,
                                    ByVal SIDFlag1Hardware As Guid,
                                    ByVal NoteFlag1Hardware As String,
                                    ByVal SIDFlag2Hardware As Guid,
                                    ByVal NoteFlag2Hardware As String,
                                    ByVal SIDFlag3Hardware As Guid,
                                    ByVal NoteFlag3Hardware As String,
                                    ByRef ProgressBarCaricamento As ProgressBar) As Boolean
        ' Must come first, because the Load handler, which starts inside ShowDialog, uses LogiXSP,
        ' ModuliComuni and Icone.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Passed as the hardware id to every stored-procedure call, so each call uses the same
        ' null id rather than one taken from a previous call.
        SIDHardware = GUID_NULLO
        Me.NumeroOggettiDaCreare = NumeroOggetti
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDArea = SIDArea
        Me.SIDSito = SIDSito
        Me.SIDBuilding = SIDBuilding
        Me.SIDPiano = SIDPiano
        Me.SIDRoom = SIDRoom
        Me.SIDPostazione = SIDPostazione
        Me.DescrizioneHardware = DescrizioneHardware
        Me.NomeNetBIOS = NomeNetBIOS
        Me.AttivaAggiornamentoAutomatico = AttivaAggiornamentoAutomatico
        Me.SIDTipoHardware = SIDTipoHardware
        Me.SIDProduttoreHardware = SIDProduttoreHardware
        Me.SIDModelloHardware = SIDModelloHardware
        Me.DominioWorkgroup = DominioWorkgroup
        Me.NomeSistemaOperativo = NomeSistemaOperativo
        Me.VersioneSistemaOperativo = VersioneSistemaOperativo
        Me.ServicePackSistemaOperativo = ServicePackSistemaOperativo
        Me.LinguaSistemaOperativo = LinguaSistemaOperativo
        Me.VersioneBIOS = VersioneBIOS
        Me.DataBIOS = DataBIOS
        Me.PasswordBIOS = PasswordBIOS
        Me.RAM = RAM
        Me.NumeroCPU = NumeroCPU
        Me.NumeroCore = NumeroCore
        Me.NumeroVCPU = NumeroVCPU
        Me.TipoCPU = TipoCPU
        ' The parameter is a Short, widened here into the Integer field.
        Me.VelocitàCPU = VelocitàCPU
        Me.NumeroBolla = NumeroBolla
        Me.DataBolla = DataBolla
        Me.Matricola = Matricola
        Me.SerialNumber = SerialNumber
        Me.SerialNumber2 = SerialNumber2
        Me.UUID = UUID
        Me.DurataGaranziaMesi = DurataGaranziaMesi
        Me.DataDecorrenzaGaranzia = DataDecorrenzaGaranzia
        Me.AttivaAssistenza = AttivaAssistenza
        Me.SIDFornitoreAcquisto = SIDFornitoreAcquisto

        Me.SIDCentroCosto = SIDCentroCosto
        Me.SIDCentroSubCosto = SIDCentroSubCosto
        Me.SIDCentroSubSubCosto = SIDCentroSubSubCosto

        Me.SIDFornitoreSupporto = SIDFornitoreSupporto
        Me.SIDContratto = SIDContratto
        Me.SIDCopertura = SIDCopertura
        Me.SIDPriorità = SIDPriorità
        Me.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
        Me.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
        Me.SIDGruppoSupporto = SIDGruppoSupporto
        Me.Note = Note

        Me.IMEI = IMEI
        Me.IMEI2 = IMEI2
        Me.MSISDN = MSISDN
        Me.PIN = PIN
        Me.PUK = PUK

        Me.SIDFlag1Hardware = SIDFlag1Hardware
        Me.NoteFlag1Hardware = NoteFlag1Hardware
        Me.SIDFlag2Hardware = SIDFlag2Hardware
        Me.NoteFlag2Hardware = NoteFlag2Hardware
        Me.SIDFlag3Hardware = SIDFlag3Hardware
        Me.NoteFlag3Hardware = NoteFlag3Hardware

        Me.EreditaProprietarioDaPostazione = EreditaProprietarioDaPostazione
        Me.EreditaCentriCostoDaProprietario = EreditaCentriCostoDaProprietario
        Me.SIDPostazioneProprietario = SIDPostazioneProprietario

        ' Stored before ShowDialog because the Load handler sets this bar's Maximum and Value.
        Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Modal call: Load fires inside it, so all records are created and logged before it
        ' returns. It returns only after ButtonChiudi or another action closes the form.
        ShowDialog()

        Return SwChiudiFinestraAlTermine
    End Function
    ''' <summary>
    ''' Runs the whole batch. It labels the form, builds the grid column, prepares the progress bar,
    ''' and checks uniqueness or clears the identifiers. It then makes one stored-procedure call per
    ''' object and logs each result.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Parametri As New XElement("CustomValues")
        Dim CodiceErrore As Integer
        Dim StringaMessaggio As String = ""
        Dim SwOggettoModificabile As Boolean = True

        GlobalizzaControlli()

        ' CodiceErrore is used here only as the value 0 for the tab index, and later as the loop
        ' counter; it does not hold an error code.
        CodiceErrore = 0

        ' fissa all'inizio della tabella messaggi
        ButtonChiudi.TabIndex = CodiceErrore

        ' crea la prima parte della tabella messaggi
        AggiungiTestataTabellaMessaggi()

        ' The bar range matches the loop's indices. For example, with 5 objects Maximum is 4 and
        ' the loop sets Value to 0, 1, 2, 3 and 4, so the last call fills the bar.
        ProgressBarCaricamentoDati.Maximum = NumeroOggettiDaCreare - 1
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True

        ' A single object keeps its serial numbers, UUID, NetBIOS name and phone identifiers, so
        ' they are first checked against existing records of the organization. A False result
        ' skips creation.
        If NumeroOggettiDaCreare = 1 Then
            SwOggettoModificabile = ModuliComuni.OggettoHardwareUnico(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDatabase, SIDOrganizzazione, SIDHardware, Matricola, SerialNumber, SerialNumber2, UUID, NomeNetBIOS, IMEI, IMEI2, MSISDN, PUK)
        Else
            ' With several objects every call receives the same values, so the per-device
            ' identifiers are blanked rather than repeated on each new record.
            Matricola = ""
            SerialNumber = ""
            SerialNumber2 = ""
            UUID = GUID_NULLO
            NomeNetBIOS = ""
            IMEI = ""
            IMEI2 = ""
            MSISDN = ""
            PUK = ""
            PIN = ""
        End If

        If SwOggettoModificabile Then
            ' The loop does not stop on failure, so the grid gets exactly one info or error row
            ' per requested object.
            For CodiceErrore = 0 To NumeroOggettiDaCreare - 1
                ' Every iteration passes identical arguments, including the null SIDHardware and
                ' False as the third argument. The three empty strings and the DATA_DUMMY date are
                ' fixed values. Note that PUK, PIN and MSISDN are passed in that order here,
                ' unlike the field order used elsewhere.
                LogiXSP.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, "", "", "", SerialNumber, SerialNumber2, VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, UUID, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware, IMEI, IMEI2, PUK, PIN, MSISDN, DATA_DUMMY, Parametri)
                ProgressBarCaricamentoDati.Value = CodiceErrore

                ' ErroreProcedura and DescrizioneErrore are read right after the call, so they
                ' describe the call made in this iteration.
                If Not LogiXSP.ErroreProcedura Then
                    StringaMessaggio = My.Resources.Oggetto_creato_correttamente & "."
                    Call AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_INFO, StringaMessaggio)
                Else
                    StringaMessaggio = LogiXSP.DescrizioneErrore & "."
                    Call AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_ERROR, StringaMessaggio)
                End If
            Next CodiceErrore
        Else ' logico non ho altra soluzione che uscisse senza effettuare il cambiamento 
            ' Makes ShowDialogConDati return False to the caller. A single warning row is logged
            ' and nothing is created.
            SwChiudiFinestraAlTermine = False
            StringaMessaggio = My.Resources.Esecuzione_terminata_dall_operatore
            Call AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_WARNING, StringaMessaggio)
        End If

        ' Gives the close button focus once the batch ends.
        ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Sets the window title and button caption from the resource strings.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Log_creazione_oggetti
        ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with a single message column. AggiungiRigaTabellaMessaggi relies on this
    ''' layout when it reads the cell at column 0, so this method must run before any row is added.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()
        Me.ColonnaDescrizioneOperazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

        ' pulisce la tabella
        GrigliaDatiVB.Columns.Clear()
        ' colonna di messaggio
        ColonnaDescrizioneOperazione.ValueType = "".GetType()
        ' Or-ing FontStyle.Regular, whose value is 0, leaves the grid font's style unchanged: a
        ' Bold grid font stays Bold.
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)
    End Sub
    ''' <summary>
    ''' Appends one row and fills its single cell with an icon and text. The text colour and icon
    ''' depend on the message type, and the font comes from the column default.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoMessaggioLog, ByVal StringaMessaggio As String)
        Dim CodiceRiga As Integer
        Dim Riga As DataGridViewRow
        Dim CellaOperazione As DataGridViewImageAndTextCell

        ' Rows.Add returns the new row's index, which is then used to address its cell.
        CodiceRiga = GrigliaDatiVB.Rows.Add()
        Riga = GrigliaDatiVB.Rows(CodiceRiga)

        ' recupera le celle
        CellaOperazione = GrigliaDatiVB.Item(0, CodiceRiga)
        ' Only INFO, WARNING and ERROR are handled; any other value leaves the cell's colour and
        ' image unset while the text is still written.
        Select Case TipoMessaggio
            Case TipoMessaggioLog.TIPO_INFO
                ' fissa il colore del testo
                CellaOperazione.Style.ForeColor = Color.Black
                ' sceglie l'immagine
                CellaOperazione.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_INFO)
            ' Warnings keep black text; only the icon tells them apart from info rows.
            Case TipoMessaggioLog.TIPO_WARNING
                ' fissa il colore del testo
                CellaOperazione.Style.ForeColor = Color.Black
                ' sceglie l'immagine
                CellaOperazione.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_WARNING)
            ' Errors are the only rows shown in red.
            Case TipoMessaggioLog.TIPO_ERROR
                ' fissa il colore del testo
                CellaOperazione.Style.ForeColor = Color.Red
                ' sceglie l'immagine
                CellaOperazione.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_ERRORE)
        End Select
        CellaOperazione.Testo = StringaMessaggio
        CellaOperazione.Style.Font = ColonnaDescrizioneOperazione.DefaultCellStyle.Font

        ' rende visibile il messaggio
        If CodiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    ''' <summary>
    ''' Closing the form ends the modal ShowDialog call in ShowDialogConDati, which then returns
    ''' SwChiudiFinestraAlTermine.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Sets the grid height to the panel's Top value, so when the grid starts at the top of the
    ''' form its bottom meets the panel at every size.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

End Class
