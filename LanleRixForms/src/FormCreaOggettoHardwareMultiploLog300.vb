' Shows a modal log window that creates several hardware records from one set of shared values and
' reports each outcome. The caller passes every value to ShowDialogConDati, which copies them into
' private fields before opening the dialog. The Load handler reads those fields, runs the
' stored-procedure call once per requested object and adds one grid row per result. The row helper
' depends on the single column that the header helper builds. A progress bar owned by the caller
' shows how far the loop has got.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class FormCreaOggettoHardwareMultiploLog300

    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As Version

    Private SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione As Guid
    Private SIDHardware As Guid
    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private DataUltimoAggiornamentoAutomatico As DateTime

    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String

    Private VersioneBIOS As String
    Private DataBIOS As DateTime
    Private PasswordBIOS As String

    Private IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6 As String
    Private RAM As Int64
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Int32
    Private DataUltimaLogin As DateTime
    Private LoginUtente As String
    Private NomeUtente As String

    Private NumeroBolla, DataBolla, Matricola, SerialNumber As String
    Private UUID As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    Private AttivaAssistenzaHardware As Boolean = True
    Private DataModifica As DateTime
    Private SIDContratto, SIDPriorità, SIDCopertura As Guid
    Private DescrizioneOperatoreModifica As String
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String
    Private Note As String

    ''' <summary>
    ''' The number of stored-procedure calls the Load loop makes. It also sets the progress bar's
    ''' range.
    ''' </summary>
    Private NumeroOggettiDaCreare As Int16

    ''' <summary>
    ''' The only grid column, built by AggiungiTestataTabellaMessaggi. AggiungiRigaTabellaMessaggi
    ''' reads its default font for every new cell, so the header helper must run first.
    ''' </summary>
    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn

    ''' <summary>
    ''' A control owned by the caller and updated by this form. Copying the argument into this field
    ''' keeps the same object.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar


    Friend Overloads Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16,
                                            ByVal VersioneDB As Version, ByVal NumeroOggetti As Int16,
                                            ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid,
                                            ByVal Room As Guid, ByVal Postazione As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid,
                                            ByVal ModelloHardware As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid,
                                            ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, ByVal GruppoSupporto As Guid,
                                            ByVal Fornitore As Guid, ByVal NumeroDocumento As String, ByVal DataDocumento As Date,
                                            ByVal DecorrenzaGaranzia As Date, ByVal DurataGaranzia As Byte,
                                            ByVal DescrizioneHw As String, ByVal SwAssistenzaHardware As Boolean,
                                            ByVal SwAggiornamentoAutomatico As Boolean, ByVal NetBIOS As String, ByVal LoginUser As String, ByVal NomeUser As String,
                                            ByVal Dominio As String, ByVal NomeSO As String, ByVal VersioneSO As String, ByVal ServicePackSO As String, ByVal LinguaSO As String,
                                            ByVal MemoriaRAM As Int64, ByVal CPUType As String, ByVal CPUNumber As Byte, ByVal CPUSpeed As Int16, ByVal MACAddress As String,
                                            ByVal IPAddressV4 As String, ByVal IPAddressV6 As String, ByVal SN As String, ByVal ValoreUUID As Guid, ByVal BIOSVersion As String, ByVal BIOSdate As DateTime,
                                            ByVal BIOSPassword As String, ByVal AssetTag As String, ByVal NoteOggetto As String, ByRef ProgressBarCaricamento As ProgressBar)

        ' Nothing in the loop changes this value, so every call in Load gets the null identifier
        ' here. The arguments are the same on every iteration.
        SIDHardware = ModuloFunzioni.GUID_NULLO
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB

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
        TipoCPU = CPUType
        VelocitàCPU = CPUSpeed

        NumeroBolla = NumeroDocumento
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

        ' Every field must be set before ShowDialog, because Load runs inside ShowDialog and reads
        ' these fields.
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Blocks until the user closes the window. All creation work and logging happen inside
        ' this call, during Load.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs the whole creation loop before the form first appears. The log grid is already complete
    ''' when the window becomes visible.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' One empty CustomValues element is built once and passed to every call in the loop.
        Dim xmlcustomElement As New XElement("CustomValues")

        ' A single SP instance serves all iterations. Its error state is read right after each
        ' call to decide that call's log row.
        Dim SP As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        Dim i As Integer
        Dim StringaMessaggio As String = ""

        GlobalizzaControlli()

        ' Putting the close button first in the tab order uses i. The loop then reuses i as its
        ' counter.
        i = 0
        Me.ButtonChiudi.TabIndex = i


        'Aggiunta testata tabella messaggi
        AggiungiTestataTabellaMessaggi()

        ' The range runs from 0 to N-1 and Value is set to i after each call, so the bar is full
        ' on the last iteration. For example, N=5 gives Maximum 4 and values 0 through 4.
        Me.ProgressBarCaricamentoDati.Maximum = NumeroOggettiDaCreare - 1
        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = True

        For i = 0 To NumeroOggettiDaCreare - 1

            SP.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,
                                             SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, False, False, ModuloFunzioni.GUID_NULLO, SIDCentroCosto, SIDCentroSubCosto,
                                             SIDCentroSubSubCosto, ModuloFunzioni.GUID_NULLO, SIDContratto, SIDPriorità, SIDCopertura, ModuloFunzioni.GUID_NULLO, ModuloFunzioni.GUID_NULLO,
                                             SIDGruppoSupporto, SIDFornitore, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenzaHardware,
                                             AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                             RAM, TipoCPU, NumeroCPU, 0, 0, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, SerialNumber, "", VersioneBIOS,
                                             DataBIOS, PasswordBIOS, Matricola, Note, UUID, ModuloFunzioni.GUID_NULLO, "", ModuloFunzioni.GUID_NULLO, "", ModuloFunzioni.GUID_NULLO, "",
                                             "", "", "", "", "", ModuloFunzioni.DATA_DUMMY, xmlcustomElement)

            ' Updated after the call, so the bar moves once per finished creation attempt.
            ProgressBarCaricamentoDati.Value = i

            ' Each iteration adds exactly one row. It is an info row with the resource success
            ' text, or a red error row with the procedure's own description. Both end with a
            ' period.
            If Not SP.ErroreProcedura Then
                StringaMessaggio = My.Resources.Oggetto_creato_correttamente & "."
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_INFO, StringaMessaggio)
            Else
                StringaMessaggio = SP.DescrizioneErrore & "."
                AggiungiRigaTabellaMessaggi(TipoMessaggioLog.TIPO_ERROR, StringaMessaggio)
            End If

        Next

        ' Gives the close button focus once all rows are logged.
        Me.ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Sets the window title and button caption from resources instead of the designer's text.
    ''' </summary>
    Sub GlobalizzaControlli()

        ' Form
        Me.Text = My.Resources.Log_creazione_oggetti

        ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub

    ''' <summary>
    ''' Clears any existing columns, then adds one message column. Index 0 therefore always refers
    ''' to this column.
    ''' </summary>
    Sub AggiungiTestataTabellaMessaggi()

        ColonnaDescrizioneOperazione = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ' colonna Messaggio
        ColonnaDescrizioneOperazione.ValueType = GetType(String)
        ' FontStyle.Regular is zero, so the OR keeps the grid font's own style. The effect is a
        ' new Font copied from the grid font.
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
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
    ''' Adds a row and then styles its only cell. The icon and text colour depend on the message
    ''' type, and the text comes from the caller.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoMessaggioLog, ByVal StringaMessaggio As String)

        ' A new Icone instance is created for every row and supplies the image list the log icons
        ' come from.
        Dim IconeHardware As New Icone

        'Aggiunta riga alla tabella messaggi
        Dim i As Integer = GrigliaDatiVB.Rows.Add
        ' Rows.Add returns the new row's index, which addresses that row's cell at column 0 below.
        Dim riga = GrigliaDatiVB.Rows(i)

        ' The cast works because column 0 is the DataGridViewImageAndTextColumn added by
        ' AggiungiTestataTabellaMessaggi.
        Dim CellaDescrizioneOperazione As DataGridViewImageAndTextCell = GrigliaDatiVB(0, i)

        ' Info and warning rows keep black text. Error rows use red text. Each type takes its own
        ' image from the icon list.
        Select Case TipoMessaggio

            Case TipoMessaggioLog.TIPO_INFO
                CellaDescrizioneOperazione.Style.ForeColor = Color.Black
                CellaDescrizioneOperazione.Immagine = IconeHardware.ImageListDinamica.Images.Item(IconeHardware.IMMAGINE_LOG_INFO)

            Case TipoMessaggioLog.TIPO_WARNING

                CellaDescrizioneOperazione.Style.ForeColor = Color.Black
                CellaDescrizioneOperazione.Immagine = IconeHardware.ImageListDinamica.Images.Item(IconeHardware.IMMAGINE_LOG_WARNING)

            Case TipoMessaggioLog.TIPO_ERROR

                CellaDescrizioneOperazione.Style.ForeColor = Color.Red
                CellaDescrizioneOperazione.Immagine = IconeHardware.ImageListDinamica.Images.Item(IconeHardware.IMMAGINE_LOG_ERRORE)

        End Select

        CellaDescrizioneOperazione.Testo = StringaMessaggio
        ' Sets the cell font to the column's default font directly, so the cell's own style does
        ' not replace it.
        CellaDescrizioneOperazione.Style.Font = ColonnaDescrizioneOperazione.DefaultCellStyle.Font

        ' Column widths are recalculated only while the new row is at most one past the fully
        ' visible rows. If rows 0-9 are fully shown, rows 0 through 10 trigger a resize. Later
        ' rows skip it, so a long log is not re-measured on every add.
        If i <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Closing ends ShowDialog and returns control to the caller of ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    Private Sub TextBoxLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Keeps the grid's height equal to the right-hand panel's Top. When a resize moves the panel,
    ''' the grid's height follows it.
    ''' </summary>
    Private Sub FormCreaHardwareMultiploLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

End Class
