Imports System.Data.SqlClient

Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures


Partial Public Class Asset

    Inherits UserControl


#Region "Variabili private"

    'Determina il tempo di vita ('in secondi) di una Connessione al Database (default: 15 secondi)



    'Se impostata fa comparire la ProgressBar dentro l'oggetto per visualizzare l'avanzamento dell'operazione di caricamento dei dati

#End Region


#Region "Proprietà esposte dell'oggetto"

#End Region


#Region "Metodi privati della classe"

    'Carica il valore della lista dei tipi Piano Operativo Bozze relativamente all'Organizzazione selezionata      
    Private Sub CaricaTipiPianoOperativoBozze350PrimoValore(ByRef NodoPadre As TreeNode)

        ' Reads only the first description returned and makes sure a child with that description
        ' exists under NodoPadre. It does not clear unusable children, and it does not touch the
        ' progress bar, the tree's update state or the cursor events. NuovoNodoAlbero starts as a
        ' detached TreeNode and is replaced by whichever child is found or added.
        Dim NuovoNodoAlbero As New TreeNode

        Dim DB_NomeServer As String

        Dim DB_NomeDataBase As String

        Dim DB_ConfigurazioneLanleRix As ConfigurazioneLanleRix

        Dim DB_Versione As Version

        Dim a As Integer

        ' PrimoNodo becomes True when an existing child already carries the description just read,
        ' and that decides whether a new child is added.
        Dim PrimoNodo As Boolean

        Dim NodoTemporaneo As TreeNode

        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand

        Dim Cursore As SqlDataReader = Nothing

        ' Errore starts False and is set by each failing step, so every later step that tests it
        ' is skipped.
        Dim Errore As Boolean

        Dim MessaggioErrore As String = ""

        Dim Codice As String

        Dim SIDOrganizzazione As System.Guid

        Dim SIDTipoPianoOperativo1 As System.Guid

        Dim SIDTipoPianoOperativo2 As System.Guid

        Dim SIDTipoPianoOperativo3 As System.Guid

        Dim DescrizioneBozzaPianoOperativo As String

        Dim ClasseStoredProcedures As New SP(ConnectionTimeOut_internal)


        ' Tag is read late-bound, so the parent's Tag object must expose these properties at run
        ' time; if it does not, the access throws before any connection is made.
        DB_NomeServer = NodoPadre.Tag.NomeServer

        DB_NomeDataBase = NodoPadre.Tag.NomeDataBase

        DB_ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        DB_Versione = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1

        SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2

        SIDTipoPianoOperativo3 = NodoPadre.Tag.SIDTipoPianoOperativo3

        Connessione = New SqlConnection(ClasseStoredProcedures.StringaConnessione(DB_NomeServer, DB_NomeDataBase))

        Try

            ' A failed open is caught rather than thrown, so the method ends with the message box
            ' below and adds no child.
            Connessione.Open()

        Catch ex As Exception

            Errore = True

            MessaggioErrore = ex.Message

        End Try


        If Errore = False Then
            ' The Finally of this Try closes the connection whether the query and the node
            ' building succeed or throw; any exception still reaches the caller.
            Try

            'Istruzione SQL
            Codice = "Select DescrizioneBozzaPianoOperativo"

            ' The filter uses the four identifiers taken from the parent Tag, and the order by
            ' makes the first row the alphabetically lowest description.
            Codice = Codice & " from TipiPianoOperativoBozze"

            Codice = Codice & " where SIDOrganizzazione = @SIDOrganizzazione"

            Codice = Codice & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"

            Codice = Codice & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"

            Codice = Codice & "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"

            Codice = Codice & " order by DescrizioneBozzaPianoOperativo"

            Comando = New SqlCommand(Codice, Connessione)

            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)

            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)

            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)

            Try

                ' Any exception from ExecuteReader, not only a permission error, leads to the
                ' access-denied child added in the Else branch.
                Cursore = Comando.ExecuteReader()

            Catch ex As Exception

                Errore = True

                MessaggioErrore = ex.Message

            End Try


            If Errore = False Then

                With Cursore

                    ' When no row matches, nothing is added and the reader is only closed.
                    If .HasRows = True Then

                        ' Only one Read is done, so only the first description is processed. The
                        ' Trim that follows keeps the value in the same form that new children
                        ' store in their Tag for later matching.
                        .Read()

                        'Inizializzo la variabile
                        DescrizioneBozzaPianoOperativo = Trim(.GetString(0))

                        ' NodoTemporaneo walks the children from the first through NextNode, while
                        ' a only counts the steps.
                        NodoTemporaneo = NodoPadre.FirstNode

                        PrimoNodo = False

                        If NodoPadre.FirstNode Is Nothing Then

                            NuovoNodoAlbero = NodoPadre.Nodes.Add(DescrizioneBozzaPianoOperativo)

                            ' The new child's Tag copies the parent's connection data and
                            ' identifiers, so code that reads this child's Tag finds the same
                            ' context the parent had, plus the trimmed description.
                            NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativoBozze)

                            NuovoNodoAlbero.Tag.NomeServer = DB_NomeServer

                            NuovoNodoAlbero.Tag.NomeDataBase = DB_NomeDataBase

                            NuovoNodoAlbero.Tag.ConfigurazioneLanleRix = DB_ConfigurazioneLanleRix

                            NuovoNodoAlbero.Tag.VersioneDataBase = DB_Versione

                            NuovoNodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione

                            NuovoNodoAlbero.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                            NuovoNodoAlbero.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2

                            NuovoNodoAlbero.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3

                            NuovoNodoAlbero.Tag.DescrizioneBozzaPianoOperativo = DescrizioneBozzaPianoOperativo

                            ' Each newly added draft child starts with Versione 0.0.0.
                            NuovoNodoAlbero.Tag.Versione = New Version(0, 0, 0)

                            'Icona standard del nodo
                            NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                            'Icona standard del nodo selezionato
                            NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                        Else

                            ' The loop runs LastNode.Index - FirstNode.Index + 1 times, once per
                            ' child; children at indices 0 to 2 give three checks. It does not
                            ' stop at a match, so if several children share the description, the
                            ' last one becomes NuovoNodoAlbero.
                            For a = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                If NodoTemporaneo.Tag.DescrizioneBozzaPianoOperativo = DescrizioneBozzaPianoOperativo Then

                                    PrimoNodo = True

                                    NuovoNodoAlbero = NodoTemporaneo

                                    ' A matching child is kept and only its text is reset, so its
                                    ' Tag and its own children stay as they were.
                                    NuovoNodoAlbero.Text = DescrizioneBozzaPianoOperativo

                                End If

                                ' After the last child NextNode returns Nothing, but the loop ends
                                ' before that value is used.
                                NodoTemporaneo = NodoTemporaneo.NextNode

                            Next

                            ' A new child is appended only when no existing child matched.
                            If PrimoNodo = False Then

                                NuovoNodoAlbero = NodoPadre.Nodes.Add(DescrizioneBozzaPianoOperativo)

                                NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativoBozze)

                                NuovoNodoAlbero.Tag.NomeServer = DB_NomeServer

                                NuovoNodoAlbero.Tag.NomeDataBase = DB_NomeDataBase

                                NuovoNodoAlbero.Tag.ConfigurazioneLanleRix = DB_ConfigurazioneLanleRix

                                NuovoNodoAlbero.Tag.VersioneDataBase = DB_Versione

                                NuovoNodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione

                                NuovoNodoAlbero.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                                NuovoNodoAlbero.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2

                                NuovoNodoAlbero.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3

                                NuovoNodoAlbero.Tag.DescrizioneBozzaPianoOperativo = DescrizioneBozzaPianoOperativo

                                NuovoNodoAlbero.Tag.Versione = New Version(0, 0, 0)

                                'Icona standard del nodo
                                NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                                'Icona standard del nodo selezionato
                                NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                            End If

                        End If

                    End If

                    ' The reader is closed before the Finally closes the connection.
                    .Close()

                End With

            Else

                'L'utente non ha sufficienti privilegi per accedere ai dati
                NuovoNodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                ' Red text and the NodoNonUtilizzabile Tag mark this child as a failure
                ' placeholder. CaricaTipiPianoOperativoBozze350 removes such children at the start
                ' of its next run. The exception text is not shown in this branch.
                NuovoNodoAlbero.ForeColor = Color.Red

                NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoNonUtilizzabile)

                'Icona standard del nodo
                NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

                'Icona standard del nodo selezionato
                NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

            End If

            Finally
            Connessione.Close()
            End Try

        Else

            ' Only the connection failure is reported to the user, with the exception message
            ' appended to the localized text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore,
                   MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub
    'Carica il valore dell'elenco delle bozze di Piano Operativo
    Private Sub CaricaTipiPianoOperativoBozze350(ByRef NodoPadre As TreeNode)

        ' Rebuilds the children of NodoPadre from every matching draft description. It first
        ' removes leftover unusable children, then reuses or appends one child per row, so
        ' existing drafts keep their node and subtree. Children whose description is no longer
        ' returned are left in place.
        Dim NuovoNodoAlbero As New TreeNode

        Dim DB_NomeServer As String

        Dim DB_NomeDataBase As String

        Dim DB_ConfigurazioneLanleRix As ConfigurazioneLanleRix

        Dim DB_Versione As Version

        ' Both counters are 64-bit here. b first holds the last child index in the cleanup loop
        ' and later counts the rows read for the progress bar.
        Dim a As System.Int64

        Dim b As System.Int64

        Dim PrimoNodo As Boolean

        Dim NodoTemporaneo As TreeNode

        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand

        Dim Cursore As SqlDataReader = Nothing

        Dim Errore As Boolean

        Dim MessaggioErrore As String = ""

        Dim Codice As String

        Dim SIDOrganizzazione As System.Guid

        Dim SIDTipoPianoOperativo1 As System.Guid

        Dim SIDTipoPianoOperativo2 As System.Guid

        Dim SIDTipoPianoOperativo3 As System.Guid

        Dim DescrizioneBozzaPianoOperativo As String

        Dim NumeroRecord As Long

        ' MostraBarraScorrimento records whether ProgressBarCaricamentoDati_internal existed when
        ' loading began, so the Finally hides only a bar that this method showed.
        Dim MostraBarraScorrimento As Boolean

        Dim ClasseStoredProcedures As New SP(ConnectionTimeOut_internal)


        ' NodoAperto is set before anything can fail, so the parent is marked open even when the
        ' load fails.
        NodoPadre.Tag.NodoAperto = True

        ' MostraCursoreClessidra is paired with MostraCursoreDefault in the Finally, and
        ' BeginUpdate with EndUpdate, so both are undone on every exit path, exceptions included.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()
        Try

        ' The late-bound Tag reads sit inside the Try, so a missing property still restores the
        ' tree and the cursor.
        DB_NomeServer = NodoPadre.Tag.NomeServer

        DB_NomeDataBase = NodoPadre.Tag.NomeDataBase

        DB_ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        DB_Versione = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1

        SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2

        SIDTipoPianoOperativo3 = NodoPadre.Tag.SIDTipoPianoOperativo3

        'Effettuo la 'pulizia' dei nodi precedentemente caricati. Questo e' utile in caso di refresh dati
        If NodoPadre.FirstNode IsNot Nothing Then

            ' Cleanup removes only children tagged NodoNonUtilizzabile, such as access-denied
            ' placeholders from an earlier failed load. Real draft children stay so the rows below
            ' can match them again.
            NodoTemporaneo = NodoPadre.FirstNode

            ' b is captured once because Remove shrinks the collection; the loop still takes one
            ' step per original child.
            b = NodoPadre.LastNode.Index

            For a = NodoPadre.FirstNode.Index To b

                NuovoNodoAlbero = NodoTemporaneo

                ' The walker moves to the next sibling before the current child may be removed.
                ' For children P, X, Q with X unusable, at X the walker already points to Q, X is
                ' removed, and Q is still visited. On the last child no advance is needed.
                If a <> b Then

                    NodoTemporaneo = NodoTemporaneo.NextNode

                End If

                If NuovoNodoAlbero.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoNonUtilizzabile Then

                    NuovoNodoAlbero.Remove()

                End If

            Next a

        End If


        Connessione = New SqlConnection(ClasseStoredProcedures.StringaConnessione(DB_NomeServer, DB_NomeDataBase))

        Try

            Connessione.Open()

        Catch ex As Exception

            Errore = True

            MessaggioErrore = ex.Message

        End Try

        If Errore = False Then

            '******************************************************************************************************
            'Gestione della ProgressBar che visualizza la percentuale di dati gia' caricati dal database
            '******************************************************************************************************
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                MostraBarraScorrimento = True

                'Faccio partire la funzionalita' della barra di scorrimento
                ProgressBarCaricamentoDati_internal.Visible = True


                'Conto il numero di record da visualizzare
                'Istruzione SQL
                Codice = "Select count(*) as NumeroRecord"

                ' The count uses the same filter as the main query but no ordering, and it only
                ' sizes the progress bar before any row is read.
                Codice = Codice & " from TipiPianoOperativoBozze"

                Codice = Codice & " where SIDOrganizzazione = @SIDOrganizzazione"

                Codice = Codice & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"

                Codice = Codice & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"

                Codice = Codice & "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"

                Comando = New SqlCommand(Codice, Connessione)

                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)

                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)

                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)

                Try

                    Cursore = Comando.ExecuteReader()

                Catch ex As Exception

                    Errore = True

                    MessaggioErrore = ex.Message

                End Try


                If Errore = False Then

                    With Cursore

                        If .HasRows = True Then

                            'Recupero il numero di record
                            .Read()

                            ' count(*) is read as Int32 and becomes the bar's Maximum; for
                            ' example, 40 matching drafts give Maximum 40.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    'L'utente non ha sufficienti privilegi per accedere ai dati
                    NuovoNodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    ' If the count fails, the placeholder is added and Errore stays True, so the
                    ' main query below is skipped entirely.
                    NuovoNodoAlbero.ForeColor = Color.Red

                    NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoNonUtilizzabile)

                    'Icona standard del nodo
                    NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

                    'Icona standard del nodo selezionato
                    NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

                End If

            Else

                ' Without a progress bar the count query is skipped, and Errore is still False
                ' from the successful open.
                MostraBarraScorrimento = False

                Errore = False

            End If


            If Errore = False Then

                If MostraBarraScorrimento = True Then

                    ' b is reset to 0 because it still holds the last child index from the cleanup
                    ' loop; from here on it counts rows read.
                    b = 0

                    ProgressBarCaricamentoDati_internal.Value = b

                End If

                'Caricamento delle BOZZE di Piani Operativi
                Codice = "Select DescrizioneBozzaPianoOperativo"

                Codice = Codice & " from TipiPianoOperativoBozze"

                Codice = Codice & " where SIDOrganizzazione = @SIDOrganizzazione"

                Codice = Codice & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"

                Codice = Codice & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"

                Codice = Codice & "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"

                Codice = Codice & " order by DescrizioneBozzaPianoOperativo"

                Comando = New SqlCommand(Codice, Connessione)

                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)

                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)

                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)

                Try

                    ' As with the count, any exception here leads to the access-denied placeholder
                    ' instead of a message box.
                    Cursore = Comando.ExecuteReader()

                Catch ex As Exception

                    Errore = True

                    MessaggioErrore = ex.Message

                End Try


                If Errore = False Then

                    With Cursore

                        If .HasRows = True Then

                            While .Read()

                                If MostraBarraScorrimento = True Then

                                    'Aggiorno la situazione sulla ProgressBar
                                    b += 1

                                    ' Value is raised only up to Maximum, because ProgressBar
                                    ' rejects a Value above Maximum. If rows appear between the
                                    ' count and this read, for example Maximum 40 and a 41st row,
                                    ' the bar simply stays at 40.
                                    If b <= ProgressBarCaricamentoDati_internal.Maximum Then

                                        ProgressBarCaricamentoDati_internal.Value = b

                                    End If

                                End If


                                'Ciclo while
                                'Inizializzo la variabile
                                DescrizioneBozzaPianoOperativo = Trim(.GetString(0))


                                ' Each row rescans every child, including children appended for
                                ' earlier rows. Loading n rows under m children therefore costs
                                ' about n × m comparisons.
                                NodoTemporaneo = NodoPadre.FirstNode

                                PrimoNodo = False

                                ' This branch runs only while the parent has no children at all,
                                ' which after cleanup can happen only for the first row.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NuovoNodoAlbero = NodoPadre.Nodes.Add(DescrizioneBozzaPianoOperativo)

                                    NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativoBozze)

                                    NuovoNodoAlbero.Tag.NomeServer = DB_NomeServer

                                    NuovoNodoAlbero.Tag.NomeDataBase = DB_NomeDataBase

                                    NuovoNodoAlbero.Tag.ConfigurazioneLanleRix = DB_ConfigurazioneLanleRix

                                    NuovoNodoAlbero.Tag.VersioneDataBase = DB_Versione

                                    NuovoNodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    NuovoNodoAlbero.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                                    NuovoNodoAlbero.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2

                                    NuovoNodoAlbero.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3

                                    NuovoNodoAlbero.Tag.DescrizioneBozzaPianoOperativo = DescrizioneBozzaPianoOperativo

                                    NuovoNodoAlbero.Tag.Versione = New Version(0, 0, 0)

                                    'Icona standard del nodo
                                    NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                                    'Icona standard del nodo selezionato
                                    NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                                Else

                                    For a = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        If NodoTemporaneo.Tag.DescrizioneBozzaPianoOperativo = DescrizioneBozzaPianoOperativo Then

                                            PrimoNodo = True

                                            NuovoNodoAlbero = NodoTemporaneo

                                            ' A matching child keeps its Tag and subtree, so
                                            ' refreshing does not collapse or rebuild drafts that
                                            ' already exist.
                                            NuovoNodoAlbero.Text = DescrizioneBozzaPianoOperativo

                                        End If

                                        NodoTemporaneo = NodoTemporaneo.NextNode

                                    Next

                                    If PrimoNodo = False Then

                                        ' Rows arrive in description order, but Nodes.Add appends
                                        ' after the existing children unless the tree sorts its
                                        ' nodes. A newly found draft can therefore follow older
                                        ' ones.
                                        NuovoNodoAlbero = NodoPadre.Nodes.Add(DescrizioneBozzaPianoOperativo)

                                        NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativoBozze)

                                        NuovoNodoAlbero.Tag.NomeServer = DB_NomeServer

                                        NuovoNodoAlbero.Tag.NomeDataBase = DB_NomeDataBase

                                        NuovoNodoAlbero.Tag.ConfigurazioneLanleRix = DB_ConfigurazioneLanleRix

                                        NuovoNodoAlbero.Tag.VersioneDataBase = DB_Versione

                                        NuovoNodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        NuovoNodoAlbero.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                                        NuovoNodoAlbero.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2

                                        NuovoNodoAlbero.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3

                                        NuovoNodoAlbero.Tag.DescrizioneBozzaPianoOperativo = DescrizioneBozzaPianoOperativo

                                        NuovoNodoAlbero.Tag.Versione = New Version(0, 0, 0)

                                        'Icona standard del nodo
                                        NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                                        'Icona standard del nodo selezionato
                                        NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)

                                    End If

                                End If


                            End While

                        End If

                        .Close()

                    End With

                Else

                    'L'utente non ha sufficienti privilegi per accedere ai dati
                    NuovoNodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    ' This placeholder marks a failure of the main query, after the count
                    ' succeeded or was skipped.
                    NuovoNodoAlbero.ForeColor = Color.Red

                    NuovoNodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoNonUtilizzabile)

                    'Icona standard del nodo
                    NuovoNodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

                    'Icona standard del nodo selezionato
                    NuovoNodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

                End If

            End If

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore,
                   MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' Connessione is Nothing when an exception occurs before it is created, for instance while
        ' reading the parent Tag, hence the check.
        If Not Connessione Is Nothing Then Connessione.Close()

        If MostraBarraScorrimento = True Then

            ' The bar is hidden only when this method made it visible. Its Maximum and Value are
            ' left as they were.
            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' EndUpdate runs on every path to match the BeginUpdate before the Try; without it the
        ' tree would stay in update mode and stop redrawing.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region


End Class
