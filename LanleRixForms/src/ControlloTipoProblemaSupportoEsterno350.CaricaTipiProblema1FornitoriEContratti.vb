' Builds the part of a TreeView that lists the suppliers and contracts authorised for the current
' SIDOrganizzazione and SIDTipoProblema1, read from the TipiProblema1FornitoriContrattiAutorizzati
' table. The root routine adds a root node and calls the supplier loader. The supplier loader adds
' an "all suppliers" entry, a default supplier entry and then the remaining suppliers sorted by
' description, and it calls the contract loader for every supplier node it adds. The contract
' loader follows the same three-step pattern for contracts and hangs a Priorità and a Coperture
' folder under every contract node. Ids travel between levels on TipoNodo objects stored in Tag,
' so each caller must set SIDFornitore (and SIDContratto) on a node before passing it down.
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region " Metodi privati TreeView 'TipiProblema1' "

    ''' <summary>
    ''' Adds a new root to TreeViewFornitoriContrattiAutorizzati and fills it. Existing nodes are
    ''' not cleared here, so each call appends another root.
    ''' </summary>
    Private Sub CaricaTipiProblema1FornitoriAutorizzati_NodoRadice()

        Dim NodoRadice As TreeNode

        NodoRadice = TreeViewFornitoriContrattiAutorizzati.Nodes.Add(My.Resources.Radice)
        NodoRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.RadiceTipiProblema1Fornitori)
        ' The same image key is used for the normal and selected states, so the root keeps its
        ' icon when selected.
        NodoRadice.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)
        NodoRadice.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA1)

        ' Children are loaded before Expand, so the expanded root already shows the full first
        ' level.
        CaricaTipiProblema1FornitoriAutorizzati(NodoRadice)

        NodoRadice.Expand()

    End Sub

    ''' <summary>
    ''' Replaces the children of NodoPadre with supplier nodes in three groups: the "all suppliers"
    ''' entry, the default supplier marked with the Predefinito suffix, and the other suppliers by
    ''' description. Each query runs only if every earlier step succeeded, and each supplier node is
    ''' filled with contracts through CaricaTipiProblema1FornitoriContrattiAutorizzati.
    ''' </summary>
    Private Sub CaricaTipiProblema1FornitoriAutorizzati(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As TreeNode
        Dim IndiceColonna As Integer = 0
        Dim SQLConnection1 As SqlClient.SqlConnection
        Dim SQLCommand1 As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was created.
        Dim SQLDataReader1 As SqlClient.SqlDataReader = Nothing
        ' Once set, this flag skips every later query, so a failure stops loading at this level
        ' and leaves whatever nodes were already added.
        Dim ErroreSQL As Boolean = False
        Dim Selezionato As String = ""
        Dim IDFornitore As System.Guid = GUID_NULLO
        Dim Descrizione As String = ""

        ' The connection is built from NomeServer and NomeDatabase on each call and is not shared
        ' with the nested loaders.
        SQLConnection1 = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try

            SQLConnection1.Open()

        Catch ex As Exception

            ' When Open fails, the Try with the Finally is never entered and NodoPadre keeps its
            ' previous children, because the clear comes later.
            ErroreSQL = True

            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If ErroreSQL = False Then
            Try

            ' Clearing first makes a reload replace the supplier list instead of appending to it.
            NodoPadre.Nodes.Clear()

            ' carico tutti i fornitori
            Selezionato = "select SIDFornitore"
            Selezionato += " from TipiProblema1FornitoriContrattiAutorizzati"
            ' Guids go into the SQL text as quoted literals through Guid.ToString, which gives the
            ' 36-character hyphenated form.
            Selezionato += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Selezionato += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Selezionato += "   and SIDFornitore = '" & GUID_NULLO.ToString & "'"
            Selezionato += "   and SIDContratto = '" & GUID_NULLO.ToString & "'"

            SQLCommand1 = New SqlClient.SqlCommand(Selezionato, SQLConnection1)

            Try

                ' On failure the message is shown and the flag blocks the default and list queries
                ' below.
                SQLDataReader1 = SQLCommand1.ExecuteReader

            Catch ex As Exception

                ErroreSQL = True

                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If ErroreSQL = False Then

                With SQLDataReader1

                    ' Only the existence of a matching row matters: no row is read, and any match
                    ' adds the single "all suppliers" entry.
                    If .HasRows = True Then

                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_FORNITORI)
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2Fornitori)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                        ' GUID_NULLO as supplier id marks the "all suppliers" entry. The contract
                        ' loader reads it back and, seeing GUID_NULLO, labels its first child
                        ' TUTTI_I_CONTRATTI instead of the per-supplier text.
                        NodoFiglio.Tag.SIDFornitore = GUID_NULLO
                        NodoFiglio.Tag.SIDContratto = GUID_NULLO

                        ' The ids must already be on the Tag, since the contract loader begins by
                        ' reading NodoPadre.Tag.SIDFornitore.
                        CaricaTipiProblema1FornitoriContrattiAutorizzati(NodoFiglio)

                    End If

                    ' The reader is closed before the next ExecuteReader because ADO.NET allows
                    ' one open reader per connection unless multiple active result sets are
                    ' enabled.
                    .Close()

                End With

                ' carico il fornitore predefinito
                Selezionato = "select distinct TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore, Fornitori.DescrizioneFornitore"
                Selezionato += " from TipiProblema1FornitoriContrattiAutorizzati"
                Selezionato += " inner join Fornitori"
                Selezionato += "   on TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                ' The row whose SIDFornitore is GUID_SISTEMA stands for the default supplier. The
                ' inner join on organisation and supplier supplies its description and drops the
                ' row if Fornitori has no match.
                Selezionato += " where TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = '" & GUID_SISTEMA.ToString & "'"

                SQLCommand1 = New SqlClient.SqlCommand(Selezionato, SQLConnection1)

                Try

                    SQLDataReader1 = SQLCommand1.ExecuteReader

                Catch ex As Exception

                    ErroreSQL = True

                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If ErroreSQL = False Then

                    With SQLDataReader1

                        If .HasRows = True Then

                            ' A single Read takes only the first row. Distinct collapses repeats
                            ' of the same id and description, and any further distinct rows are
                            ' ignored.
                            .Read()

                            IndiceColonna = 0
                            IDFornitore = .GetGuid(IndiceColonna)
                            IndiceColonna += 1
                            ' Trims the stored description and appends the resource text in
                            ' brackets; for example "ABC   " becomes "ABC (" followed by
                            ' Predefinito and ")".
                            Descrizione = .GetString(IndiceColonna).Trim & " (" & My.Resources.Predefinito & ")"

                            NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2Fornitori)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)

                            ' Given the where clause, the id read from the row equals
                            ' GUID_SISTEMA, and that is the supplier the contract loader will
                            ' query.
                            NodoFiglio.Tag.SIDFornitore = IDFornitore

                            CaricaTipiProblema1FornitoriContrattiAutorizzati(NodoFiglio)

                        End If

                        .Close()

                    End With

                    Selezionato = "select distinct TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore, Fornitori.DescrizioneFornitore"
                    Selezionato += " from TipiProblema1FornitoriContrattiAutorizzati"
                    Selezionato += " inner join Fornitori"
                    Selezionato += "   on TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    Selezionato += " where TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    ' Excluding the null and system ids keeps the "all suppliers" and default
                    ' entries from being listed a second time.
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore <> '" & GUID_NULLO.ToString & "'"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
                    Selezionato += " order by Fornitori.DescrizioneFornitore"

                    SQLCommand1 = New SqlClient.SqlCommand(Selezionato, SQLConnection1)

                    Try

                        ' If this query fails, the "all suppliers" and default entries already
                        ' added stay in the tree.
                        SQLDataReader1 = SQLCommand1.ExecuteReader

                    Catch ex As Exception

                        ErroreSQL = True

                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

                    If ErroreSQL = False Then

                        With SQLDataReader1

                            If .HasRows = True Then

                                ' faccio ciclo letture e aggiungo nodi (fornitori) all'albero
                                While .Read

                                    ' Column 0 is the supplier id and column 1 the description, in
                                    ' the order of the select list.
                                    IndiceColonna = 0
                                    IDFornitore = .GetGuid(IndiceColonna)
                                    IndiceColonna += 1
                                    Descrizione = .GetString(IndiceColonna).Trim

                                    NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2Fornitori)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)

                                    NodoFiglio.Tag.SIDFornitore = IDFornitore

                                    ' Called while this reader is still open. This works because
                                    ' the nested loader opens its own connection, so every listed
                                    ' supplier costs one more connection and its queries.
                                    CaricaTipiProblema1FornitoriContrattiAutorizzati(NodoFiglio)

                                End While

                            End If

                            .Close()

                        End With

                    End If

                End If

            End If

            Finally
            ' Runs even if an exception escapes the steps above. Closing an already closed reader
            ' is allowed, and the connection is closed on every path that opened it.
            If SQLDataReader1 IsNot Nothing Then SQLDataReader1.Close()
            SQLConnection1.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Replaces the children of NodoPadre with contract nodes for the supplier id held in
    ''' NodoPadre.Tag.SIDFornitore: an "all contracts" entry, a default contract and the other
    ''' contracts by description. Every contract node gets a Priorità folder and a Coperture folder,
    ''' which are filled by their own loaders.
    ''' </summary>
    Private Sub CaricaTipiProblema1FornitoriContrattiAutorizzati(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As TreeNode
        Dim IndiceColonna As Integer = 0
        Dim SQLConnection1 As SqlClient.SqlConnection
        Dim SQLCommand1 As SqlClient.SqlCommand
        Dim SQLDataReader1 As SqlClient.SqlDataReader = Nothing
        Dim ErroreSQL As Boolean = False
        Dim Selezionato As String = ""
        ' Late-bound read of the parent's Tag. The parent must carry a TipoNodo with SIDFornitore
        ' set; otherwise this line fails at run time.
        Dim IDFornitore As System.Guid = NodoPadre.Tag.SIDFornitore
        Dim IDContratto As System.Guid = GUID_NULLO
        Dim Descrizione As String

        ' A separate connection lets the calling supplier loader keep its own reader open while
        ' this method runs its queries.
        SQLConnection1 = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try

            SQLConnection1.Open()

        Catch ex As Exception

            ErroreSQL = True

            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If ErroreSQL = False Then
            Try

            ' Clearing first makes repeated loads for the same supplier node replace its contracts
            ' instead of duplicating them.
            NodoPadre.Nodes.Clear()

            ' carico tutti i contratti
            Selezionato = "select SIDContratto"
            Selezionato += " from TipiProblema1FornitoriContrattiAutorizzati"
            Selezionato += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Selezionato += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            ' A row with this supplier and a GUID_NULLO contract marks that all of the supplier's
            ' contracts are covered.
            Selezionato += "   and SIDFornitore = '" & IDFornitore.ToString & "'"
            Selezionato += "   and SIDContratto = '" & GUID_NULLO.ToString & "'"

            SQLCommand1 = New SqlClient.SqlCommand(Selezionato, SQLConnection1)

            Try

                SQLDataReader1 = SQLCommand1.ExecuteReader

            Catch ex As Exception

                ErroreSQL = True

                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If ErroreSQL = False Then

                With SQLDataReader1

                    If .HasRows = True Then

                        ' The "all suppliers" node passes GUID_NULLO and gets TUTTI_I_CONTRATTI.
                        ' The default and listed suppliers pass a real id and get
                        ' TUTTI_I_CONTRATTI_PER_IL_FORNITORE.
                        If IDFornitore = GUID_NULLO Then

                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_CONTRATTI)

                        Else

                            NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_CONTRATTI_PER_IL_FORNITORE)

                        End If

                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContratti)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)

                        NodoFiglio.Tag.SIDFornitore = IDFornitore
                        ' GUID_NULLO as contract id marks this node as the "all contracts" entry,
                        ' and the two folders below inherit that value.
                        NodoFiglio.Tag.SIDContratto = GUID_NULLO

                        Dim NodoFiglioCategoria1 As TreeNode
                        NodoFiglioCategoria1 = NodoFiglio.Nodes.Add(My.Resources.Priorità)
                        NodoFiglioCategoria1.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiPriorità)
                        NodoFiglioCategoria1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                        ' The closed folder icon is shown normally and the open one when the
                        ' folder is selected.
                        NodoFiglioCategoria1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                        NodoFiglioCategoria1.Tag.SIDFornitore = IDFornitore
                        NodoFiglioCategoria1.Tag.SIDContratto = GUID_NULLO
                        ' The supplier and contract ids are stored on the folder's Tag before the
                        ' call, since the loader receives only the node.
                        CaricaTipiProblema1FornitoriContrattiTipiPrioritàAutorizzati(NodoFiglioCategoria1)

                        ' Coperture
                        Dim NodoFiglioCategoria2 As TreeNode
                        NodoFiglioCategoria2 = NodoFiglio.Nodes.Add(My.Resources.Coperture)
                        NodoFiglioCategoria2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiCopertura)
                        NodoFiglioCategoria2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                        NodoFiglioCategoria2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                        NodoFiglioCategoria2.Tag.SIDFornitore = IDFornitore
                        NodoFiglioCategoria2.Tag.SIDContratto = GUID_NULLO
                        ' Gets the same supplier and contract ids as the Priorità folder, so both
                        ' folders describe the same contract.
                        CaricaTipiProblema1FornitoriContrattiTipiCoperturaAutorizzati(NodoFiglioCategoria2)

                    End If

                    ' Closed here so the next query can open a reader on the same connection.
                    .Close()

                End With

                ' carico il contratto predefinito
                Selezionato = "select distinct TipiProblema1FornitoriContrattiAutorizzati.SIDContratto, Contratti.DescrizioneContratto"
                Selezionato += " from TipiProblema1FornitoriContrattiAutorizzati"
                Selezionato += " inner join Fornitori"
                Selezionato += "   on TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                ' The join on organisation, supplier and contract supplies DescrizioneContratto.
                ' Rows with no matching Contratti or Fornitori record are dropped.
                Selezionato += " inner join Contratti"
                Selezionato += "   on TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDContratto = Contratti.SIDContratto"
                Selezionato += " where TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = '" & IDFornitore.ToString & "'"
                Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDContratto = '" & IDFornitore.ToString & "'"

                SQLCommand1 = New SqlClient.SqlCommand(Selezionato, SQLConnection1)

                Try

                    SQLDataReader1 = SQLCommand1.ExecuteReader

                Catch ex As Exception

                    ErroreSQL = True

                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                If ErroreSQL = False Then

                    With SQLDataReader1

                        If .HasRows = True Then

                            ' Only the first returned row becomes the default contract; any
                            ' further rows are ignored.
                            .Read()

                            IndiceColonna = 0
                            IDContratto = .GetGuid(IndiceColonna)
                            IndiceColonna += 1
                            ' The marker is added the same way as for the default supplier:
                            ' trimmed description, then the Predefinito text in brackets.
                            Descrizione = .GetString(IndiceColonna).Trim & " (" & My.Resources.Predefinito & ")"

                            NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContratti)
                            NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                            NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)

                            NodoFiglio.Tag.SIDFornitore = IDFornitore
                            ' Unlike the "all contracts" entry, this node carries the contract id
                            ' read from the row, and it is passed down to both folders.
                            NodoFiglio.Tag.SIDContratto = IDContratto

                            Dim NodoFiglioCategoria1 As TreeNode
                            NodoFiglioCategoria1 = NodoFiglio.Nodes.Add(My.Resources.Priorità)
                            NodoFiglioCategoria1.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiPriorità)
                            NodoFiglioCategoria1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglioCategoria1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            NodoFiglioCategoria1.Tag.SIDFornitore = IDFornitore
                            NodoFiglioCategoria1.Tag.SIDContratto = IDContratto
                            CaricaTipiProblema1FornitoriContrattiTipiPrioritàAutorizzati(NodoFiglioCategoria1)

                            ' Coperture
                            Dim NodoFiglioCategoria2 As TreeNode
                            NodoFiglioCategoria2 = NodoFiglio.Nodes.Add(My.Resources.Coperture)
                            NodoFiglioCategoria2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiCopertura)
                            NodoFiglioCategoria2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglioCategoria2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            NodoFiglioCategoria2.Tag.SIDFornitore = IDFornitore
                            NodoFiglioCategoria2.Tag.SIDContratto = IDContratto
                            CaricaTipiProblema1FornitoriContrattiTipiCoperturaAutorizzati(NodoFiglioCategoria2)

                        End If

                        .Close()

                    End With

                    Selezionato = "select distinct TipiProblema1FornitoriContrattiAutorizzati.SIDContratto, Contratti.DescrizioneContratto"
                    Selezionato += " from TipiProblema1FornitoriContrattiAutorizzati"
                    Selezionato += " inner join Fornitori"
                    Selezionato += "   on TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    Selezionato += " inner join Contratti"
                    Selezionato += "   on TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDContratto = Contratti.SIDContratto"
                    Selezionato += " where TipiProblema1FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDFornitore = '" & IDFornitore.ToString & "'"
                    ' Excluding GUID_NULLO keeps the "all contracts" row out of this list, which
                    ' is sorted by contract description.
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDContratto <> '" & GUID_NULLO.ToString & "'"
                    Selezionato += "   and TipiProblema1FornitoriContrattiAutorizzati.SIDContratto <> '" & IDFornitore.ToString & "'"
                    Selezionato += " order by Contratti.DescrizioneContratto"

                    SQLCommand1 = New SqlClient.SqlCommand(Selezionato, SQLConnection1)

                    Try

                        SQLDataReader1 = SQLCommand1.ExecuteReader

                    Catch ex As Exception

                        ErroreSQL = True

                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

                    ' A failure of this query leaves the "all contracts" and default entries
                    ' already built.
                    If ErroreSQL = False Then

                        With SQLDataReader1

                            If .HasRows = True Then

                                ' faccio ciclo letture e aggiungo nodi (contratti) all'albero
                                While .Read

                                    IndiceColonna = 0
                                    ' Column 0 is the contract id and column 1 the description,
                                    ' matching the select list.
                                    IDContratto = .GetGuid(IndiceColonna)
                                    IndiceColonna += 1
                                    Descrizione = .GetString(IndiceColonna).Trim

                                    NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContratti)
                                    NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                    NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)

                                    NodoFiglio.Tag.SIDFornitore = IDFornitore
                                    NodoFiglio.Tag.SIDContratto = IDContratto

                                    Dim NodoFiglioCategoria1 As TreeNode
                                    NodoFiglioCategoria1 = NodoFiglio.Nodes.Add(My.Resources.Priorità)
                                    NodoFiglioCategoria1.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiPriorità)
                                    NodoFiglioCategoria1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoFiglioCategoria1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    NodoFiglioCategoria1.Tag.SIDFornitore = IDFornitore
                                    NodoFiglioCategoria1.Tag.SIDContratto = IDContratto
                                    ' Runs for each contract row while the reader is open, so the
                                    ' folder loaders must not use this connection.
                                    CaricaTipiProblema1FornitoriContrattiTipiPrioritàAutorizzati(NodoFiglioCategoria1)

                                    ' Coperture
                                    Dim NodoFiglioCategoria2 As TreeNode
                                    NodoFiglioCategoria2 = NodoFiglio.Nodes.Add(My.Resources.Coperture)
                                    NodoFiglioCategoria2.Tag = New TipoNodo(TipoNodoAlberoStruttura.ElencoTipiProblema2FornitoriContrattiTipiCopertura)
                                    NodoFiglioCategoria2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoFiglioCategoria2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    NodoFiglioCategoria2.Tag.SIDFornitore = IDFornitore
                                    NodoFiglioCategoria2.Tag.SIDContratto = IDContratto
                                    ' Both folders are added and loaded before the next row is
                                    ' read, so the contracts are fully built one at a time.
                                    CaricaTipiProblema1FornitoriContrattiTipiCoperturaAutorizzati(NodoFiglioCategoria2)

                                End While

                            End If

                            ' Closed inside the With block as well; the Finally close below covers
                            ' the paths where an exception skips this.
                            .Close()

                        End With

                    End If

                End If

            End If

            Finally
            ' Always runs once the connection has opened, so neither the reader nor the connection
            ' stays open after an error.
            If SQLDataReader1 IsNot Nothing Then SQLDataReader1.Close()
            SQLConnection1.Close()
            End Try

        End If

    End Sub

#End Region

End Class
