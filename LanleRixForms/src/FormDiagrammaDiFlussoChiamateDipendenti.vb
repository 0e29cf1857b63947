' Builds a modal diagram of dependency links among tickets, starting from one central ticket and
' following the StoricoChiamateChiamateDipendenti table both upward and downward.
' ShowDialogConDati sets up the shared objects and restores the window size, adds the central
' ticket to the diagram control, and then calls CaricaChiamatePrincipali and
' CaricaChiamateDipendenti. Each loader reads one level of neighbours, records and draws each new
' relation, and closes its connection. It then passes those neighbours to EspandiChiamate, which
' calls the loaders again while count queries find more links. The shared
' ListaRelazioniGiàProcessate ends the walk, because only relations not seen before are expanded.
' Database errors are swallowed, so a failed open or query just yields no rows or False.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.ImageControls

Public Class FormDiagrammaDiFlussoChiamateDipendenti

    ''' <summary>
    ''' Guards InizializzaControllo so the connection settings and helper objects are set only on
    ''' the first call; later calls keep the first server, database and timeout.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Server, database and timeout are given to LogiXSP.StringaConnessione each time a query opens
    ''' its own connection.
    ''' </summary>
    Private NomeServer As String
    Private NomeDatabase As String
    Private ConnectionTimeOut As Int16
    ''' <summary>
    ''' In this form it is used only to build connection strings.
    ''' </summary>
    Private LogiXSP As SP
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Supplies the window size when the dialog opens and stores it when the dialog closes.
    ''' </summary>
    Private ChiaviRegistro As ChiaviRegistro
    ''' <summary>
    ''' Filters every query and is passed into every ticket and relation object this form creates.
    ''' </summary>
    Private SIDOrganizzazione As Guid


    ''' <summary>
    ''' The ticket the whole walk starts from; it is built in ShowDialogConDati.
    ''' </summary>
    Private ChiamataCentrale As OggettoChiamata350
    ''' <summary>
    ''' Holds every relation already drawn, in the order it was found; RelazioneGiàProcessata checks
    ''' this list before a relation is drawn or expanded.
    ''' </summary>
    Private ListaRelazioniGiàProcessate As New List(Of OggettoRelazioneFraChiamate)

    ''' <summary>
    ''' Stores the current size so the next ShowDialogConDati restores it; it relies on
    ''' ChiaviRegistro, which InizializzaControllo creates before the dialog is shown.
    ''' </summary>
    Private Sub FormDiagrammaDiFlussoChiamateDipendenti_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ChiaviRegistro.FinestraDiagrammaChiamateDipendenti_Width = Me.Width
        ChiaviRegistro.FinestraDiagrammaChiamateDipendenti_Height = Me.Height
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub FormDiagrammaDiFlussoPianoOperativo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Applies the localized title and button text each time the form loads.
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Public so the texts can be reapplied from outside the form; it touches only the caption and
    ''' the close button.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Relazioni_di_dipendenza_fra_ticket
        Me.ButtonChiudi.Text = My.Resources.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' Runs its body at most once per instance, so it is safe to call from every ShowDialogConDati.
    ''' </summary>
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16)

        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            ' The same timeout is passed to SP and ModuliComuni so they match the form's settings.
            LogiXSP = New SP(ConnectionTimeOut)
            ChiaviRegistro = New ChiaviRegistro()
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If

    End Sub

    ''' <summary>
    ''' Entry point: the order of the calls below matters, because the registry, the diagram control
    ''' and the relation list must be ready before any ticket is loaded.
    ''' </summary>
    Public Sub ShowDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, SIDOrganizzazione As Guid, _
             SIDTipoChiamataCentrale As Guid, AnnoRiferimentoCentrale As Int16, NumeroChiamataCentrale As Integer, StatoChiamataCentrale As StatusChiamata)


        ' Must come before the size lines below, which read ChiaviRegistro that this call creates.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.Width = ChiaviRegistro.FinestraDiagrammaChiamateDipendenti_Width
        Me.Height = ChiaviRegistro.FinestraDiagrammaChiamateDipendenti_Height

        Me.SIDOrganizzazione = SIDOrganizzazione
        ' The status passed in becomes the central ticket's status; the loaders take the status of
        ' every other ticket from dbo.FNTicketStatus.
        Me.ChiamataCentrale = New OggettoChiamata350(SIDOrganizzazione, SIDTipoChiamataCentrale, AnnoRiferimentoCentrale, NumeroChiamataCentrale, StatoChiamataCentrale)


        ' The diagram control loads its own data with the same connection settings before any
        ' ticket or relation is added to it.
        Me.ControlloDiagrammaDiFlussoAutomatico.CaricaDatiIniziali(Me.NomeServer, Me.NomeDatabase, ConnectionTimeOut)
        Me.ControlloDiagrammaDiFlussoAutomatico.AggiungiChiamataIniziale(Me.ChiamataCentrale)

        ' Parents are loaded before dependents; both walks share ListaRelazioniGiàProcessate, so a
        ' relation one walk reaches is not added again by the other.
        CaricaChiamatePrincipali(Me.ChiamataCentrale)
        CaricaChiamateDipendenti(Me.ChiamataCentrale)

        ' Scrolling is enabled before the refresh so that a diagram larger than the window can
        ' still be scrolled into view.
        Me.ControlloDiagrammaDiFlussoAutomatico.Visualizzatore.VerticalScroll.Visible = True
        Me.ControlloDiagrammaDiFlussoAutomatico.Visualizzatore.HorizontalScroll.Visible = True
        Me.ControlloDiagrammaDiFlussoAutomatico.Visualizzatore.AutoScroll = True
        ' One redraw after all relations have been added, rather than one per relation.
        Me.ControlloDiagrammaDiFlussoAutomatico.AggiornaVisualizzazione()


        ' Blocks until the user closes the dialog; the DialogResult is not used.
        Me.ShowDialog()


    End Sub

    ''' <summary>
    ''' Loads the tickets that depend on the given ticket, meaning rows where it sits on the main
    ''' side, and then expands each newly found one in both directions.
    ''' </summary>
    Private Sub CaricaChiamateDipendenti(ChiamataPrincipaleIniziale As OggettoChiamata350)

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand
        Dim DataReader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False

        Dim SQL As String
        Dim SIDTipoChiamata As Guid
        Dim AnnoRiferimento As Int16
        Dim NumeroChiamata As Integer
        Dim StatoChiamata As StatusChiamata
        Dim IndiceCampo As Integer
        ' Collects the dependents whose relation is new; only these are expanded later, which is
        ' what stops the recursion.
        Dim ChiamateDaEspandere As New List(Of OggettoChiamata350)

        ' Each call opens its own connection, so the recursion depth sets how many connections are
        ' opened in sequence.
        SQLConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MyMessage As String = ex.Message
        End Try

        If Not SwErrore Then

            ' The column order here is the read order below: type GUID, year, number, then the
            ' status computed by dbo.FNTicketStatus for the dependent ticket.
            SQL = "Select SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente,"
            SQL += "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamataChiamataDipendente, AnnoRiferimentoChiamataDipendente, NumeroChiamataChiamataDipendente)"
            SQL += " from StoricoChiamateChiamateDipendenti"
            SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQL += "   and AnnoRiferimento = @AnnoRiferimento"
            SQL += "   and NumeroChiamata = @NumeroChiamata"

            SQLCommand = New SqlCommand(SQL, SQLConnection)
            ' Values go in as parameters, so ticket identifiers never become part of the SQL text.
            SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLCommand.Parameters.AddWithValue("@SIDTipoChiamata", ChiamataPrincipaleIniziale.SIDTipoChiamata)
            SQLCommand.Parameters.AddWithValue("@AnnoRiferimento", ChiamataPrincipaleIniziale.AnnoRiferimento)
            SQLCommand.Parameters.AddWithValue("@NumeroChiamata", ChiamataPrincipaleIniziale.NumeroChiamata)
            Try
                DataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MyError As String = ex.Message
            End Try

            If Not SwErrore Then

                With DataReader
                    If .HasRows Then

                        Do While .Read

                            ' The index restarts at zero for each row and follows the column order
                            ' of the select list.
                            IndiceCampo = 0

                            SIDTipoChiamata = .GetGuid(IndiceCampo)
                            IndiceCampo += 1

                            ' GetInt16 and GetInt32 need smallint and int columns; any other SQL
                            ' type throws InvalidCastException.
                            AnnoRiferimento = .GetInt16(IndiceCampo)
                            IndiceCampo += 1

                            NumeroChiamata = .GetInt32(IndiceCampo)
                            IndiceCampo += 1

                            ' GetByte needs the status function to return tinyint; the byte is
                            ' then stored in the StatusChiamata variable.
                            StatoChiamata = .GetByte(IndiceCampo)

                            Dim ChiamataDipendente As New OggettoChiamata350(Me.SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatoChiamata)
                            ' The input ticket is the main side and the row's ticket is the
                            ' dependent side, which matches the direction stored in the table.
                            Dim OggettoRelazione As New OggettoRelazioneFraChiamate(Me.SIDOrganizzazione, ChiamataPrincipaleIniziale, ChiamataDipendente)

                            ' A relation already in the list is neither drawn again nor queued, so
                            ' a cycle such as A->B->A ends here.
                            If Not Me.RelazioneGiàProcessata(OggettoRelazione) Then

                                Me.ListaRelazioniGiàProcessate.Add(OggettoRelazione)
                                Me.ControlloDiagrammaDiFlussoAutomatico.AggiungiRelazioneFraChiamate(OggettoRelazione)

                                ' The expansion is deferred until this reader and its connection
                                ' are closed, so deeper levels do not hold extra open connections.
                                ChiamateDaEspandere.Add(ChiamataDipendente)

                            End If

                        Loop

                    End If

                    .Close()

                End With

            End If

            ' Closing here, before EspandiChiamate runs, means no connection from this level stays
            ' open while deeper levels run.
            SQLConnection.Close()


        End If

        ' Runs even after an error, but the list is then empty and nothing happens.
        EspandiChiamate(ChiamateDaEspandere)

    End Sub

    ''' <summary>
    ''' Mirror of CaricaChiamateDipendenti: loads the tickets the given ticket depends on, meaning
    ''' rows where it sits on the dependent side.
    ''' </summary>
    Private Sub CaricaChiamatePrincipali(ChiamataDipendenteIniziale As OggettoChiamata350)

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand
        Dim DataReader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False

        Dim SQL As String
        Dim SIDTipoChiamata As Guid
        Dim AnnoRiferimento As Int16
        Dim NumeroChiamata As Integer
        Dim StatoChiamata As StatusChiamata = 0
        Dim IndiceCampo As Integer
        Dim ChiamateDaEspandere As New List(Of OggettoChiamata350)

        SQLConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MyMessage As String = ex.Message
        End Try

        If Not SwErrore Then

            ' These are the main-side columns, and the status is computed for the main-side
            ' ticket.
            SQL = "Select SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
            SQL += "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
            SQL += " from StoricoChiamateChiamateDipendenti"
            SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and SIDTipoChiamataChiamataDipendente = @SIDTipoChiamata"
            SQL += "   and AnnoRiferimentoChiamataDipendente = @AnnoRiferimento"
            SQL += "   and NumeroChiamataChiamataDipendente = @NumeroChiamata"

            SQLCommand = New SqlCommand(SQL, SQLConnection)
            SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLCommand.Parameters.AddWithValue("@SIDTipoChiamata", ChiamataDipendenteIniziale.SIDTipoChiamata)
            SQLCommand.Parameters.AddWithValue("@AnnoRiferimento", ChiamataDipendenteIniziale.AnnoRiferimento)
            SQLCommand.Parameters.AddWithValue("@NumeroChiamata", ChiamataDipendenteIniziale.NumeroChiamata)
            Try
                DataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MyError As String = ex.Message
            End Try

            If Not SwErrore Then

                With DataReader
                    If .HasRows Then

                        Do While .Read

                            IndiceCampo = 0

                            SIDTipoChiamata = .GetGuid(IndiceCampo)
                            IndiceCampo += 1

                            AnnoRiferimento = .GetInt16(IndiceCampo)
                            IndiceCampo += 1

                            NumeroChiamata = .GetInt32(IndiceCampo)
                            IndiceCampo += 1

                            StatoChiamata = .GetByte(IndiceCampo)

                            Dim ChiamataPrincipale As New OggettoChiamata350(Me.SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, StatoChiamata)
                            ' The row's ticket is the main side and the input ticket the
                            ' dependent, so each relation keeps the table's direction whichever
                            ' walk found it.
                            Dim OggettoRelazione As New OggettoRelazioneFraChiamate(Me.SIDOrganizzazione, ChiamataPrincipale, ChiamataDipendenteIniziale)


                            If Not Me.RelazioneGiàProcessata(OggettoRelazione) Then

                                Me.ListaRelazioniGiàProcessate.Add(OggettoRelazione)
                                Me.ControlloDiagrammaDiFlussoAutomatico.AggiungiRelazioneFraChiamate(OggettoRelazione)

                                ' Queued for expansion in both directions, so the walk can reach
                                ' siblings and other branches, not just the chain of parents.
                                ChiamateDaEspandere.Add(ChiamataPrincipale)

                            End If

                        Loop

                    End If

                    .Close()

                End With

            End If

            SQLConnection.Close()


        End If

        ' Same deferral as in CaricaChiamateDipendenti: the reader and connection are already
        ' closed.
        EspandiChiamate(ChiamateDaEspandere)

    End Sub

    ''' <summary>
    ''' Expands each ticket in both directions, once the caller's reader and connection are closed.
    ''' </summary>
    Private Sub EspandiChiamate(Chiamate As List(Of OggettoChiamata350))

        ' Example: B was found as a dependent of A; HaChiamatePrincipali(B) is True because of A
        ' itself, so CaricaChiamatePrincipali(B) reads A->B again, finds it in the list and adds
        ' nothing new.
        For Each ChiamataEspansa As OggettoChiamata350 In Chiamate
            ' The count query only decides whether the full load is needed; each check opens its
            ' own connection.
            If HaChiamatePrincipali(ChiamataEspansa) Then
                CaricaChiamatePrincipali(ChiamataEspansa)
            End If

            If HaChiamateDipendenti(ChiamataEspansa) Then
                CaricaChiamateDipendenti(ChiamataEspansa)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True when at least one row has the ticket on the main side; it returns False if the
    ''' open or the query fails.
    ''' </summary>
    Private Function HaChiamateDipendenti(ChiamataPrincipale As OggettoChiamata350) As Boolean

        ' Gives the default for every failure path, since only a successful read changes it.
        HaChiamateDipendenti = False

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand
        Dim DataReader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False

        Dim SQL As String

        SQLConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MyMessage As String = ex.Message
        End Try

        If Not SwErrore Then

            SQL = "Select count(*)"
            SQL += " from StoricoChiamateChiamateDipendenti"
            SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQL += "   and AnnoRiferimento = @AnnoRiferimento"
            SQL += "   and NumeroChiamata = @NumeroChiamata"

            SQLCommand = New SqlCommand(SQL, SQLConnection)
            SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLCommand.Parameters.AddWithValue("@SIDTipoChiamata", ChiamataPrincipale.SIDTipoChiamata)
            SQLCommand.Parameters.AddWithValue("@AnnoRiferimento", ChiamataPrincipale.AnnoRiferimento)
            SQLCommand.Parameters.AddWithValue("@NumeroChiamata", ChiamataPrincipale.NumeroChiamata)
            Try
                DataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MyError As String = ex.Message
            End Try

            If Not SwErrore Then

                With DataReader
                    ' count(*) without GROUP BY returns exactly one row, so the HasRows guard
                    ' always passes on success.
                    If .HasRows Then

                        .Read()
                        ' A zero count and a failed query both end as False, so the caller cannot
                        ' tell them apart.
                        If .GetInt32(0) > 0 Then
                            HaChiamateDipendenti = True
                        Else
                            HaChiamateDipendenti = False
                        End If

                    End If

                    .Close()

                End With

            End If

            SQLConnection.Close()

        End If

    End Function
    ''' <summary>
    ''' Same as HaChiamateDipendenti, but it matches the ticket on the dependent-side columns, so
    ''' True means the ticket has at least one ticket it depends on.
    ''' </summary>
    Private Function HaChiamatePrincipali(ChiamataDipendente As OggettoChiamata350) As Boolean

        HaChiamatePrincipali = False

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand
        Dim DataReader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False

        Dim SQL As String

        SQLConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MyMessage As String = ex.Message
        End Try

        If Not SwErrore Then

            SQL = "Select count(*)"
            SQL += " from StoricoChiamateChiamateDipendenti"
            SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and SIDTipoChiamataChiamataDipendente = @SIDTipoChiamata"
            SQL += "   and AnnoRiferimentoChiamataDipendente = @AnnoRiferimento"
            SQL += "   and NumeroChiamataChiamataDipendente = @NumeroChiamata"

            SQLCommand = New SqlCommand(SQL, SQLConnection)
            SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            SQLCommand.Parameters.AddWithValue("@SIDTipoChiamata", ChiamataDipendente.SIDTipoChiamata)
            SQLCommand.Parameters.AddWithValue("@AnnoRiferimento", ChiamataDipendente.AnnoRiferimento)
            SQLCommand.Parameters.AddWithValue("@NumeroChiamata", ChiamataDipendente.NumeroChiamata)
            Try
                DataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MyError As String = ex.Message
            End Try

            If Not SwErrore Then

                With DataReader
                    If .HasRows Then

                        .Read()
                        ' Any count of 1 or more means CaricaChiamatePrincipali will find rows for
                        ' this ticket.
                        If .GetInt32(0) > 0 Then
                            HaChiamatePrincipali = True
                        Else
                            HaChiamatePrincipali = False
                        End If

                    End If

                    .Close()

                End With

            End If

            SQLConnection.Close()

        End If

    End Function

    ''' <summary>
    ''' Two relations count as the same when both ends match on SIDTipoChiamata, AnnoRiferimento
    ''' and NumeroChiamata. The status is not compared, and a relation is not matched against its
    ''' reverse.
    ''' </summary>
    Private Function RelazioneGiàProcessata(OggettoRelazioneCorrente As OggettoRelazioneFraChiamate) As Boolean

        ' An empty list gives False, so the first relation found is always added.
        RelazioneGiàProcessata = False

        For Each OggettoRelazione As OggettoRelazioneFraChiamate In Me.ListaRelazioniGiàProcessate

            ' VB And does not short-circuit, so all six comparisons run for each listed relation;
            ' Guid = compares values, not references.
            If OggettoRelazione.ChiamataPrincipale.SIDTipoChiamata = OggettoRelazioneCorrente.ChiamataPrincipale.SIDTipoChiamata And _
                OggettoRelazione.ChiamataDipendente.SIDTipoChiamata = OggettoRelazioneCorrente.ChiamataDipendente.SIDTipoChiamata And _
                OggettoRelazione.ChiamataPrincipale.AnnoRiferimento = OggettoRelazioneCorrente.ChiamataPrincipale.AnnoRiferimento And _
                OggettoRelazione.ChiamataPrincipale.NumeroChiamata = OggettoRelazioneCorrente.ChiamataPrincipale.NumeroChiamata And _
                OggettoRelazione.ChiamataDipendente.AnnoRiferimento = OggettoRelazioneCorrente.ChiamataDipendente.AnnoRiferimento And _
                OggettoRelazione.ChiamataDipendente.NumeroChiamata = OggettoRelazioneCorrente.ChiamataDipendente.NumeroChiamata Then

                ' Stops at the first match; the list holds no duplicates because it only ever adds
                ' relations that failed this check.
                Return True

            End If

        Next

    End Function

    ''' <summary>
    ''' Gives a compact trace of the list using ticket numbers only; relations 12-&gt;15 and
    ''' 15-&gt;20 give "[12-&gt;15] [15-&gt;20] " with a trailing space, and an empty list gives "".
    ''' </summary>
    Private Function StringaRelazioniGiàProcessate() As String

        StringaRelazioniGiàProcessate = ""

        For Each OggettoRelazione As OggettoRelazioneFraChiamate In Me.ListaRelazioniGiàProcessate

            ' Type and year are left out, so two relations with equal numbers but different types
            ' or years look the same here.
            StringaRelazioniGiàProcessate += "[" & OggettoRelazione.ChiamataPrincipale.NumeroChiamata & "->" & OggettoRelazione.ChiamataDipendente.NumeroChiamata & "] "

        Next

    End Function

End Class
