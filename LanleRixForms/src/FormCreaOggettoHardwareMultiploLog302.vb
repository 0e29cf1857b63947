' Creates a batch of hardware objects in the database from one set of attribute values and shows
' the outcome of each creation as a row in a log grid. The caller opens the form through
' ShowDialogConDati, which sets up the service objects once, copies every argument into private
' fields and opens the dialog modally. The Load handler then does the whole creation run. For a
' single object it first runs a uniqueness check on the identifying values; for several objects it
' blanks those per-unit identifiers so the copies share only the common attributes. Each creation
' call adds an info or error row and advances the caller's progress bar, and the dialog's return
' value tells the caller whether the run went ahead.
Imports LanleRix.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
Imports System.Xml.Linq

''' <summary>
''' The private fields below are a flat copy of the arguments of ShowDialogConDati. The Load handler
''' reads only these fields, so they must all be assigned before ShowDialog is called.
''' </summary>
Public Class FormCreaOggettoHardwareMultiploLog302

#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi del codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi del codice
#Disable Warning BC42105 ' La funzione non restituisce un valore su tutti i percorsi del codice 

    ''' <summary>
    ''' Guards InizializzaControllo, so the connection settings and service objects are set only on
    ''' the first call for this form instance.
    ''' </summary>
    Dim SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Returned by ShowDialogConDati. It stays True unless the single-object uniqueness check in
    ''' Load returns False.
    ''' </summary>
    Dim SwChiudiFinestraAlTermine_internal As Boolean = True
    Dim NomeServer_internal As String = ""
    Dim NomeDataBase_internal As String = ""
    Dim ConnectionTimeOut_internal As Int16
    Dim VersioneDataBase_internal As Version
    Dim LogiXSP_internal As SP
    Dim ModuliComuni_internal As ModuliComuni.ModuliComuni
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid
    Private DescrizioneHardware As String = ""
    Private NomeNetBIOS As String = ""
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private DataUltimoAggiornamentoAutomatico As DateTime
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String = ""
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String = ""
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String = ""
    Private DominioWorkgroup As String = ""
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    Private VersioneBIOS As String = ""
    Private DataBIOS As Date
    Private PasswordBIOS As String = ""
    Private IndirizzoMAC As String = ""
    Private IndirizzoIPv4 As String = ""
    Private IndirizzoIPv6 As String = ""
    Private RAM As Long
    Private NumeroCPU As Short
    Private NumeroCore As Short
    Private NumeroVCPU As Short
    Private TipoCPU As String = ""
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As DateTime
    Private LoginUtente As String = ""
    Private NomeUtente As String = ""
    Private NumeroBolla As String = ""
    Private DataBolla As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
    Private UUID As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    Private AttivaAssistenzaHardware As Boolean = True
    Private DataModifica As Date
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private DescrizioneOperatoreModifica As String = ""
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String = ""
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String = ""
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String = ""
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String = ""
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String = ""
    Private Note As String = ""
    Private SIDFlag1Hardware As Guid
    Private NoteFlag1Hardware As String = ""
    Private SIDFlag2Hardware As Guid
    Private NoteFlag2Hardware As String = ""
    Private SIDFlag3Hardware As Guid
    Private NoteFlag3Hardware As String = ""
    Private IMEI As String = ""
    Private MSISDN As String = ""
    Private PUK As String = ""
    Private EreditaProprietarioDaPostazione As Boolean
    Private EreditaCentriCostoDaProprietario As Boolean
    Private SIDPostazioneProprietario As Guid
    ''' <summary>
    ''' Drives both the creation loop and the progress bar range in Load. It is set from the
    ''' NumeroOggetti argument.
    ''' </summary>
    Private NumeroOggettiDaCreare As Int16
    ''' <summary>
    ''' Kept as a field so AggiungiRigaTabellaMessaggi can reuse the column's default font for every
    ''' row it adds.
    ''' </summary>
    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Holds the progress bar passed in by the caller, so the bar updated during Load is the
    ''' caller's own control, not one on this form.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Stores the connection parameters and builds the SP and ModuliComuni helpers that every later
    ''' database call in this form uses. Because of the guard, a second call with a different server
    ''' or database changes nothing.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        ' Setta a True l'interruttore di controllo che verifica se il UserControl
        ' è stato inizializzato
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ' The reduced database version is read here once and then passed to the uniqueness
            ' check in Load.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If


    End Sub

    ''' <summary>
    ''' Entry point for callers. It copies every argument into the fields, opens the form modally
    ''' and returns True when the creation loop ran. It returns False when the single-object
    ''' uniqueness check stopped the run. The Load handler does all the database work, so everything
    ''' is done by the time ShowDialog returns.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Int16, _
                                 ByVal NumeroOggetti As Int16, _
                                 ByVal Organizzazione As Guid, _
                                 ByVal Area As Guid, _
                                 ByVal Sito As Guid, _
                                 ByVal Building As Guid, _
                                 ByVal Piano As Guid, _
                                 ByVal Room As Guid, _
                                 ByVal Postazione As Guid, _
                                 ByVal TipoHardware As Guid, _
                                 ByVal ProduttoreHardware As Guid, _
                                 ByVal ModelloHardware As Guid, _
                                 ByVal EreditaProprietario As Boolean, _
                                 ByVal EreditaCentriCosto As Boolean, _
                                 ByVal PostazioneProprietario As Guid, _
                                 ByVal CentroCosto As Guid, _
                                 ByVal CentroSubCosto As Guid, _
                                 ByVal CentroSubSubCosto As Guid, _
                                 ByVal Contratto As Guid, _
                                 ByVal Priorità As Guid, _
                                 ByVal Copertura As Guid, _
                                 ByVal GruppoSupporto As Guid, _
                                 ByVal Fornitore As Guid, _
                                 ByVal NumeroDocumento As String, _
                                 ByVal DataDocumento As Date, _
                                 ByVal DecorrenzaGaranzia As Date, _
                                 ByVal DurataGaranzia As Byte, _
                                 ByVal DescrizioneHw As String, _
                                 ByVal SwAssistenzaHardware As Boolean, _
                                 ByVal SwAggiornamentoAutomatico As Boolean, _
                                 ByVal NetBIOS As String, _
                                 ByVal LoginUser As String, _
                                 ByVal NomeUser As String, _
                                 ByVal Dominio As String, _
                                 ByVal NomeSO As String, _
                                 ByVal VersioneSO As String, _
                                 ByVal ServicePackSO As String, _
                                 ByVal LinguaSO As String, _
                                 ByVal MemoriaRAM As Int64, _
                                 ByVal CPUType As String, _
                                 ByVal CPUNumber As Int16, _
                                 ByVal CoreNumber As Int16, _
                                 ByVal VCPUNumber As Int16, _
                                 ByVal CPUSpeed As Int16, _
                                 ByVal MACAddress As String, _
                                 ByVal IPAddressV4 As String, _
                                 ByVal IPAddressV6 As String, _
                                 ByVal SN As String, _
                                 ByVal ValoreUUID As Guid, _
                                 ByVal BIOSVersion As String, _
                                 ByVal BIOSdate As Date, _
                                 ByVal BIOSPassword As String, _
                                 ByVal AssetTag As String, _
                                 ByVal NoteOggetto As String, _
                                 ByVal ValoreIMEI As String, _
                                 ByVal ValoreMSISDN As String, _
                                 ByVal ValorePUK As String, _
                                 ByVal Flag1Hardware As Guid, _
                                 ByVal NoteFlag1HW As String, _
                                 ByVal Flag2Hardware As Guid, _
                                 ByVal NoteFlag2HW As String, _
                                 ByVal Flag3Hardware As Guid, _
                                 ByVal NoteFlag3HW As String, _
                                 ByRef ProgressBarCaricamento As ProgressBar)


        ' Setta a True l'interruttore di controllo che verifica se il UserControl
        ' è stato inizializzato
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' The hardware SID is reset to GUID_NULLO, and that same value is passed to the uniqueness
        ' check and to every creation call in Load.
        SIDHardware = GUID_NULLO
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
        IndirizzoIPv4 = IPAddressV4
        IndirizzoIPv6 = IPAddressV6
        RAM = MemoriaRAM
        NumeroCPU = CPUNumber
        NumeroCore = CoreNumber
        NumeroVCPU = VCPUNumber
        TipoCPU = CPUType
        VelocitàCPU = CPUSpeed
        NumeroBolla = NumeroDocumento
        ' DataDocumento is a Date but DataBolla is a String. The assignment converts the date to
        ' its text form, and that text is what the creation call receives.
        DataBolla = DataDocumento
        Matricola = AssetTag
        SerialNumber = SN
        UUID = ValoreUUID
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
        IMEI = ValoreIMEI
        MSISDN = ValoreMSISDN
        PUK = ValorePUK
        SIDFlag1Hardware = Flag1Hardware
        NoteFlag1Hardware = NoteFlag1HW
        SIDFlag2Hardware = Flag2Hardware
        NoteFlag2Hardware = NoteFlag2HW
        SIDFlag3Hardware = Flag3Hardware
        NoteFlag3Hardware = NoteFlag3HW
        EreditaProprietarioDaPostazione = EreditaProprietario
        EreditaCentriCostoDaProprietario = EreditaCentriCosto
        SIDPostazioneProprietario = PostazioneProprietario

        ' The reference is kept so Load can move the caller's bar; the form never creates a bar of
        ' its own.
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Load fires inside this call, so the whole creation run happens before the method reaches
        ' the Return below.
        Me.ShowDialog()

        Return SwChiudiFinestraAlTermine_internal

    End Function


    ''' <summary>
    ''' Runs the whole creation session. The steps are: localise the captions, build the grid
    ''' column, size the progress bar, run the uniqueness check or clear the identifiers, create the
    ''' objects one by one with a log row for each, and finally focus the close button.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' An empty CustomValues element is sent with every creation call, so no custom values are
        ' set on the new objects.
        Dim CustomValues As XElement = <CustomValues/>

        Dim MessaggioINS As String = ""
        Dim SwCreaHW As Boolean = True

        ' *************************************************************************************
        ' Carica le stringhe nella lingua dell'operatore
        ' *************************************************************************************

        GlobalizzaControlli()

        ' Together with the Select at the end, this leaves the close button as the focused control
        ' once the run is over.
        ButtonChiudi.TabIndex = 0

        Dim Riga As Int32

        ' Must run before any AggiungiRigaTabellaMessaggi call, because that method reads cell 0
        ' of each new row as an image-and-text cell. This column is the only column in the grid.
        AggiungiTestataTabellaMessaggi()

        ' The bar runs from 0 to N-1 because Value is set to the loop index. For example, 5
        ' objects give Maximum 4, and the last iteration sets Value to 4, filling the bar.
        ProgressBarCaricamentoDati.Maximum = NumeroOggettiDaCreare - 1
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True

        ' Only a single object gets the uniqueness check on asset tag, serial number, UUID,
        ' NetBIOS name, IMEI, MSISDN and PUK. A False result skips creation entirely.
        If NumeroOggettiDaCreare = 1 Then

            SwCreaHW = ModuliComuni_internal.OggettoHardwareUnico(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                                  VersioneDataBase_internal, SIDOrganizzazione, SIDHardware, Matricola, SerialNumber, _
                                                                  "", UUID, NomeNetBIOS, IMEI, "", MSISDN, PUK)

        Else

            ' With several objects the per-unit identifiers are blanked, so no two created objects
            ' carry the same asset tag, serial number, UUID, NetBIOS name, IMEI, MSISDN or PUK
            ' copied from the input.
            Matricola = ""
            SerialNumber = ""
            UUID = GUID_NULLO
            NomeNetBIOS = ""
            IMEI = ""
            MSISDN = ""
            PUK = ""

        End If

        If SwCreaHW = True Then

            ' One creation call per object, all with identical field values. A failure on one
            ' iteration is logged and the loop continues with the next.
            For Riga = 0 To NumeroOggettiDaCreare - 1

                ' The first Boolean argument is False and several reference slots are passed as
                ' GUID_NULLO, empty strings or DATA_DUMMY. Every object is therefore created from
                ' the same fixed set of values gathered above.
                LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, _
                                                               False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, _
                                                               SIDPiano, SIDRoom, SIDPostazione, SIDHardware, SIDTipoHardware, _
                                                               SIDProduttoreHardware, SIDModelloHardware, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario, _
                                                               SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, _
                                                               GUID_NULLO, _
                                                               SIDContratto, SIDPriorità, SIDCopertura, GUID_NULLO, _
                                                               GUID_NULLO, SIDGruppoSupporto, SIDFornitore, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, _
                                                               DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, _
                                                               ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, _
                                                               IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, SerialNumber, "", VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, UUID, _
                                                               SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware, IMEI, "", PUK, "", MSISDN, DATA_DUMMY, _
                                                               CustomValues)

                ' The bar is advanced right after each call, so its position follows the number of
                ' calls made, whether or not they succeeded.
                ProgressBarCaricamentoDati.Value = Riga

                ' The outcome is read from the SP object's ErroreProcedura and DescrizioneErrore
                ' right after each call. The log row therefore shows the result of the call that
                ' has just been made.
                If LogiXSP_internal.ErroreProcedura = False Then

                    MessaggioINS = My.Resources.Oggetto_creato_correttamente & "."
                    AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_INFO, MessaggioINS)

                Else

                    MessaggioINS = LogiXSP_internal.DescrizioneErrore & "."
                    AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_ERROR, MessaggioINS)

                End If

            Next

        Else

            ' Makes ShowDialogConDati return False, telling the caller that nothing was created in
            ' this session.
            SwChiudiFinestraAlTermine_internal = False
            MessaggioINS = My.Resources.Esecuzione_terminata_dall_operatore
            AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_WARNING, MessaggioINS)

        End If

        ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Sets the window title and the close button caption from the resource strings of the
    ''' operator's language.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' Carica le stringhe traslate nella lingua
        ' locale dell'operatore

        Me.Text = My.Resources.Log_creazione_oggetti
        ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub


    ''' <summary>
    ''' Rebuilds the grid with a single message column that holds an icon and text. Clearing the
    ''' columns first means that calling it again never leaves a duplicate column.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        ' Aggiunge la testata della tabella che conterrà il riepilogo
        ' della sessione corrente di LOG

        ColonnaDescrizioneOperazione = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ' Definisce la colonna contenente la descrizione 
        ' dell'operazione eseguita
        ColonnaDescrizioneOperazione.ValueType = (New String("")).GetType()
        ' FontStyle.Regular is zero, so the OR keeps the grid font's own style unchanged. For
        ' example, a bold grid font stays bold.
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort mode lets the operator reorder the log rows by clicking the column
        ' header.
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)

    End Sub

    ''' <summary>
    ''' Appends one log row and picks its color and icon from the message type. The three types map
    ''' to black with the info icon, black with the warning icon, and red with the error icon.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoMessaggioLog, ByVal StringaMessaggio As String)

        ' *************************************************************************************
        ' Aggiunge una nuova riga alla tabella per riportare in LOG
        ' il messaggio passato per parametro. Sposta anche lo scroll
        ' verticale per visualizzare la nuova riga inserita, a meno
        ' che l'utente non abbia spostato lo scroll verso l'alto in
        ' modo da leggere i registri inseriti precedentemente:
        ' in tal caso non effettua lo spostamento automatico dello
        ' scroll.
        ' Il parametro Tipo Messaggio determina il colore e l'immagine
        ' da inserire a fianco del messaggio:
        ' 0: Visualizza il messaggio in nero con immagine i
        ' 1: Visualizza il messaggio in nero con immagine !
        ' 2: Visualizza il messaggio in rosso con immagine x
        ' *************************************************************************************

        Dim ObjLanleRixUtility As New Icone
        Dim RigaAggiunta As Integer
        Dim CoppiaRigaTabella As DataGridViewRow
        Dim CellColonnaDescrizioneOperazione As DataGridViewImageAndTextCell

        ' Rows.Add returns the index of the new row, which is used both to fetch the cell and for
        ' the visibility check below.
        RigaAggiunta = GrigliaDatiVB.Rows.Add()
        CoppiaRigaTabella = GrigliaDatiVB.Rows(RigaAggiunta)

        ' Column 0 is the image-and-text column created by AggiungiTestataTabellaMessaggi, which
        ' is what makes this cell conversion succeed.
        CellColonnaDescrizioneOperazione = GrigliaDatiVB.Item(0, RigaAggiunta)

        ' Inserisce l'immagine relativa al tipo di messaggio visualizzato: a fianco
        ' di ogni messaggio può essere visualizzato uno dei tre simboli
        ' dell'ImageList dinamica
        Select Case TipoMessaggio

            Case TipoMessaggioLog.TIPO_INFO
                CellColonnaDescrizioneOperazione.Style.ForeColor = Color.Black
                CellColonnaDescrizioneOperazione.Immagine = ObjLanleRixUtility.ImageListDinamica.Images(ObjLanleRixUtility.IMMAGINE_LOG_INFO)

            Case TipoMessaggioLog.TIPO_WARNING
                CellColonnaDescrizioneOperazione.Style.ForeColor = Color.Black
                CellColonnaDescrizioneOperazione.Immagine = ObjLanleRixUtility.ImageListDinamica.Images(ObjLanleRixUtility.IMMAGINE_LOG_WARNING)

            Case TipoMessaggioLog.TIPO_ERROR
                CellColonnaDescrizioneOperazione.Style.ForeColor = Color.Red
                CellColonnaDescrizioneOperazione.Immagine = ObjLanleRixUtility.ImageListDinamica.Images(ObjLanleRixUtility.IMMAGINE_LOG_ERRORE)

        End Select

        ' Inserisce nella tabella la riga col messaggio
        CellColonnaDescrizioneOperazione.Testo = StringaMessaggio
        ' The column's font is shared by every row, so no Font is made per row.
        CellColonnaDescrizioneOperazione.Style.Font = ColonnaDescrizioneOperazione.DefaultCellStyle.Font

        ' Verifica se il numero della riga inserita dà visibilità alla riga in questione
        If RigaAggiunta <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then

            ' Adatta le colonne della griglia in modo che la larghezza delle
            ' colonne stesse sia adeguata al contenuto
            GrigliaDatiVB.AutoResizeColumns()

        End If


    End Sub

    ''' <summary>
    ''' Closing ends the modal ShowDialog, so ShowDialogConDati returns
    ''' SwChiudiFinestraAlTermine_internal.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub


    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The grid's height is set to the top coordinate of the right-hand flow panel. For example, a
    ''' panel Top of 400 gives the grid a height of 400, so the grid keeps filling the space above
    ''' the panel as the form is resized.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub
End Class
