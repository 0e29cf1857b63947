' Builds the right-click menu of a call-list form and loads it: the first call sets up connection
' state and reads the application configuration once, then each call stores the queries and runs a
' count query asynchronously to size a progress bar before showing the form without blocking. If
' the count query fails, a first and then a second fallback count query is tried on the same
' connection, and the error texts are joined together. The load override hooks the menu to the
' grid, and the closing override raises a close-request flag and resets the shared progress bar.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoChiamateEreditato300
    Inherits FormElencoChiamateEreditatoGenerico

    'Requerido por el Diseñador de Windows Forms

    'Requerido por el Diseñador de Windows Forms
    'Puede modificarse usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoChiamateEreditato300))
        Me.ContextMenuStripChiamate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripChiamateProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaChiamataSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaChiamataInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateStampa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateAssegna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateSospendi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateChiudi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripChiamate.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripChiamate
        '
        Me.ContextMenuStripChiamate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateProprietà, Me.MenuStripChiamateEsporta, Me.MenuStripChiamateStampa, Me.MenuStripChiamateFiller1, Me.MenuStripChiamateAssegna, Me.MenuStripChiamateSospendi, Me.MenuStripChiamateChiudi, Me.MenuStripChiamateFiller2, Me.MenuStripChiamateAggiorna, Me.MenuStripChiamateColonne})
        Me.ContextMenuStripChiamate.Name = "ContextMenuChiamate"
        resources.ApplyResources(Me.ContextMenuStripChiamate, "ContextMenuStripChiamate")
        '
        'MenuStripChiamateProprietà
        '
        resources.ApplyResources(Me.MenuStripChiamateProprietà, "MenuStripChiamateProprietà")
        Me.MenuStripChiamateProprietà.Name = "MenuStripChiamateProprietà"
        '
        'MenuStripChiamateEsporta
        '
        Me.MenuStripChiamateEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateEsportaChiamata, Me.MenuStripChiamateEsportaQuery})
        Me.MenuStripChiamateEsporta.Name = "MenuStripChiamateEsporta"
        resources.ApplyResources(Me.MenuStripChiamateEsporta, "MenuStripChiamateEsporta")
        '
        'MenuStripChiamateEsportaChiamata
        '
        Me.MenuStripChiamateEsportaChiamata.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateEsportaChiamataSalva, Me.MenuStripChiamateEsportaChiamataInviaA})
        Me.MenuStripChiamateEsportaChiamata.Name = "MenuStripChiamateEsportaChiamata"
        resources.ApplyResources(Me.MenuStripChiamateEsportaChiamata, "MenuStripChiamateEsportaChiamata")
        '
        'MenuStripChiamateEsportaChiamataSalva
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaChiamataSalva, "MenuStripChiamateEsportaChiamataSalva")
        Me.MenuStripChiamateEsportaChiamataSalva.Name = "MenuStripChiamateEsportaChiamataSalva"
        '
        'MenuStripChiamateEsportaChiamataInviaA
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaChiamataInviaA, "MenuStripChiamateEsportaChiamataInviaA")
        Me.MenuStripChiamateEsportaChiamataInviaA.Name = "MenuStripChiamateEsportaChiamataInviaA"
        '
        'MenuStripChiamateEsportaQuery
        '
        Me.MenuStripChiamateEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateEsportaQuerySalva, Me.MenuStripChiamateEsportaQueryInviaA})
        Me.MenuStripChiamateEsportaQuery.Name = "MenuStripChiamateEsportaQuery"
        resources.ApplyResources(Me.MenuStripChiamateEsportaQuery, "MenuStripChiamateEsportaQuery")
        '
        'MenuStripChiamateEsportaQuerySalva
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaQuerySalva, "MenuStripChiamateEsportaQuerySalva")
        Me.MenuStripChiamateEsportaQuerySalva.Name = "MenuStripChiamateEsportaQuerySalva"
        '
        'MenuStripChiamateEsportaQueryInviaA
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaQueryInviaA, "MenuStripChiamateEsportaQueryInviaA")
        Me.MenuStripChiamateEsportaQueryInviaA.Name = "MenuStripChiamateEsportaQueryInviaA"
        '
        'MenuStripChiamateStampa
        '
        resources.ApplyResources(Me.MenuStripChiamateStampa, "MenuStripChiamateStampa")
        Me.MenuStripChiamateStampa.Name = "MenuStripChiamateStampa"
        '
        'MenuStripChiamateFiller1
        '
        Me.MenuStripChiamateFiller1.Name = "MenuStripChiamateFiller1"
        resources.ApplyResources(Me.MenuStripChiamateFiller1, "MenuStripChiamateFiller1")
        '
        'MenuStripChiamateAssegna
        '
        Me.MenuStripChiamateAssegna.Name = "MenuStripChiamateAssegna"
        resources.ApplyResources(Me.MenuStripChiamateAssegna, "MenuStripChiamateAssegna")
        '
        'MenuStripChiamateSospendi
        '
        Me.MenuStripChiamateSospendi.Name = "MenuStripChiamateSospendi"
        resources.ApplyResources(Me.MenuStripChiamateSospendi, "MenuStripChiamateSospendi")
        '
        'MenuStripChiamateChiudi
        '
        Me.MenuStripChiamateChiudi.Name = "MenuStripChiamateChiudi"
        resources.ApplyResources(Me.MenuStripChiamateChiudi, "MenuStripChiamateChiudi")
        '
        'MenuStripChiamateFiller2
        '
        Me.MenuStripChiamateFiller2.Name = "MenuStripChiamateFiller2"
        resources.ApplyResources(Me.MenuStripChiamateFiller2, "MenuStripChiamateFiller2")
        '
        'MenuStripChiamateAggiorna
        '
        resources.ApplyResources(Me.MenuStripChiamateAggiorna, "MenuStripChiamateAggiorna")
        Me.MenuStripChiamateAggiorna.Name = "MenuStripChiamateAggiorna"
        '
        'MenuStripChiamateColonne
        '
        Me.MenuStripChiamateColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripChiamateLayout})
        resources.ApplyResources(Me.MenuStripChiamateColonne, "MenuStripChiamateColonne")
        Me.MenuStripChiamateColonne.Name = "MenuStripChiamateColonne"
        '
        'MenuStripChiamateColonneGestisci
        '
        resources.ApplyResources(Me.MenuStripChiamateColonneGestisci, "MenuStripChiamateColonneGestisci")
        Me.MenuStripChiamateColonneGestisci.Name = "MenuStripChiamateColonneGestisci"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripChiamateLayout
        '
        Me.MenuStripChiamateLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripChiamateLayoutApplica, Me.MenuStripChiamateLayoutElimina})
        Me.MenuStripChiamateLayout.Name = "MenuStripChiamateLayout"
        resources.ApplyResources(Me.MenuStripChiamateLayout, "MenuStripChiamateLayout")
        '
        'MenuStripChiamateLayoutSalva
        '
        resources.ApplyResources(Me.MenuStripChiamateLayoutSalva, "MenuStripChiamateLayoutSalva")
        Me.MenuStripChiamateLayoutSalva.Name = "MenuStripChiamateLayoutSalva"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripChiamateLayoutApplica
        '
        Me.MenuStripChiamateLayoutApplica.Name = "MenuStripChiamateLayoutApplica"
        resources.ApplyResources(Me.MenuStripChiamateLayoutApplica, "MenuStripChiamateLayoutApplica")
        '
        'MenuStripChiamateLayoutElimina
        '
        Me.MenuStripChiamateLayoutElimina.Name = "MenuStripChiamateLayoutElimina"
        resources.ApplyResources(Me.MenuStripChiamateLayoutElimina, "MenuStripChiamateLayoutElimina")
        '
        'FormElencoChiamateEreditato300
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoChiamateEreditato300"
        Me.ContextMenuStripChiamate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Runs its body only on the first call because the flag is set at once; later calls keep the
    ''' first configuration and helper objects even if the server or database differs, though the
    ''' caller then overwrites the stored server, database and timeout.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        'se il controllo non è ancora inizializzato valorizzo le
        'varie variabili che mi definiscono l'applicazione corrente
        If Not SwControlloInizializzato_internal Then

            'indico che il form è stato inizializzato
            SwControlloInizializzato_internal = True

            'imposto il tipo di query sql in modo da visualizzare le chiamate con varianti
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_CHIAMATE

            'salvo il nome del server e del database e il tempo di connessione
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The stored-procedure helper built here reads the application configuration from the
            ' given server and database, so a connection failure there surfaces from this first
            ' call.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If
    End Sub

    '******************************************************************************************************
    '~~Funzione che conta i dati sul server, imposta la barra di avanzamento e mostra il form
    '******************************************************************************************************
    Public Function ShowNoDialogConDati(ByVal Server As String,
                                        ByVal DataBase As String,
                                        ByVal ConnTimeOut As Int16,
                                        ByVal VersioneDB As Version,
                                        ByVal StringaCount As String,
                                        ByVal StringaCountFallBackPrimoLivello As String,
                                        ByVal StringaCountFallBackSecondoLivello As String,
                                        ByVal StringaQuery As String,
                                        ByVal StringaQueryFallBackPrimoLivello As String,
                                        ByVal StringaQueryFallBackSecondoLivello As String,
                                        ByVal TipoElenco As TipoElencoChiamate,
                                        ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar,
                                        ByVal Titolo As String,
                                        ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean


        Dim IsError As Boolean = False
        Dim MessageError As String = Nothing

        ' Must run before the fields below are used, since it creates the shared helpers on the
        ' first call.
        InizializzaControllo(Server, DataBase, ConnTimeOut)


        Dim SqlDataReaderRisultati As SqlDataReader = Nothing

        ' A load already running blocks a new query; the user gets a message and the function
        ' returns False without touching any stored state.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            VersioneDataBase_internal = VersioneDB
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga

            Dim LogiXSP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

            StringaQuerySQL_internal = StringaQuery
            StringaQuerySQLFallBackPrimoLivello_internal = StringaQueryFallBackPrimoLivello
            StringaQuerySQLFallBackSecondoLivello_internal = StringaQueryFallBackSecondoLivello
            StringaCountSQL_internal = StringaCount
            StringaCountSQLFallBackPrimoLivello_internal = StringaCountFallBackPrimoLivello
            StringaCountSQLFallBackSecondoLivello_internal = StringaCountFallBackSecondoLivello

            SwQuerySQLCollegata_internal = True

            TipoElencoCorrente_internal = TipoElenco

            ' New tables on every call, so rows from an earlier query are not mixed with the new
            ' one.
            TabellaChiamateAperte_internal = New TabellaChiamateAperte
            TabellaChiamateChiuse_internal = New TabellaChiamateChiuse

            ' The caller's progress bar is kept by reference, so later loading and the closing
            ' override update the control the caller sees.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo

            ' The connection string comes from the helper's asynchronous variant, which the
            ' BeginExecuteReader calls below rely on.
            Dim SqlConnessione As SqlConnection = New SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                SqlConnessione.Open()
            Catch ex As Exception
                ' An open failure skips all queries and is reported only at the end, before
                ' returning False.
                IsError = True
                MessageError = ex.Message
            End Try

            If Not IsError Then

                Dim SqlCommand As SqlCommand = New SqlCommand(StringaCountSQL_internal, SqlConnessione)

                Dim estart As IAsyncResult = Nothing
                Try
                    estart = SqlCommand.BeginExecuteReader()
                Catch ex As Exception
                    IsError = True
                    ' A failure to start the main count query is shown here, at once, rather than
                    ' added to the stored error text.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not IsError Then

                    ' DoEvents in the polling loop keeps the window responsive while the count
                    ' runs, but it also lets other UI events fire during the wait.
                    System.Windows.Forms.Application.DoEvents()
                    While Not estart.IsCompleted
                        System.Windows.Forms.Application.DoEvents()
                    End While

                    Try
                        SqlDataReaderRisultati = SqlCommand.EndExecuteReader(estart)
                    Catch ex As Exception
                        IsError = True
                        MessageError = ex.Message
                    End Try

                    ' Fallback chain: if the main count fails, the first fallback is tried, then
                    ' the second; each failure adds " - " plus its text, e.g. "A - B - C" when all
                    ' three fail.
                    If IsError Then

                        IsError = False

                        SqlCommand = New SqlCommand(StringaCountSQLFallBackPrimoLivello_internal, SqlConnessione)
                        Try
                            estart = SqlCommand.BeginExecuteReader()
                        Catch ex As Exception
                            IsError = True
                            MessageError = MessageError & " - " & ex.Message
                        End Try
                        ' If starting the fallback failed, estart still holds the earlier
                        ' completed result, so the wait ends at once, and the IsError check skips
                        ' EndExecuteReader.
                        System.Windows.Forms.Application.DoEvents()
                        While Not estart.IsCompleted
                            System.Windows.Forms.Application.DoEvents()
                        End While

                        Try
                            If Not IsError Then SqlDataReaderRisultati = SqlCommand.EndExecuteReader(estart)
                        Catch ex As Exception
                            IsError = True
                            MessageError = MessageError & " - " & ex.Message
                        End Try

                        If IsError Then

                            IsError = False

                            ' Uses the parameter directly; it holds the same text stored in the
                            ' second-level count field above.
                            SqlCommand = New SqlCommand(StringaCountFallBackSecondoLivello, SqlConnessione)
                            Try
                                estart = SqlCommand.BeginExecuteReader()
                            Catch ex As Exception
                                IsError = True
                                MessageError = MessageError & " - " & ex.Message
                            End Try
                            System.Windows.Forms.Application.DoEvents()
                            While Not estart.IsCompleted
                                System.Windows.Forms.Application.DoEvents()
                            End While

                            Try
                                If Not IsError Then SqlDataReaderRisultati = SqlCommand.EndExecuteReader(estart)
                            Catch ex As Exception
                                IsError = True
                                MessageError = MessageError & " - " & ex.Message
                            End Try
                        End If
                    End If

                    ' Reached with a reader from whichever count query worked first.
                    If Not IsError Then

                        With SqlDataReaderRisultati

                            'se il dataReader torna delle righe leggo il numero di record
                            If .HasRows Then

                                .Read()

                                ' The count must be in the first column of the first row as a
                                ' 32-bit integer; a row returning 1250 sets both the bar maximum
                                ' and the saved maximum to 1250.
                                Dim NumeroRecord As Int64 = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)
                                ProgressBarMaximumSalvato_internal = CInt(NumeroRecord)
                            Else
                                ' No rows gives a maximum of 0 rather than an error.
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If

                            .Close()

                        End With

                    End If

                End If

                ' Closed whether the count worked or not; the reader was already closed on
                ' success.
                SqlConnessione.Close()

            End If

            ' Success shows the form without a modal wait and returns True; any error shows the
            ' joined messages and returns False.
            If Not IsError Then
                MyBase.Show()
                Return True
            Else
                MsgBox(MessageError, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If
        Else

            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Return False

        End If

    End Function

    ''' <summary>
    ''' The base load runs first; then the form is tagged as a call list, sized, and the grid gets
    ''' this file's menu.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_CHIAMATE

        'setto le dimensioni iniziali
        CalcolaDimensioniInizialiFinestra()

        'rendo visibile la griglia
        GrigliaDatiVB.Visible = True

        'imposto inizialmente il menu contestuale
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripChiamate

        ' Lets the user drag columns into a new order.
        GrigliaDatiVB.AllowUserToOrderColumns = True

        ' Starts from an empty grid so no rows remain until data is loaded.
        GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' The base closing logic runs before the close-request flag is raised.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm_internal = True

        ' The progress bar belongs to the caller, so it is reset to 0 and hidden here to leave no
        ' stale progress after the form closes.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

End Class
