' Lists calls in a form that builds a right-click menu for its grid, counts the rows a query will
' return, and shows itself only when that count succeeds. ShowNoDialogConDati calls
' InizializzaControllo, which does its work only on the first call, and then stores the server,
' database and query strings in fields shared with the base class. It then runs the count query on
' its own connection and uses the result as the progress bar's maximum. If the primary count text
' raises an error, the first-level fallback is tried, and then the second-level one. EseguiLoad
' attaches the menu to the grid, and EseguiClosing flags the close and hides the progress bar.
Imports LanleRix.StoredProcedures.ConstantLeggiChiamate
Imports LanleRix.StoredProcedures.ConstantLeggiChiamateFrame
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP.Costanti
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoChiamateEreditato250))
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
        'FormElencoChiamateEreditato250
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoChiamateEreditato250"
        Me.ContextMenuStripChiamate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Guarded by SwControlloInizializzato_internal, so later calls keep the SP object, its timeout
    ''' and the configuration read on the first call, even when they pass a different server.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If Not (SwControlloInizializzato_internal) Then

            ' The flag is set before the objects below are built, so this block never runs again,
            ' even if the configuration read throws.
            SwControlloInizializzato_internal = True

            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_CHIAMATE

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the count query succeeded and the form was shown. It returns False
    ''' when the connection cannot be opened, when every count attempt fails, or while a grid load
    ''' is already running.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal StringaCount As String, ByVal StringaCountFallBackPrimoLivello As String, ByVal StringaCountFallBackSecondoLivello As String, ByVal StringaQuery As String, ByVal StringaQueryFallBackPrimoLivello As String, ByVal StringaQueryFallBackSecondoLivello As String, ByVal TipoElenco As TipoElencoChiamate, ByRef ProgressBarCaricamento As Windows.Forms.ProgressBar, ByVal Titolo As String, ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        Dim LocalConnectionSQL As SqlClient.SqlConnection
        Dim LocalCommandSQL As SqlClient.SqlCommand
        Dim LocalDtrReader As SqlClient.SqlDataReader

        Dim SwError, SwErrorConFallBack As Boolean
        Dim StringaError As String = ""

        InizializzaControllo(Server, DataBase, ConnTimeOut)

        If Not (SwCaricamentoGrigliaDatiInEsecuzione_internal) Then

            ' These fields are overwritten on every accepted call, unlike the ones set once in
            ' InizializzaControllo.
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            VersioneDataBase_internal = VersioneDB
            SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            ' This separate SP instance uses the current timeout and is needed here only to build
            ' the connection string.
            Dim LocalLogiXSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

            StringaQuerySQL_internal = StringaQuery
            StringaQuerySQLFallBackPrimoLivello_internal = StringaQueryFallBackPrimoLivello
            StringaQuerySQLFallBackSecondoLivello_internal = StringaQueryFallBackSecondoLivello
            StringaCountSQL_internal = StringaCount
            StringaCountSQLFallBackPrimoLivello_internal = StringaCountFallBackPrimoLivello
            StringaCountSQLFallBackSecondoLivello_internal = StringaCountFallBackSecondoLivello

            SwQuerySQLCollegata_internal = True

            TipoElencoCorrente_internal = TipoElenco
            ' Only the table matching the list type is recreated. Any other TipoElenco leaves both
            ' tables as they were.
            Select Case TipoElencoCorrente_internal

                Case TipoElencoChiamate.CHIAMATE_APERTE

                    TabellaChiamateAperteInterno = New TabellaChiamateAperte

                Case TipoElencoChiamate.CHIAMATE_CHIUSE

                    TabellaChiamateChiuseInterno = New TabellaChiamateChiuse

            End Select


            ' The caller's progress bar is kept so that its maximum can be set below and it can be
            ' reset when the form closes.
            ProgressBarCaricamentoDati = ProgressBarCaricamento

            TitoloFinestra_internal = Titolo

            LocalConnectionSQL = New SqlClient.SqlConnection(LocalLogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                LocalConnectionSQL.Open()
            Catch ex As Exception
                ' The open error is kept in StringaError and shown once at the end, and the count
                ' query is skipped.
                SwError = True
                StringaError = ex.Message
            End Try

            If Not (SwError) Then

                LocalCommandSQL = New SqlClient.SqlCommand(StringaCountSQL_internal, LocalConnectionSQL)

                Dim ResultCommandSQL As IAsyncResult

                Try
                    ResultCommandSQL = LocalCommandSQL.BeginExecuteReader
                Catch ex As Exception
                    SwError = True
                    ' This failure shows its own message box. StringaError is still empty at this
                    ' point, so no second box appears at the end.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not (SwError) Then

                    Application.DoEvents()
                    ' Polls the asynchronous reader while pumping window messages, so the UI stays
                    ' responsive until the count query finishes.
                    Do While Not (ResultCommandSQL.IsCompleted) ' per rispondere alla richieste del sistema operativo

                        Application.DoEvents()

                    Loop

                    Try
                        LocalDtrReader = LocalCommandSQL.EndExecuteReader(ResultCommandSQL)
                    Catch ex As Exception
                        ' A failure here starts the fallback chain. Each later error is appended
                        ' with " - ", giving for example "A - B - C" when all three attempts fail.
                        SwErrorConFallBack = True
                        StringaError = ex.Message
                    End Try

                    If SwErrorConFallBack Then

                        SwErrorConFallBack = False

                        LocalCommandSQL = New SqlClient.SqlCommand(StringaCountSQLFallBackPrimoLivello_internal, LocalConnectionSQL)

                        Try
                            ResultCommandSQL = LocalCommandSQL.BeginExecuteReader
                        Catch ex As Exception
                            SwErrorConFallBack = True
                            StringaError = StringaError & " - " & ex.Message
                        End Try

                        Application.DoEvents()
                        Do While Not (ResultCommandSQL.IsCompleted) ' per rispondere alla richieste del sistema operativo

                            Application.DoEvents()

                        Loop

                        Try
                            ' EndExecuteReader is called only when BeginExecuteReader did not
                            ' fail, so the Begin error is not followed by a second one.
                            If Not (SwErrorConFallBack) Then LocalDtrReader = LocalCommandSQL.EndExecuteReader(ResultCommandSQL)
                        Catch ex As Exception
                            SwErrorConFallBack = True
                            StringaError = StringaError & " - " & ex.Message
                        End Try

                        If SwErrorConFallBack Then

                            SwErrorConFallBack = False

                            LocalCommandSQL = New SqlClient.SqlCommand(StringaCountFallBackSecondoLivello, LocalConnectionSQL)

                            Try
                                ResultCommandSQL = LocalCommandSQL.BeginExecuteReader
                            Catch ex As Exception
                                SwErrorConFallBack = True
                                StringaError = StringaError & " - " & ex.Message
                            End Try

                            Application.DoEvents()
                            Do While Not (ResultCommandSQL.IsCompleted) ' per rispondere alla richieste del sistema operativo

                                Application.DoEvents()

                            Loop

                            Try
                                If Not (SwErrorConFallBack) Then LocalDtrReader = LocalCommandSQL.EndExecuteReader(ResultCommandSQL)
                            Catch ex As Exception
                                SwErrorConFallBack = True
                                StringaError = StringaError & " - " & ex.Message
                            End Try

                        End If

                    End If

                    ' The reader is read only when the last attempt made succeeded.
                    If Not (SwErrorConFallBack) Then

                        With LocalDtrReader

                            If .HasRows Then

                                Dim FLDCount As Int64

                                .Read()

                                ' Reads the first column of the first row as the total. For
                                ' example, a count of 1250 makes the progress bar run from 0 to
                                ' 1250, and the same value is saved in ProgressBarMaximumSalvato.
                                FLDCount = .GetInt32(0)

                                ProgressBarCaricamentoDati.Maximum = FLDCount
                                ProgressBarMaximumSalvato = FLDCount

                            Else

                                ' An empty result gives a maximum of 0.
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0

                            End If

                            .Close()

                        End With

                    End If

                End If

                ' Closes the connection whether or not the count succeeded. The reader has already
                ' been closed above.
                LocalConnectionSQL.Close()

            End If

            If Not (SwError Or SwErrorConFallBack) Then
                ' Shows the form without blocking the caller, unlike a dialog.
                MyBase.Show()
                Return True
            Else
                If StringaError <> "" Then MsgBox(StringaError, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If
        Else

            ' Refuses a second query while a grid load is running. The message tells the user to
            ' close the form to stop the current load.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False

        End If
    End Function


    Public Overrides Sub EseguiLoad()

        ' The base load runs first, and this override then adds the call-list settings.
        MyBase.EseguiLoad()

        ' The Tag marks this MDI child as a call list.
        Me.Tag = TipoMDIChild.ELENCO_CHIAMATE

        Call CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.Visible = True
        ' Attaches the menu built in InitializeComponent, so right-clicking the grid opens it.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripChiamate

        GrigliaDatiVB.AllowUserToOrderColumns = True
        ' Empties the grid and lets the user reorder its columns before any data arrives.
        GrigliaDatiVB.Rows.Clear()


    End Sub

    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        ' Records that closing was requested after the base handling. It then resets and hides the
        ' progress bar supplied by ShowNoDialogConDati's caller.
        SwRichiestaChiusuraForm = True
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False

    End Sub

#Region "Sezione Dichiarazione Variabili"


#End Region

End Class
