Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' Dialog that creates NumeroOggettiDaCreare hardware records with identical data and lists the
''' outcome of each one, row by row.
''' </summary>
Public Class FormCreaOggettoHardwareMultiploLog250

    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    Private ConnectionTimeOut As Short
    Private SIDOrganizzazione As System.Guid
    Private SIDArea As System.Guid
    Private SIDSito As System.Guid
    Private SIDBuilding As System.Guid
    Private SIDPiano As System.Guid
    Private SIDRoom As System.Guid
    Private SIDPostazione As System.Guid
    Private SIDHardware As System.Guid 'SID Hardware appena creato
    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private DataUltimoAggiornamentoAutomatico As Date
    Private SIDTipoHardware As System.Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As System.Guid
    Private DescrizioneProduttore As String
    Private SIDModelloHardware As System.Guid
    Private DescrizioneModello As String
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String
    Private IndirizzoMAC As String
    Private IndirizzoIP As String
    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String
    Private NumeroBolla As String
    Private DataBolla As String
    Private Matricola As String
    Private SerialNumber As String
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    Private AttivaAssistenzaHardware As Boolean = True
    Private DataModifica As Date 'Data di modifica della riga
    Private SIDContratto As System.Guid
    Private SIDPriorità As System.Guid
    Private SIDCopertura As System.Guid
    Private DescrizioneOperatoreModifica As String
    Private SIDFornitore As System.Guid
    Private DescrizioneFornitore As String
    Private SIDCentroCosto As System.Guid
    Private DescrizioneCentroCosto As String
    Private SIDCentroSubCosto As System.Guid
    Private DescrizioneCentroSubCosto As String
    Private SIDCentroSubSubCosto As System.Guid
    Private DescrizioneCentroSubSubCosto As String
    Private SIDGruppoSupporto As System.Guid
    Private DescrizioneGruppoSupporto As String
    Private Note As String 'Note relative alla riga
    Private NumeroOggettiDaCreare As Short 'Numero di oggetti hardware da creare con gli stessi dati
    ''' <summary>
    ''' This is the only column of the message grid; it holds the icon and the text of each message.
    ''' </summary>
    Private ColonnaDescrizioneOperazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ProgressBarCaricamentoDati As ProgressBar 'Barra di avanzamento

    ''' <summary>
    ''' Every field that Load reads is set here before ShowDialog, because Load runs inside
    ''' ShowDialog. The progress bar belongs to the calling form; this form sets its Maximum, Value
    ''' and Visible and never hides it again.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal Server As String, ByVal [DataBase] As String, ByVal ConnTimeOut As Short, ByVal NumeroOggetti As Short, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Postazione As System.Guid, ByVal TipoHardware As System.Guid, ByVal ProduttoreHardware As System.Guid, ByVal ModelloHardware As System.Guid, ByVal CentroCosto As System.Guid, ByVal CentroSubCosto As System.Guid, ByVal CentroSubSubCosto As System.Guid, ByVal Contratto As System.Guid, ByVal Priorità As System.Guid, ByVal Copertura As System.Guid, ByVal GruppoSupporto As System.Guid, ByVal Fornitore As System.Guid, ByVal NumeroDocumento As String, ByVal DataDocumento As Date, ByVal DecorrenzaGaranzia As Date, ByVal DurataGaranzia As Byte, ByVal DescrizioneHw As String, ByVal SwAssistenzaHardware As Boolean, ByVal SwAggiornamentoAutomatico As Boolean, ByVal NetBIOS As String, ByVal LoginUser As String, ByVal NomeUser As String, ByVal Dominio As String, ByVal NomeSO As String, ByVal VersioneSO As String, ByVal ServicePackSO As String, ByVal LinguaSO As String, ByVal MemoriaRAM As Long, ByVal CPUType As String, ByVal CPUNumber As Byte, ByVal CPUSpeed As Short, ByVal MACAddress As String, ByVal IPAddress As String, ByVal SN As String, ByVal BIOSVersion As String, ByVal BIOSdate As Date, ByVal BIOSPassword As String, ByVal AssetTag As String, ByVal NoteOggetto As String, ByRef ProgressBarCaricamento As ProgressBar)

        'Valorizza le variabili private della classe dai parametri ricevuti
        SIDHardware = ModuloFunzioni.GUID_NULLO 'In questo form il SIDHardware è sempre NULLO in quanto vengono creati sempre nuovi oggetti hardware e non modificati
        NomeServer = Server
        NomeDataBase = [DataBase]
        ConnectionTimeOut = ConnTimeOut
        NumeroOggettiDaCreare = NumeroOggetti
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        DescrizioneHardware = DescrizioneHw
        NomeNetBIOS = NetBIOS
        AttivaAggiornamentoAutomatico = SwAggiornamentoAutomatico
        SIDTipoHardware = TipoHardware
        SIDProduttoreHardware = ProduttoreHardware
        SIDModelloHardware = ModelloHardware
        DominioWorkgroup = Dominio
        NomeSistemaOperativo = NomeSO
        VersioneSistemaOperativo = VersioneSO
        ServicePackSistemaOperativo = ServicePackSO
        LinguaSistemaOperativo = LinguaSO
        VersioneBIOS = BIOSVersion
        DataBIOS = BIOSdate
        PasswordBIOS = BIOSPassword
        IndirizzoMAC = MACAddress
        IndirizzoIP = IPAddress
        RAM = MemoriaRAM
        NumeroCPU = CPUNumber
        TipoCPU = CPUType
        VelocitàCPU = CPUSpeed
        NumeroBolla = NumeroDocumento
        DataBolla = DataDocumento
        Matricola = AssetTag
        SerialNumber = SN
        DurataGaranziaMesi = DurataGaranzia
        DataDecorrenzaGaranzia = DecorrenzaGaranzia
        AttivaAssistenzaHardware = SwAssistenzaHardware
        SIDFornitore = Fornitore
        SIDCentroCosto = CentroCosto
        SIDCentroSubCosto = CentroSubCosto
        SIDCentroSubSubCosto = CentroSubSubCosto
        SIDContratto = Contratto
        SIDCopertura = Copertura
        SIDPriorità = Priorità
        SIDGruppoSupporto = GruppoSupporto
        Note = NoteOggetto
        ProgressBarCaricamentoDati = ProgressBarCaricamento
        ' The record creation in Load runs inside this call, and the call returns only after the
        ' dialog is closed.
        Me.ShowDialog() 'mostra il Form
    End Sub
    ''' <summary>
    ''' Every record is created here, before the form first appears: one stored procedure call per
    ''' object, each followed by one row in the grid. A failed call is logged in red and the loop
    ''' goes on, so one error never stops the remaining records. The progress bar runs from 0 to
    ''' NumeroOggettiDaCreare - 1 with Value set to the loop index, so for 5 objects Maximum is 4
    ''' and Value takes 0 to 4. NumeroOggettiDaCreare must be at least 1, because a ProgressBar does
    ''' not accept a negative Maximum.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Variabili della StoredProcedure
        Dim CustomValues As New XElement("CustomValues")
        ' A single SP instance serves every iteration, and its error state is read after each
        ' call.
        Dim SPHardware As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' Index is used first for the tab order and then as the loop counter.
        Dim Index As Integer 'indice del ciclo
        Dim DescrizioneOperazione As String = ""
        'Imposta la globalizzazione sui controlli
        GlobalizzaControlli()
        'Lista dei TabIndex()

        'Tab 0
        Index = 0
        ' Chiudi is the only control given a tab position.
        ButtonChiudi.TabIndex = Index

        'Aggiunge la riga all'oggetto di tipo DataGridView che conterrà la lista dei messaggi riguardanti la creazione o modifica degli oggetti
        AggiungiTestataTabellaMessaggi()

        'Imposta il valore massimo della progress bar
        ProgressBarCaricamentoDati.Maximum = NumeroOggettiDaCreare - 1
        'Posiziona la barra di avanzamento al valore iniziale
        ProgressBarCaricamentoDati.Value = 0
        'Imposta la barra di avanzamento come visibile nella Form chiamante
        ProgressBarCaricamentoDati.Visible = True

        'Cicla sul numero di oggetti da creare
        For Index = 0 To NumeroOggettiDaCreare - 1
            'Crea un nuovo oggetto hardware o una riga di log con lo stesso nome per ogni NumeroOggettoDaCreare
            SPHardware.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, False, False, ModuloFunzioni.GUID_NULLO, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, ModuloFunzioni.GUID_NULLO, SIDContratto, SIDPriorità, SIDCopertura, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, SIDGruppoSupporto, SIDFornitore, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, 0, 0, VelocitàCPU, IndirizzoMAC, IndirizzoIP, "", SerialNumber, "", VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO, "", ModuloFunzioni.GUID_NULLO, "", ModuloFunzioni.GUID_NULLO, "", "", "", "", "", "", ModuloFunzioni.DATA_DUMMY, CustomValues)

            'Aggiorna il valore della ProgressBar
            ProgressBarCaricamentoDati.Value = Index

            'Controlla se la SP ha dato errore
            If Not SPHardware.ErroreProcedura Then
                'Nessun errore rilevato
                'legge la stringa del messaggio di creazione o modifica
                DescrizioneOperazione = My.Resources.Oggetto_creato_correttamente
                'Aggiunge la riga all'oggetto di tipo DataGridView che conterrà la lista dei messaggi riguardanti la creazione o modifica degli oggetti
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_INFO, DescrizioneOperazione)
            Else
                'Errore rilevato
                'legge la stringa del messaggio di errore generato dalla stored procedure
                DescrizioneOperazione = SPHardware.DescrizioneErrore
                'Aggiunge la riga all'oggetto di tipo DataGridView che conterrà la lista dei messaggi riguardanti la creazione o modifica degli oggetti
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_ERROR, DescrizioneOperazione)
            End If
        Next Index
        'Assegna il focus al pulsante Chiudi
        ButtonChiudi.Select()
    End Sub

    Sub GlobalizzaControlli()
        'Form
        Me.Text = My.Resources.Log_creazione_oggetti

        'Button e ToolStripButton
        ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub
    ''' <summary>
    ''' Clearing the columns leaves the grid with exactly one column, which
    ''' AggiungiRigaTabellaMessaggi reads as column 0.
    ''' </summary>
    Sub AggiungiTestataTabellaMessaggi()

        'Istanzia le colonne del DataGridView contenente la lista degli oggetti temporanei creati
        ColonnaDescrizioneOperazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

        'Spianta la tabella messaggi da svuotare
        GrigliaDatiVB.Columns.Clear()

        'Assegna le caratteristiche grafiche)
        With ColonnaDescrizioneOperazione
            ' This expression yields the String type, the same as GetType(String).
            .ValueType = CType(New String(CType("", Char())).GetType, Type)
            ' FontStyle.Regular is zero, so the Or keeps the grid font style unchanged.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Messaggio
            .Name = "ColonnaMessaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Clicking the header sorts the messages, so after a sort the row order no longer
            ' follows the order in which the records were created.
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)

    End Sub
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoMessaggioLog, ByVal StringaMessaggio As String)
        Dim CellaDescrizione As LanleRix.ImageControls.DataGridViewImageAndTextCell 'Cella del DataGridView
        Dim IndiceNuovaRiga As Integer 'Indice della riga aggiunta
        Dim IconeHW As New LanleRix.IconeHardware.Icone

        ''aggiunge la riga alla tabella e carica le celle della nuova riga
        IndiceNuovaRiga = GrigliaDatiVB.Rows.Add()
        Dim RigaDati As DataGridViewRow = GrigliaDatiVB.Rows(IndiceNuovaRiga)
        ' DirectCast only works while column 0 is the DataGridViewImageAndTextColumn added by
        ' AggiungiTestataTabellaMessaggi; any other column type makes the cast throw
        ' InvalidCastException.
        CellaDescrizione = DirectCast(GrigliaDatiVB(0, IndiceNuovaRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)

        'imposta icona (immagine) e colore del testo in base al tipo di messaggio da visualizzare
        Select Case TipoMessaggio
            ' A message type not listed here leaves the cell with no image and the default text
            ' colour.
            Case TipoMessaggioLog.TIPO_INFO
                CellaDescrizione.Style.ForeColor = Color.Black
                CellaDescrizione.Immagine = IconeHW.ImageListDinamica.Images.Item(IconeHW.IMMAGINE_LOG_INFO)
            Case TipoMessaggioLog.TIPO_WARNING
                CellaDescrizione.Style.ForeColor = Color.Black
                CellaDescrizione.Immagine = IconeHW.ImageListDinamica.Images.Item(IconeHW.IMMAGINE_LOG_WARNING)
            Case TipoMessaggioLog.TIPO_ERROR
                CellaDescrizione.Style.ForeColor = Color.Red
                CellaDescrizione.Immagine = IconeHW.ImageListDinamica.Images.Item(IconeHW.IMMAGINE_LOG_ERRORE)
        End Select

        'Carica il testo del messaggio
        CellaDescrizione.Testo = StringaMessaggio

        'Imposta il font della cella
        CellaDescrizione.Style.Font = ColonnaDescrizioneOperazione.DefaultCellStyle.Font

        'Se la riga aggiunta rientra nell'area visibile ridimensiona le colonne
        If IndiceNuovaRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            ' Only a row up to one past the last visible row triggers a resize: with
            ' FirstDisplayedScrollingRowIndex 0 and 10 rows displayed, rows 0 to 10 resize the
            ' columns and later rows keep the widths already set.
            GrigliaDatiVB.AutoResizeColumns()
        End If


    End Sub
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub FormCreaHardwareMultiploLog_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The grid ends where the button panel starts, which fills the space above the panel only
        ' while the grid's Top is 0.
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

End Class
