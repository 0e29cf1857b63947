' Part of the Asset user control that fills its TreeView with an organisation's second-level flag
' types read from the TipiFlag2 table in SQL Server. Both routines read connection details and the
' organisation id from the parent node's Tag and copy them, plus the row's SIDFlag2, into each
' child's Tag. CaricaTipiFlag2 refreshes the whole list, sorted by description, while showing a
' wait cursor and an optional progress bar. CaricaTipiFlag2PrimoValore adds only the GUID_SISTEMA
' row. Children already present are matched by SIDFlag2 and renamed rather than duplicated; a
' failed query adds a red NessunaVoce placeholder, and a failed connection shows a message box.
Imports System.Data.SqlClient
Imports LanleRix.Forms.ContextMenu
Imports LanleRix.Forms.FiltriRicerca
Imports LanleRix.Forms.Login
Imports LanleRix.ModuliComuni.Comunicazioni.Intestazioni
Imports LanleRix.ModuliComuni.Comunicazioni.WakeOnLan
Imports LanleRix.ProgressBarCaricamentoDati
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.DBMSLanleRix
Imports LanleRix.Struttura.ContextMenuStrip
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazione Variabili"

#Region "Variabili Controlli"


    ''' <summary>
    ''' Tree that the routines below add to, rename and prune; the full refresh freezes it with
    ''' BeginUpdate/EndUpdate. The attributes list it in the designer's property grid under
    ''' Appearance, so the TreeView to drive can be picked there.
    ''' </summary>
    <ComponentModel.Browsable(True), ComponentModel.Category("Appearance"), ComponentModel.Description("Seleziona il Tree View da collegare al controllo Struttura"), ComponentModel.Bindable(False)> Public WithEvents Albero As TreeView

#End Region

#Region "Variabili Proprietà Pubbliche"

    ' Per specificare i Parametri di Connessione
    ' Timeout di connessione verso il database espresso in secondi

#End Region

#Region "Variabili Locali"

#End Region

#Region "Dichiarazione Eventi"

#End Region

#End Region

#Region "Metodi Privati"

    ' Questa Routine carica sotto il NodoPadre passato per Reference i vari Tipi di Flag2 della Organizzazione
    Private Sub CaricaTipiFlag2(ByRef NodoPadre As TreeNode)
        ' Loads or refreshes the organisation's second-level flag types under NodoPadre, whose Tag
        ' must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and
        ' SIDOrganizzazione.
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim I As Long
        Dim NumeroTotaleRecord As Long
        Dim Trovato As Boolean
        Dim NodoCorrente As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        ' These flags start False and each step checks the earlier ones, so one failure skips
        ' every later query and picks which message or placeholder is shown.
        Dim ErroreSuCollegamento As Boolean, ErroreSuSelect As Boolean, MessaggioErrore As String
        Dim Query As String

        Dim SIDFlag2 As Guid
        Dim DescrizioneFlag2 As String

        Dim NumeroTotaleRecordTrovati As Long
        Dim UsoProgressBar As Boolean
        ' SP supplies the connection string for NomeServer and NomeDataBase, built with the
        ' control's ConnectionTimeOut_internal.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Metto subito l'utente in attesa

        NodoPadre.Tag.NodoAperto = True

        ' Modifico cursore nel controllo chiamante
        RaiseEvent MostraCursoreClessidra()

        ' Disabilito la visualizzazione dell'albero per effettuare il caricamento dei dati
        Albero.BeginUpdate()
        ' Everything after BeginUpdate and the wait-cursor event sits in this Try, so the Finally
        ' always pairs them with EndUpdate and MostraCursoreDefault, even when a late-bound Tag
        ' read or a reader call throws.
        Try

        ' Tag is typed Object, so these reads are late-bound and resolved at run time; a Tag
        ' without one of these members throws here, inside the Try.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        If NodoPadre.FirstNode IsNot Nothing Then
            ' Rimuovo voci sottostanti esistenti
            NodoCorrente = NodoPadre.FirstNode

            ' The bounds are fixed before any removal and the next node is fetched before the
            ' current one can be removed. Example: children A (placeholder) and B give I = 0 to 1;
            ' at I = 0, NodoCorrente moves to B and then A is removed; at I = 1 B is checked and
            ' kept.
            NumeroTotaleRecord = NodoPadre.LastNode.Index
            For I = NodoPadre.FirstNode.Index To NumeroTotaleRecord
                Nodo = NodoCorrente
                ' On the last index there is no following child to fetch, so NodoCorrente is left
                ' where it is.
                If I <> NumeroTotaleRecord Then
                    NodoCorrente = NodoCorrente.NextNode
                End If

                ' Only NessunaVoce placeholders, such as an earlier access-denied entry, are
                ' removed. Flag nodes stay and are matched by SIDFlag2 below, so they are updated
                ' in place rather than rebuilt.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NessunaVoce Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' Provo ad aprire una connessione col server
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is recorded instead of thrown; the Else at the end shows MessaggioErrore
        ' and no query runs.
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreSuCollegamento = True
            MessaggioErrore = e.Message
        End Try
        If Not ErroreSuCollegamento Then

            ' Effettuo la ricerca nella tabella per assegnare opportuna graficazione
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' ===================================================================================================================
                '        Conteggio Numero Record
                ' ===================================================================================================================

                UsoProgressBar = True
                ' The bar is used only when the control has one. Its Maximum comes from a separate
                ' count query, so each row read below can advance it by one.
                ProgressBarCaricamentoDati_internal.Visible = True

                Query = "Select count(*) as NumeroRecord"
                Query = Query & " from TipiFlag2"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                Comando = New SqlCommand(Query, Connessione)
                ' The organisation id goes in as its string form, and the listing query uses the
                ' same filter, so both queries cover the same rows unless the table changes
                ' between them.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Reader = Comando.ExecuteReader()
                Catch e As Exception
                    ErroreSuSelect = True
                    MessaggioErrore = e.Message
                End Try
                If Not ErroreSuSelect Then
                    With Reader
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as a 32-bit integer and becomes the bar's upper
                            ' bound; for example, 12 flag types give Maximum = 12.
                            NumeroTotaleRecordTrovati = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroTotaleRecordTrovati
                        Else
                            ' Non vi sono Record nei quali impostare l'aggregazione

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With
                Else
                    ' Problemi nell'accesso alle risorse

                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed count adds a red access-denied child typed NessunaVoce and leaves
                    ' ErroreSuSelect set, so the listing is skipped; the next refresh removes this
                    ' child through the loop above.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunaVoce)

                    ' Assegno opportuna icona
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If

            Else
                ' Without a progress bar the count is skipped and the flag is cleared, so the
                ' listing still runs.
                UsoProgressBar = False
                ErroreSuSelect = False

            End If
            If Not ErroreSuSelect Then

                ' ===================================================================================================================
                '        Inserimento Nodi Tipi Flag2
                ' ===================================================================================================================

                If UsoProgressBar Then
                    ' Azzero ProgressBar
                    I = 0
                    ProgressBarCaricamentoDati_internal.Value = I
                End If

                Query = "Select SIDFlag2, DescrizioneFlag2"
                Query = Query & " from TipiFlag2"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Rows arrive sorted by description, so new nodes are appended in that order,
                ' while nodes already present keep their positions.
                Query = Query & " order by DescrizioneFlag2"

                Comando = New SqlCommand(Query, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Reader = Comando.ExecuteReader()
                Catch e As Exception
                    ErroreSuSelect = True
                    MessaggioErrore = e.Message
                End Try
                If Not ErroreSuSelect Then
                    With Reader
                        If .HasRows Then
                            Do While .Read()
                                If UsoProgressBar Then
                                    I = I + 1

                                    ' Setting Value above Maximum throws
                                    ' ArgumentOutOfRangeException, so this guard covers rows added
                                    ' between the two queries: with Maximum = 3 and four rows
                                    ' read, Value goes 1, 2, 3 and then stays at 3.
                                    If I <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = I
                                    End If
                                End If

                                SIDFlag2 = .GetGuid(0)
                                ' GetString throws on a NULL description; the Finally still
                                ' restores the tree and cursor. The trimmed text is what the node
                                ' shows.
                                DescrizioneFlag2 = Trim(.GetString(1))

                                ' The system row's stored text is replaced by the localised
                                ' Flag_non_definito resource.
                                If SIDFlag2 = GUID_SISTEMA Then
                                    DescrizioneFlag2 = My.Resources.Flag_non_definito
                                End If

                                NodoCorrente = NodoPadre.FirstNode

                                Trovato = False
                                ' With no children at all (a first load, or every placeholder just
                                ' removed) the node is added directly; otherwise existing children
                                ' are searched first.
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' Sono sul primo Figlio

                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2)
                                    ' The child's Tag carries the parent's connection details and
                                    ' organisation plus its own SIDFlag2, which the match below
                                    ' relies on.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDFlag2 = SIDFlag2
                                    ' Assegno opportuna icona
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                Else

                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' A linear scan over every current child that does not
                                        ' stop at a match, comparing ids by their string form. A
                                        ' match only gets its text refreshed, so a flag renamed in
                                        ' the database shows the new name without a second node
                                        ' being added.
                                        If NodoCorrente.Tag.SIDFlag2.ToString = SIDFlag2.ToString Then

                                            Trovato = True
                                            Nodo = NodoCorrente
                                            ' Verifico se il nome è diverso dall'attuale e nel caso modifico la DescrizioneFlag2
                                            Nodo.Text = DescrizioneFlag2
                                        End If

                                        ' Moving past the last child sets NodoCorrente to Nothing,
                                        ' which is harmless because the loop bounds were fixed at
                                        ' entry and it ends there.
                                        NodoCorrente = NodoCorrente.NextNode

                                    Next

                                    If Not Trovato Then

                                        ' Same Tag and icon setup as the empty-parent branch, for
                                        ' a SIDFlag2 not yet under this parent.
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDFlag2 = SIDFlag2
                                        ' Assegno opportuna icona
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If

                            Loop
                        End If
                        ' The reader is closed here, before the Finally closes its connection.
                        .Close()

                    End With

                Else
                    ' Problemi nell'accesso alle risorse

                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed listing query adds the same red NessunaVoce placeholder as a failed
                    ' count, which the next refresh removes.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunaVoce)

                    ' Assegno opportuna icona
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If
            End If


        Else

            ' Only a failed Open reaches here: the server's message is shown, no child is added,
            ' and NodoAperto stays True.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' If the Tag reads or the removal loop throw, Connessione was never assigned, so it is
        ' checked before Close. Closing a connection whose Open failed does nothing.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If

        ' Nascondo ProgressBar di caricamento dati 
        If UsoProgressBar Then
            ' The bar is hidden only when this call showed it.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If


        ' Riabilito la visualizzazione dell'albero 
        Albero.EndUpdate()

        ' Rimodifico cursore nella situazione ordinaria poichè ho terminato il caricamento
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ' Questa Routine carica sotto il NodoPadre passato per Reference il primo Tipo di Flag2 trovato della Organizzazione
    Private Sub CaricaTipiFlag2PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim I As Integer
        Dim Trovato As Boolean
        Dim NodoCorrente As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErroreSuCollegamento As Boolean, ErroreSuSelect As Boolean, MessaggioErrore As String
        Dim Query As String

        Dim SIDFlag2 As Guid
        Dim DescrizioneFlag2 As String

        ' Unlike CaricaTipiFlag2, this routine does not freeze the tree, change the cursor, set
        ' NodoAperto, use the progress bar or remove placeholders; it only adds or renames the one
        ' system flag node.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' These late-bound Tag reads sit outside any Try here, so a Tag without these members
        ' throws straight to the caller.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Provo ad aprire una connessione col server
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch e As Exception
            ErroreSuCollegamento = True
            MessaggioErrore = e.Message
        End Try
        If Not ErroreSuCollegamento Then
            ' This Try/Finally is entered only after a successful Open, so the connection is
            ' closed exactly on the path that opened it.
            Try
            ' Effettuo la ricerca nella tabella per assegnare opportuna graficazione
            ' ===================================================================================================================
            '        Scelgo il primo valore come libero
            ' ===================================================================================================================


            Query = "Select SIDFlag2, DescrizioneFlag2"
            Query = Query & " from TipiFlag2"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The extra filter on GUID_SISTEMA, passed as a Guid, limits the result to the system
            ' row of this organisation.
            Query = Query & "   and SIDFlag2 = @SIDFlag2"

            Comando = New SqlCommand(Query, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDFlag2", GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader()
            Catch e As Exception
                ErroreSuSelect = True
                MessaggioErrore = e.Message
            End Try
            If Not ErroreSuSelect Then
                With Reader
                    If .HasRows Then
                        ' Only the first row is read; an organisation without the system row gets
                        ' no node and no message.
                        .Read()

                        SIDFlag2 = .GetGuid(0)
                        DescrizioneFlag2 = Trim(.GetString(1))

                        ' Because of the filter, every row here has SIDFlag2 = GUID_SISTEMA, so
                        ' the text shown is always the Flag_non_definito resource.
                        If SIDFlag2 = GUID_SISTEMA Then
                            DescrizioneFlag2 = My.Resources.Flag_non_definito
                        End If

                        NodoCorrente = NodoPadre.FirstNode

                        Trovato = False
                        If NodoPadre.FirstNode Is Nothing Then

                            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDFlag2 = SIDFlag2
                            ' Assegno opportuna icona
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                        Else

                            ' Same string-form match on SIDFlag2 as in CaricaTipiFlag2. After this
                            ' routine adds the system node, a later full refresh keeps it (it is
                            ' not NessunaVoce) and renames it, leaving one such node.
                            For I = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDFlag2.ToString = SIDFlag2.ToString Then

                                    Trovato = True
                                    Nodo = NodoCorrente
                                    ' Verifico se il nome è diverso dall'attuale e nel caso modifico la DescrizioneFlag2
                                    Nodo.Text = DescrizioneFlag2
                                End If

                                NodoCorrente = NodoCorrente.NextNode

                            Next
                            If Not Trovato Then

                                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFlag2 = SIDFlag2
                                ' Assegno opportuna icona
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            End If
                        End If

                    End If
                    .Close()

                End With

            Else
                ' Problemi nell'accesso alle risorse

                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' A failed query adds the red access-denied placeholder; a later CaricaTipiFlag2
                ' removes it, since it is typed NessunaVoce.
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunaVoce)

                ' Assegno opportuna icona
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

            End If

            Finally
            Connessione.Close()
            End Try


        Else

            ' Only a failed Open reaches here; the server's message is shown and the parent's
            ' children are left untouched.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub
#End Region

End Class
