' Fills a tree view with object-group nodes under a parent node whose Tag carries the server,
' database, configuration, database version and the organization, service-group and
' enterprise-service identifiers. CaricaGruppiDiOggettiPrimoValore reads only the first matching
' group. CaricaGruppiDiOggetti reads every matching group, can size a progress bar with a count
' query first, and passes each group node to CaricaHardwareDentroGruppiDiOggettiPrimoValore. Both
' methods merge rows into existing children by matching SIDGruppoDiOggetti, renaming a match
' rather than adding a duplicate. Each new child's TipoNodo gets the parent's connection data and
' SIDs, so later loads can start from that child alone. A failed query adds a red access-denied
' child, and a failed connection shows a message box.
Imports System.Data.SqlClient
Imports LanleRix.Forms.FormUtilities
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports System.IO.Compression
Imports LanleRix.ModuliStampa.ModuliStampa


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Modifica codice standard"

#End Region

#Region "Caricamento gruppi di oggetti"

    ''' <summary>
    ''' Loads only the first group row, so each call adds or renames at most one child of NodoPadre.
    ''' Unlike CaricaGruppiDiOggetti, it does not set NodoAperto, change the cursor, suspend tree
    ''' drawing or remove earlier access-denied nodes.
    ''' </summary>
    Private Sub CaricaGruppiDiOggettiPrimoValore(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode

        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDatabase As System.Version

        ' NodoPadre.Tag is late-bound: it must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and the three SIDs, or a missing-member error
        ' is raised at run time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        Dim ErroreConnessione As Boolean
        Dim Errore As Boolean
        Dim MessaggioErrore As String

        ' SP is used here only to build the connection string, with ConnectionTimeOut_internal as
        ' its timeout.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim CONN1 As New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))

        Try

            CONN1.Open()

        Catch ex As Exception

            ' An open failure is recorded rather than thrown, so the method falls through to the
            ' message box in the Else branch and skips the query entirely.
            ErroreConnessione = True
            MessaggioErrore = ex.Message

        End Try

        If ErroreConnessione = False Then
            ' The Finally below closes the connection even when the reader or a late-bound Tag
            ' access throws partway through the merge.
            Try

            Dim sSQL As String = "Select SIDGruppoDiOggetti, DescrizioneGruppoDiOggetti"
            sSQL += " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti"
            sSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            sSQL += "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
            sSQL += "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            sSQL += " order by DescrizioneGruppoDiOggetti"

            Dim COMM1 As New SqlClient.SqlCommand(sSQL, CONN1)
            ' The three SIDs are bound as text through ToString, not as Guid values.
            COMM1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            COMM1.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
            COMM1.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)

            Dim RS1 As System.Data.SqlClient.SqlDataReader

            Try

                ' A failing ExecuteReader sets Errore, and the Else branch below turns that
                ' failure into an access-denied node instead of an error dialog.
                RS1 = COMM1.ExecuteReader

            Catch ex As Exception

                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                With RS1

                    If .HasRows = True Then

                        Dim ltSIDGruppoDiOggetti As Guid
                        Dim ltDescrizioneGruppoDiOggetti As String

                        ' A single Read takes the row that sorts first by description. For
                        ' example, with groups "Beta" and "Alfa" only "Alfa" is loaded.
                        .Read()

                        ltSIDGruppoDiOggetti = .GetGuid(0)
                        ' Trim strips padding from the stored description before it becomes node
                        ' text. GetString throws if the description column is NULL.
                        ltDescrizioneGruppoDiOggetti = Trim(.GetString(1))

                        Dim NodoFiglio As TreeNode = NodoPadre.FirstNode

                        Dim NodoGiaPresente As Boolean = False

                        ' With no existing children there is nothing to match against, so the row
                        ' becomes a new child directly.
                        If NodoPadre.FirstNode Is Nothing Then

                            Nodo = NodoPadre.Nodes.Add(ltDescrizioneGruppoDiOggetti)
                            Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoDiOggetti)

                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDatabase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDatabase

                            'Informazioni per poter "ridarer" le icone ai record caricati

                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                            Nodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

                            Nodo.Tag.SIDGruppoDiOggetti = ltSIDGruppoDiOggetti

                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)

                        Else

                            ' The Index bounds only fix the iteration count, and NodoFiglio does
                            ' the actual walk through NextNode. The loop never exits early, so
                            ' every child with the same SID is renamed and Nodo ends on the last
                            ' match.
                            For I As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Late-bound comparison: every child scanned here must expose
                                ' SIDGruppoDiOggetti on its Tag.
                                If NodoFiglio.Tag.SIDGruppoDiOggetti = ltSIDGruppoDiOggetti Then

                                    NodoGiaPresente = True
                                    Nodo = NodoFiglio
                                    Nodo.Text = ltDescrizioneGruppoDiOggetti

                                End If

                                NodoFiglio = NodoFiglio.NextNode

                            Next

                            ' No child carried this SID, so a fresh group node is built the same
                            ' way as in the empty-parent branch above.
                            If NodoGiaPresente = False Then

                                Nodo = NodoPadre.Nodes.Add(ltDescrizioneGruppoDiOggetti)
                                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoDiOggetti)

                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDatabase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDatabase

                                'Informazioni per poter "ridarer" le icone ai record caricati

                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                Nodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

                                Nodo.Tag.SIDGruppoDiOggetti = ltSIDGruppoDiOggetti

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)

                            End If

                        End If

                    End If

                    ' The reader is closed before the Finally closes the connection that owns it.
                    .Close()

                End With

            Else

                ' Red marker child typed AccessoNegato. CaricaGruppiDiOggetti deletes such nodes
                ' at its start, so a later full load replaces it.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI_VIETATO)

            End If

            Finally
            CONN1.Close()
            End Try

        Else

            ' Shown only when Open failed. The connection was never opened on this path, so no
            ' Finally is needed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Full load of every object group for the parent's organization, service group and enterprise
    ''' service. Rows are merged into existing children, and each resulting group node is handed to
    ''' CaricaHardwareDentroGruppiDiOggettiPrimoValore. The hourglass cursor and BeginUpdate set
    ''' here are undone in the Finally at the end.
    ''' </summary>
    Private Sub CaricaGruppiDiOggetti(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode

        ' The parent is marked open before any database work, so the flag is set even if the
        ' connection later fails.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree repainting while nodes are removed and added, and is paired with EndUpdate
        ' in the Finally.
        Albero.BeginUpdate()

        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDatabase As System.Version

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Cancello eventuali nodi di accesso negato già presenti

        Dim I As Long
        Dim UltimoIndice As Long

        If NodoPadre.FirstNode Is Nothing = False Then

            Dim NodoFiglio As TreeNode = NodoPadre.FirstNode

            ' UltimoIndice is captured once, so the loop runs for the original child count even
            ' though removals shift later indices.
            UltimoIndice = NodoPadre.LastNode.Index

            For I = NodoPadre.FirstNode.Index To UltimoIndice

                Nodo = NodoFiglio
                ' NodoFiglio moves on before Nodo is removed, because a removed node no longer
                ' leads to its former siblings. Example with children [A, Denied, B]: I=0 takes A,
                ' I=1 takes Denied and moves to B before removing Denied, and I=2 takes B without
                ' advancing.
                If I <> UltimoIndice Then NodoFiglio = NodoFiglio.NextNode

                If Nodo.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then

                    Nodo.Remove()

                End If

            Next

        End If

        Dim CONN1 As New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))

        Dim ErroreConnessione As Boolean
        Dim MessaggioErrore As String

        Try

            CONN1.Open()

        Catch ex As Exception

            ErroreConnessione = True
            MessaggioErrore = ex.Message

        End Try

        Dim sSQL As String

        Dim COMM1 As SqlClient.SqlCommand

        Dim RS1 As System.Data.SqlClient.SqlDataReader

        Dim ProgressBarValorizzata As Boolean

        Dim Errore As Boolean

        Try
        If ErroreConnessione = False Then

            ' The progress bar is optional. Without it, the count query is skipped and
            ' ProgressBarValorizzata stays False, so the row loop never touches the bar.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                ProgressBarValorizzata = True

                '*************************************************************************************************************
                'Inizio caricamento barra di progresso con numero massimo di record

                ProgressBarCaricamentoDati_internal.Visible = True

                ' Uses the same filter as the load query below, so Maximum equals the number of
                ' rows the loop is expected to read.
                sSQL = "Select count(*) as NumeroRecord"
                sSQL += " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti"
                sSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                sSQL += "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                sSQL += "   and SIDServizioEnterprise = @SIDServizioEnterprise"

                COMM1 = New SqlClient.SqlCommand(sSQL, CONN1)
                COMM1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                COMM1.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                COMM1.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)

                Try

                    RS1 = COMM1.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    MessaggioErrore = ex.Message

                End Try

                If Errore = False Then

                    With RS1

                        If .HasRows = True Then

                            Dim ltNumeroRecord As Int64

                            .Read()

                            ' count(*) comes back as an int, hence GetInt32. The value is widened
                            ' to Int64 and then assigned to Maximum.
                            ltNumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = ltNumeroRecord

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' A failed count query adds the access-denied node and leaves Errore True, so
                    ' the load query at the next step is never run.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI_VIETATO)

                End If

                'Fine caricamento barra di progresso con numero massimo di record
                '*************************************************************************************************************

            Else

                ProgressBarValorizzata = False
                Errore = False

            End If

            If Errore = False Then

                If ProgressBarValorizzata = True Then

                    ' I, reused from the cleanup loop, now counts rows read and starts the bar at
                    ' 0.
                    I = 0
                    ProgressBarCaricamentoDati_internal.Value = I

                End If

                sSQL = "Select SIDGruppoDiOggetti, DescrizioneGruppoDiOggetti"
                sSQL += " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti"
                sSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                sSQL += "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                sSQL += "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                sSQL += " order by DescrizioneGruppoDiOggetti"

                COMM1 = New SqlClient.SqlCommand(sSQL, CONN1)
                COMM1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                COMM1.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                COMM1.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)

                Try

                    RS1 = COMM1.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    MessaggioErrore = ex.Message

                End Try

                If Errore = False Then

                    With RS1

                        If .HasRows = True Then

                            Dim ltSIDGruppoDiOggetti As Guid
                            Dim ltDescrizioneGruppoDiOggetti As String

                            While .Read()

                                If ProgressBarValorizzata = True Then

                                    I += 1

                                    If I <= ProgressBarCaricamentoDati_internal.Maximum Then

                                        ProgressBarCaricamentoDati_internal.Value = I

                                    End If

                                End If

                                ltSIDGruppoDiOggetti = .GetGuid(0)
                                ltDescrizioneGruppoDiOggetti = Trim(.GetString(1))

                                ' Same merge rule as CaricaGruppiDiOggettiPrimoValore. It is
                                ' applied to every row, so children added for earlier rows in this
                                ' loop are also scanned for later rows.
                                Dim NodoFiglio As TreeNode = NodoPadre.FirstNode

                                Dim NodoGiaPresente As Boolean = False

                                If NodoPadre.FirstNode Is Nothing Then

                                    Nodo = NodoPadre.Nodes.Add(ltDescrizioneGruppoDiOggetti)
                                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoDiOggetti)

                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDatabase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDatabase

                                    'Informazioni per poter "ridarer" le icone ai record caricati

                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                    Nodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

                                    Nodo.Tag.SIDGruppoDiOggetti = ltSIDGruppoDiOggetti

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)

                                Else

                                    ' No early exit: all children are walked, every SID match is
                                    ' renamed, and Nodo keeps the last match.
                                    For J As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        If NodoFiglio.Tag.SIDGruppoDiOggetti = ltSIDGruppoDiOggetti Then

                                            NodoGiaPresente = True
                                            Nodo = NodoFiglio
                                            Nodo.Text = ltDescrizioneGruppoDiOggetti

                                        End If

                                        NodoFiglio = NodoFiglio.NextNode

                                    Next

                                    If NodoGiaPresente = False Then

                                        Nodo = NodoPadre.Nodes.Add(ltDescrizioneGruppoDiOggetti)
                                        Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoDiOggetti)

                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDatabase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDatabase

                                        'Informazioni per poter "ridarer" le icone ai record caricati

                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                        Nodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

                                        Nodo.Tag.SIDGruppoDiOggetti = ltSIDGruppoDiOggetti

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI)

                                    End If

                                End If

                                ' Runs for every row, on the node just added or the existing node
                                ' that matched, so each group gets its first hardware entry
                                ' loaded.
                                CaricaHardwareDentroGruppiDiOggettiPrimoValore(Nodo)

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ' A load query failure adds the access-denied node in place of any groups.
                    ' Nodes already present under the parent are left as they were.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_OGGETTI_VIETATO)

                End If

            End If

        Else

            ' Connection failure leaves the tree unchanged apart from the cleanup of access-denied
            ' nodes and the NodoAperto flag.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Attenzione)

        End If

        Finally
        ' Runs on every path that entered the Try: it closes the connection, hides the bar if it
        ' was used, resumes drawing and restores the cursor.
        CONN1.Close()

        If ProgressBarValorizzata = True Then

            'Nascondo la barra di caricamento
            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub


#End Region

End Class
