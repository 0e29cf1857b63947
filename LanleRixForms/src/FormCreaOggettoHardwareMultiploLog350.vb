' Creates a caller-chosen number of hardware records that all carry the same attribute values, and
' logs the outcome of each creation in a grid. The caller calls ShowDialogConDati, which builds
' the stored-procedure wrapper and icon set once, copies every value into private fields and then
' shows the form modally. The Load handler runs the creation loop against those fields and
' advances a progress bar. For each object it adds an info row or an error row to a grid whose
' single image-and-text column is built before any row is added.
Imports System.Xml.Linq
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormCreaOggettoHardwareMultiploLog350
    ''' <summary>
    ''' Once-only guard for InizializzaControllo; once True, later calls keep the first server,
    ''' database and timeout.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Value returned by ShowDialogConDati; no code in this class assigns it after this
    ''' initializer.
    ''' </summary>
    Private SwChiudiFinestraAlTermine_internal As Boolean = True

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short
    Private VersioneDatabase_internal As Version


    Private LogiXSP_internal As SP

    Private Icone_internal As Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid
    Private SIDHardware_internal As Guid
    Private DescrizioneHardware_internal As String = ""
    Private AttivaAggiornamentoAutomatico_internal As Boolean = False
    Private SIDTipoHardware_internal As Guid
    Private DescrizioneTipoHardware_internal As String = ""
    Private TipoIcona_internal As Byte
    Private SIDProduttoreHardware_internal As Guid
    Private DescrizioneProduttore_internal As String = ""
    Private SIDModelloHardware_internal As Guid
    Private DominioWorkgroup_internal As String = ""
    Private NomeSistemaOperativo_internal As String = ""
    Private VersioneSistemaOperativo_internal As String = ""
    Private ServicePackSistemaOperativo_internal As String = ""
    Private LinguaSistemaOperativo_internal As String = ""
    Private VersioneBIOS_internal As String = ""
    Private DataBIOS_internal As Date
    Private PasswordBIOS_internal As String = ""
    Private RAM_internal As Long
    Private NumeroCPU_internal As Short
    Private NumeroCore_internal As Short
    Private NumeroVCPU_internal As Short
    Private TipoCPU_internal As String = ""
    Private VelocitàCPU_internal As Integer
    Private DataUltimaLogin_internal As Date
    Private NumeroBolla_internal As String = ""
    Private DataBolla_internal As String = ""
    Private DurataGaranziaMesi_internal As Byte
    Private DataDecorrenzaGaranzia_internal As Date
    Private AttivaAssistenza_internal As Boolean = True
    Private DataModifica_internal As Date
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid
    Private SIDFornitoreAcquisto_internal As Guid
    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid
    Private Note_internal As String = ""
    Private SIDFlag1Hardware_internal As Guid
    Private NoteFlag1Hardware_internal As String = ""
    Private SIDFlag2Hardware_internal As Guid
    Private NoteFlag2Hardware_internal As String = ""
    Private SIDFlag3Hardware_internal As Guid
    Private NoteFlag3Hardware_internal As String = ""
    Private EreditaProprietarioDaPostazione_internal As Boolean
    Private EreditaCentriCostoDaProprietario_internal As Boolean
    Private SIDPostazioneProprietario_internal As Guid

    ''' <summary>
    ''' Count of records the Load loop creates; it also sets the progress bar range.
    ''' </summary>
    Private NumeroOggettiDaCreare_internal As Short


    ''' <summary>
    ''' Kept as a field so AggiungiRigaTabellaMessaggi can reuse the column's default font for every
    ''' row it adds.
    ''' </summary>
    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Inizializza il controllo con i parametri provenienti dall'esterno.
    ''' è fondamentale invocare tale routine prima dell'uso del componente
    ''' In caso contrario non funzionerà
    ''' </summary>
    ''' <param name="NomeServer">Usato internamente come destinazione delle stored procedrure: 
    ''' determina il nome del server SQL cui sarà connesso il controllo</param>
    ''' <param name="NomeDatabase">Usato internamente come destinazione delle stored procedrure:
    ''' determina il nome del database SQL che verrà usato del controllo</param>
    ''' <param name="ConnectionTimeOut">Usato internamente come destinazione delle stored procedrure:
    ''' determina il timeout della connessione verso SQL</param>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        'INIZIALIZZA SOLO UNA VOLTA IL CONTROLLO!!!
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            'inizializza le variabili di connessione
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'inizializza l'oggetto SP con la stringa di connessione
            LogiXSP_internal = New SP(ConnectionTimeOut_internal)

            'verifica quale versione del DB è utilizzata da SQL
            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)

            'inizializza l'oggetto Icone
            Icone_internal = New Icone()

            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

        End If

    End Sub

    ''' <summary>
    ''' Entry point for callers: stores the connection data and every record value in fields, then
    ''' blocks in ShowDialog while the Load handler creates the objects. The fields have to be set
    ''' before ShowDialog, because Load reads them as soon as the form is shown.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NumeroOggetti As Short, _
    ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid, _
    ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid, ByVal EreditaProprietarioDaPostazione As Boolean, _
    ByVal EreditaCentriCostoDaProprietario As Boolean, ByVal SIDPostazioneProprietario As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid, ByVal SIDCentroSubSubCosto As Guid, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, _
        ByVal SIDPriorità As Guid, ByVal SIDCopertura As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFornitoreAcquisto As Guid, ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, _
        ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenza As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, _
            ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal TipoCPU As String, ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal VelocitàCPU As Short, _
            ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, _
            ByVal Note As String, ByVal SIDFlag1Hardware As Guid, ByVal NoteFlag1Hardware As String, ByVal SIDFlag2Hardware As Guid, ByVal NoteFlag2Hardware As String, ByVal SIDFlag3Hardware As Guid, ByVal NoteFlag3Hardware As String) As Boolean

        ' Must run before ShowDialog, since the Load handler uses LogiXSP_internal and
        ' AggiungiRigaTabellaMessaggi uses Icone_internal, and both are created here.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The same GUID_NULLO hardware id is passed on every iteration of the Load loop; nothing
        ' in the loop changes it.
        SIDHardware_internal = GUID_NULLO
        NumeroOggettiDaCreare_internal = NumeroOggetti

        'posizione
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDArea_internal = SIDArea
        SIDSito_internal = SIDSito
        SIDBuilding_internal = SIDBuilding
        SIDPiano_internal = SIDPiano
        SIDRoom_internal = SIDRoom
        SIDPostazione_internal = SIDPostazione


        DescrizioneHardware_internal = DescrizioneHardware
        AttivaAggiornamentoAutomatico_internal = AttivaAggiornamentoAutomatico


        'tipo/produttore
        SIDTipoHardware_internal = SIDTipoHardware
        SIDProduttoreHardware_internal = SIDProduttoreHardware
        SIDModelloHardware_internal = SIDModelloHardware

        'dati software installato
        DominioWorkgroup_internal = DominioWorkgroup
        NomeSistemaOperativo_internal = NomeSistemaOperativo
        VersioneSistemaOperativo_internal = VersioneSistemaOperativo
        ServicePackSistemaOperativo_internal = ServicePackSistemaOperativo
        LinguaSistemaOperativo_internal = LinguaSistemaOperativo

        'bios
        VersioneBIOS_internal = VersioneBIOS
        DataBIOS_internal = DataBIOS
        PasswordBIOS_internal = PasswordBIOS

        'hardware
        RAM_internal = RAM
        NumeroCPU_internal = NumeroCPU
        NumeroCore_internal = NumeroCore
        NumeroVCPU_internal = NumeroVCPU
        TipoCPU_internal = TipoCPU
        VelocitàCPU_internal = VelocitàCPU

        'dati acquisto e garanzia
        NumeroBolla_internal = NumeroBolla
        DataBolla_internal = DataBolla
        DurataGaranziaMesi_internal = DurataGaranziaMesi
        DataDecorrenzaGaranzia_internal = DataDecorrenzaGaranzia
        AttivaAssistenza_internal = AttivaAssistenza

        'centro costi
        SIDFornitoreAcquisto_internal = SIDFornitoreAcquisto
        SIDCentroCosto_internal = SIDCentroCosto
        SIDCentroSubCosto_internal = SIDCentroSubCosto
        SIDCentroSubSubCosto_internal = SIDCentroSubSubCosto

        'dati supporto
        SIDFornitoreSupporto_internal = SIDFornitoreSupporto
        SIDContratto_internal = SIDContratto
        SIDCopertura_internal = SIDCopertura
        SIDPriorità_internal = SIDPriorità
        SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
        SIDGruppoSupporto_internal = SIDGruppoSupporto

        'NOTE
        Note_internal = Note

        'note del cliente
        SIDFlag1Hardware_internal = SIDFlag1Hardware
        NoteFlag1Hardware_internal = NoteFlag1Hardware
        SIDFlag2Hardware_internal = SIDFlag2Hardware
        NoteFlag2Hardware_internal = NoteFlag2Hardware
        SIDFlag3Hardware_internal = SIDFlag3Hardware
        NoteFlag3Hardware_internal = NoteFlag3Hardware

        'proprietario
        EreditaProprietarioDaPostazione_internal = EreditaProprietarioDaPostazione
        EreditaCentriCostoDaProprietario_internal = EreditaCentriCostoDaProprietario
        SIDPostazioneProprietario_internal = SIDPostazioneProprietario

        ' Modal call; Load, the whole creation loop and any clicks on ButtonChiudi all run before
        ' this returns.
        Me.ShowDialog()
        ' Returns the flag's value when the dialog closes, which is its initial True unless other
        ' code changes it.
        Return SwChiudiFinestraAlTermine_internal
    End Function


    ''' <summary>
    ''' Work sequence: localize texts, build the grid column, then create the objects one at a time
    ''' and log each result. The column must exist before the loop, because each log row casts cell
    ''' 0 to the custom cell type.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim StringaMessaggio As String = ""
        ' A single empty CustomValues element, created once and passed unchanged to every
        ' stored-procedure call in the loop.
        Dim DatiAggiuntiviXML As New XElement("CustomValues")

        'globalizza controlli
        GlobalizzaControlli()

        'assegna ordine tabulazione
        i = 0
        ButtonChiudi.TabIndex = i

        'aggiunge le testate nella tabella messaggi
        AggiungiTestataTabellaMessaggi()

        ' With N objects the range is 0 to N-1, and the loop sets Value to i after each call. For
        ' N = 5 the bar takes 0, 1, 2, 3, 4 and reaches Maximum after the last object.
        ProgressBarCaricamentoDati.Maximum = NumeroOggettiDaCreare_internal - 1
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True

        'cicla sugli oggetti hardware da creare
        For i = 0 To NumeroOggettiDaCreare_internal - 1
            'crea l'hardware tramite stored procedure
            LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, _
                        SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, SIDHardware_internal, SIDTipoHardware_internal, SIDProduttoreHardware_internal, SIDModelloHardware_internal, _
                        EreditaProprietarioDaPostazione_internal, EreditaCentriCostoDaProprietario_internal, SIDPostazioneProprietario_internal, SIDCentroCosto_internal, SIDCentroSubCosto_internal, SIDCentroSubSubCosto_internal, _
                        SIDFornitoreSupporto_internal, SIDContratto_internal, SIDPriorità_internal, SIDCopertura_internal, _
                            SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, SIDGruppoSupporto_internal, SIDFornitoreAcquisto_internal, NumeroBolla_internal, DataBolla_internal, DataDecorrenzaGaranzia_internal, _
                        DurataGaranziaMesi_internal, DescrizioneHardware_internal, AttivaAssistenza_internal, AttivaAggiornamentoAutomatico_internal, "", DominioWorkgroup_internal, _
                        NomeSistemaOperativo_internal, VersioneSistemaOperativo_internal, ServicePackSistemaOperativo_internal, LinguaSistemaOperativo_internal, RAM_internal, TipoCPU_internal, NumeroCPU_internal, _
                        NumeroCore_internal, NumeroVCPU_internal, VelocitàCPU_internal, "", "", "", "", "", VersioneBIOS_internal, DataBIOS_internal, PasswordBIOS_internal, "", _
                                               Note_internal, GUID_NULLO, SIDFlag1Hardware_internal, NoteFlag1Hardware_internal, SIDFlag2Hardware_internal, NoteFlag2Hardware_internal, SIDFlag3Hardware_internal, _
                                               NoteFlag3Hardware_internal, "", "", "", "", "", DATA_DUMMY, DatiAggiuntiviXML)

            ' Updated after each call returns, so the bar shows the index of the object just
            ' processed.
            ProgressBarCaricamentoDati.Value = i

            ' ErroreProcedura is read right after each call, so every grid row reports the state
            ' of the SP object after that one object's creation.
            If LogiXSP_internal.ErroreProcedura = False Then
                StringaMessaggio = My.Resources.Oggetto_creato_correttamente & "."
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_INFO, StringaMessaggio)
            Else
                ' The error row uses the SP object's own description text, and the loop goes on
                ' with the next object instead of stopping.
                StringaMessaggio = LogiXSP_internal.DescrizioneErrore & "."
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_ERROR, StringaMessaggio)
            End If
        Next

        ' Focus moves to the close button once every object has been attempted.
        ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Takes the window title and button caption from the localized resources; Load calls it before
    ''' building the grid.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Log_creazione_oggetti
        ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub

    ''' <summary>
    ''' Rebuilds the grid with one image-and-text message column. Clearing first means that a repeat
    ''' call replaces the column instead of adding a second one.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        'crea la prima colonna con immagine e testo immagine
        ColonnaDescrizioneOperazione = New DataGridViewImageAndTextColumn
        GrigliaDatiVB.Columns.Clear()

        ' The column's values are typed as String, matching the message text written to Testo.
        ColonnaDescrizioneOperazione.ValueType = "".GetType
        ' FontStyle.Regular is zero, so Or-ing it keeps the grid font's style unchanged. For
        ' example, Bold Or Regular stays Bold. The result is a separate Font object that all rows
        ' share.
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ' Fixed column name, independent of the localized HeaderText.
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sorting lets the user reorder the log rows by clicking the header.
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)

    End Sub
    ''' <summary>
    ''' Appends one log row: it adds an empty row, then fills its first cell with a colour and icon
    ''' chosen by message type, plus the text.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoMessaggioLog, ByVal StringaMessaggio As String)

        'aggiunge una riga uso come template
        Dim idx As Integer = GrigliaDatiVB.Rows.Add()

        'carica le cell originali della riga
        Dim rowPerControlloBugDotNet = GrigliaDatiVB.Rows(idx)
        ' The cast holds because column 0 is the DataGridViewImageAndTextColumn added by
        ' AggiungiTestataTabellaMessaggi, so that method must have run first.
        Dim cell0 As DataGridViewImageAndTextCell = CType(GrigliaDatiVB.Item(0, idx), DataGridViewImageAndTextCell)

        ' Only INFO and ERROR are produced by this form. A type outside the three cases leaves the
        ' cell with its default colour and no image, but it still gets its text.
        Select Case TipoMessaggio
            Case TipoMessaggioLog.TIPO_INFO
                cell0.Style.ForeColor = Color.Black
                ' The icon is looked up in the shared Icone image list by the key constant for
                ' each message type.
                cell0.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoMessaggioLog.TIPO_WARNING
                cell0.Style.ForeColor = Color.Black
                cell0.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoMessaggioLog.TIPO_ERROR
                ' Error rows are drawn in red, while info and warning rows stay black.
                cell0.Style.ForeColor = Color.Red
                cell0.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select
        cell0.Testo = StringaMessaggio

        ' The column's font is shared by every row, so no Font is made per row.
        cell0.Style.Font = ColonnaDescrizioneOperazione.DefaultCellStyle.Font

        ' Columns are auto-resized only while the new row sits within the visible block. For
        ' example, if the first displayed row is 0 and 10 rows are displayed, rows 0 to 10 trigger
        ' a resize and row 11 does not. This keeps long runs from resizing on every added row.
        If idx <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Closing the form ends the modal ShowDialog in ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        'chiude la finestra
        Me.Close()

    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub FormCreaHardwareMultiploLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the grid's height 20 pixels short of the close button's top whenever the form is
        ' resized.
        GrigliaDatiVB.Height = ButtonChiudi.Top - 20
    End Sub

End Class
