Imports System
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni.FunzioniUtili
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.DBM
Imports LanleRix.ModuliComuni.FunzioneRegExp
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.ImageControls
Imports System.Math
Imports System.Windows
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.DateTime
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports LanleRix.ModuliComuni.FunzioniProprietaFileExe
Imports System.ServiceProcess

#Region " Strutture varie "

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Eventi "

    'Dichiarazione eventi

#End Region

#Region " Procedure Private che implementano il TreeView "

    'Questa procedura carica il tipo guasto non definito
    'all'interno del relativo nodo padre
    Private Sub CaricaTipiGuasto250PrimoValore(ByRef NodoPadre As TreeNode)

        Dim Figlio As New TreeNode                      'Dichiarazione del nodo Nuovo
        'che costituirà un nuovo nodo del TreeView

        Dim NomeServer As String                        'Dichiarazione della stringa che conterrà
        'il nome del server dove è presente il database

        Dim NomeDataBase As String                      'Dichiarazione della stringa che conterrà
        'il nome del database

        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        'Tipo della configurazione corrente

        Dim VersioneDataBase As System.Version
        'Dichiarazione della varibile che conserverà
        'il numero di versione del database

        Dim i As Integer                                'Dichiarazione della variabile che conterrà 
        'gli indici delle iterazioni nei loop

        Dim Figlio1 As TreeNode                         'Dichiarazione del Nodo Figlio
        Dim Presente As Boolean
        Dim Connessione As SqlConnection                'Dichiarazione della connessione
        Dim Comando As SqlCommand                       'Dichiarazione del comando che verrà impartito
        Dim Reader As SqlDataReader                     'Dichiarazione del cursore di database
        Dim ErroreTrovato, AccessoNegato As Boolean     'Dichiarazioni di variabili logiche
        'che individuano il verificarsi di determinate condizioni
        Dim Risultato As String                         'Variabile di tipo Stringa che conterrà
        'le query da eseguire sul database
        Dim DescrGuasto As String                       'Variabile di tipo stringa che conterrà
        'la descrizione del guasto
        Dim DescrizioneErrore As String                 'Variabile che conterrà eventuali messaggi di errore restituiti
        'dal dataprovider ADO.NET
        Dim SIDGuasto As Guid                           'Variabile di tipo guid che conterrà il SID
        'del guasto presente sul DB

        Dim StoredProcedures As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Inizializzo la stringa di connessione al database
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ' The parent's Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione.
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix      'Serve ad identificare il tipo
        'della configurazione corrente
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' The connection string comes from the SP helper, which was built with
        ' ConnectionTimeOut_internal.
        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer, NomeDataBase))

        'Apertura della connessione
        Try
            Connessione.Open()
        Catch ex As System.Exception
            ErroreTrovato = True
            DescrizioneErrore = ex.Message
        End Try

        ' ErroreTrovato is set only when Open fails. In that case no query runs, and the user gets
        ' a message box instead.
        Try
        If Not (ErroreTrovato) Then
            'Elenco dei tipi guasto che prevede il vincolo
            Risultato = "Select SIDGuasto, DescrizioneGuasto"
            Risultato = Risultato & " from TipiGuasto"
            Risultato = Risultato & " where SIDOrganizzazione = @SIDOrganizzazione"
            'Solo il tipo guasto non definito
            Risultato = Risultato & "   and SIDGuasto = '" & GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Risultato, Connessione)    'Definizione del comando
            ' The organization SID is passed as its string form through a parameter rather than
            ' being concatenated into the query text.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

            Try
                Reader = Comando.ExecuteReader()
            Catch ex As System.Exception
                ' Any failure of ExecuteReader is treated as access denied: the message is kept
                ' and a red node is added instead of the fault type.
                AccessoNegato = True
                DescrizioneErrore = ex.Message()
            End Try

            ' When ExecuteReader fails, Reader is never assigned, so it is only used inside this
            ' branch.
            If Not (AccessoNegato) Then
                With Reader
                    If .HasRows Then
                        ' Only the first row is read. The query selects a single SIDGuasto, so at
                        ' most that one fault type is loaded.
                        .Read()
                        'Legge il SID del guasto
                        SIDGuasto = .GetGuid(0)
                        'Carica la descrizione del guasto
                        DescrGuasto = Trim(.GetString(1))
                        ' The stored description of the system fault type is replaced with the
                        ' localized resource text.
                        If SIDGuasto = FunzioniRentador.GUID_SISTEMA Then
                            DescrGuasto = My.Resources.Guasto_non_definito
                        End If

                        'Modifico il testo del nodo se già é presente
                        Figlio1 = NodoPadre.FirstNode
                        Presente = False
                        If NodoPadre.FirstNode Is Nothing Then
                            Figlio = NodoPadre.Nodes.Add(DescrGuasto)
                            'Tipo Nodo
                            Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGuasto)
                            ' The new node copies server, database, configuration, version and
                            ' organization from the parent's Tag, so it carries the same context
                            ' as its parent.
                            Figlio.Tag.NomeServer = NomeServer
                            Figlio.Tag.NomeDataBase = NomeDataBase
                            Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Figlio.Tag.VersioneDataBase = VersioneDataBase
                            Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Figlio.Tag.SIDGuasto = SIDGuasto
                            Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                            Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                        Else
                            ' The loop index only counts the iterations; the node itself is walked
                            ' through Figlio1.NextNode. Any child whose SIDGuasto matches gets its
                            ' text updated instead of getting a duplicate node. Every child's Tag
                            ' must expose SIDGuasto.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(Figlio1.Tag.SIDGuasto, Guid) = SIDGuasto Then
                                    Presente = True
                                    Figlio = Figlio1
                                    Figlio.Text = DescrGuasto
                                End If
                                Figlio1 = Figlio1.NextNode
                            Next
                            If Not (Presente) Then
                                Figlio = NodoPadre.Nodes.Add(DescrGuasto)
                                'Tipo Nodo
                                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGuasto)
                                Figlio.Tag.NomeServer = NomeServer
                                Figlio.Tag.NomeDataBase = NomeDataBase
                                Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Figlio.Tag.VersioneDataBase = VersioneDataBase
                                Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Figlio.Tag.SIDGuasto = SIDGuasto
                                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                            End If
                        End If
                    End If
                    .Close()                    'Chiusura richiesta di lettura
                End With
            Else
                ' The access-denied node's Tag holds only its node type, with no server or fault
                ' data.
                Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Figlio.ForeColor = Color.Red
                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO_VIETATO)
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, _
                   MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)
        End If
        Finally
        Connessione.Close()
        End Try
    End Sub

    'Questa procedura carica l'elenco dei guasti all'interno del relativo nodo padre
    Private Sub CaricaTipiGuasto250(ByRef NodoPadre As TreeNode)

        Dim Figlio As New TreeNode                      'Dichiarazione del nodo Nuovo
        'che costituirà un nuovo nodo del TreeView

        Dim NomeServer As String                        'Dichiarazione della stringa che conterrà
        'il nome del server dove è presente il database

        Dim NomeDataBase As String                      'Dichiarazione della stringa che conterrà
        'il nome del database

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix  'Dichiarazione della configurazione LanleRix

        Dim VersioneDataBase As System.Version
        'Dichiarazione della varibile che conterrà
        'il numero di versione del database

        Dim i, IndiceMassimo As Long                    'Dichiarazione della variabile che conterrà 
        'gli indici delle iterazioni nei loop

        Dim Figlio1 As TreeNode                         'Dichiarazione del Nodo Figlio
        Dim Presente As Boolean
        Dim Connessione As SqlConnection                'Dichiarazione della connessione
        Dim Comando As SqlCommand                       'Dichiarazione del comando che verrà impartito
        Dim Reader As SqlDataReader                     'Dichiarazione del cursore di database
        Dim ProgressBarPresente As Boolean              'Dichiarazione di una variabile logica che
        'individua o meno la presenza della progress bar
        Dim ErroreTrovato, AccessoNegato As Boolean     'Dichiarazioni di variabili logiche
        'che individuano il verificarsi di determinate condizioni
        Dim Risultato As String                         'Variabile di tipo Stringa che conterrà
        'le query da eseguire sul database
        Dim DescrGuasto As String                       'Variabile di tipo stringa che conterrà
        'la descrizione del guasto
        Dim DescrizioneErrore As String                 'Variabile che conterrà eventuali messaggi di errore restituiti
        'dal dataprovider ADO.NET
        Dim SIDGuasto As Guid                           'Variabile di tipo guid che conterrà il SID
        'dei guasti presenti sul DB
        Dim MassimoProgressBar As Long                  'Variabile che conterrà il valore
        'massimo della progress bar


        Dim StoredProcedures As New StoredProcedures.SP(ConnectionTimeOut_internal)


        ' The parent is marked as opened before loading starts. The flag is set even when the
        ' connection or the query then fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Each BeginUpdate needs a matching EndUpdate. There is no early exit before EndUpdate and
        ' MostraCursoreDefault at the end, and any new path must keep reaching them.
        Albero.BeginUpdate()

        'Inizializzo la stringa di connessione al database
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        If NodoPadre.FirstNode IsNot Nothing Then
            Figlio1 = NodoPadre.FirstNode
            IndiceMassimo = NodoPadre.LastNode.Index
            ' IndiceMassimo is read before the loop, so removing nodes inside it does not shrink
            ' the range. The loop runs once for each child that existed at the start. The next
            ' sibling is saved before Figlio.Remove(), because a removed node no longer links to
            ' its old neighbours.
            For i = NodoPadre.FirstNode.Index To IndiceMassimo
                Figlio = Figlio1
                ' On the last child there is no next sibling, so Figlio1 is not advanced. This
                ' keeps Figlio1 from becoming Nothing while the loop is still running.
                If i <> IndiceMassimo Then
                    Figlio1 = Figlio1.NextNode
                End If
                ' Only access-denied nodes are removed before the reload. Fault-type nodes whose
                ' rows have since left the table stay in the tree. Every child's Tag must expose
                ' TipoNodo, because the check is late-bound.
                If (Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato) Then Figlio.Remove()
            Next
        End If

        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer, NomeDataBase))

        'Apertura della connessione
        Try
            Connessione.Open()
        Catch ex As System.Exception
            ErroreTrovato = True
            DescrizioneErrore = ex.Message
        End Try

        Try
        If Not ErroreTrovato Then
            ' The progress bar is optional. When it is Nothing, no count query runs and the bar is
            ' never touched.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarPresente = True
                'Si estrae il numero di record (=1+n) su cui deve iterare il while
                ProgressBarCaricamentoDati_internal.Visible = True
                Risultato = "Select count(*) as NumeroRecord"
                Risultato = Risultato & " from TipiGuasto"
                Risultato = Risultato & " where SIDOrganizzazione = @SIDOrganizzazione"
                Comando = New SqlCommand(Risultato, Connessione)    'Definizione del comando
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As System.Exception
                    AccessoNegato = True
                    DescrizioneErrore = ex.Message()
                End Try

                ' If the count query fails, AccessoNegato stays True. The main query is then
                ' skipped, and only one access-denied node is added.
                If Not (AccessoNegato) Then
                    With Reader
                        If .HasRows Then                           'Se il comando ha un risultato
                            .Read()                                'Carica la prima tupla nel Reader
                            'Carica il numero di guasti
                            MassimoProgressBar = .GetInt32(0)
                            ' count(*) returns a single integer row, so its value becomes the
                            ' bar's upper limit.
                            ProgressBarCaricamentoDati_internal.Maximum = MassimoProgressBar
                        Else
                            'Massimo della progress bar
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                End If
            Else
                ' Without a progress bar the count query is skipped, and the flag is reset so the
                ' main query still runs.
                ProgressBarPresente = False
                AccessoNegato = False
            End If


            'Se NON è stato negato l'accesso ai tipi guasto
            If Not AccessoNegato Then
                'Inizializzazione della progress bar
                If ProgressBarPresente Then
                    ' The counter starts from zero, so each load begins with an empty bar.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If
                'Elenco dei tipi guasto che prevede il vincolo
                Risultato = "Select SIDGuasto, DescrizioneGuasto"
                Risultato = Risultato & " from TipiGuasto"
                Risultato = Risultato & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Nodes.Add appends in reading order, so on a first load the nodes follow the
                ' description order. On a reload, nodes that already exist keep their position,
                ' and new ones go at the end.
                Risultato = Risultato & " order by DescrizioneGuasto"

                Comando = New SqlCommand(Risultato, Connessione)    'Definizione del comando
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As System.Exception
                    AccessoNegato = True
                    DescrizioneErrore = ex.Message()
                End Try

                If Not (AccessoNegato) Then
                    With Reader
                        If .HasRows Then
                            While .Read()
                                If ProgressBarPresente Then
                                    i += 1
                                    ' Value may not exceed Maximum, or the progress bar throws.
                                    ' The guard covers rows added between the count query and this
                                    ' one. For example, with Maximum = 10 and 11 rows read, the
                                    ' bar stops at 10 and reading goes on.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If
                                'Legge il SID del guasto
                                SIDGuasto = .GetGuid(0)
                                'Carica la descrizione del guasto
                                DescrGuasto = Trim(.GetString(1))
                                ' The stored description of the system fault type is replaced with
                                ' the localized resource text; every other row keeps its trimmed
                                ' database description.
                                If SIDGuasto = FunzioniRentador.GUID_SISTEMA Then
                                    DescrGuasto = My.Resources.Guasto_non_definito
                                End If
                                'Modifico il testo del nodo se già é presente
                                Figlio1 = NodoPadre.FirstNode
                                Presente = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Figlio = NodoPadre.Nodes.Add(DescrGuasto)
                                    'Tipo Nodo
                                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGuasto)
                                    Figlio.Tag.NomeServer = NomeServer
                                    Figlio.Tag.NomeDataBase = NomeDataBase
                                    Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Figlio.Tag.VersioneDataBase = VersioneDataBase
                                    Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Figlio.Tag.SIDGuasto = SIDGuasto
                                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                                Else
                                    ' The loop index only counts the iterations; the node itself
                                    ' is walked through Figlio1.NextNode. The loop does not stop
                                    ' at a match, so Figlio1 ends as Nothing after the last child.
                                    ' Every child's Tag must expose SIDGuasto here.
                                    For j As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(Figlio1.Tag.SIDGuasto, Guid) = SIDGuasto Then
                                            Presente = True
                                            Figlio = Figlio1
                                            Figlio.Text = DescrGuasto
                                        End If
                                        Figlio1 = Figlio1.NextNode
                                    Next
                                    If Not (Presente) Then
                                        Figlio = NodoPadre.Nodes.Add(DescrGuasto)
                                        'Tipo Nodo
                                        Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGuasto)
                                        Figlio.Tag.NomeServer = NomeServer
                                        Figlio.Tag.NomeDataBase = NomeDataBase
                                        Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Figlio.Tag.VersioneDataBase = VersioneDataBase
                                        Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Figlio.Tag.SIDGuasto = SIDGuasto
                                        Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                                        Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO)
                                    End If
                                End If
                            End While   'Ciclo di lettura da reader
                        End If          'If reader e' valorizzato
                        .Close()
                    End With
                Else
                    ' The access-denied node's Tag holds only its node type. The next call to this
                    ' procedure removes it again before reloading.
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GUASTO_VIETATO)
                End If
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, _
                   MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)
        End If
        Finally
        Connessione.Close()

        ' The bar is hidden only if this call made it visible.
        If ProgressBarPresente Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region

End Class

#End Region
