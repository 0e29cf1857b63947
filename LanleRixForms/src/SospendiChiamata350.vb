' Shows one ticket's suspension details and lets the user choose a suspension type and suspend the
' ticket. CaricaDati is the entry point: it sets up connection settings once, shows the
' organization, ticket number and status, then reads the ticket's problem types and current
' suspension, and only if that read succeeds fills the combo of allowed suspension types. The
' fields filled there are shared by the later calls: SIDSospensione reads the combo selection, and
' SPChiamataSospendi gathers a workinfo text through a dialog and runs the suspend procedure on
' the stored ticket key. ValoriModificati is raised on combo selection changes and ValoriSalvati
' after a successful suspension.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Public Class SospendiChiamata350
    Inherits Windows.Forms.UserControl

#Region "Dichiarazione Variabili"
    '=== Variabili di lavoro
    Private SwControlloInizializzato_internal As Boolean = False
    Private FormatoDataOraLunga_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private SIDOrganizzazione_internal As System.Guid
    Private SIDTipoChiamata_internal As System.Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    Private CodiceTipoChiamata_internal As String
    Private SIDTipoProblema1_internal As System.Guid
    Private SIDTipoProblema2_internal As System.Guid
    Private SIDTipoProblema3_internal As System.Guid
    Private LoginOperatoreSospensione_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY is the marker for "no suspension date": CaricaDatiChiamata compares against it to
    ''' decide whether the ticket counts as suspended and whether the date and operator labels are
    ''' filled.
    ''' </summary>
    Private DataSospensione_internal As DateTime = DATA_DUMMY
    ''' <summary>
    ''' Suspension type currently stored on the ticket; CaricaComboBoxTipiSospensione uses it to
    ''' preselect the matching combo item, and it is also the text shown when the type list cannot
    ''' be read.
    ''' </summary>
    Private SIDSospensioneSelezionato_internal As System.Guid = GUID_NULLO
    ''' <summary>
    ''' Set only by CaricaDatiChiamata, from whether a real suspension date was read, and exposed
    ''' through SwChiamataSospesa.
    ''' </summary>
    Private SwChiamataSospesa_internal As Boolean = False
    ''' <summary>
    ''' Only ever reset to False after a successful suspension in the code shown.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private LogiXSP_internal As SP
    Private Icone_internal As IconeHardware.Icone
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Filled by CaricaStatoChiamata and used there only to build the status label text.
    ''' </summary>
    Private StatusChiamata_internal As StatusChiamata = Nothing

#End Region

#Region "Dichiarazione eventi"
    ''' <summary>
    ''' Raised from the suspension type combo each time its selected index changes.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised only after the suspend procedure reports no error, before the success message box is
    ''' shown.
    ''' </summary>
    Public Event ValoriSalvati()
#End Region

#Region "Load del Control"
    ''' <summary>
    ''' Runs when the control loads, independently of CaricaDati, so labels and tab order are set
    ''' even before any data is loaded.
    ''' </summary>
    Private Sub SospendiChiamata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '=== Inserisce la globalizzazione dei valori della Label dei controlli
        GlobalizzaControlli()
        '=== Porta le Label al colore di background corretto
        LabelDescrizioneDescrizioneOrganizzazione.BackColor = Color.Transparent
        LabelDescrizioneNumeroChiamata.BackColor = Color.Transparent
        LabelDescrizioneStatoChiamata.BackColor = Color.Transparent
        LabelDescrizioneTipiSospensione.BackColor = Color.Transparent
        LabelDescrizioneDataSospensione.BackColor = Color.Transparent
        LabelDescrizioneLoginOperatoreSospensione.BackColor = Color.Transparent
        '=== Inserisce il giusto tabindex nelle combobox in modo
        '    che lo pulisca dal valore in Design
        Dim TabIndex_Private As Integer = 0
        ' Forces the combo's tab index to 0 at run time, overriding whatever value the designer
        ' assigned.
        ImageComboTipiSospensione.TabIndex = TabIndex_Private
    End Sub
#End Region

#Region "Gestione della Globalizzazione"
    ''' <summary>
    ''' Fills each descriptive label from the resource strings, so the captions follow the current
    ''' UI culture of the resources.
    ''' </summary>
    Sub GlobalizzaControlli()
        LabelDescrizioneDescrizioneOrganizzazione.Text = My.Resources.Resources.Organizzazione
        LabelDescrizioneNumeroChiamata.Text = My.Resources.Resources.Numero_ticket
        LabelDescrizioneStatoChiamata.Text = My.Resources.Resources.Stato_del_ticket
        LabelDescrizioneTipiSospensione.Text = My.Resources.Resources.Tipo_sospensione
        LabelDescrizioneDataSospensione.Text = My.Resources.Resources.Data_sospensione
        LabelDescrizioneLoginOperatoreSospensione.Text = My.Resources.Resources.Operatore_sospensione
    End Sub
#End Region

#Region "Inizializzazione del Control"
    '======================================================================================================================
    '==                                    Inizializza il control richiamando tutte le
    '==                                    impostazioni iniziali
    '======================================================================================================================
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        ' The guard means only the first call stores server, database and timeout; later
        ' CaricaDati calls with other values keep the original fields and helper objects.
        If SwControlloInizializzato_internal Then Return
        SwControlloInizializzato_internal = True

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' The SP helper receives only the timeout; each query later asks it for a connection
        ' string built from the stored server and database.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        Icone_internal = New IconeHardware.Icone()
        ChiaviRegistro_internal = New Registry.ChiaviRegistro()

        '=== Inizializza i moduli che gestiscono gli aspetti commmuni
        '    del codice
        ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
    End Sub

#End Region

#Region "Caricamento Dati"
    '======================================================================================================================
    '==                            Effettua tutte le impostazioni iniziali
    '======================================================================================================================
    Public Function CaricaDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short,
                               SIDOrganizzazione As System.Guid, SIDTipoChiamata As System.Guid,
                               AnnoRiferimento As Short, NumeroChiamata As Integer) As Boolean
        ' Despite its name this variable ends up holding success: both loader functions return
        ' True when they worked.
        Dim Errore_Private As Boolean = False

        ' === Inizializza il control
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The long date-time format is read from the registry helper on every load and used to
        ' format the suspension date label.
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.FormatoDataOraLunga
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        ' These two lookups use the method's own server and database parameters, not the fields
        ' stored by InizializzaControllo.
        CodiceTipoChiamata_internal = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata)
        LabelDescrizioneOrganizzazione.Text = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
        ' Builds the visible ticket number as code-year-number; for example code "HD", year 24 and
        ' number 157 give "HD-24-157".
        LabelNumeroChiamata.Text = CodiceTipoChiamata_internal & "-" & AnnoRiferimento_internal & "-" & NumeroChiamata_internal
        ' Status is loaded before the ticket data, so the status label is set even if the later
        ' reads fail.
        CaricaStatoChiamata()

        '=== Carica i dati della chiamata
        Errore_Private = CaricaDatiChiamata()
        ' The combo is filled only when the ticket data was read, because the allowed types depend
        ' on the problem types and selected suspension read there.
        If Errore_Private Then
            '=== Carica la lista dei tipi di intervento autorizzati
            '    per il TipoProblem corrente e per tipo sospensione
            Errore_Private = CaricaComboBoxTipiSospensione()
        End If

        Return Errore_Private
    End Function

    ''' <summary>
    ''' Public so a host can refresh just the status label; it relies on the server, database and
    ''' ticket key fields already set by CaricaDati.
    ''' </summary>
    Public Sub CaricaStatoChiamata()
        '=== Lo status deve essere SEMPRE quello della chiamata intera
        StatusChiamata_internal =
            ModuliComuni_internal.StatusChiamata350(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal,
            SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
        ' The status object is turned into text with " - " as separator; the meaning of the True
        ' flag is defined by ModuliComuni.
        LabelStatoChiamata.Text = ModuliComuni_internal.StatusChiamataDescrizione350(StatusChiamata_internal, " - ", True)
    End Sub

    ''' <summary>
    ''' Reads problem types, suspension type, date and operator for the stored ticket into the
    ''' fields, updates the date and operator labels, and returns True on success. On any failure it
    ''' shows the error and resets every field to its null or dummy value.
    ''' </summary>
    Private Function CaricaDatiChiamata() As Boolean
        Dim SqlCnn_Private As SqlConnection
        Dim SqlCmd_Private As SqlCommand
        Dim SrcReader_Private As SqlDataReader
        Dim Errore_Private As Boolean = False
        Dim TestoErrore_Private As String = ""
        Dim sql_Private As String
        Dim sqlStoricoChiamate_Private As String
        Dim sqlTicketPresent_Private As String = ""
        Dim sqlTicketAssigned_Private As String = ""
        Dim Indice_Private As Integer

        '=== Crea la stringa SQL
        SqlCnn_Private = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ' A failed open is not raised: the message is kept and shown in the final else branch,
            ' which also resets the fields.
            SqlCnn_Private.Open()
        Catch ex As Exception
            Errore_Private = True
            TestoErrore_Private = ex.Message
        End Try

        If Not Errore_Private Then
            '=== Crea gli SQL nei due casi, poichè la situazione deve necessariamente
            '    essere prevista ed intercettata
            '=== Messaggio non elegantissimo, ma efficace!
            sqlStoricoChiamate_Private =
                "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3," &
                "   SIDSospensione, DataSospensione, suser_sname(SIDOperatoreSospensione)" &
                " from StoricoChiamate" &
                " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'" &
                "   and SIDTipoChiamata = '" & SIDTipoChiamata_internal.ToString & "'" &
                "   and AnnoRiferimento = " & AnnoRiferimento_internal.ToString &
                "   and NumeroChiamata = " & NumeroChiamata_internal

            sqlTicketPresent_Private = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            sqlTicketPresent_Private &=
                "   SIDSospensione, DataSospensione, suser_sname(SIDOperatoreSospensione)"
            sqlTicketPresent_Private &=
                " from VWListOfTicketsAssignedToMyGroups"
            sqlTicketPresent_Private &=
                " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            sqlTicketPresent_Private &=
                "   and SIDTipoChiamata = '" & SIDTipoChiamata_internal.ToString & "'"
            sqlTicketPresent_Private &=
                "   and AnnoRiferimento = " & AnnoRiferimento_internal.ToString
            sqlTicketPresent_Private &=
                "   and NumeroChiamata = " & NumeroChiamata_internal

            sqlTicketAssigned_Private = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            sqlTicketAssigned_Private &=
                "   SIDSospensione, DataSospensione, suser_sname(SIDOperatoreSospensione)"
            sqlTicketAssigned_Private &=
                " from VWListOfTicketsAssignedToMe"
            sqlTicketAssigned_Private &=
                " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            sqlTicketAssigned_Private &=
                "   and SIDTipoChiamata = '" & SIDTipoChiamata_internal.ToString & "'"
            sqlTicketAssigned_Private &=
                "   and AnnoRiferimento = " & AnnoRiferimento_internal.ToString
            sqlTicketAssigned_Private &=
                "   and NumeroChiamata = " & NumeroChiamata_internal

            ' The history query is tried first; only an exception moves on to the next source,
            ' while an empty result is accepted as is.
            SqlCmd_Private = New SqlCommand(sqlStoricoChiamate_Private, SqlCnn_Private)

            Try
                SrcReader_Private = SqlCmd_Private.ExecuteReader()
            Catch ex As Exception
                Errore_Private = True
                TestoErrore_Private = ex.Message
            End Try
            If Errore_Private Then
                ' The error flag is cleared before each retry, so only the last failed attempt
                ' decides the outcome and its message is the one shown.
                Errore_Private = False
                SqlCmd_Private = New SqlCommand(sqlTicketPresent_Private, SqlCnn_Private)
                Try
                    SrcReader_Private = SqlCmd_Private.ExecuteReader()
                Catch ex As Exception
                    Errore_Private = True
                    TestoErrore_Private = ex.Message
                End Try
                If Errore_Private Then
                    Errore_Private = False
                    SqlCmd_Private = New SqlCommand(sqlTicketAssigned_Private, SqlCnn_Private)
                    Try
                        SrcReader_Private = SqlCmd_Private.ExecuteReader()
                    Catch ex As Exception
                        Errore_Private = True
                        TestoErrore_Private = ex.Message
                    End Try
                End If
            End If

            If Not Errore_Private Then
                With SrcReader_Private
                    ' If several rows come back, each one overwrites the fields, so the values of
                    ' the last row read are the ones kept.
                    If .HasRows Then
                        While (.Read())
                            Indice_Private = 0
                            SIDTipoProblema1_internal = .GetGuid(Indice_Private)
                            Indice_Private += 1
                            SIDTipoProblema2_internal = .GetGuid(Indice_Private)
                            Indice_Private += 1
                            SIDTipoProblema3_internal = .GetGuid(Indice_Private)
                            Indice_Private += 1
                            ' Suspension type, date and operator may be missing for a ticket that
                            ' was never suspended; each read falls back to its null value instead
                            ' of failing the whole load.
                            Try
                                SIDSospensioneSelezionato_internal = .GetGuid(Indice_Private)
                            Catch ex As Exception
                                SIDSospensioneSelezionato_internal = GUID_NULLO
                            End Try
                            Indice_Private += 1
                            Try
                                DataSospensione_internal = .GetDateTime(Indice_Private)
                            Catch ex As Exception
                                DataSospensione_internal = DATA_DUMMY
                            End Try
                            Indice_Private += 1
                            Try
                                ' The sixth column is the login name returned by suser_sname for
                                ' the suspending operator's SID, trimmed of padding.
                                LoginOperatoreSospensione_internal = .GetString(Indice_Private).Trim()
                            Catch ex As Exception
                                LoginOperatoreSospensione_internal = ""
                            End Try
                        End While
                    Else
                        ' No row found is not an error: the fields get their empty values and the
                        ' function still returns True.
                        SIDTipoProblema1_internal = GUID_NULLO
                        SIDTipoProblema2_internal = GUID_NULLO
                        SIDTipoProblema3_internal = GUID_NULLO
                        SIDSospensioneSelezionato_internal = GUID_NULLO
                        DataSospensione_internal = DATA_DUMMY
                        LoginOperatoreSospensione_internal = ""
                    End If
                    .Close()
                End With
            Else
                '=== Se siamo arrivati sin qui e' perchè si verificato
                '    un errore nell'esecuzione della SQL
                MsgBox(TestoErrore_Private, MsgBoxStyle.Critical, My.Resources.Attenzione)
                SIDTipoProblema1_internal = GUID_NULLO
                SIDTipoProblema2_internal = GUID_NULLO
                SIDTipoProblema3_internal = GUID_NULLO
                SIDSospensioneSelezionato_internal = GUID_NULLO
                DataSospensione_internal = DATA_DUMMY
                LoginOperatoreSospensione_internal = ""
            End If
            '=== Chiude la connessione
            SqlCnn_Private.Close()
        Else
            MsgBox(TestoErrore_Private, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SIDTipoProblema1_internal = GUID_NULLO
            SIDTipoProblema2_internal = GUID_NULLO
            SIDTipoProblema3_internal = GUID_NULLO
            SIDSospensioneSelezionato_internal = GUID_NULLO
            DataSospensione_internal = DATA_DUMMY
            LoginOperatoreSospensione_internal = ""
        End If

        ' Suspended status is derived only from the date: with DATA_DUMMY both labels are cleared,
        ' otherwise the date is formatted with the registry format.
        If DataSospensione_internal = DATA_DUMMY Then
            SwChiamataSospesa_internal = False
            LabelDataSospensione.Text = ""
            LabelLoginOperatoreSospensione.Text = ""
        Else
            SwChiamataSospesa_internal = True
            LabelDataSospensione.Text = Format(DataSospensione_internal, FormatoDataOraLunga_internal)
            If LoginOperatoreSospensione_internal.Trim() = "" Then
                ' Placeholder shown when a suspension date exists but no operator login could be
                ' read.
                LabelLoginOperatoreSospensione.Text = "---\---"
            Else
                LabelLoginOperatoreSospensione.Text = LoginOperatoreSospensione_internal
            End If
        End If

        ' Inverted so that True means the ticket data was read.
        Return Not Errore_Private
    End Function

    ''' <summary>
    ''' Rebuilds the suspension type combo from TipiSospensione for the current organization,
    ''' keeping only types allowed for the ticket, and selects the ticket's current type. Returns
    ''' True on success; False if the connection or query fails or no allowed type remains.
    ''' </summary>
    Private Function CaricaComboBoxTipiSospensione() As Boolean
        Dim SqlCnn_Private As SqlConnection
        Dim SqlCmd_Private As SqlCommand
        Dim SrcReader_Private As SqlDataReader
        Dim Errore_Private As Boolean = False
        Dim TestoErrore_Private As String = ""
        Dim sql_Private As String
        Dim SIDSospensione_Private As System.Guid = GUID_NULLO
        Dim DescrizioneSospensione_Private As String = ""
        Dim ItemCorrente_Private As ImageControlItem
        Dim Indice_Private As Integer
        Dim IndiceComboCorrente_Private As Integer = -1

        ' Counts only the items actually added to the combo, so it matches combo positions even
        ' when rows are skipped.
        Dim IndiceSelezionato_Private As Integer = 0
        ' Cleared first so repeated loads do not pile up items, including on the error paths.
        ImageComboTipiSospensione.Items.Clear()
        '=== Crea la stringa SQL
        SqlCnn_Private = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            SqlCnn_Private.Open()
        Catch ex As Exception
            Errore_Private = True
            TestoErrore_Private = ex.Message
        End Try

        If Not Errore_Private Then
            sql_Private = "Select SIDSospensione, DescrizioneSospensione,"
            ' With a first problem type the third column comes from the database function,
            ' evaluated per row with all three problem types; without one it is a constant true,
            ' so every type is offered.
            If SIDTipoProblema1_internal <> GUID_NULLO Then
                sql_Private &= "   dbo.FNTipoProblemaTipoSospensioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                sql_Private &= "         '" & SIDTipoProblema1_internal.ToString & "',"
                sql_Private &= "         '" & SIDTipoProblema2_internal.ToString & "',"
                sql_Private &= "         '" & SIDTipoProblema3_internal.ToString & "',"
                sql_Private &= "         SIDSospensione)"
            Else
                sql_Private &= "   cast(1 as bit)"
            End If
            sql_Private &= " from TipiSospensione"
            sql_Private &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' The administrative suspension and the suspension used for ticket reopening are never
            ' offered for manual selection.
            sql_Private &= "   and SIDSospensione <> '" & GUID_SOSPENSIONE_AMMINISTRATIVA.ToString & "'"
            sql_Private &= "   and SIDSospensione <> '" & GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET.ToString & "'"
            sql_Private &= " order by DescrizioneSospensione"

            SqlCmd_Private = New SqlCommand(sql_Private, SqlCnn_Private)
            Try
                SrcReader_Private = SqlCmd_Private.ExecuteReader()
            Catch ex As Exception
                Errore_Private = True
                TestoErrore_Private = ex.Message
            End Try

            If Errore_Private = False Then
                With SrcReader_Private
                    If .HasRows Then
                        While (.Read())
                            Indice_Private = 0
                            SIDSospensione_Private = .GetGuid(Indice_Private)
                            Indice_Private += 1
                            DescrizioneSospensione_Private = .GetString(Indice_Private).Trim()
                            Indice_Private += 1
                            '=== Carica l'item caratteristico in caso di TRUE nel 3' valore
                            If .GetBoolean(Indice_Private) Then
                                ItemCorrente_Private = New ImageControlItem()
                                ItemCorrente_Private.Image = Icone_internal.ImageListDinamica.Images.Item(
                                    Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                )
                                ItemCorrente_Private.Text = DescrizioneSospensione_Private
                                ItemCorrente_Private.Tag = SIDSospensione_Private
                                ImageComboTipiSospensione.AddItem(ItemCorrente_Private)
                                If SIDSospensione_Private = SIDSospensioneSelezionato_internal Then
                                    IndiceComboCorrente_Private = IndiceSelezionato_Private
                                End If
                                IndiceSelezionato_Private += 1
                            End If

                        End While
                    End If
                    .Close()
                End With
            Else
                '=== Se siamo arrivati sin qui e' perchè si verificato
                '    un errore nell'esecuzione della SQL
                ItemCorrente_Private = New ImageControlItem()
                ItemCorrente_Private.Image = Icone_internal.ImageListDinamica.Images.Item(
                    Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA
                )
                ItemCorrente_Private.Text = SIDSospensioneSelezionato_internal.ToString
                ImageComboTipiSospensione.AddItem(ItemCorrente_Private)
                ImageComboTipiSospensione.Enabled = False
            End If
            '=== Chiude la connessione
            SqlCnn_Private.Close()
        End If

        ' On connection failure nothing is added to the combo and only the error message is shown.
        If Not Errore_Private Then
            '=== In questo caso (può accadere se in creazione non l'utente doveva
            '    assolutamente scegliere un tipo di intervento) è necessario
            '    disattivare la combobox
            If ImageComboTipiSospensione.Items.Count = 0 Then
                ' An empty list counts as failure: the combo is disabled, so SIDSospensione will
                ' return Guid.Empty.
                Errore_Private = True
                ImageComboTipiSospensione.Enabled = False
                MsgBox(My.Resources.Non_esistono_tipi_di_sospensione_autorizzati_per_il_tipo_di_problema_corrente,
                       MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                '=== Seleziona il tipo di intervento letto dalla posizione del
                '    tipo di intervento è disabilitata
                If IndiceComboCorrente_Private = -1 Then
                    ' If the stored type is not among the allowed items, the first item is
                    ' selected instead.
                    IndiceComboCorrente_Private = 0
                End If
                ImageComboTipiSospensione.SelectedIndex = IndiceComboCorrente_Private
            End If
        Else
            MsgBox(TestoErrore_Private, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not Errore_Private
    End Function
#End Region

#Region "Gestione Eventi ComboBox"
    Private Sub ImageComboTipiSospensione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiSospensione.SelectedIndexChanged
        ' Only forwards the change; the host decides what a modification means.
        RaiseEvent ValoriModificati()
    End Sub
#End Region

#Region "Gestione Proprietà pubbliche"
    ''' <summary>
    ''' A disabled combo yields Guid.Empty; an enabled combo whose selection or tag cannot be read
    ''' as a Guid yields GUID_NULLO. This value is what SPChiamataSospendi passes to the suspend
    ''' procedure.
    ''' </summary>
    Public ReadOnly Property SIDSospensione As Guid
        Get
            If ImageComboTipiSospensione.Enabled Then
                Try
                    Return CType(ImageComboTipiSospensione.SelectedItem.Tag, System.Guid)
                Catch ex As Exception
                    Return GUID_NULLO
                End Try
            Else
                Return Guid.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reflects the state read by the last CaricaDatiChiamata; it is not refreshed after
    ''' SPChiamataSospendi succeeds.
    ''' </summary>
    Public ReadOnly Property SwChiamataSospesa As Boolean
        Get
            Return SwChiamataSospesa_internal
        End Get
    End Property
#End Region

#Region "Gestione della sospensione della chiamata"
    ''' <summary>
    ''' Asks for the workinfo text and flag through a dialog, then runs the suspend procedure with
    ''' the stored ticket key and the selected suspension type. Returns True only if the dialog was
    ''' confirmed and the procedure reported no error.
    ''' </summary>
    Public Function SPChiamataSospendi() As Boolean
        Dim Descrizione_Private As String = ""
        Dim FlRalbeto_Private As Boolean = False
        Dim Errore_Private As Boolean = False

        '=== Lancia la Form degli inserimenti workinfo che gestisce anche il caso di no workinfo
        Dim f = New FormInserimentoWorkinfo350
        ' The dialog result is treated as confirmation: when it returns False nothing is executed
        ' and the function returns False.
        Errore_Private = f.ShowDialogConDati(Descrizione_Private, FlRalbeto_Private, False)

        If Errore_Private Then
            ' The wait cursor is set on the parent, so the control must already be placed in a
            ' container when this is called.
            Me.Parent.Cursor = Cursors.WaitCursor
            ' Lets the UI process pending messages so the wait cursor is shown before the
            ' procedure call.
            Application.DoEvents()
            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataSospendi_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal,
                SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, SIDSospensione, Descrizione_Private, FlRalbeto_Private)
            Me.Parent.Cursor = Cursors.Default
            ' Success is judged from the SP helper's error flag after the call, not from any
            ' return value of the call itself.
            Errore_Private = LogiXSP_internal.ErroreProcedura
            If Not Errore_Private Then
                RaiseEvent ValoriSalvati()
                SwValoriModificati_internal = False
                MsgBox(My.Resources.Il_ticket_è_stato_sospeso_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Turns the procedure's error flag into the success value returned to the caller.
            Errore_Private = Not LogiXSP_internal.ErroreProcedura
        End If

        Return Errore_Private
    End Function
#End Region

End Class
