' Shows a ticket-suspension panel built on _ControlloChiamataGenerico: whether the ticket is
' suspended, when and by which login, a combo of suspension types marked allowed or forbidden for
' the ticket's problem types, and Suspend and Reactivate buttons. CaricaDati stores the ticket
' keys, marks the control for reload and calls RenderizzaControllo. That method reads the
' suspension state, fills the combo with the stored type preselected, then sets the buttons from
' the ticket status. SIDSospensioneSelezionato_internal carries the stored type from the state
' read into the combo load. After a successful change, each button handler sets the reload flag
' and renders again, so the panel rereads the database.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports LanleRix.ImageControls
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' The ticket keys, connection data, icons, status and control flags it uses are held in the
''' inherited *_inherited members, and the rendering cycle starts from the base class's
''' RenderizzaControllo.
''' </summary>
Public Class ControlloChiamataEreditatoTipoSospensione350
    Inherits _ControlloChiamataGenerico

    ''' <summary>
    ''' Set by CaricaStatoSospensioneChiamataDaDatabase: True when the ticket's record carries a
    ''' suspension date, False when it has none, when no row is found or when the query fails.
    ''' </summary>
    Private SwChiamataSospesa_internal As Boolean = False
    ''' <summary>
    ''' Gates ButtonSospendiChiamata_Click: only when the last combo load found at least one
    ''' non-system suspension type authorized for the current problem types is the suspension dialog
    ''' opened.
    ''' </summary>
    Private SwAlmenoUnTipoSospensioneAutorizzato_internal As Boolean = False

    ''' <summary>
    ''' The three problem types are passed to the SQL function that decides whether each suspension
    ''' type is authorized; when the first is GUID_NULLO the function is skipped and every type
    ''' counts as authorized.
    ''' </summary>
    Private SIDTipoProblema1_internal As System.Guid
    Private SIDTipoProblema2_internal As System.Guid
    Private SIDTipoProblema3_internal As System.Guid

    ''' <summary>
    ''' Filled from the stored suspension type, then narrowed by CaricaComboBoxTipiSospensione to
    ''' the selected item's Tag, or GUID_NULLO when nothing matches or nothing is authorized.
    ''' </summary>
    Private SIDSospensioneSelezionato_internal As System.Guid
    ''' <summary>
    ''' DATA_DUMMY marks "not suspended": it is stored when the date column cannot be read (for
    ''' example NULL) or no row exists, and later checks compare against it.
    ''' </summary>
    Private DataSospensioneCorrente_internal As Date
    ''' <summary>
    ''' Empty when no suspension date exists, and "---\---" when the date exists but the login
    ''' column cannot be read.
    ''' </summary>
    Private LoginOperatoreSospensione_internal As String

    Public Sub CaricaDati(ByVal NomeServer As String, _
                                ByVal NomeDatabase As String, _
                                ByVal ConnectionTimeOut As Short, _
                                ByVal SIDOrganizzazione As System.Guid, _
                                ByVal SIDTipoChiamata As System.Guid, _
                                ByVal AnnoRiferimento As Short, _
                                ByVal NumeroChiamata As Integer, _
                                ByVal StatusChiamata As StatusChiamata, _
                                ByVal SIDTipoProblema1 As System.Guid, _
                                ByVal SIDTipoProblema2 As System.Guid, _
                                ByVal SIDTipoProblema3 As System.Guid)

        ' Initialization comes first so that the connection data is set before RenderizzaControllo
        ' queries the database below.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Without this flag RenderizzaControllo would return before reading the database, so a
        ' second CaricaDati for another ticket would keep showing the old data.
        SwControlloDaAggiornare_inherited = True

        ' The flag is reset here and again at the start of the combo load.
        SwAlmenoUnTipoSospensioneAutorizzato_internal = False

        ' These keys identify the ticket in both queries of
        ' CaricaStatoSospensioneChiamataDaDatabase and are passed on to the suspend dialog and the
        ' reactivate procedure.
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' Renders at once, which does nothing beyond the base call when the control is not
        ' visible.
        RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Stores the new problem types without setting the reload flag or rendering, so the combo's
    ''' allowed/forbidden icons and the authorization flag change only at the next render that
    ''' reloads data.
    ''' </summary>
    Public Overrides Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As System.Guid, _
                                                          ByVal SIDTipoProblema2 As System.Guid, _
                                                          ByVal SIDTipoProblema3 As System.Guid)

        MyBase.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        ' A control never initialized through CaricaDati keeps its old problem types and only
        ' shows the not-initialized label.
        If Not SwControlloInizializzato_inherited Then
            LabelControlloNonInizializzato.Visible = True
            Exit Sub
        End If

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

    End Sub

    Private Sub ControlloChiamataEreditatoTipoSospensione350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Texts are localized on load, before any render, so the labels and buttons show resource
        ' strings.
        GlobalizzaControlli()

        LabelDescrizioneTipoSospensione.BackColor = Color.Transparent
        LabelDescrizioneDataSospensione.BackColor = Color.Transparent

        ' Tab order is assigned in sequence: combo 0, Suspend 1, Reactivate 2.
        Dim OrdinePrecedenza As Integer = 0

        ImageComboTipiSospensione.TabIndex = OrdinePrecedenza
        OrdinePrecedenza = OrdinePrecedenza + 1
        ButtonSospendiChiamata.TabIndex = OrdinePrecedenza
        OrdinePrecedenza = OrdinePrecedenza + 1
        ButtonRiattivaChiamata.TabIndex = OrdinePrecedenza

    End Sub

    ''' <summary>
    ''' Takes every caption from the project resources; public, so it can be called again to refresh
    ''' the texts.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneTipoSospensione.Text = My.Resources.Tipo_sospensione
        LabelDescrizioneDataSospensione.Text = My.Resources.Data_sospensione
        ButtonSospendiChiamata.Text = My.Resources.Sospendi
        ButtonRiattivaChiamata.Text = My.Resources.Riattiva

    End Sub

    ''' <summary>
    ''' Renders only when the control is visible, initialized and flagged for update;
    ''' SwControlloInCaricamento_inherited is True for the duration and is set back to False on
    ''' every exit path.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        If Not SwControlloVisibile_inherited Then
            Exit Sub
        End If

        SwControlloInCaricamento_inherited = True

        If Not SwControlloInizializzato_inherited Then
            LabelControlloNonInizializzato.Visible = True
            SwControlloInCaricamento_inherited = False
            Exit Sub
        End If

        LabelControlloNonInizializzato.Visible = False

        If Not SwControlloDaAggiornare_inherited Then
            SwControlloInCaricamento_inherited = False
            Exit Sub
        End If

        If SwDebug_inherited Then
            MsgBox("Render! " & Me.Name)
        End If

        ' Order matters: the state read sets SIDSospensioneSelezionato_internal, which the combo
        ' load uses to preselect, and ConfiguraBottoniSospensione runs last, so its status-based
        ' Enabled values replace those set while reading the state.
        CaricaStatoSospensioneChiamataDaDatabase()

        CaricaComboBoxTipiSospensione(SIDSospensioneSelezionato_internal)

        ConfiguraBottoniSospensione()

        ' Cleared only after a full reload, so later renders skip the database until CaricaDati or
        ' a successful button action sets the flag again.
        SwControlloDaAggiornare_inherited = False

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Decides the buttons purely from StatusChiamata_inherited, as loaded by CaricaDati, not from
    ''' the suspension record read from the database.
    ''' </summary>
    Private Sub ConfiguraBottoniSospensione()

        Select Case StatusChiamata_inherited
            ' Statuses 1 to 9, the open ones not suspended, allow a new suspension but not
            ' reactivation. Statuses 10 and 11, suspended with an ordinary type, allow
            ' reactivation only. Any other status, the system suspension 12 included, disables
            ' both buttons.
            Case StatusChiamata.APERTA, _
                 StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, _
                 StatusChiamata.APERTA_APPROVATA, _
                 StatusChiamata.APERTA_ASSEGNATA, _
                 StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA, _
                 StatusChiamata.APERTA_APPROVATA_ASSEGNATA, _
                 StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, _
                 StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE, _
                 StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE

                ButtonSospendiChiamata.Enabled = True
                ButtonRiattivaChiamata.Enabled = False

            Case StatusChiamata.APERTA_SOSPESA, _
                 StatusChiamata.APERTA_ASSEGNATA_SOSPESA

                ButtonSospendiChiamata.Enabled = False
                ButtonRiattivaChiamata.Enabled = True

            Case Else

                ButtonSospendiChiamata.Enabled = False
                ButtonRiattivaChiamata.Enabled = False

        End Select

    End Sub

    ''' <summary>
    ''' Fills the combo with two queries on one connection: first the system suspension type alone,
    ''' shown first and labelled as the default, then every other type of the organization sorted by
    ''' description. Each item's icon shows whether the type is authorized. The item whose type
    ''' equals the argument is preselected. Example: with the system row present and other types A,
    ''' B, C, a stored type B gets index 2 (0 system, 1 A, 2 B).
    ''' </summary>
    Public Sub CaricaComboBoxTipiSospensione(ByVal SIDSospensioneSelezionato As System.Guid)

        Dim Cn As SqlConnection
        Dim Cm As SqlCommand
        Dim Rs As SqlDataReader = Nothing

        Dim SqlString As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDSospensione As System.Guid
        Dim DescrizioneSospensione As String = ""
        Dim SospensioneAutorizzata As Boolean
        Dim Immagine As ImageControlItem

        ' Starts at -1, meaning no selection, and stays so when the argument matches no row (for
        ' example GUID_NULLO).
        Dim IndiceSospensioneSelezionato As Integer = -1
        Dim IndiceOperatore As Integer = 0

        ' Reset here so the flag reflects only the rows read in this call.
        SwAlmenoUnTipoSospensioneAutorizzato_internal = False


        '******************************************
        ' Open connection to the database 
        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' If the connection cannot open, the combo is left untouched and the error message is
        ' shown at the end, with the selection cleared.
        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        '******************************************

        If Not SwErrore Then

            '******************************************
            ' Initialize the SqlCommand to retrieve data
            ImageComboTipiSospensione.Clear()

            ' When the first problem type is GUID_NULLO the third column is the constant 1 instead
            ' of the function result, so every type reads as authorized.
            SqlString = "Select SIDSospensione, DescrizioneSospensione,"

            If SIDTipoProblema1_internal <> GUID_NULLO Then
                SqlString = SqlString & "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
                SqlString = SqlString & "         @SIDTipoProblema1,"
                SqlString = SqlString & "         @SIDTipoProblema2,"
                SqlString = SqlString & "         @SIDTipoProblema3,"
                SqlString = SqlString & "         SIDSospensione)"
            Else
                SqlString = SqlString & "   cast(1 as bit)"
            End If

            SqlString = SqlString & " from TipiSospensione"

            SqlString = SqlString & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Restricted to the system type, so at most this one row is used, and it always comes
            ' before the sorted list.
            SqlString = SqlString & "   and SIDSospensione = @SIDSospensioneSistema"

            SwErrore = False
            Cm = New SqlCommand(SqlString, Cn)
            Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Cm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            Cm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            Cm.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_internal)
            Cm.Parameters.AddWithValue("@SIDSospensioneSistema", GUID_SISTEMA)

            Try
                Rs = Cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then

                With Rs

                    If .HasRows Then
                        .Read()

                        SIDSospensione = .GetGuid(0)
                        ' The system type's description gets the localized default marker appended
                        ' in parentheses, for example "Description (default)".
                        DescrizioneSospensione = .GetString(1).Trim & " (" & My.Resources.Predefinito & ")"
                        SospensioneAutorizzata = .GetBoolean(2)

                        '''''''''''''''''''''''''''''''
                        Immagine = New ImageControlItem()

                        ' The system row's authorization changes only its icon; the flag that
                        ' enables suspending is set only by the second query.
                        If SospensioneAutorizzata Then
                            Immagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE))
                        Else
                            Immagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE_VIETATA))
                        End If

                        Immagine.Text = DescrizioneSospensione
                        ' Equal to the row's SIDSospensione because the where clause filtered on
                        ' GUID_SISTEMA.
                        Immagine.Tag = GUID_SISTEMA
                        ImageComboTipiSospensione.AddItem(Immagine)
                        '''''''''''''''''''''''''''''''

                        If SIDSospensione = SIDSospensioneSelezionato Then
                            IndiceSospensioneSelezionato = IndiceOperatore
                        End If

                        IndiceOperatore = IndiceOperatore + 1

                    End If

                    ' The reader is closed before the second command runs on the same connection.
                    .Close()

                End With

                SqlString = "Select SIDSospensione, DescrizioneSospensione,"

                If SIDTipoProblema1_internal <> GUID_NULLO Then
                    SqlString = SqlString & "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
                    SqlString = SqlString & "         @SIDTipoProblema1,"
                    SqlString = SqlString & "         @SIDTipoProblema2,"
                    SqlString = SqlString & "         @SIDTipoProblema3,"
                    SqlString = SqlString & "         SIDSospensione)"
                Else
                    SqlString = SqlString & "   cast(1 as bit)"
                End If

                SqlString = SqlString & " from TipiSospensione"

                SqlString = SqlString & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' All non-system types of the organization, sorted by description, follow the
                ' system item in the combo.
                SqlString = SqlString & "   and SIDSospensione <> @SIDSospensioneSistema"
                SqlString = SqlString & " order by DescrizioneSospensione"

                SwErrore = False
                Cm = New SqlCommand(SqlString, Cn)
                Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                Cm.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
                Cm.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
                Cm.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_internal)
                Cm.Parameters.AddWithValue("@SIDSospensioneSistema", GUID_SISTEMA)

                Try
                    Rs = Cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not SwErrore Then

                    With Rs

                        If .HasRows Then
                            ' IndiceOperatore counts the items added so far, so each row's index
                            ' matches its position in the combo even when the system row was
                            ' absent and counting started at 0 here.
                            While .Read

                                SIDSospensione = .GetGuid(0)
                                DescrizioneSospensione = .GetString(1).Trim
                                SospensioneAutorizzata = .GetBoolean(2)

                                '''''''''''''''''''''''''''''''
                                Immagine = New ImageControlItem()

                                If SospensioneAutorizzata Then
                                    ' Only non-system types set this flag, so a ticket whose only
                                    ' authorized type is the system one cannot be suspended from
                                    ' the button. The flag is set back to False at the start of
                                    ' this method.
                                    SwAlmenoUnTipoSospensioneAutorizzato_internal = True
                                    Immagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE))
                                Else
                                    Immagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE_VIETATA))
                                End If

                                Immagine.Text = DescrizioneSospensione
                                ' The Tag keeps the type's GUID so the selection can later be
                                ' turned back into SIDSospensioneSelezionato_internal.
                                Immagine.Tag = SIDSospensione
                                ImageComboTipiSospensione.AddItem(Immagine)
                                '''''''''''''''''''''''''''''''

                                If SIDSospensione = SIDSospensioneSelezionato Then
                                    IndiceSospensioneSelezionato = IndiceOperatore
                                End If

                                IndiceOperatore = IndiceOperatore + 1

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ' When the second query fails, a single forbidden "access denied" item is
                    ' shown in place of the list; SwErrore then leads to the message and a cleared
                    ' selection below.
                    Immagine = New ImageControlItem()
                    Immagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE_VIETATA))
                    Immagine.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboTipiSospensione.AddItem(Immagine)
                    ImageComboTipiSospensione.SelectedIndex = 0

                End If

            Else

                ' When the system-type query fails, the second query is never run and the same
                ' single "access denied" item is shown.
                Immagine = New ImageControlItem()
                Immagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_SOSPENSIONE_VIETATA))
                Immagine.Text = My.Resources.ACCESSO_NEGATO
                ImageComboTipiSospensione.AddItem(Immagine)
                ImageComboTipiSospensione.SelectedIndex = 0

            End If
            '******************************************

            Cn.Close()

        End If

        ' On any error the combo keeps what was added, and the selected type is set to GUID_NULLO.
        If SwErrore Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SIDSospensioneSelezionato_internal = GUID_NULLO
        Else

            If IndiceSospensioneSelezionato > -1 Then
                ImageComboTipiSospensione.SelectedIndex = IndiceSospensioneSelezionato
                ' Read back from the selected item's Tag, which for a matched row equals the
                ' argument.
                SIDSospensioneSelezionato_internal = ImageComboTipiSospensione.SelectedItem.Tag
            Else
                ImageComboTipiSospensione.SelectedIndex = -1
                SIDSospensioneSelezionato_internal = GUID_NULLO
            End If

        End If

        ' Applied after the selection: when no non-system type is authorized the stored type
        ' becomes GUID_NULLO, even though the combo may still show the matched item.
        If Not SwAlmenoUnTipoSospensioneAutorizzato_internal Then SIDSospensioneSelezionato_internal = GUID_NULLO


    End Sub

    ''' <summary>
    ''' Reads the ticket's current suspension type, date and suspending login. It then sets the
    ''' labels, the button states and the suspended flag. The first row returned is the only one
    ''' used.
    ''' </summary>
    Public Sub CaricaStatoSospensioneChiamataDaDatabase()

        Dim Cn As SqlConnection
        Dim Cm As SqlCommand
        Dim Rs As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim SqlString As String = ""
        Dim SqlStringVWTicketMyGroups As String = ""
        Dim SqlStringVWTicketMe As String = ""
        Dim NumeroCampoCorrente As Integer

        '******************************************
        ' Open connection to the database 
        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' If the connection cannot open, the method returns at once with no message, leaving
        ' fields, labels and buttons as they were.
        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        '******************************************

        If SwErrore Then Exit Sub

        '******************************************
        ' Initialize the SqlCommand to retrieve data
        SqlString = "Select SIDSospensione, DataSospensione, suser_sname(SIDOperatoreSospensione)"
        SqlString = SqlString & " from StoricoChiamate"
        SqlString = SqlString & " where SIDOrganizzazione = @SIDOrganizzazione"
        SqlString = SqlString & "   and SIDTipoChiamata = @SIDTipoChiamata"
        SqlString = SqlString & "   and AnnoRiferimento = @AnnoRiferimento"
        SqlString = SqlString & "   and NumeroChiamata = @NumeroChiamata"

        SqlStringVWTicketMyGroups = "Select SIDSospensione, DataSospensione, suser_sname(SIDOperatoreSospensione)"
        SqlStringVWTicketMyGroups = SqlStringVWTicketMyGroups & " from VWListOfTicketsAssignedToMyGroups"
        SqlStringVWTicketMyGroups = SqlStringVWTicketMyGroups & " where SIDOrganizzazione = @SIDOrganizzazione"
        SqlStringVWTicketMyGroups = SqlStringVWTicketMyGroups & "   and SIDTipoChiamata = @SIDTipoChiamata"
        SqlStringVWTicketMyGroups = SqlStringVWTicketMyGroups & "   and AnnoRiferimento = @AnnoRiferimento"
        SqlStringVWTicketMyGroups = SqlStringVWTicketMyGroups & "   and NumeroChiamata = @NumeroChiamata"

        SqlStringVWTicketMe = "Select SIDSospensione, DataSospensione, suser_sname(SIDOperatoreSospensione)"
        SqlStringVWTicketMe = SqlStringVWTicketMe & " from VWListOfTicketsAssignedToMe"
        SqlStringVWTicketMe = SqlStringVWTicketMe & " where SIDOrganizzazione = @SIDOrganizzazione"
        SqlStringVWTicketMe = SqlStringVWTicketMe & "   and SIDTipoChiamata = @SIDTipoChiamata"
        SqlStringVWTicketMe = SqlStringVWTicketMe & "   and AnnoRiferimento = @AnnoRiferimento"
        SqlStringVWTicketMe = SqlStringVWTicketMe & "   and NumeroChiamata = @NumeroChiamata"

        SwErrore = False
        Cm = New SqlCommand(SqlString, Cn)
        Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
        Cm.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
        Cm.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
        Cm.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)

        Try
            Rs = Cm.ExecuteReader()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        ' Fallback chain: if the select on StoricoChiamate throws, the same select runs on
        ' VWListOfTicketsAssignedToMyGroups, and if that throws too, on
        ' VWListOfTicketsAssignedToMe. MessaggioErrore keeps the message of the last query tried.
        If SwErrore Then
            SwErrore = False
            Cm = New SqlCommand(SqlStringVWTicketMyGroups, Cn)
            Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Cm.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            Cm.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
            Cm.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)

            Try
                Rs = Cm.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore Then
                SwErrore = False
                Cm = New SqlCommand(SqlStringVWTicketMe, Cn)
                Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                Cm.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                Cm.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
                Cm.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)

                Try
                    Rs = Cm.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

            End If

        End If

        If Not SwErrore Then

            With Rs

                ' With no row, the ticket counts as not suspended: null type, DATA_DUMMY date,
                ' empty login.
                If .HasRows Then
                    .Read()

                    NumeroCampoCorrente = 0

                    ' Each column is read in its own Try, so a NULL or unreadable value falls back
                    ' to GUID_NULLO, DATA_DUMMY or "---\---" instead of stopping the read.
                    Try
                        SIDSospensioneSelezionato_internal = .GetGuid(NumeroCampoCorrente)
                    Catch ex As Exception
                        SIDSospensioneSelezionato_internal = GUID_NULLO
                    End Try

                    NumeroCampoCorrente = NumeroCampoCorrente + 1

                    Try
                        DataSospensioneCorrente_internal = .GetDateTime(NumeroCampoCorrente)
                    Catch ex As Exception
                        DataSospensioneCorrente_internal = DATA_DUMMY
                    End Try

                    ' The login is read only when a date was found; without a date it is forced
                    ' empty, whatever the column holds.
                    If DataSospensioneCorrente_internal <> DATA_DUMMY Then

                        NumeroCampoCorrente = NumeroCampoCorrente + 1
                        Try
                            LoginOperatoreSospensione_internal = .GetString(NumeroCampoCorrente).Trim
                        Catch ex As Exception
                            LoginOperatoreSospensione_internal = "---\---"
                        End Try

                        NumeroCampoCorrente = NumeroCampoCorrente + 1

                    Else
                        LoginOperatoreSospensione_internal = ""
                    End If

                Else
                    SIDSospensioneSelezionato_internal = GUID_NULLO
                    DataSospensioneCorrente_internal = DATA_DUMMY
                    LoginOperatoreSospensione_internal = ""
                End If

                .Close()

            End With

            ' The date alone decides whether the ticket counts as suspended; a stored type with no
            ' date still counts as not suspended.
            If DataSospensioneCorrente_internal = DATA_DUMMY Then
                SwChiamataSospesa_internal = False

                ButtonRiattivaChiamata.Enabled = False
                LabelDataSospensione.Text = ""
                LabelLoginOperatoreSospensione.Text = ""
            Else
                ' A system suspension disables both buttons; an ordinary one enables only
                ' Reactivate and leaves Suspend as it was. In RenderizzaControllo both states are
                ' then reset by ConfiguraBottoniSospensione.
                If SIDSospensioneSelezionato_internal = GUID_SISTEMA Then
                    SwChiamataSospesa_internal = True

                    ButtonSospendiChiamata.Enabled = False
                    ButtonRiattivaChiamata.Enabled = False
                    LabelDataSospensione.Text = Format(DataSospensioneCorrente_internal, FormatoDataOraLunga_inherited)
                    ' An empty login under a set date is shown as "---\---" so the label never
                    ' looks like no suspension.
                    If LoginOperatoreSospensione_internal.Trim = "" Then
                        LabelLoginOperatoreSospensione.Text = "---\---"
                    Else
                        LabelLoginOperatoreSospensione.Text = LoginOperatoreSospensione_internal
                    End If
                Else
                    SwChiamataSospesa_internal = True

                    ButtonRiattivaChiamata.Enabled = True
                    LabelDataSospensione.Text = Format(DataSospensioneCorrente_internal, FormatoDataOraLunga_inherited)
                    If LoginOperatoreSospensione_internal.Trim = "" Then
                        LabelLoginOperatoreSospensione.Text = "---\---"
                    Else
                        LabelLoginOperatoreSospensione.Text = LoginOperatoreSospensione_internal
                    End If
                End If
            End If
        Else

            ' If all three queries failed, both buttons are disabled and the labels cleared before
            ' the error is shown.
            SwChiamataSospesa_internal = False

            ButtonSospendiChiamata.Enabled = False
            ButtonRiattivaChiamata.Enabled = False
            LabelDataSospensione.Text = ""
            LabelLoginOperatoreSospensione.Text = ""

            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If
        '******************************************

        Cn.Close()

    End Sub

    ''' <summary>
    ''' Asks before discarding unsaved edits. It then opens the suspension dialog only if the last
    ''' combo load found an authorized type. On a confirmed suspension it raises the base events and
    ''' reloads the panel.
    ''' </summary>
    Private Sub ButtonSospendiChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSospendiChiamata.Click

        Dim RispostaMessaggio As DialogResult
        Dim FormSospensione As FormSospensioneChiamata350


        ' Defaults to Yes so that, with no unsaved changes, the flow continues without asking.
        RispostaMessaggio = DialogResult.Yes

        If SwAlcuniValoriModificatiSenzaSalvare_inherited Then
            RispostaMessaggio = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If

        If RispostaMessaggio = DialogResult.Yes Then

            ' Checked here rather than by disabling the button, so a status-enabled button still
            ' refuses when no type is usable, with a message.
            If SwAlmenoUnTipoSospensioneAutorizzato_internal Then

                FormSospensione = New FormSospensioneChiamata350

                ' The dialog receives only the connection data and ticket keys; it returns True
                ' when the suspension was carried out, which is the only case that triggers the
                ' refresh.
                If FormSospensione.ShowDialogConDati(NomeServer_inherited, _
                                                     NomeDatabase_inherited, _
                                                     ConnectionTimeOut_inherited, _
                                                     SIDOrganizzazione_inherited, _
                                                     SIDTipoChiamata_inherited, _
                                                     AnnoRiferimento_inherited, _
                                                     NumeroChiamata_inherited) Then

                    ' The three events notify the host of the changed values, status and notes;
                    ' then the reload flag is set so RenderizzaControllo rereads the database
                    ' instead of returning early.
                    EseguiEventoClasseBaseValoriModificati()
                    EseguiEventoClasseBaseCambiaStatoChiamata()
                    EseguiEventoClasseBaseListaNoteModificata()

                    SwControlloDaAggiornare_inherited = True
                    RenderizzaControllo()
                End If

            Else

                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_sospensione_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects a work-info text and its visibility to the requester, then reactivates the ticket
    ''' by calling the suspend procedure with GUID_NULLO as the suspension type.
    ''' </summary>
    Private Sub ButtonRiattivaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRiattivaChiamata.Click

        Dim FormInserimentoWorkinfo As FormInserimentoWorkinfo350

        Dim TestoWorkinfo As String = ""
        Dim SwInvisibileAlRichiedente As Boolean = False

        FormInserimentoWorkinfo = New FormInserimentoWorkinfo350()

        ' A False dialog result means cancelled: nothing is sent to the database.
        If FormInserimentoWorkinfo.ShowDialogConDati(TestoWorkinfo, _
                                                     SwInvisibileAlRichiedente, False) Then

            ' The hourglass is shown before the procedure call and hidden as soon as it returns,
            ' before its error flag is checked.
            EseguiEventoClasseBaseMostraClessidra()

            LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataSospendi_ASYNC(NomeServer_inherited, _
                                                       NomeDatabase_inherited, _
                                                       SIDOrganizzazione_inherited, _
                                                       SIDTipoChiamata_inherited, _
                                                       AnnoRiferimento_inherited, _
                                                       NumeroChiamata_inherited, _
                                                       GUID_NULLO, _
                                                       TestoWorkinfo, _
                                                       SwInvisibileAlRichiedente)

            EseguiEventoClasseBaseNascondiClessidra()

            ' Success is read from LogiXSP_inherited.ErroreProcedura after the call; on failure
            ' its DescrizioneErrore is shown and the panel is not reloaded.
            If Not LogiXSP_inherited.ErroreProcedura Then
                EseguiEventoClasseBaseValoriModificati()
                EseguiEventoClasseBaseCambiaStatoChiamata()
                EseguiEventoClasseBaseListaNoteModificata()

                SwControlloDaAggiornare_inherited = True
                ' The reload runs before the confirmation message, so the panel already shows the
                ' ticket as active when the message appears.
                RenderizzaControllo()

                MsgBox(My.Resources.Il_ticket_è_stato_riattivato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

End Class
