Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Funzioni"
    ''' <summary>
    ''' Rebuilds NodoPadre's children from scratch, so calling it again reloads the level rather
    ''' than appending to it. The recursive call for each child is made while this method's reader
    ''' is still open; that works because the callee opens a separate connection instead of reusing
    ''' this one.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)
        ' Column index into the current reader row: 0 is the group id, 1 the description, 2 the
        ' function's bit.
        Dim n As Integer = 0
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever created.
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        ' Once True, every remaining step is skipped; nothing in the method resets it.
        Dim Errore As Boolean
        Dim CSQL As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1 As String
        ' Despite its name, this holds the third column, the function result; the default entry is
        ' recognised by the query filter on GUID_SISTEMA, not by this value.
        Dim Predefinito As Boolean = False
        ' Reused for each newly added child so that Tag and styling are applied to the node just
        ' created.
        Dim NodoPadre1 As TreeNode

        ' *****************************
        ' APRO LA CONNESSIONE AL DB
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' A failed open sets Errore and skips the whole Try/Finally below, so no query runs and
        ' NodoPadre keeps its current children, because the Clear sits inside that block.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' Everything that uses the open connection is inside this Try, so the Finally closes the
        ' connection even when an exception escapes from the tree-building code, for example a
        ' cast failure in GetGuid or GetBoolean.
        If Not Errore Then
            Try

            ' **************************************
            ' AGGIUNGE I GRUPPI SUPPORTO1 AL DI SOPRA DELL'OGGETTO GENITORE

            ' leggo i gruppi1 che sono al di sopra
            ' della bisogna (nel caso ci siano gruppi che hanno tutti gli elementi)
            ' e li carica
            NodoPadre.Nodes.Clear()

            ' After the clear, this first query only tests existence: a row whose
            ' SIDTipoGruppoSupporto1 is GUID_NULLO stands for an entry covering every type 1 group
            ' of this problem pair. The selected column is never read and only HasRows is checked,
            ' so two such rows still produce a single node.
            CSQL = "select SIDTipoGruppoSupporto1"
            CSQL = CSQL & " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
            CSQL = CSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            CSQL = CSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            CSQL = CSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            CSQL = CSQL & "   and SIDTipoGruppoSupporto1 = @GuidNullo"

            ' Values go in as parameters rather than being concatenated into CSQL; AddWithValue
            ' infers the SQL type from the .NET value, so the Guid fields become uniqueidentifier
            ' parameters.
            Comando = New SqlClient.SqlCommand(CSQL, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            ' GUID_NULLO is the "no specific group" marker in the table's key columns and is
            ' compared with =, not IS NULL.
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            ' A failed ExecuteReader leaves Lettore as it was (Nothing here) and sets Errore, so
            ' node building and all later queries are skipped.
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then

                With Lettore
                    ' Read is never called on this result, which is enough because no column of it
                    ' is used.
                    If .HasRows = True Then
                        ' Added first so that it sits at the top, above the default node and the
                        ' alphabetical entries added later.
                        NodoPadre1 = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        ' The Tag records the tree level of the node and, below, the ids it stands
                        ' for.
                        NodoPadre1.Tag = New TipoNodo(TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1)
                        ' IndexOfKey returns -1 when the key is not in ImageListDinamica, which
                        ' leaves the node with no specific image.
                        NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ' The selected image is the same one, so the icon does not change when the
                        ' node is selected.
                        NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ' Tag is declared as Object, so this assignment is resolved at run time
                        ' against the TipoNodo just stored. This node gets GUID_NULLO and, unlike
                        ' the other type 1 nodes, is not expanded with type 2 children.
                        NodoPadre1.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
                    End If
                End With
                ' The reader must be closed before the next ExecuteReader on the same connection,
                ' since a SqlConnection without multiple active result sets allows only one open
                ' reader at a time.
                Lettore.Close()


                ' **************************************
                ' carica i gruppi supporto1 specifici
                ' inserisce i gruppi di supporto1 di secondo livello
                CSQL = "select distinct " &
                  "TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1, " &
                  "TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1," &
                  "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione," &
                  "         @SIDTipoProblema1," &
                  "         @SIDTipoProblema2," &
                  "         @GuidNullo," &
                  "         TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1," &
                  "         @GuidNullo," &
                  "         @GuidNullo)" &
                  " from TipiProblema2GruppiSupportoAutorizzatiApprovazione" &
                  " inner join TipiGruppoSupporto1" &
                  "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1" &
                  " where TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = @SIDTipoProblema2" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidNullo" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @GuidSistema" &
                  " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                ' The query just built returns rows only for the GUID_SISTEMA group, and only when
                ' TipiGruppoSupporto1 has a matching row for the organization. DISTINCT collapses
                ' the table rows that share that type 1 id, which works because every other
                ' function argument is a fixed parameter: rows (SISTEMA, X) and (SISTEMA, Y) yield
                ' the same id, description and bit, so one row comes back.
                Comando = New SqlClient.SqlCommand(CSQL, ConnessioneDB)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                ' Same failure path as the first query; Lettore still refers to the first, already
                ' closed reader.
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                ' If this query failed, NodoPadre keeps only what the first step added, and no
                ' further query runs.
                If Not Errore Then
                    With Lettore
                        ' Only the first row is read, so a single default node is created even if
                        ' the query returned more.
                        If .HasRows Then

                            ' il primo nodo ha il flag di predefinito
                            ' carica gruppo supporto1
                            .Read()
                            ' n restarts at 0 for every row; the increments walk the columns in
                            ' SELECT order, so reordering the SELECT list means changing these
                            ' reads too.
                            n = 0
                            ' GetGuid requires the column to be uniqueidentifier and not NULL.
                            SIDTipoGruppoSupporto1 = .GetGuid(n)
                            n += 1
                            ' Trim strips padding before the localized default label is appended;
                            ' a description stored as "Help desk   " shows as "Help desk (…)" with
                            ' the resource text in the brackets.
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(n)) &
                                                             " (" & My.Resources.Predefinito & ")"
                            n += 1
                            ' GetBoolean expects the function to return a non-NULL bit: 1 gives
                            ' the normal icon, 0 the gray struck-through look.
                            Predefinito = .GetBoolean(n)

                            ' aggiunge il nodo al padre
                            NodoPadre1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                            NodoPadre1.Tag = New TipoNodo(TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1)
                            ' The type 1 id stored here is what the level 2 method reads back as
                            ' its filter.
                            NodoPadre1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            ' On a False result from the function the node stays in the tree but
                            ' is drawn gray, struck through and with the _VIETATO icon.
                            If Not Predefinito Then
                                NodoPadre1.ForeColor = Color.Gray
                                ' The Font(prototype, style) constructor keeps the tree font's
                                ' family and size and adds Strikeout to its existing style; Bold
                                ' becomes Bold | Strikeout.
                                NodoPadre1.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font,
                                                               Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                            Else
                                ' On True the node keeps the tree's font and color and gets the
                                ' normal type 1 icon.
                                NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            End If

                            ' *****************************
                            ' QUI GIRA SUI TIPI 2
                            ' carica gruppi supporto1 di secondo livello
                            Call CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoPadre1)

                        End If
                    End With
                    ' Closed only after the recursive call has returned; the callee uses its own
                    ' connection, so this open reader does not block its queries.
                    Lettore.Close()


                    ' **************************************
                    ' carica gruppo supporto1 altrui
                    CSQL = "select distinct " &
                      "TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1, " &
                      "TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1," &
                      "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione," &
                      "         @SIDTipoProblema1," &
                      "         @SIDTipoProblema2," &
                      "         @GuidNullo," &
                      "         TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1," &
                      "         @GuidNullo," &
                      "         @GuidNullo)" &
                      " from TipiProblema2GruppiSupportoAutorizzatiApprovazione" &
                      " inner join TipiGruppoSupporto1" &
                      "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1" &
                      " where TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = @SIDTipoProblema2" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidNullo" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidSistema" &
                      " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                    ' The query just built takes every other type 1 group, excluding both the
                    ' GUID_NULLO marker and GUID_SISTEMA, in description order. With ids NULLO,
                    ' SISTEMA, A ("Rete") and B ("Hardware"), the children become: "all elements",
                    ' the system description with the default label, "Hardware", "Rete".
                    Comando = New SqlClient.SqlCommand(CSQL, ConnessioneDB)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    ' Reached only when the default-node query succeeded; a failure here leaves
                    ' the nodes already added in place.
                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                ' Each row becomes one child, added in the order the query returns
                                ' them, so the ORDER BY on the description fixes the on-screen
                                ' order.
                                Do While .Read()
                                    n = 0
                                    SIDTipoGruppoSupporto1 = .GetGuid(n)
                                    n += 1
                                    ' No default label here; only the GUID_SISTEMA node gets it.
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(n))
                                    n += 1
                                    Predefinito = .GetBoolean(n)

                                    ' aggiunge il nodo al padre
                                    NodoPadre1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    NodoPadre1.Tag = New TipoNodo(TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO1)
                                    ' Same Tag setup as the default node, so the level 2 method
                                    ' treats every real type 1 node alike.
                                    NodoPadre1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    If Not Predefinito Then
                                        NodoPadre1.ForeColor = Color.Gray
                                        NodoPadre1.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font,
                                                               Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                    Else
                                        NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    End If

                                    ' *****************************
                                    ' QUI GIRA SUI TIPI 2
                                    ' carica gruppi supporto1 di secondo livello
                                    Call CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoPadre1)
                                Loop
                            End If
                        End With
                        ' Every child has been fully expanded by now. For N rows the level 2
                        ' method has opened and closed N separate connections, plus whatever its
                        ' own callee uses.
                        Lettore.Close()
                    End If
                End If
            End If

            Finally
            ' This runs whenever the connection opened, even if a later query failed or a row
            ' could not be read, because it sits in the Finally block.
            If Lettore IsNot Nothing Then Lettore.Close()
            ConnessioneDB.Close()
            End Try
        End If
    End Sub

    ' *************************
    ' Funzione per aggiungere tutti gli oggetti di sopra
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)
        ' Rebuilds the children of a type 1 node. Precondition: NodoPadre.Tag must be a TipoNodo
        ' with SIDTipoGruppoSupporto1 set, as both calls in the level 1 method ensure; the "all
        ' elements" type 1 node is never passed here.
        Dim n As Integer = 0
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim CSQL As String = ""
        ' Read once from the parent's Tag through late binding, then used as the extra filter of
        ' all three queries and copied into every child's Tag.
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim NodoPadre1 As TreeNode
        Dim Predefinito As Boolean = False

        ' *****************************
        ' APRO LA CONNESSIONE AL DB
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' As at level 1, a failed open skips everything and leaves the existing children of
        ' NodoPadre untouched.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            Try
            ' **************************************
            ' AGGIUNGE I GRUPPI SUPPORTO2 AL DI SOPRA DELL'OGGETTO GENITORE

            ' leggo i gruppi2 che sono al di sopra
            ' della bisogna (nel caso ci siano gruppi che hanno tutti gli elementi)
            ' e li carica
            NodoPadre.Nodes.Clear()

            ' After the clear, this checks whether a row for this type 1 group has GUID_NULLO as
            ' type 2, meaning an entry for every type 2 group beneath it; only existence is used.
            CSQL = "select SIDTipoGruppoSupporto2"
            CSQL = CSQL & " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
            CSQL = CSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            CSQL = CSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
            CSQL = CSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
            CSQL = CSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            CSQL = CSQL & "   and SIDTipoGruppoSupporto2 = @GuidNullo"

            Comando = New SqlClient.SqlCommand(CSQL, ConnessioneDB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            ' This parameter narrows every query in this method to the rows of the parent type 1
            ' group.
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then

                With Lettore
                    If .HasRows = True Then
                        ' The resource text differs from level 1; the node carries both ids and is
                        ' not passed on to the group loader.
                        NodoPadre1 = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoPadre1.Tag = New TipoNodo(TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2)
                        NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoPadre1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        ' GUID_NULLO here tells this node apart from the real type 2 entries.
                        NodoPadre1.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO
                    End If
                End With
                ' Closed before the next ExecuteReader, because only one reader can be open on
                ' this connection.
                Lettore.Close()


                ' **************************************
                ' carica gruppi supporto2 specifici
                ' inserisce gruppi di supporto2 di secondo livello
                CSQL = "select distinct " &
                  "TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2, " &
                  "TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2," &
                "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione," &
                  "         @SIDTipoProblema1," &
                  "         @SIDTipoProblema2," &
                  "         @GuidNullo," &
                  "         TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1," &
                  "         TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2," &
                  "         @GuidNullo)" &
                  " from TipiProblema2GruppiSupportoAutorizzatiApprovazione" &
                  " inner join TipiGruppoSupporto1" &
                  "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1" &
                  " inner join TipiGruppoSupporto2" &
                  "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2" &
                  " where TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = @SIDTipoProblema2" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> @GuidNullo" &
                  "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = @GuidSistema"

                ' The query just built returns the GUID_SISTEMA type 2 entry of the parent type 1
                ' group. The function now also receives the row's type 2 id, so DISTINCT collapses
                ' only rows that repeat the same type 1/type 2 pair, and the second join hides the
                ' entry unless TipiGruppoSupporto2 has a row matching organization, type 1 and
                ' type 2.
                Comando = New SqlClient.SqlCommand(CSQL, ConnessioneDB)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not Errore Then
                    With Lettore
                        ' Only the first row becomes the default node, as at level 1.
                        If .HasRows Then
                            ' il primo nodo ha il flag di predefinito
                            .Read()
                            ' Column order: 0 type 2 id, 1 description, 2 function bit.
                            n = 0
                            SIDTipoGruppoSupporto2 = .GetGuid(n)
                            n += 1
                            ' The default label is appended after Trim, as for the type 1 default.
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(n)) &
                                                             " (" & My.Resources.Predefinito & ")"
                            n += 1
                            Predefinito = .GetBoolean(n)

                            ' aggiunge il nodo al padre
                            NodoPadre1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                            NodoPadre1.Tag = New TipoNodo(TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2)
                            ' Both ids are stored, so the node passed to the group loader carries
                            ' the full type 1/type 2 pair.
                            NodoPadre1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoPadre1.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            ' The False branch uses the same gray strike-through style as level 1
                            ' but with the type 2 _VIETATO icon.
                            If Not Predefinito Then
                                NodoPadre1.ForeColor = Color.Gray
                                NodoPadre1.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font,
                                                               Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            Else
                                NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If

                            ' *****************************
                            ' aggiunge TUTTI I GRUPPI al tipo gruppo 1/2 selezionato
                            Call CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoPadre1)

                        End If
                    End With
                    ' Closed only after
                    ' CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneGruppiSupporto has
                    ' filled the default node.
                    Lettore.Close()

                    ' **************************************
                    ' carica gruppi supporto2 altrui
                    ' inserisce gruppi di supporto2 di secondo livello
                    CSQL = "select distinct " &
                      "TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2, " &
                      "TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2," &
                    "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione," &
                      "         @SIDTipoProblema1," &
                      "         @SIDTipoProblema2," &
                      "         @GuidNullo," &
                      "         TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1," &
                      "         TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2," &
                      "         @GuidNullo)" &
                      " from TipiProblema2GruppiSupportoAutorizzatiApprovazione" &
                      " inner join TipiGruppoSupporto1" &
                      "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1" &
                      " inner join TipiGruppoSupporto2" &
                      "   on TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2" &
                      " where TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = @SIDTipoProblema2" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> @GuidNullo" &
                      "   and TipiProblema2GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> @GuidSistema" &
                      " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"

                    ' The last query lists the other type 2 entries of this type 1 group,
                    ' excluding the GUID_NULLO and GUID_SISTEMA markers, sorted by description so
                    ' that they follow the default node alphabetically.
                    Comando = New SqlClient.SqlCommand(CSQL, ConnessioneDB)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                ' Each row adds one node and loads its groups right away, so the
                                ' subtree under a node is complete before the next sibling is
                                ' added.
                                Do While .Read()
                                    n = 0
                                    SIDTipoGruppoSupporto2 = .GetGuid(n)
                                    n += 1
                                    ' Plain description for the non-default entries.
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(n))
                                    n += 1
                                    Predefinito = .GetBoolean(n)

                                    ' aggiunge il nodo al padre
                                    NodoPadre1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                    NodoPadre1.Tag = New TipoNodo(TipoNodoAlberoStruttura.DiagrammaGruppiSupportoAutorizzati_livelloTIPOGRUPPOSUPPORTO2)
                                    ' Same Tag pair as the default node, so every type 2 node
                                    ' passed on carries both ids.
                                    NodoPadre1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoPadre1.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    ' A False bit from the function gives the gray, struck-through
                                    ' style.
                                    If Not Predefinito Then
                                        NodoPadre1.ForeColor = Color.Gray
                                        NodoPadre1.NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font,
                                                               Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    Else
                                        NodoPadre1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoPadre1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If

                                    ' *****************************
                                    ' aggiunge TUTTI I GRUPPI al tipo gruppo 1/2 selezionato
                                    Call CaricaTipiProblema2GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoPadre1)
                                Loop
                            End If
                        End With
                        ' Reached only when all queries succeeded; the Finally then closes it
                        ' again and closes the connection.
                        Lettore.Close()
                    End If
                End If
            End If

            Finally
            ' This runs whenever the connection opened, even if a later query failed or a row
            ' could not be read, because it sits in the Finally block.
            If Lettore IsNot Nothing Then Lettore.Close()
            ' Releases only this call's connection; the caller's connection stays open until its
            ' own Finally runs.
            ConnessioneDB.Close()
            End Try
        End If
    End Sub

#End Region

End Class
