''' <summary>
''' Panel of FormApprovazioneChiamata350: shows the ticket, lets the operator approve it (with the
''' text of the approval note and its public flag) or disapprove and close it (with the solution
''' types authorised for disapproval and the solution notes), and runs the chosen procedure.
''' Declared nowhere in the repository; written from its host form and from its sibling
''' ChiudiChiamata350 (same layout, loading and procedure pattern).
''' </summary>
Public Class ApprovaChiamata350
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Set by the first InizializzaControllo call only. Every later CaricaDati keeps the connection
    ''' data and helpers created then.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ' True while CaricaDati fills the panel, so that loading raises no ValoriModificati.
    Private SwControlloInCaricamento_internal As Boolean = True

    ''' <summary>
    ''' These three keep the first connection data. CaricaTipiProblemaChiamata and the procedures
    ''' use them, but the label reads in CaricaDati use the server and database passed to each call.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16

    ''' <summary>
    ''' The key of the ticket shown. CaricaDati replaces it on each call, and both the problem-type
    ''' read and the approval procedures use it.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Int16
    Private NumeroChiamata_internal As Int32

    ''' <summary>
    ''' Stays GUID_NULLO when no ticket row is read. The three values filter the solution types
    ''' offered for disapproval.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Created in InizializzaControllo, so CaricaDati must run before
    ''' SPApprovaOSPDisapprovaEChiudi.
    ''' </summary>
    Private LogiXSP_internal As StoredProcedures.SP
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Raised only after a procedure that reports no error.
    ''' </summary>
    Public Event ValoriSalvati()
    ''' <summary>
    ''' Every handler below checks SwControlloInCaricamento_internal before raising this, so filling
    ''' the panel raises nothing.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised when the operator switches between approval (True) and disapproval (False), so that
    ''' the host can relabel its action button.
    ''' </summary>
    Public Event CambioTipoApprovazione(ByVal SwApprova As Boolean)

    Friend WithEvents LabelDescrizioneDescrizioneOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneOrganizzazione As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneStatoChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelStatoChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneTipoApprovazione As System.Windows.Forms.Label
    Friend WithEvents RadioButtonApprova As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDisapprova As System.Windows.Forms.RadioButton
    Friend WithEvents LabelDescrizioneTipiSoluzione As System.Windows.Forms.Label
    Friend WithEvents ControlloSelezioneTipoSoluzione As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light
    Friend WithEvents LabelDescrizioneTesto As System.Windows.Forms.Label
    Friend WithEvents TextBoxTesto As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxPubblica As System.Windows.Forms.CheckBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim ColoreEtichetta As Color = Color.FromArgb(255, 128, 128)
        Me.LabelDescrizioneDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneDescrizioneOrganizzazione.Name = "LabelDescrizioneDescrizioneOrganizzazione"
        Me.LabelDescrizioneOrganizzazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneOrganizzazione.Name = "LabelDescrizioneOrganizzazione"
        Me.LabelDescrizioneNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneNumeroChiamata.Name = "LabelDescrizioneNumeroChiamata"
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata.Name = "LabelNumeroChiamata"
        Me.LabelDescrizioneStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneStatoChiamata.Name = "LabelDescrizioneStatoChiamata"
        Me.LabelStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata.Name = "LabelStatoChiamata"
        Me.LabelDescrizioneTipoApprovazione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipoApprovazione.Name = "LabelDescrizioneTipoApprovazione"
        Me.RadioButtonApprova = New System.Windows.Forms.RadioButton()
        Me.RadioButtonApprova.Name = "RadioButtonApprova"
        Me.RadioButtonDisapprova = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDisapprova.Name = "RadioButtonDisapprova"
        Me.LabelDescrizioneTipiSoluzione = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTipiSoluzione.Name = "LabelDescrizioneTipiSoluzione"
        Me.ControlloSelezioneTipoSoluzione = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light()
        Me.ControlloSelezioneTipoSoluzione.Name = "ControlloSelezioneTipoSoluzione"
        Me.LabelDescrizioneTesto = New System.Windows.Forms.Label()
        Me.LabelDescrizioneTesto.Name = "LabelDescrizioneTesto"
        Me.TextBoxTesto = New System.Windows.Forms.TextBox()
        Me.TextBoxTesto.Name = "TextBoxTesto"
        Me.CheckBoxPubblica = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPubblica.Name = "CheckBoxPubblica"
        Me.SuspendLayout()

        Me.LabelDescrizioneDescrizioneOrganizzazione.BackColor = ColoreEtichetta
        Me.LabelDescrizioneDescrizioneOrganizzazione.SetBounds(8, 8, 120, 20)
        Me.LabelDescrizioneOrganizzazione.BorderStyle = BorderStyle.Fixed3D
        Me.LabelDescrizioneOrganizzazione.SetBounds(136, 8, 387, 20)
        Me.LabelDescrizioneNumeroChiamata.BackColor = ColoreEtichetta
        Me.LabelDescrizioneNumeroChiamata.SetBounds(8, 32, 120, 20)
        Me.LabelNumeroChiamata.BorderStyle = BorderStyle.Fixed3D
        Me.LabelNumeroChiamata.SetBounds(136, 32, 387, 20)
        Me.LabelDescrizioneStatoChiamata.BackColor = ColoreEtichetta
        Me.LabelDescrizioneStatoChiamata.SetBounds(8, 56, 120, 20)
        Me.LabelStatoChiamata.BackColor = Color.White
        Me.LabelStatoChiamata.BorderStyle = BorderStyle.FixedSingle
        Me.LabelStatoChiamata.ForeColor = Color.Red
        Me.LabelStatoChiamata.SetBounds(136, 56, 387, 20)
        Me.LabelDescrizioneTipoApprovazione.BackColor = ColoreEtichetta
        Me.LabelDescrizioneTipoApprovazione.SetBounds(8, 84, 120, 20)
        Me.RadioButtonApprova.SetBounds(136, 84, 180, 20)
        Me.RadioButtonApprova.Checked = True
        Me.RadioButtonDisapprova.SetBounds(324, 84, 199, 20)
        Me.LabelDescrizioneTipiSoluzione.BackColor = ColoreEtichetta
        Me.LabelDescrizioneTipiSoluzione.SetBounds(8, 112, 120, 20)
        Me.ControlloSelezioneTipoSoluzione.SetBounds(136, 112, 387, 76)
        Me.ControlloSelezioneTipoSoluzione.TipoConfigurazione = LanleRix.Forms.TipoConfigurazioneControllo.ENABLED
        Me.LabelDescrizioneTesto.BackColor = ColoreEtichetta
        Me.LabelDescrizioneTesto.SetBounds(8, 192, 120, 20)
        Me.TextBoxTesto.Multiline = True
        Me.TextBoxTesto.ScrollBars = ScrollBars.Vertical
        Me.TextBoxTesto.SetBounds(136, 192, 387, 72)
        Me.CheckBoxPubblica.SetBounds(136, 270, 387, 20)

        Me.Controls.AddRange(New Control() {Me.LabelDescrizioneDescrizioneOrganizzazione, Me.LabelDescrizioneOrganizzazione,
                                            Me.LabelDescrizioneNumeroChiamata, Me.LabelNumeroChiamata,
                                            Me.LabelDescrizioneStatoChiamata, Me.LabelStatoChiamata,
                                            Me.LabelDescrizioneTipoApprovazione, Me.RadioButtonApprova, Me.RadioButtonDisapprova,
                                            Me.LabelDescrizioneTipiSoluzione, Me.ControlloSelezioneTipoSoluzione,
                                            Me.LabelDescrizioneTesto, Me.TextBoxTesto, Me.CheckBoxPubblica})
        Me.Name = "ApprovaChiamata350"
        Me.Size = New System.Drawing.Size(531, 296)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Captions are set first. The five input controls then get tab indexes 0 to 4 in reading
    ''' order: approve, disapprove, solution types, text, public flag.
    ''' </summary>
    Private Sub ApprovaChiamata350_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()

        Dim x As Int32 = 0
        RadioButtonApprova.TabIndex = x : x += 1
        RadioButtonDisapprova.TabIndex = x : x += 1
        ControlloSelezioneTipoSoluzione.TabIndex = x : x += 1
        TextBoxTesto.TabIndex = x : x += 1
        CheckBoxPubblica.TabIndex = x
    End Sub

    ''' <summary>
    ''' The text label is left out of the list. ImpostaTipoApprovazione gives it a caption that
    ''' depends on the radio choice, so it runs last.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizioneDescrizioneOrganizzazione.Text = My.Resources.Organizzazione
        LabelDescrizioneNumeroChiamata.Text = My.Resources.Numero_ticket
        LabelDescrizioneStatoChiamata.Text = My.Resources.Stato_del_ticket
        LabelDescrizioneTipoApprovazione.Text = My.Resources.Approvazione_Disapprovazione
        RadioButtonApprova.Text = My.Resources.Approva
        RadioButtonDisapprova.Text = My.Resources.Disapprova
        LabelDescrizioneTipiSoluzione.Text = My.Resources.Tipo_di_soluzione
        CheckBoxPubblica.Text = My.Resources.Pubblica
        ImpostaTipoApprovazione()
    End Sub

    ''' <summary>
    ''' Only the first call counts. A later call with other connection data changes nothing here.
    ''' </summary>
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16)
        ' As in ChiudiChiamata350, only the first call stores the connection and builds the helpers.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Loads the ticket to approve or disapprove: organisation, number, status, and the solution
    ''' types that its problem types authorise for disapproval.
    ''' </summary>
    Public Function CaricaDati(NomeServer As String,
                               NomeDataBase As String,
                               ConnectionTimeOut As Int16,
                               SIDOrganizzazione As Guid,
                               SIDTipoChiamata As Guid,
                               AnnoRiferimento As Int16,
                               NumeroChiamata As Int32) As Boolean
        ' The helpers must exist before the ModuliComuni reads below.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        ' Set before any control is touched, and cleared at the end, so none of the changes below
        ' count as edits.
        SwControlloInCaricamento_internal = True

        LabelDescrizioneOrganizzazione.Text = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
        ' The number shown is the call type code, the year and the number, joined by hyphens. CInt
        ' makes the Int16 year print as a plain integer, so code "K" with number 42 shows as "K-",
        ' the year, then "-42".
        LabelNumeroChiamata.Text = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata) & "-" & CInt(AnnoRiferimento) & "-" & NumeroChiamata
        ' The status code from StatusChiamata350 is turned into its description, using " - " as
        ' the separator.
        LabelStatoChiamata.Text = ModuliComuni_internal.StatusChiamataDescrizione350(ModuliComuni_internal.StatusChiamata350(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata), " - ", True)

        ' Must run before the selector is loaded, because the selector filters by the three
        ' problem types read here.
        CaricaTipiProblemaChiamata()

        ' Lists only the solution types authorised for disapproval of these problem types. The
        ' last three arguments are passed as GUID_NULLO.
        ControlloSelezioneTipoSoluzione.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED, True, True, True,
                                                                  TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE, False,
                                                                  NomeServer_internal, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione,
                                                                  SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal,
                                                                  GUID_NULLO, GUID_NULLO, GUID_NULLO)
        ' Renderizza runs after CaricaDatiConTipoProblema, so the selector draws the list just
        ' loaded.
        ControlloSelezioneTipoSoluzione.Renderizza()

        TextBoxTesto.Text = ""
        RadioButtonApprova.Checked = True
        ImpostaTipoApprovazione()

        SwControlloInCaricamento_internal = False
        ' Always True. Failures inside show their own messages and do not change the result.
        Return True
    End Function

    ''' <summary>
    ''' Reads the ticket's three problem types from the same sources ChiudiChiamata350 reads, in the
    ''' same order: StoricoChiamate, then the tickets of the operator's groups, then the operator's.
    ''' They stay GUID_NULLO when the ticket cannot be read.
    ''' </summary>
    Private Sub CaricaTipiProblemaChiamata()
        ' The sources are tried in this order. The first one that can be queried without a
        ' SqlException decides the three problem types.
        Dim Sorgenti() As String = {"StoricoChiamate", "VWListOfTicketsAssignedToMyGroups", "VWListOfTicketsAssignedToMe"}

        ' Reset first, so a ticket that cannot be read never keeps the problem types of the
        ' previous ticket.
        SIDTipoProblema1_internal = GUID_NULLO
        SIDTipoProblema2_internal = GUID_NULLO
        SIDTipoProblema3_internal = GUID_NULLO

        Try
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                For Each Sorgente As String In Sorgenti
                    ' Only the source name comes from the fixed array. The ticket key goes in as
                    ' parameters.
                    Dim Comando As New SqlClient.SqlCommand("Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3 from " & Sorgente &
                                                  " where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoChiamata = @SIDTipoChiamata" &
                                                  " and AnnoRiferimento = @AnnoRiferimento and NumeroChiamata = @NumeroChiamata", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                    Try
                        Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                            ' If no row is found, the types stay GUID_NULLO. GetGuid needs the
                            ' three columns to be non-null.
                            If Lettore.Read() Then
                                SIDTipoProblema1_internal = Lettore.GetGuid(0)
                                SIDTipoProblema2_internal = Lettore.GetGuid(1)
                                SIDTipoProblema3_internal = Lettore.GetGuid(2)
                            End If
                        End Using
                        ' Any source that answers ends the search, even with no row. Only a
                        ' SqlException moves on to the next source.
                        Exit For
                    Catch ex As SqlClient.SqlException
                        ' Not readable with these rights: try the next source.
                    End Try
                Next
            End Using
        Catch ex As Exception
            ' A failure to open the connection, or any error that is not a SqlException, ends the
            ' whole read with a message.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Approval asks for the text of the approval note and its public flag; disapproval asks for the
    ''' solution types and the solution notes.
    ''' </summary>
    Private Sub ImpostaTipoApprovazione()
        If RadioButtonApprova.Checked Then
            LabelDescrizioneTesto.Text = My.Resources.Testo_approvazione
        Else
            LabelDescrizioneTesto.Text = My.Resources.Testo_disapprovazione
        End If
        ' Disapproval uses the solution types. Approval uses the public flag. Each control is
        ' enabled only for its own choice.
        ControlloSelezioneTipoSoluzione.Enabled = Not RadioButtonApprova.Checked
        CheckBoxPubblica.Enabled = RadioButtonApprova.Checked
    End Sub

    ''' <summary>
    ''' Approva's CheckedChanged fires both when it is checked and when choosing Disapprova unchecks
    ''' it. This one handler therefore covers both directions.
    ''' </summary>
    Private Sub RadioButtonApprova_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonApprova.CheckedChanged
        ImpostaTipoApprovazione()
        ' Raised even while loading, so the host relabels its button after CaricaDati resets the
        ' choice to approval.
        RaiseEvent CambioTipoApprovazione(RadioButtonApprova.Checked)
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxTesto_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTesto.TextChanged
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub CheckBoxPubblica_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPubblica.CheckedChanged
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    Private Sub ControlloSelezioneTipoSoluzione_ValoriModificati() Handles ControlloSelezioneTipoSoluzione.ValoriModificati
        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Runs the approval, or the disapproval that also closes the ticket, with the escalating
    ''' procedures of LogiXSP. True when the procedure succeeded; ValoriSalvati is raised then.
    ''' </summary>
    Public Function SPApprovaOSPDisapprovaEChiudi() As Boolean
        ' Read once, so the procedure run and the message shown afterwards always match.
        Dim SwApprova As Boolean = RadioButtonApprova.Checked

        ' DoEvents handles pending window messages so that the wait cursor appears before the
        ' procedure call.
        Parent.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If SwApprova Then
            ' The note is trimmed. The public flag goes only to approval, and the solution types
            ' go only to disapproval.
            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataApprova_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal,
                                                                           AnnoRiferimento_internal, NumeroChiamata_internal, TextBoxTesto.Text.Trim, CheckBoxPubblica.Checked)
        Else
            ' The three selected solution types and the trimmed text are passed. The text serves
            ' as the solution notes.
            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataDisapprovaEChiudi_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal,
                                                                                     AnnoRiferimento_internal, NumeroChiamata_internal,
                                                                                     ControlloSelezioneTipoSoluzione.SIDTipoSoluzione1Selezionato,
                                                                                     ControlloSelezioneTipoSoluzione.SIDTipoSoluzione2Selezionato,
                                                                                     ControlloSelezioneTipoSoluzione.SIDTipoSoluzione3Selezionato,
                                                                                     TextBoxTesto.Text.Trim)
        End If
        Parent.Cursor = Cursors.Default

        ' Success is judged only by LogiXSP's ErroreProcedura after the call. On an error, its
        ' DescrizioneErrore is shown.
        If LogiXSP_internal.ErroreProcedura = False Then
            RaiseEvent ValoriSalvati()
            If SwApprova Then
                MsgBox(My.Resources.Il_ticket_è_stato_approvato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Il_ticket_è_stato_disapprovato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        ' Returns the same flag tested above, so True always comes together with ValoriSalvati.
        Return Not LogiXSP_internal.ErroreProcedura
    End Function
End Class
