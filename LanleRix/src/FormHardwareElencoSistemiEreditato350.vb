Public Class FormHardwareElencoSistemiEreditato350
    Inherits FormMDIChildGenerico

    'Variabile per contenere il titolo della finestra
    Dim TitoloFinestra_internal$ = ""
    
    '----Nomi colonne---
    Const NOME_COLONNA_QUANTITA$ = "Quantità"
    Const NOME_COLONNA_NUMERO_CPU$ = "NumeroCPU"
    Const NOME_COLONNA_NUMERO_CORE$ = "NumeroCore"
    Const NOME_COLONNA_NUMERO_VCPU$ = "NumeroVCPU"
    Const NOME_COLONNA_TIPO_CPU$ = "TipoCPU"
    Const NOME_COLONNA_VELOCITA_CPU$ = "VelocitàCPU"
    Const NOME_COLONNA_RAM$ = "RAM"
    
    'Colonne della tabella
    Dim ColonnaQuantità_internal As New DataGridViewTextBoxColumn
    Dim ColonnaNumeroCPU_internal As New DataGridViewTextBoxColumn
    Dim ColonnaNumeroCore_internal As New DataGridViewTextBoxColumn
    Dim ColonnaNumeroVCPU_internal As New DataGridViewTextBoxColumn
    Dim ColonnaTipoCPU_internal As New DataGridViewTextBoxColumn
    Dim ColonnaVelocitàCPU_internal As New DataGridViewTextBoxColumn
    Dim ColonnaRAM_internal As New DataGridViewTextBoxColumn

    'Dichiarazione degli oggetti globali che comprendono le stringhe SQL
    Dim SwSelectWithDistinct_internal As Boolean = False
    Dim StringaCountSQL_internal$ = ""
    Dim StringaQuerySQL_internal$ = ""
    Dim StringaFromSQL_internal$ = ""
    Dim StringaJoinSQL_internal$ = ""
    Dim StringaWhereSQL_internal$ = ""
    Dim StringaGroupBySQL_internal$ = ""
    Dim StringaOrderSQL_internal$ = ""
    Dim StringaFromSQLMostraElementi_internal As String = ""
    Dim StringaJoinSQLMostraElementi_internal As String = ""
    Dim StringaWhereSQLMostraElementi_internal As String = ""

    Dim SwIncludiScarico_internal As Boolean
    ''' <summary>
    ''' Stored in every row tag, so the drill-down filters on the organization this list was loaded
    ''' for.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid
    'Oggetto standard per la gestione dell'asincronia
    Dim SwRichiestaChiusuraForm_internal As Boolean = False
    'Variabile di appoggio contenente la progress bar
    Dim ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Copy of the count-query maximum, kept because other windows can change the shared bar's
    ''' Maximum during DoEvents.
    ''' </summary>
    Dim ProgressBarMaximumSalvato_internal As Integer = 0
    'Descrive il tipo di query corrente su cui si sono caricati i dati
    Dim TipoQueryCorrente_internal As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi
    
    ''' <summary>
    ''' Stores the query parts and the shared progress bar, then shows the form without loading; the
    ''' caller starts the load. While a load is running it shows a message, changes nothing and
    ''' returns False.
    ''' </summary>
    Public Function ShowNoDialogConDati( _
    ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi, _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal ConnTimeOut As Short, _
    ByVal Organizzazione As Guid, _
    ByVal SwSelectWithDistinct As Boolean, _
    ByVal StringaFrom As String, _
    ByVal StringaJoin As String, _
    ByVal StringaWhere As String, _
    ByRef ProgressBarCaricamento As ProgressBar, _
    ByVal Titolo As String, _
    ByVal SwIncludiScarico As Boolean, _
    ByVal StringaFromSQLMostraElementi As String, _
    ByVal StringaJoinSQLMostraElementi As String, _
    ByVal StringaWhereSQLMostraElementi As String) _
    As Boolean
        ' A form that is already loading refuses new parameters, since the loader reads these
        ' fields while DoEvents lets other code run.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            TipoQueryCorrente_internal = TipoQuery
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
            VersioneDataBase_internal = SP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            SIDOrganizzazione_internal = Organizzazione
            SwSelectWithDistinct_internal = SwSelectWithDistinct
            StringaFromSQL_internal = StringaFrom
            StringaJoinSQL_internal = StringaJoin
            StringaWhereSQL_internal = StringaWhere
            StringaFromSQLMostraElementi_internal = StringaFromSQLMostraElementi
            StringaJoinSQLMostraElementi_internal = StringaJoinSQLMostraElementi
            StringaWhereSQLMostraElementi_internal = StringaWhereSQLMostraElementi
            ' This form does not own the bar. It is reset on close and handed on to drill-down
            ' windows.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            SwIncludiScarico_internal = SwIncludiScarico
            Me.Show()
            ShowNoDialogConDati = True
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If
    End Function
   
    Public Overrides Sub EseguiLoad()
        'Eseguo come prima cosa l'eseguiload del padre
        MyBase.EseguiLoad()
        Me.Tag = TipoMDIChild.ELENCO_HARDWARE_SISTEMI_HARDWARE
        CalcolaDimensioniInizialiFinestra()
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripSistemiHardware
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True
    End Sub

    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        SwRichiestaChiusuraForm_internal = True
        ' Reset here because the bar is shared. The loading loops see the close flag and stop
        ' adding rows.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub


    '****Parte di caricamento della tabella*****
    'Carica la stringa SQL per costruire la query del form che dovrà poi abilitare 
    'la routine condivisa di caricamento
    Public Sub CaricaStringaSQLTabellaSistemiHardware()
        'Ricava la stringa SQL a seconda in base allo schema del database
        'corrente
        Select Case TipoQueryCorrente_internal
            'Analitica
            Case LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                ' The grouped query is wrapped as a derived table, so the count is the number of
                ' configurations, not of machines. For example, 120 machines sharing 3
                ' configurations give 3, which becomes the progress bar maximum.
                StringaCountSQL_internal = "Select count(*) as Quantità from("
                StringaQuerySQL_internal = "select count(*) as Quantità, " & _
                                                "NumeroCPU, " & _
                                                "NumeroCore, " & _
                                                "NumeroVCPU, " & _
                                                "TipoCPU, " & _
                                                "VelocitàCPU, " & _
                                                "RAM"
                ' Only the two schema values set these strings; with any other value they keep
                ' what the previous load left.
                StringaGroupBySQL_internal = " group by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
                StringaOrderSQL_internal = " order by NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM"
            Case LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                StringaCountSQL_internal = "Select count(*) as Quantità from("
                StringaQuerySQL_internal = "select count(*) as Quantità, " & _
                                                "NumeroCPU, " & _
                                                "NumeroCore, " & _
                                                "NumeroVCPU, " & _
                                                "TipoCPU, " & _
                                                "VelocitàCPU, " & _
                                                "RAM"
                ' This schema groups on columns of QueryMediana, so the StringaFrom and
                ' StringaJoin given to ShowNoDialogConDati must define a source with that alias.
                ' The old schema groups on bare column names.
                StringaGroupBySQL_internal = " group by QueryMediana.NumeroCPU, QueryMediana.NumeroCore, QueryMediana.NumeroVCPU, QueryMediana.TipoCPU, QueryMediana.VelocitàCPU, QueryMediana.RAM"
                StringaOrderSQL_internal = " order by QueryMediana.NumeroCPU, QueryMediana.NumeroCore, QueryMediana.NumeroVCPU, QueryMediana.TipoCPU, QueryMediana.VelocitàCPU, QueryMediana.RAM"
                
        End Select
    End Sub

    ''' <summary>
    ''' Loads the grid in two steps on one connection. First a count of the configurations sizes the
    ''' progress bar, then the grouped select is read row by row. Both waits poll IAsyncResult with
    ''' DoEvents, so everything stays on the UI thread.
    ''' </summary>
    Public Sub CaricaTabellaSistemiHardwareAsincrona()
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim CampoQuantità As Integer = 0
        Dim QuantitàRiga As Integer = 0
        Dim NumeroCPU As Short = 0
        Dim NumeroCore As Short = 0
        Dim NumeroVCPU As Short = 0
        Dim TipoCPU As String = ""
        Dim VelocitàCPU As Int32 = 0
        Dim RAM As Int64 = 0
        Dim ProgressBarCounter As Integer
        Dim ContatoreColonne As Integer
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Dichiarazioni per cronometrare il tempo impiegato
        Dim Cronometro As New Stopwatch
        Dim CronometroForm_internal$ = ""
        'Dichiarazione per gestire asincronia
        Dim Risultato As IAsyncResult

        'Inserito controllo se la routine di caricamento dati è ancora attiva, se non è attiva la lancio
        '"attivandola"
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            ' The busy flag is set before the first DoEvents. A refresh clicked while loading
            ' therefore reaches the message in the Else branch instead of starting a second load.
            ' The flag is cleared on every path at the end.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            'Pulisco la datagrid
            GrigliaDatiVB.Rows.Clear()
            'Chiamo la funzione virtuale per caricare la stringa SQL corrente generica
            CaricaStringaSQLTabellaSistemiHardware()
            'Chiamo la funzione per aggiungere al testata della tabella (questa funzione può essere 
            'utilmente rimpiazzata per tabelle descritte in maniera differente
            AggiungiTestataTabellaSistemiHardware()

            'Aggiunge la count finale alla query
            StringaCountSQL_internal &= StringaQuerySQL_internal & _
                                        StringaFromSQL_internal & _
                                        StringaJoinSQL_internal & _
                                        StringaWhereSQL_internal & _
                                        StringaGroupBySQL_internal & _
                                        ") as TabellaFinta"
            StringaQuerySQL_internal &= StringaFromSQL_internal & _
                                        StringaJoinSQL_internal & _
                                        StringaWhereSQL_internal & _
                                        StringaGroupBySQL_internal & _
                                        StringaOrderSQL_internal
            'Crea la connessione al server e la apre
            Connessione = New SqlClient.SqlConnection(SP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ' An open failure is shown. The grid stays empty, the title is unchanged and
                ' only the busy flag is cleared.
                SwErrore = True
                Dim Finto As String = ex.Message
                MsgBox(Finto, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If SwErrore = False Then
                'Crea il comando condiviso(non lo apre per evitare conflitti)
                Comando = New SqlClient.SqlCommand(StringaCountSQL_internal, Connessione)
                Try
                    Risultato = Comando.BeginExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then
                    'Attende mediante ciclo vuoto la fine dell'esecuzione della query
                    While Risultato.IsCompleted = False
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    'Legge la variabile reader
                    Try
                        Reader = Comando.EndExecuteReader(Risultato)
                    Catch ex As Exception
                        SwErrore = True
                        Dim Finto As String = ex.Message
                        MsgBox(Finto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwErrore = False Then
                        'Legge il totale delle righe e chiude il reader
                        With Reader
                            If .HasRows = True Then
                                .Read()
                                CampoQuantità = .GetInt32(0)
                                ' count(*) returns int, hence GetInt32.
                                ProgressBarCaricamentoDati_internal.Maximum = CampoQuantità
                                ProgressBarMaximumSalvato_internal = CampoQuantità
                            Else
                                ' With no count row the main select is skipped and the bar maximum
                                ' stays zero.
                                SwErrore = True
                                CampoQuantità = 0
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If
                            ' Without multiple active result sets a connection allows only one
                            ' open reader, so this one is closed before the select runs on the
                            ' same connection.
                            .Close()
                        End With

                        'Resetta il comando sostituendo la stringa SQL per la select
                        If SwErrore = False Then
                            Comando = New SqlClient.SqlCommand(StringaQuerySQL_internal, Connessione)
                            ' Zero means no time limit for the main select. The count query keeps
                            ' the default of 30 seconds.
                            Comando.CommandTimeout = 0
                            Try
                                Risultato = Comando.BeginExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            If SwErrore = False Then
                                System.Windows.Forms.Application.DoEvents()
                                ' DoEvents lets the form repaint before the title switches to
                                ' loading.
                                Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso
                                'Parte con il cronometro
                                Cronometro.Start()
                                'Attende mediante ciclo vuoto la fine dell'esecuzione della query
                                While (Risultato.IsCompleted = False And SwRichiestaChiusuraForm_internal = False)
                                    'Ricarica la stringa del cronometro ad ogni mezzo secondo
                                    If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                                        ' Elapsed.Minutes only runs from 0 to 59, so after an hour
                                        ' the timer starts again at 00. Seven minutes show as
                                        ' "07".
                                        CronometroForm_internal = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                        CronometroForm_internal &= ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)
                                        'Aggiorna il titolo del form
                                        Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & CronometroForm_internal & ")"
                                        System.Windows.Forms.Application.DoEvents()
                                    End If
                                End While
                                ' The close flag is set here only when the form is closing, and
                                ' then reading is skipped.
                                If SwRichiestaChiusuraForm_internal = False Then

                                    'Legge la variabile reader
                                    Try
                                        Reader = Comando.EndExecuteReader(Risultato)
                                    Catch ex As Exception
                                        SwErrore = True
                                        Dim Finto As String = ex.Message
                                        MsgBox(Finto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                    If SwErrore = False Then
                                        'Legge i dati dalla query
                                        With Reader
                                            If .HasRows = True Then
                                                'Setta il counter per la progress bar
                                                ProgressBarCounter = 0
                                                'Setta e rende visibile la progress bar
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                                ProgressBarCaricamentoDati_internal.Value = ProgressBarCounter
                                                Try
                                                    'Legge una alla volta le righe del reader e 
                                                    'le piazza nella sottostante grilia
                                                    While .Read()
                                                        If SwRichiestaChiusuraForm_internal = False Then
                                                            'Lascia rispondere la procedura ogni 30 elementi caricati
                                                            'in maniera da evitare più iterazioni successive su thread differenti
                                                            'della stessa parte di codice
                                                            If ProgressBarCounter Mod 30 = 0 Then
                                                                ' DoEvents runs at counter 0, 30, 60 and so on,
                                                                ' trading responsiveness against the cost of pumping
                                                                ' messages on every row.
                                                                System.Windows.Forms.Application.DoEvents()
                                                            End If
                                                            'Se la richiesta di chiusura non è stata fatta
                                                            If SwRichiestaChiusuraForm_internal = False Then
                                                                'Fissa e visualizza la progress bar
                                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                                ProgressBarCaricamentoDati_internal.Visible = True
                                                            End If

                                                            ContatoreColonne = 0
                                                            ' Columns are read by position, so the select list
                                                            ' built in CaricaStringaSQLTabellaSistemiHardware
                                                            ' must keep this order: Quantità, NumeroCPU,
                                                            ' NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM.
                                                            ' The typed getters need int, smallint, smallint,
                                                            ' smallint, string, smallint and bigint columns. A
                                                            ' NULL or another type throws, the catch below
                                                            ' reports it, and the rows added so far stay.
                                                            QuantitàRiga = .GetInt32(ContatoreColonne)
                                                            ContatoreColonne = ContatoreColonne + 1
                                                            NumeroCPU = .GetInt16(ContatoreColonne)
                                                            ContatoreColonne = ContatoreColonne + 1
                                                            NumeroCore = .GetInt16(ContatoreColonne)
                                                            ContatoreColonne = ContatoreColonne + 1
                                                            NumeroVCPU = .GetInt16(ContatoreColonne)
                                                            ContatoreColonne = ContatoreColonne + 1
                                                            TipoCPU = Trim((.GetString(ContatoreColonne)))
                                                            ContatoreColonne = ContatoreColonne + 1
                                                            VelocitàCPU = .GetInt16(ContatoreColonne)
                                                            ContatoreColonne = ContatoreColonne + 1
                                                            RAM = .GetInt64(ContatoreColonne)

                                                            'Aggiunge la riga alla tabella
                                                            AggiungiRigaTabellaSistemiHardware(QuantitàRiga, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)
                                                            'Fa avanzare la progress bar
                                                            ProgressBarCounter = ProgressBarCounter + 1
                                                            If SwRichiestaChiusuraForm_internal = False Then
                                                                ' ProgressBar.Value throws when set above Maximum,
                                                                ' so the bar and the timer only advance while the
                                                                ' counter is within the count read earlier; rows
                                                                ' beyond it are still added.
                                                                If ProgressBarCounter <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                                    ProgressBarCaricamentoDati_internal.Value = ProgressBarCounter


                                                                    'Aggiorna il contatore del cronometro
                                                                    CronometroForm_internal = Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Minutes, 2)
                                                                    CronometroForm_internal &= ":" & Microsoft.VisualBasic.Right("00" & Cronometro.Elapsed.Seconds, 2)
                                                                    'Aggiorna il titolo del form
                                                                    Me.Text = My.Resources.Elenco_sistemi_hardware & " - " & My.Resources.Caricamento_in_corso & " (" & CronometroForm_internal & ")"
                                                                End If
                                                            End If
                                                        End If
                                                    End While
                                                Catch ex As Exception
                                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                End Try
                                            End If
                                            'Chiude il reader
                                            .Close()
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                'Chiude la connessione
                Connessione.Close()

                'Ricarica il titolo originario
                If SwRichiestaChiusuraForm_internal = False Then
                    ' After a close request the title and the shared bar are left alone, because
                    ' EseguiClosing has already hidden the bar.
                    GrigliaDatiVB.AutoResizeColumns()
                    ' The number shown is the count of configuration rows added, not of machines.
                    Me.Text = TitoloFinestra_internal & " (" & ProgressBarCounter & " " & My.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                'Stoppa il cronometro
                Cronometro.Stop()
            End If
            'Setta la variabile che descrive il fatto che la routine di caricamento 
            'della tabella non è più attiva
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    'Specializza la funzione che aggiunge le colonne della griglia per la tabella dei sistemi hardware
    Public Sub AggiungiTestataTabellaSistemiHardware()
        'Prima di tutto resetta le colonne della griglia
        GrigliaDatiVB.Columns.Clear()

        '****Aggiunge le colonne della griglia****

        'Aggiunge la colonna CampoQuantità
        With ColonnaQuantità_internal
            .ValueType = GetType(Integer)
            ' FontStyle.Regular is zero, so the grid font's style is kept unchanged.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            ' Groups thousands using the current culture; for example, RAM 8589934592 shows as
            ' 8,589,934,592 in an English culture.
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Quantità
            .Name = NOME_COLONNA_QUANTITA
            .Visible = True
            ' False converts to 0, which is DataGridViewAutoSizeColumnMode.NotSet, so the column
            ' follows the grid's AutoSizeColumnsMode.
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        ' The column objects are fields reused at each refresh. A column can belong to only one
        ' grid, so the Clear at the top keeps Add from failing on a second load.
        GrigliaDatiVB.Columns.Add(ColonnaQuantità_internal)

        'Aggiunge la colonna NumeroCPU
        With ColonnaNumeroCPU_internal
            .ValueType = GetType(Byte)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Numero_CPU
            .Name = NOME_COLONNA_NUMERO_CPU
            .Visible = True
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCPU_internal)

        'Aggiunge la colonna NumeroCore
        With ColonnaNumeroCore_internal
            .ValueType = GetType(Byte)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Numero_core
            .Name = NOME_COLONNA_NUMERO_CORE
            .Visible = True
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaNumeroCore_internal)

        'Aggiunge la colonna NumeroVCPU
        With ColonnaNumeroVCPU_internal
            .ValueType = GetType(Byte)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Numero_VCPU
            .Name = NOME_COLONNA_NUMERO_VCPU
            .Visible = True
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaNumeroVCPU_internal)

        'Aggiunge la colonna TipoCPU
        With ColonnaTipoCPU_internal
            .ValueType = (New String("")).GetType
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Processore
            .Name = NOME_COLONNA_TIPO_CPU
            .Visible = True
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaTipoCPU_internal)

        'Aggiunge la colonna VelocitàCPU
        With ColonnaVelocitàCPU_internal
            .ValueType = GetType(Int16)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Velocità & " (mhz)"
            .Name = NOME_COLONNA_VELOCITA_CPU
            .Visible = True
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaVelocitàCPU_internal)

        'Aggiunge la colonna RAM
        With ColonnaRAM_internal
            .ValueType = GetType(Int64)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Memoria & " (bytes)"
            .Name = NOME_COLONNA_RAM
            .Visible = True
            .AutoSizeMode = False
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaRAM_internal)
    End Sub
    'Specializza la funzione che aggiunge la riga alla griglia nel caso della tabella dei sistemi hardware
    Public Sub AggiungiRigaTabellaSistemiHardware(ByVal CampoQuantità As Integer, _
        ByVal NumeroCPU As Int16, _
        ByVal NumeroCore As Int16, _
        ByVal NumeroVCPU As Int16, _
        ByVal TipoCPU As String, _
        ByVal VelocitàCPU As Int32, _
        ByVal RAM As Int64)

        'Verifica che la richiesta di chiusura non sia già stata fatta
        If SwRichiestaChiusuraForm_internal = False Then
            'Ottiene il numero di riga corrente per la tabella
            Dim NumeroRigaCorrente As Integer = GrigliaDatiVB.Rows.Add()
            'Assegna il tag per l'item della riga
            GrigliaDatiVB.Rows(NumeroRigaCorrente).Tag = New OggettoSistemaHardware(SIDOrganizzazione_internal, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, RAM)

            '----Riempe le colonne---
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_QUANTITA).Index, NumeroRigaCorrente).Value = CampoQuantità
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_NUMERO_CPU).Index, NumeroRigaCorrente).Value = NumeroCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_NUMERO_CORE).Index, NumeroRigaCorrente).Value = NumeroCore
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_NUMERO_VCPU).Index, NumeroRigaCorrente).Value = NumeroVCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_TIPO_CPU).Index, NumeroRigaCorrente).Value = TipoCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_VELOCITA_CPU).Index, NumeroRigaCorrente).Value = VelocitàCPU
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(NOME_COLONNA_RAM).Index, NumeroRigaCorrente).Value = RAM

            'Ogni riga passata per il dipsplay viene forzata ad avere una larghezza adattata a quello che è 
            'il contenuto, per evitare bisogna confrontare l'ultima riga aggiunta con la posizione vericale
            'che è mostrata nella griglia (il confronto avviene perchè la prima riga visibile
            'ha scrollbarposition = 0, le successive progressivamente numeri maggiori
            'se la somma tra prima riga visibile e quantità di righe visibili è più grande
            'della riga corrente, vuol dire che l'ultima riga aggiunta è visibile e quindi 
            'occorre forzare l'autosize-> se scorro bene e gentilmente nella griglia
            'risulta che ogni volta che il seleziono una riga (e quindi mi sposto sulle altre) 
            'viene fatto un "perfect autosize". In sostanza più righe ho visibili su schermo più
            'scorrervole e fluido (e senza balzi) risulta lo scorrimento delle barra di scrolling
            'per la grilla
            If NumeroRigaCorrente <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

    '****Fine parte di caricamento della tabella*****

    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ClickHitTestInfo As DataGridView.HitTestInfo
        'Richiama il padre
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        'Memorizza l'HitTEstInfo nella variabile
        ClickHitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)

        'Ridà al form il focus, altrimenti le informazioni dell'oggetto tooltip si cancellano
        Me.Select()

        'Se ha selezionato una cella valida
        If ClickHitTestInfo.RowIndex >= 0 Then
            'Deseleziona tutto
            GrigliaDatiVB.ClearSelection()
            'Lo seleziona per riga
            GrigliaDatiVB.Item(ClickHitTestInfo.ColumnIndex, ClickHitTestInfo.RowIndex).OwningRow.Selected = True
            'Si assicura che la cella corrente sia la voce che ha originato l'evento per il popup menù
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB.Item(ClickHitTestInfo.ColumnIndex, ClickHitTestInfo.RowIndex)
            'Abilita la funzione "Mostra elementi"
            MenuStripSistemiHardwareMostraElementi.Enabled = True
        Else
            'Altrimenti non lo abilita
            MenuStripSistemiHardwareMostraElementi.Enabled = False
        End If
    End Sub

    Private Sub MenuStripSistemiHardwareMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSistemiHardwareMostraElementi.Click
        Dim DisassociaOrganizzazione As Boolean = False
        Dim StringaFrom As String = ""
        Dim StringaJoin As String = ""
        Dim StringaWhere As String = ""
        Dim OggettoSistemaHardwareSelezionato As OggettoSistemaHardware
        Dim TitoloNuovoForm As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Verifica che alla base ci sia almeno una riga selezionata (ma dovrebbe essere sempre così)
        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            'Carica l'oggetto sistemahardware
            OggettoSistemaHardwareSelezionato = GrigliaDatiVB.SelectedRows(0).Tag
            'Chiede conferma del caricamento (potrebbe generare lunghe liste)
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                Dim Tabella As FormElencoHardwareEreditato350
                'Ricava la stringa SQL a seconda in base allo schema del database
                'corrente
                Select Case TipoQueryCorrente_internal
                    'Analitica
                    Case LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard
                        DisassociaOrganizzazione = True
                        'Scrive la stringa from corrente
                        StringaFrom &= " from Hardware"

                        'Scrive la stringa join corrente
                        StringaJoin &= " inner join Organizzazioni"
                        StringaJoin &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoin &= " inner join Postazioni"
                        StringaJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoin &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        'Scrive la stringa where corrente
                        StringaWhere &= " where Hardware.SIDOrganizzazione = '" & OggettoSistemaHardwareSelezionato.SIDOrganizzazione.ToString & "'"
                        StringaWhere &= "   and Hardware.NumeroCPU = " & OggettoSistemaHardwareSelezionato.NumeroCPU
                        StringaWhere &= "   and Hardware.NumeroCore = " & OggettoSistemaHardwareSelezionato.NumeroCore
                        StringaWhere &= "   and Hardware.NumeroVCPU = " & OggettoSistemaHardwareSelezionato.NumeroVCPU
                        StringaWhere &= "   and Hardware.RAM = " & OggettoSistemaHardwareSelezionato.RAM
                        StringaWhere &= "   and Hardware.TipoCPU = '" & SP.FormattaStringaPerQuerySQL(OggettoSistemaHardwareSelezionato.TipoCPU) & "'"
                        StringaWhere &= "   and Hardware.VelocitàCPU = " & OggettoSistemaHardwareSelezionato.VelocitàCPU
                        If SwIncludiScarico_internal = False Then
                            ' The station GUID_POSTAZIONE_SCARICO_250 is left out unless this list
                            ' was opened with SwIncludiScarico set.
                            StringaWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                        End If
                        'Aggiunge quanto necessario per la visualizzazione degli elementi
                        StringaWhere &= StringaWhereSQLMostraElementi_internal

                        'Fa comparire l'orologino
                        System.Windows.Forms.Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        Tabella = New FormElencoHardwareEreditato350()
                        Tabella.MdiParent = FinestraMDIMain_global
                        TitoloNuovoForm = My.Resources.Elenco_sistemi_per_processore & " " & OggettoSistemaHardwareSelezionato.TipoCPU & " (" & OggettoSistemaHardwareSelezionato.VelocitàCPU & " mhz)"
                        ' The shared progress bar is passed on, so the new list drives the same
                        ' bar. The new list loads only if it accepted the parameters, and the
                        ' cursor is restored either way.
                        If Tabella.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, DisassociaOrganizzazione, StringaFrom, StringaJoin, StringaWhere, ProgressBarCaricamentoDati_internal, TitoloNuovoForm, FinestraMDIMain_global.Asset1, False) = True Then
                            System.Windows.Forms.Application.DoEvents()
                            Tabella.Focus()
                            Tabella.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default
                        'Analitica
                    Case LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                        DisassociaOrganizzazione = True
                        'Scrive la stringa from corrente
                        StringaFrom &= " from Hardware"

                        'Scrive la stringa join corrente
                        StringaJoin &= " inner join Organizzazioni"
                        StringaJoin &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoin &= " inner join Postazioni"
                        StringaJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoin &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' The inner join keeps only hardware with a matching row in this table for
                        ' the same organization.
                        StringaJoin &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        StringaJoin &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaJoin &= "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                        'Scrive la stringa where corrente
                        StringaWhere &= " where Hardware.SIDOrganizzazione = '" & OggettoSistemaHardwareSelezionato.SIDOrganizzazione.ToString & "'"
                        StringaWhere &= "   and Hardware.NumeroCPU = " & OggettoSistemaHardwareSelezionato.NumeroCPU
                        StringaWhere &= "   and Hardware.NumeroCore = " & OggettoSistemaHardwareSelezionato.NumeroCore
                        StringaWhere &= "   and Hardware.NumeroVCPU = " & OggettoSistemaHardwareSelezionato.NumeroVCPU
                        StringaWhere &= "   and Hardware.RAM = " & OggettoSistemaHardwareSelezionato.RAM
                        StringaWhere &= "   and Hardware.TipoCPU = '" & SP.FormattaStringaPerQuerySQL(OggettoSistemaHardwareSelezionato.TipoCPU) & "'"
                        StringaWhere &= "   and Hardware.VelocitàCPU = " & OggettoSistemaHardwareSelezionato.VelocitàCPU
                        If SwIncludiScarico_internal = False Then
                            StringaWhere &= "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString() & "'"
                        End If
                        'Aggiunge quanto necessario per la visualizzazione degli elementi
                        StringaWhere &= StringaWhereSQLMostraElementi_internal

                        'Fa comparire l'orologino
                        System.Windows.Forms.Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        Tabella = New FormElencoHardwareEreditato350()
                        Tabella.MdiParent = FinestraMDIMain_global
                        TitoloNuovoForm = My.Resources.Elenco_sistemi_per_processore & " " & OggettoSistemaHardwareSelezionato.TipoCPU & " (" & OggettoSistemaHardwareSelezionato.VelocitàCPU & " mhz)"

                        If Tabella.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, DisassociaOrganizzazione, StringaFrom, StringaJoin, StringaWhere, ProgressBarCaricamentoDati_internal, TitoloNuovoForm, FinestraMDIMain_global.Asset1, False) = True Then
                            System.Windows.Forms.Application.DoEvents()
                            Tabella.Focus()
                            Tabella.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default
                End Select
            End If
        End If
    End Sub

    Private Sub MenuStripSistemiHardwareAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSistemiHardwareAggiorna.Click
        ' Refresh reruns the whole load. While one is running it only shows the busy message.
        CaricaTabellaSistemiHardwareAsincrona()
    End Sub


    Private Sub FormHardwareElencoSistemiEreditato302_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_sistemi_hardware
        MenuStripSistemiHardwareMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripSistemiHardwareAggiorna.Text = My.Resources.Aggiorna
    End Sub
End Class
