' Fills a Windows Forms tree with TipiPianoOperativo2 rows from SQL Server for one
' SIDOrganizzazione and SIDTipoPianoOperativo1. Server, database and keys are read from the parent
' node's late-bound Tag and copied onto each child's Tag. One method merges only the first row of
' the list query under the parent. The other removes placeholder children, sizes the optional
' progress bar with a count query, merges every row and passes each resulting child to
' CaricaTipiPianoOperativo3_350PrimoValore. Both methods match existing children by
' SIDTipoPianoOperativo2 instead of rebuilding, and both mark a failed query with a red NodoVuoto
' node, which the full reload removes on its next run.
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.ModuliComuniRemoting
Imports DormeNix.RemoteMethods
Imports System.Security.AccessControl
Imports System.Drawing.Printing

Imports LanleRix.Registry.LanleRixRegistry
#If SISTEMA_CON_RALBETO_ATTIVO Then
Imports BrariDex.MetodiRemoti
#End If
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.ModuliStampa.ModuliStampa

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region " Alberatura dell'organizzazione "

    ''' <summary>
    ''' Merges only the first row of the ordered query, the one with the lowest
    ''' DescrizioneTipoPianoOperativo2, under NodoPadre: it relabels the child with the same
    ''' SIDTipoPianoOperativo2 or appends a new one. Unlike the full reload, it does not touch
    ''' NodoAperto, the cursor or BeginUpdate, and it leaves existing NodoVuoto children in place,
    ''' so it can only add or relabel nodes.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo2_350PrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode
        Dim NomeServer, NomeDB As String
        Dim ConfigLanleRix As ConfigurazioneLanleRix
        Dim VersioneDB As Version
        Dim Indice As Integer
        Dim TrovatoPrimo As Boolean
        Dim NodoSelezionato As TreeNode

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim RecordSet As SqlClient.SqlDataReader = Nothing

        Dim FlagErrore As Boolean
        Dim MessaggioErrore As String = ""

        Dim Sql As String

        Dim SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2 As Guid
        Dim DescrizioneTipoPianoOperativo2 As String

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Tag is read late-bound; these locals are later copied onto every child's Tag, so each
        ' child carries the same server, database and keys that its own loaders read back.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1

        ' SP builds the connection string from the parent's server and database; Open is caught on
        ' its own so that a failure is reported by message box instead of by a tree node.
        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        Try
            Connessione.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not FlagErrore Then
            Try

            '
            '   recupera la lista dei Tipi Piano Operativo 2 relativo al Tipo Piano Operativo 1
            '
            Sql = "Select SIDTipoPianoOperativo2, DescrizioneTipoPianoOperativo2"
            Sql &= " from TipiPianoOperativo2"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql &= " order by DescrizioneTipoPianoOperativo2"

            Comando = New SqlClient.SqlCommand(Sql, Connessione)
            ' The keys are passed as parameters; ordering by description is what makes the single
            ' row read below the alphabetically first type.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)

            Try
                RecordSet = Comando.ExecuteReader()
            Catch ex As Exception
                FlagErrore = True
                MessaggioErrore = ex.Message
            End Try

            ' A failed ExecuteReader leaves RecordSet as Nothing and takes the Else branch, which
            ' adds the red access-denied node.
            If Not FlagErrore Then
                With RecordSet
                    ' With no rows nothing is added to the tree, but the reader is still closed
                    ' below.
                    If .HasRows Then
                        .Read()
                        SIDTipoPianoOperativo2 = .GetGuid(0)
                        DescrizioneTipoPianoOperativo2 = Trim(.GetString(1))
                        ' The row whose SID equals GUID_SISTEMA is always shown with the localized
                        ' default text, whatever description the table holds.
                        If SIDTipoPianoOperativo2 = GUID_SISTEMA Then
                            DescrizioneTipoPianoOperativo2 = My.Resources.Piano_Operativo_predefinito
                        End If
                        NodoSelezionato = NodoPadre.FirstNode
                        TrovatoPrimo = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo2)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDB
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDB
                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoFiglio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                            NodoFiglio.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                            ' IndexOfKey returns -1 when the key is absent from the image list.
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                        Else
                            ' The index range only counts the children while NextNode does the
                            ' walking; the loop does not stop at a match, so if several children
                            ' share the SID each is relabelled and NodoFiglio ends on the last
                            ' one. Example: children with SIDs P, Q, P and a row with SID P
                            ' relabel the first and third.
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoSelezionato.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2 Then
                                    TrovatoPrimo = True
                                    NodoFiglio = NodoSelezionato
                                    NodoFiglio.Text = DescrizioneTipoPianoOperativo2
                                End If
                                NodoSelezionato = NodoSelezionato.NextNode
                            Next
                            ' No child carried this SID, so the row is appended after the existing
                            ' children rather than placed in description order.
                            If Not TrovatoPrimo Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo2)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDB
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoFiglio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                NodoFiglio.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                            End If
                        End If
                    End If
                    ' Closing the reader before the Finally closes the connection releases it on
                    ' the normal path.
                    .Close()
                End With
                RecordSet = Nothing
            Else

                ' The placeholder is typed NodoVuoto so that CaricaTipiPianoOperativo2_350 removes
                ' it at the start of its next run.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)

            End If

            Finally
            ' Runs whether reading succeeded or threw, so the connection opened above is released;
            ' an exception still propagates to the caller.
            Connessione.Close()
            End Try

        Else
            ' Only a failed Open reaches here, and no node is added in this case, unlike a failed
            ' query.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Full reload of the second-level plan types under NodoPadre. NodoPadre.Tag is read
    ''' late-bound, so it must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione, SIDTipoPianoOperativo1 and NodoAperto. Existing
    ''' children are matched by SIDTipoPianoOperativo2 and relabelled in place. Rows with no
    ''' matching child are appended at the end, so only a previously empty parent ends up in
    ''' description order. Children whose SID no longer comes back from the query are left in place.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo2_350(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode
        Dim NomeServer, NomeDB As String
        Dim ConfigLanleRix As ConfigurazioneLanleRix
        Dim VersioneDB As Version
        Dim Indice, UltimoIndice As Long
        Dim IndiceNodo As Long
        Dim TrovatoPrimo As Boolean
        Dim NodoSelezionato As TreeNode

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim RecordSet As SqlClient.SqlDataReader = Nothing

        Dim FlagErrore As Boolean
        Dim MessaggioErrore As String = ""

        Dim Sql As String

        Dim SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2 As Guid
        Dim DescrizioneTipoPianoOperativo2 As String

        Dim NumeroTotaleRecord As Long
        Dim FlagCaricamentoBarraProgresso As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Set before any other work, so the parent counts as opened even when the load below
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        ' Together with the Finally at the end, the cursor change and the tree update bracket
        ' every exit path.
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate and MostraCursoreDefault in the Finally at the end, so the tree is
        ' not left frozen with the wait cursor on even when the load fails.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1

        ' Removes placeholder children left by an earlier failed load before merging. The last
        ' index and the next node are taken before each Remove, so a removal neither shortens the
        ' loop nor breaks the walk. Example: children A, X (NodoVuoto), B give UltimoIndice 2;
        ' step 0 keeps A, step 1 removes X with B already held as next, and step 2 keeps B without
        ' advancing past the last node.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoSelezionato = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To UltimoIndice
                NodoFiglio = NodoSelezionato
                If Indice <> UltimoIndice Then
                    NodoSelezionato = NodoSelezionato.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoVuoto Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' Created inside the Try, so the Finally must check for Nothing in case a Tag read above
        ' threw first.
        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        Try
            Connessione.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not FlagErrore Then

            '
            '   recupera il numero di record prima di effettuare il caricamento
            '       per gestire la barra di progresso
            '
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                ' The count query runs only when a progress bar is attached; its result becomes
                ' Maximum, so each row read can advance Value by one.
                FlagCaricamentoBarraProgresso = True
                ProgressBarCaricamentoDati_internal.Visible = True

                Sql = "Select count(*) as NumeroRecord"
                Sql &= " from TipiPianoOperativo2"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"

                Comando = New SqlClient.SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    FlagErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not FlagErrore Then
                    With RecordSet
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as an Int32; with no matching rows Maximum
                            ' becomes 0 and the read loop below does not run.
                            NumeroTotaleRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroTotaleRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                    RecordSet = Nothing
                Else
                    '
                    '   errore di accesso al database, inserisce un nodo di errore.
                    '
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                End If

            Else
                ' Without a progress bar the count is skipped and the list query runs straight
                ' away; FlagErrore is already False here because Open succeeded.
                FlagCaricamentoBarraProgresso = False
                FlagErrore = False
            End If

            If Not FlagErrore Then

                If FlagCaricamentoBarraProgresso Then
                    ' Indice was last used by the removal loop, so it is reset before it serves as
                    ' the row counter.
                    Indice = 0
                    ProgressBarCaricamentoDati_internal.Value = Indice
                End If

                '
                '   recupera la lista dei Tipi Piano Operativo 2 relativo al Tipo Piano Operativo 1
                '
                Sql = "Select SIDTipoPianoOperativo2, DescrizioneTipoPianoOperativo2"
                Sql &= " from TipiPianoOperativo2"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                Sql &= " order by DescrizioneTipoPianoOperativo2"

                Comando = New SqlClient.SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)

                Try
                    RecordSet = Comando.ExecuteReader()
                Catch ex As Exception
                    FlagErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not FlagErrore Then
                    With RecordSet
                        If .HasRows Then
                            Do While .Read
                                If FlagCaricamentoBarraProgresso Then
                                    Indice += 1
                                    ' Value is set only while it is within Maximum, because
                                    ' ProgressBar throws on a Value above Maximum; this matters if
                                    ' rows were added between the count and this query. Example:
                                    ' with Maximum 3, a fourth row gives Indice 4, which is
                                    ' skipped, and the bar stays full.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = Indice
                                End If
                                SIDTipoPianoOperativo2 = .GetGuid(0)
                                DescrizioneTipoPianoOperativo2 = Trim(.GetString(1))
                                If SIDTipoPianoOperativo2 = GUID_SISTEMA Then
                                    DescrizioneTipoPianoOperativo2 = My.Resources.Piano_Operativo_predefinito
                                End If
                                NodoSelezionato = NodoPadre.FirstNode
                                TrovatoPrimo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo2)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDB
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                    NodoFiglio.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                Else
                                    ' Same matching walk as in the first-value method: every child
                                    ' with this SID is relabelled and NodoFiglio ends on the last
                                    ' one. The range is read afresh for each row, so children
                                    ' appended by earlier rows in this pass are also searched.
                                    For IndiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoSelezionato.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2 Then
                                            TrovatoPrimo = True
                                            NodoFiglio = NodoSelezionato
                                            NodoFiglio.Text = DescrizioneTipoPianoOperativo2
                                        End If
                                        NodoSelezionato = NodoSelezionato.NextNode
                                    Next
                                    If Not TrovatoPrimo Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo2)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo2)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDB
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                        NodoFiglio.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2)
                                    End If
                                End If
                                ' Runs once per row with the child just created or matched,
                                ' including relabelled existing children, while this reader is
                                ' still open on Connessione.
                                CaricaTipiPianoOperativo3_350PrimoValore(NodoFiglio)
                            Loop
                        End If
                        .Close()
                    End With
                    RecordSet = Nothing
                Else

                    ' The NodoVuoto tag lets the removal loop at the top drop this node on the
                    ' next reload.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)

                End If
            End If

        Else
            ' Reached only when Open failed; the count and list queries are skipped and no node is
            ' added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Connessione is still Nothing if an exception occurred before it was created, for example
        ' a missing member on the late-bound Tag.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If

        ' FlagCaricamentoBarraProgresso is True only when the bar exists and was shown above, so a
        ' missing bar is never touched.
        If FlagCaricamentoBarraProgresso Then ProgressBarCaricamentoDati_internal.Visible = False

        ' Ends the BeginUpdate taken just before the Try; without this call the tree would not
        ' repaint.
        Albero.EndUpdate()

        ' Restores the cursor set at the start, on success and on failure alike.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
