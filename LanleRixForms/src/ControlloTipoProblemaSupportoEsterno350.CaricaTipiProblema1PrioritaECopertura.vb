' Fills a supplier and contract tree node, for the current first-level problem type, with child
' nodes for authorised priority types and for authorised coverage types, and creates the root of
' the second-level supplier tree. Both loaders run the same three queries in order on one
' connection: clear the parent's children, add a catch-all node if a row with a GUID_NULLO item
' exists, add one entry marked as default, then add the remaining entries sorted by description.
' Each loader reads SIDFornitore and SIDContratto from the parent node's Tag and copies them, with
' the item's own SID, into every child's Tag, so handlers of a child can recover its supplier,
' contract and item. A failure to open the connection or run a query is shown in a message box,
' and the later queries are skipped.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuloFunzioni
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.Registry.RegistroLanleRix
Imports LanleRix.ModuliStampa.Stampa

Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <param name="NodoPadre">TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati</param>
    Private Sub CaricaTipiProblema1FornitoriContrattiTipiPrioritàAutorizzati(ByRef NodoPadre As TreeNode)

        ' Indice is the column ordinal passed to GetGuid and GetString; it is reset to 0 for each
        ' row, so column 0 is always the SID and column 1 the description.
        Dim Indice As Integer = 0
        Dim ConnessioneLocale As SqlConnection
        Dim Comando As SqlCommand
        ' Riga starts as Nothing so that the Finally block can tell whether any reader was ever
        ' created before it tries to close one.
        Dim Riga As SqlDataReader = Nothing

        ' ErroreLocale is one flag for the whole method: once the open or any query fails, it
        ' stays True and every later step is skipped.
        Dim ErroreLocale As Boolean = False
        Dim CriterioSelezione As String = ""
        ' Tag is read late-bound, so the parent node must carry an object that exposes
        ' SIDFornitore and SIDContratto, or this line throws before any connection is made;
        ' GUID_NULLO values here choose the wider label of the catch-all node below.
        Dim SIDFornitore As Guid = NodoPadre.Tag.SIDFornitore
        Dim SIDContratto As Guid = NodoPadre.Tag.SIDContratto
        ' Starts at GUID_NULLO, which is the same value that marks the catch-all node.
        Dim SIDPriorità As Guid = GUID_NULLO
        Dim DescrizionePriorità As String = ""
        Dim NodoFiglio As TreeNode


        'Creazione della connessione
        ConnessioneLocale = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneLocale.Open()
        Catch Errore As Exception
            ' If the open fails, the parent node is left untouched, existing children included,
            ' since the Clear below is never reached.
            ErroreLocale = True
            MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreLocale Then
            ' This Try has only a Finally, so exceptions outside the inner Try blocks, such as a
            ' late-bound Tag member that is missing, still propagate, but only after the reader
            ' and connection are closed.
            Try


            '************ Creazione del nodo generico ******************'
            NodoPadre.Nodes.Clear()

            ' This query only tests whether a row exists whose SIDPriorità is GUID_NULLO for this
            ' organisation, problem type, supplier and contract; the value it selects is never
            ' read.
            CriterioSelezione = "select SIDPriorità"
            CriterioSelezione &= " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
            CriterioSelezione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            CriterioSelezione &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            CriterioSelezione &= "   and SIDFornitore = @SIDFornitore"
            CriterioSelezione &= "   and SIDContratto = @SIDContratto"
            CriterioSelezione &= "   and SIDPriorità = @SIDNullo"

            Comando = New SqlCommand(CriterioSelezione, ConnessioneLocale)
            ' SIDOrganizzazione and SIDTipoProblema1 come from the control, not from the node, so
            ' they must already hold the current problem type when the method runs.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Comando.Parameters.AddWithValue("@SIDNullo", GUID_NULLO)
            Try
                Riga = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreLocale = True
                MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreLocale Then
                With Riga
                    ' HasRows is enough here without calling Read, because only the existence of
                    ' the row matters.
                    If .HasRows Then

                        ' The label follows the scope. A GUID_NULLO supplier gives the generic
                        ' "all priorities" text. A real supplier with a GUID_NULLO contract gives
                        ' the per-supplier text. Both set gives the per-contract text. The
                        ' supplier is tested first, so a null supplier wins even when the contract
                        ' is also null.
                        If SIDFornitore = GUID_NULLO Then
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ)
                        ElseIf SIDContratto = GUID_NULLO Then
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_FORNITORE)
                        Else
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_PER_IL_CONTRATTO)
                        End If
                        ' The catch-all node gets the same node type and icon as a real priority
                        ' node; only its SIDPriorità of GUID_NULLO tells it apart.
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContrattoTipoPrioritàAutorizzata)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                        NodoFiglio.Tag.SIDFornitore = SIDFornitore
                        NodoFiglio.Tag.SIDContratto = SIDContratto
                        NodoFiglio.Tag.SIDPriorità = GUID_NULLO

                    End If
                    ' The reader must be closed here, before the next ExecuteReader reuses the
                    ' connection.
                    .Close()
                End With


                '*********** Creazione Nodi Predefiniti  *************'

                CriterioSelezione = "select distinct TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità, ContrattiTipiPriorità.DescrizionePriorità"
                ' The inner join supplies the description from ContrattiTipiPriorità, so an
                ' authorised row with no matching contract priority produces no node; distinct
                ' collapses repeated SID and description pairs.
                CriterioSelezione &= " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                CriterioSelezione &= " inner join ContrattiTipiPriorità"
                CriterioSelezione &= "   on TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = ContrattiTipiPriorità.SIDFornitore"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = ContrattiTipiPriorità.SIDContratto"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
                CriterioSelezione &= " where TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = @SIDFornitore"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = @SIDContratto"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = @SIDContratto"

                ' A new command replaces the previous one; only the four parameters that this
                ' query names are added.
                Comando = New SqlCommand(CriterioSelezione, ConnessioneLocale)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Try
                    Riga = Comando.ExecuteReader
                Catch Errore As Exception
                    ErroreLocale = True
                    MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErroreLocale Then
                    With Riga
                        ' Only the first row is read, so at most one default node is created even
                        ' if the query returns several; its text gets the Predefinita resource in
                        ' brackets, so a description of "  Alta " becomes "Alta (" plus that
                        ' resource plus ")".
                        If .HasRows Then
                            .Read()
                            Indice = 0
                            ' GetGuid and GetString throw on a NULL column, so both the SID and
                            ' the description must be non-null in the joined row.
                            SIDPriorità = .GetGuid(Indice)
                            Indice += 1
                            DescrizionePriorità = .GetString(Indice).Trim & " (" & My.Resources.Predefinita & ")"
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizionePriorità)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContrattoTipoPrioritàAutorizzata)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                            NodoFiglio.Tag.SIDFornitore = SIDFornitore
                            NodoFiglio.Tag.SIDContratto = SIDContratto
                            NodoFiglio.Tag.SIDPriorità = SIDPriorità
                        End If
                        .Close()
                    End With


                    '*********** Creazione Nodi rimanenti  ***************'
                    CriterioSelezione = "select distinct TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità, ContrattiTipiPriorità.DescrizionePriorità"
                    ' The filter is the exact complement of the default query (<> instead of =),
                    ' so the entry already shown as default is not repeated; the order by
                    ' description makes these siblings follow the default node alphabetically.
                    CriterioSelezione &= " from TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                    CriterioSelezione &= " inner join ContrattiTipiPriorità"
                    CriterioSelezione &= "   on TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = ContrattiTipiPriorità.SIDFornitore"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = ContrattiTipiPriorità.SIDContratto"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
                    CriterioSelezione &= " where TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = @SIDFornitore"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = @SIDContratto"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità <> @SIDContratto"
                    CriterioSelezione &= " order by ContrattiTipiPriorità.DescrizionePriorità"

                    Comando = New SqlCommand(CriterioSelezione, ConnessioneLocale)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    Try
                        Riga = Comando.ExecuteReader
                    Catch Errore As Exception
                        ErroreLocale = True
                        MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Not ErroreLocale Then
                        With Riga
                            If .HasRows Then
                                ' Every remaining row becomes a node, appended in the order the
                                ' query returns, which is description order.
                                While .Read
                                    Indice = 0
                                    SIDPriorità = .GetGuid(Indice)
                                    Indice += 1
                                    DescrizionePriorità = .GetString(Indice).Trim
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizionePriorità)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContrattoTipoPrioritàAutorizzata)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                                    NodoFiglio.Tag.SIDFornitore = SIDFornitore
                                    NodoFiglio.Tag.SIDContratto = SIDContratto
                                    NodoFiglio.Tag.SIDPriorità = SIDPriorità
                                End While
                            End If
                            .Close()
                        End With
                    End If


                End If

            End If

            Finally
                ' Riga refers to the last reader that was opened; closing it again after a normal
                ' Close does no harm, so this matters only when an exception escaped while a
                ' reader was still open.
                If Riga IsNot Nothing Then Riga.Close()
                ConnessioneLocale.Close()
            End Try
        End If

    End Sub
    ''' <param name="NodoPadre">TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati</param>
    Private Sub CaricaTipiProblema1FornitoriContrattiTipiCoperturaAutorizzati(ByRef NodoPadre As TreeNode)

        ' Holds the column ordinal for GetGuid and GetString, set back to 0 on each row read.
        Dim Indice As Integer = 0
        Dim ConnessioneLocale As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing so that the Finally block closes a reader only if one was actually
        ' opened.
        Dim Riga As SqlDataReader = Nothing

        Dim ErroreLocale As Boolean = False
        Dim CriterioSelezione As String = ""
        ' The parent's Tag must expose SIDFornitore and SIDContratto through late binding; these
        ' two values scope all three queries and are copied into every child's Tag.
        Dim SIDFornitore As Guid = NodoPadre.Tag.SIDFornitore
        Dim SIDContratto As Guid = NodoPadre.Tag.SIDContratto
        ' GUID_NULLO is the marker of the catch-all coverage node created below.
        Dim SIDCopertura As Guid = GUID_NULLO
        Dim DescrizioneCopertura As String = ""
        Dim NodoFiglio As TreeNode


        'Creazione della connessione
        ConnessioneLocale = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneLocale.Open()
        Catch Errore As Exception
            ErroreLocale = True
            ' On an open failure the method ends after the message, and the parent's current
            ' children stay in place.
            MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreLocale Then
            Try


            '************ Creazione del nodo generico ******************'
            NodoPadre.Nodes.Clear()

            ' An existence check for a coverage row equal to GUID_NULLO in this organisation,
            ' problem type, supplier and contract.
            CriterioSelezione = "select SIDCopertura"
            CriterioSelezione &= " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
            CriterioSelezione &= " where SIDOrganizzazione = @SIDOrganizzazione"
            CriterioSelezione &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            CriterioSelezione &= "   and SIDFornitore = @SIDFornitore"
            CriterioSelezione &= "   and SIDContratto = @SIDContratto"
            CriterioSelezione &= "   and SIDCopertura = @SIDNullo"

            Comando = New SqlCommand(CriterioSelezione, ConnessioneLocale)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Comando.Parameters.AddWithValue("@SIDNullo", GUID_NULLO)
            Try
                Riga = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreLocale = True
                MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreLocale Then
                With Riga
                    If .HasRows Then

                        ' The same three-way label choice as for priorities: null supplier, then
                        ' null contract, then a specific contract, tested in that order.
                        If SIDFornitore = GUID_NULLO Then
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_COPERTURA)
                        ElseIf SIDContratto = GUID_NULLO Then
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_COPERTURA_PER_IL_FORNITORE)
                        Else
                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_COPERTURA_PER_IL_CONTRATTO)
                        End If
                        ' The catch-all node shares the node type and coverage icon of real
                        ' entries; its SIDCopertura of GUID_NULLO is what marks it.
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContrattoTipoCopertura)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                        NodoFiglio.Tag.SIDFornitore = SIDFornitore
                        NodoFiglio.Tag.SIDContratto = SIDContratto
                        NodoFiglio.Tag.SIDCopertura = GUID_NULLO

                    End If
                    ' The reader is closed before the default query runs on the same connection.
                    .Close()
                End With


                '*********** Creazione Nodi Predefiniti  *************'

                CriterioSelezione = "select distinct TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura, ContrattiTipiCopertura.DescrizioneCopertura"
                ' The inner join against ContrattiTipiCopertura provides the description, so
                ' authorised coverages with no contract entry are left out of the tree.
                CriterioSelezione &= " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
                CriterioSelezione &= " inner join ContrattiTipiCopertura"
                CriterioSelezione &= "   on TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = ContrattiTipiCopertura.SIDFornitore"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = ContrattiTipiCopertura.SIDContratto"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
                CriterioSelezione &= " where TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = @SIDFornitore"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = @SIDContratto"
                CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = @SIDContratto"

                Comando = New SqlCommand(CriterioSelezione, ConnessioneLocale)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Try
                    Riga = Comando.ExecuteReader
                Catch Errore As Exception
                    ErroreLocale = True
                    MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' Reached only if the default query succeeded, so a failure there also suppresses
                ' the list of remaining coverages.
                If Not ErroreLocale Then
                    With Riga
                        If .HasRows Then
                            ' A single Read takes only the first row, so there is one default node
                            ' at most, labelled with the trimmed description followed by the
                            ' Predefinita resource in brackets.
                            .Read()
                            Indice = 0
                            SIDCopertura = .GetGuid(Indice)
                            Indice += 1
                            ' Trim removes padding that fixed-length character columns can carry,
                            ' before the suffix is appended.
                            DescrizioneCopertura = .GetString(Indice).Trim & " (" & My.Resources.Predefinita & ")"
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneCopertura)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContrattoTipoCopertura)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                            NodoFiglio.Tag.SIDFornitore = SIDFornitore
                            NodoFiglio.Tag.SIDContratto = SIDContratto
                            NodoFiglio.Tag.SIDCopertura = SIDCopertura
                        End If
                        .Close()
                    End With


                    '*********** Creazione Nodi rimanenti  ***************'
                    CriterioSelezione = "select distinct TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura, ContrattiTipiCopertura.DescrizioneCopertura"
                    ' The condition on the SID is inverted from the default query, so the default
                    ' coverage does not appear twice; the results are sorted by description.
                    CriterioSelezione &= " from TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
                    CriterioSelezione &= " inner join ContrattiTipiCopertura"
                    CriterioSelezione &= "   on TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = ContrattiTipiCopertura.SIDFornitore"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = ContrattiTipiCopertura.SIDContratto"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
                    CriterioSelezione &= " where TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = @SIDFornitore"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = @SIDContratto"
                    CriterioSelezione &= "   and TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura <> @SIDContratto"
                    CriterioSelezione &= " order by ContrattiTipiCopertura.DescrizioneCopertura"

                    Comando = New SqlCommand(CriterioSelezione, ConnessioneLocale)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    Try
                        Riga = Comando.ExecuteReader
                    Catch Errore As Exception
                        ErroreLocale = True
                        MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Not ErroreLocale Then
                        With Riga
                            If .HasRows Then
                                ' While Read walks all rows; when the query returns no rows,
                                ' HasRows is False and no further node is added.
                                While .Read
                                    Indice = 0
                                    SIDCopertura = .GetGuid(Indice)
                                    Indice += 1
                                    DescrizioneCopertura = .GetString(Indice).Trim
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneCopertura)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContrattoTipoCopertura)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                    NodoFiglio.Tag.SIDFornitore = SIDFornitore
                                    NodoFiglio.Tag.SIDContratto = SIDContratto
                                    NodoFiglio.Tag.SIDCopertura = SIDCopertura
                                End While
                            End If
                            .Close()
                        End With
                    End If


                End If

            End If

            Finally
                ' Closes whichever reader was opened last, which matters only if an exception left
                ' it open, and then always closes the connection.
                If Riga IsNot Nothing Then Riga.Close()
                ConnessioneLocale.Close()
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Adds a root node to the second-level supplier and contract tree, lets
    ''' CaricaTipiProblema2FornitoriAutorizzati populate it, and then expands it so that the loaded
    ''' children are visible straight away.
    ''' </summary>
    Private Sub CaricaTipiProblema2FornitoriAutorizzati_NodoRadice()

        Dim NodoRadice As TreeNode

        'Creo la radice
        NodoRadice = TreeViewFornitoriContrattiAutorizzati.Nodes.Add(My.Resources.Radice)
        ' The root's node type RadiceFornitoriAutorizzatiTipiProblema2 is what tells the tree's
        ' handlers that this node is the top of the second-level tree and not a supplier or
        ' contract node.
        NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.RadiceFornitoriAutorizzatiTipiProblema2)
        NodoRadice.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
        ' The same image is used selected and unselected, so the root's icon does not change on
        ' selection.
        NodoRadice.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)

        'Richiamo la routine di popolazione dell'albero
        CaricaTipiProblema2FornitoriAutorizzati(NodoRadice)

        'Espando il nodo padre
        NodoRadice.Expand()

    End Sub

End Class
