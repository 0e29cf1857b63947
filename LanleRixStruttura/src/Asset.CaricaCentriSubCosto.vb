' Fills the structure tree with the second-level cost-centre nodes (CentriSubCosto rows) that
' belong to a cost-centre node, for the Asset user control. CaricaCentriSubCosto does the full
' load. It drops access-denied placeholder children, counts the matching rows to size the progress
' bar, and reads the rows in description order, adding a child for each new SID or renaming the
' existing one. CaricaCentriSubCostoPrimoValore runs the same query but turns only the first row
' into a child. Both methods take the server, database, configuration, version and organization
' and cost-centre SIDs from the parent node's Tag and copy them onto each child's Tag, so deeper
' levels can later load from the child alone.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni.FunzioniRentador


Partial Public Class Asset
  Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' Expects NodoPadre.Tag to carry NomeServer, NomeDataBase, ConfigurazioneLanleRix,
  ''' VersioneDataBase, SIDOrganizzazione and SIDCentroCosto. Tag is read late-bound, so a missing
  ''' member fails only at run time. Existing children are kept and matched by SID, so calling this
  ''' again, or after CaricaCentriSubCostoPrimoValore, refreshes their texts instead of duplicating
  ''' them.
  ''' </summary>
  Private Sub CaricaCentriSubCosto(ByRef NodoPadre As TreeNode)

    Dim i_Nodo As New TreeNode
    Dim s_NomeServer As String
    Dim s_NomeDatabase As String
    Dim e_ConfigurazioneLanleRix As ConfigurazioneLanleRix
    Dim v_VersioneDatabase As Version
    ' l_LivelloMassimoNodoCorrente serves twice: first as the counter of the placeholder-removal
    ' loop, later as the row counter that drives the progress bar.
    Dim l_LivelloMassimoNodoCorrente, l_LivelloMassimoNodo As Long
    Dim b_NodoTrovato As Boolean
    Dim n_Nodo As TreeNode
    Dim Cn As SqlConnection
    Dim Cmd As SqlCommand
    Dim Dr As SqlDataReader
    Dim b_Errore, b_NoAuth As Boolean
    Dim s_MessaggioErrore, s_Statement As String
    Dim g_SIDCentroSubCosto As Guid
    Dim s_DescrizioneCentroSubCosto As String
    Dim i_NumeroRecord As Long
    Dim ProgressBarVisibile As Boolean


    ' o_SP is used here only to build the connection string for the parent's server and database.
    Dim o_SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

    ' The parent is flagged as expanded before loading, and the flag stays set even if the
    ' connection or a query fails.
    NodoPadre.Tag.NodoAperto = True

    RaiseEvent MostraCursoreClessidra()

    ' BeginUpdate suspends repainting while nodes change; the Finally block always pairs it with
    ' EndUpdate and restores the default cursor, even when an exception escapes.
    Albero.BeginUpdate()
    Try

    s_NomeServer = NodoPadre.Tag.NomeServer
    s_NomeDatabase = NodoPadre.Tag.NomeDataBase
    e_ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    v_VersioneDatabase = NodoPadre.Tag.VersioneDataBase

    '*** Check se ci sono già figli e carica i nodi solo la prima volta

    If Not NodoPadre.FirstNode Is Nothing Then

      ' n_Nodo is kept one sibling ahead of i_Nodo, so removing i_Nodo does not lose the position
      ' in the sibling chain.
      n_Nodo = NodoPadre.FirstNode
      ' The bounds are fixed before any removal, so the loop runs once per child present on entry,
      ' e.g. three times for three children, whatever is removed meanwhile.
      l_LivelloMassimoNodo = NodoPadre.LastNode.Index

      For l_LivelloMassimoNodoCorrente = NodoPadre.FirstNode.Index To l_LivelloMassimoNodo

        i_Nodo = n_Nodo

        ' On the last sibling NextNode would be Nothing, so n_Nodo is left on it instead.
        If l_LivelloMassimoNodoCorrente <> l_LivelloMassimoNodo Then

          ' A meno di essere al nodo finale della lista dei fratelli
          ' acquisisce il nodo successivo

          n_Nodo = n_Nodo.NextNode

        End If

        '*** Rimuove "Accesso Negato"

        If i_Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then

          ' Only Vuoto-typed nodes, the red access-denied placeholders added further down, are
          ' removed; real children stay and are matched by SID later.
          i_Nodo.Remove()

        End If

      Next 'Quanti sono i nodi adiacenti, a partire dal primo nodo figlio?

    End If

    '*** Gestisce la connessione al database

    Cn = New SqlConnection(o_SP.StringaConnessione(s_NomeServer, s_NomeDatabase))

    ' A failed open is not rethrown: b_Errore routes to the message box at the end and the whole
    ' load is skipped.
    Try

      Cn.Open()

    Catch e As Exception

      b_Errore = True

      s_MessaggioErrore = e.Message

    End Try

    If Not b_Errore Then

      ' The progress bar is optional; when it is Nothing the count query is skipped and only the
      ' row query runs.
      If Not ProgressBarCaricamentoDati_internal Is Nothing Then

        ProgressBarVisibile = True
        ProgressBarCaricamentoDati_internal.Visible = True

        '*** Adesso procede con la selezione dei CentriSubCosto

        '*** Prepara lo statement

        s_Statement = "Select count(*) as NumeroRecord"
        s_Statement = s_Statement & " from CentriSubCosto"
        s_Statement = s_Statement & " where SIDOrganizzazione = @SIDOrganizzazione"
        s_Statement = s_Statement & "   and SIDCentroCosto = @SIDCentroCosto"

        ' The count uses the same filter as the row query below, so it normally equals the number
        ' of rows read and becomes the bar's Maximum. Both SIDs are passed in string form.
        Cmd = New SqlCommand(s_Statement, Cn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        Cmd.Parameters.AddWithValue("@SIDCentroCosto", NodoPadre.Tag.SIDCentroCosto.ToString)

        '*** Apre il datareader

        Try

          ' Any failure executing the query, such as a permission error, is treated as access
          ' denied rather than reported to the user.
          Dr = Cmd.ExecuteReader

        Catch e As Exception

          b_NoAuth = True

          s_MessaggioErrore = e.Message

        End Try

        If Not b_NoAuth Then

          With Dr

            ' A count of zero, or no row returned, leaves Maximum at 0.
            If .HasRows Then

              .Read()

              i_NumeroRecord = .GetInt32(0)

              ProgressBarCaricamentoDati_internal.Maximum = i_NumeroRecord

            Else

              ProgressBarCaricamentoDati_internal.Maximum = 0

            End If

            ' The reader is closed before the next command runs on the same connection, since by
            ' default an open SqlDataReader blocks further commands on it.
            .Close()

          End With

        Else

          ' When the count fails, a red Vuoto placeholder is the only node added, and b_NoAuth
          ' stays set so the row query is skipped; a later call on this parent removes the
          ' placeholder before retrying.
          i_Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

          i_Nodo.ForeColor = Color.Red
          i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
          i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
          i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)

        End If

      Else

        ProgressBarVisibile = False
        b_NoAuth = False

      End If

      If Not b_NoAuth Then

        If ProgressBarVisibile Then
          ' The counter restarts at 0 so the first row read sets the bar to 1.
          l_LivelloMassimoNodoCorrente = 0
          ProgressBarCaricamentoDati_internal.Value = l_LivelloMassimoNodoCorrente
        End If

        '*** Prepara lo statement

        s_Statement = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
        s_Statement = s_Statement & " from CentriSubCosto"
        s_Statement = s_Statement & " where SIDOrganizzazione = @SIDOrganizzazione"
        s_Statement = s_Statement & "   and SIDCentroCosto = @SIDCentroCosto"
        ' Ordering by description makes new children appended in alphabetical order; nodes already
        ' present keep their position even if renamed.
        s_Statement = s_Statement & " order by DescrizioneCentroSubCosto"

        Cmd = New SqlCommand(s_Statement, Cn)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        Cmd.Parameters.AddWithValue("@SIDCentroCosto", NodoPadre.Tag.SIDCentroCosto.ToString)

        '*** Apre il datareader

        Try

          Dr = Cmd.ExecuteReader

        Catch e As Exception

          b_NoAuth = True

          s_MessaggioErrore = e.Message

        End Try

        If Not b_NoAuth Then

          With Dr

            If .HasRows Then

              While .Read()

                If ProgressBarVisibile Then

                  l_LivelloMassimoNodoCorrente = l_LivelloMassimoNodoCorrente + 1

                  ' Value only advances up to Maximum, since a ProgressBar rejects a Value above
                  ' it; e.g. with Maximum 3 and a fourth row inserted after the count, the bar
                  ' stays at 3.
                  If l_LivelloMassimoNodoCorrente <= ProgressBarCaricamentoDati_internal.Maximum Then

                    ProgressBarCaricamentoDati_internal.Value = l_LivelloMassimoNodoCorrente

                  End If
                End If

                g_SIDCentroSubCosto = .GetGuid(0)
                ' Trim strips leading and trailing spaces from the stored description before it
                ' becomes node text.
                s_DescrizioneCentroSubCosto = Trim(.GetString(1))

                ' The row whose SID equals GUID_SISTEMA is shown with the localized "not defined"
                ' caption instead of its stored description.
                If g_SIDCentroSubCosto = GUID_SISTEMA Then

                  s_DescrizioneCentroSubCosto = My.Resources.Centro_di_costo_secondo_livello_non_definito

                End If

                ' By the end of each row i_Nodo is the found or newly added child, and it is then
                ' passed to CaricaCentriSubSubCostoPrimoValore to seed that child's own level.
                n_Nodo = NodoPadre.FirstNode

                b_NodoTrovato = False

                If NodoPadre.FirstNode Is Nothing Then

                  '*** Se non ci sono nodi aggiunge il primo senz'altro

                  i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubCosto)
                  i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubCosto)
                  i_Nodo.Tag.NomeServer = s_NomeServer
                  i_Nodo.Tag.NomeDataBase = s_NomeDatabase
                  i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
                  i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
                  i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                  i_Nodo.Tag.SIDCentroSubCosto = g_SIDCentroSubCosto
                  i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                  i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)

                Else

                  '*** Verifica che non sia già stato aggiunto 

                  For l_IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                    ' SIDs are compared as strings. The loop does not stop at a match, so every
                    ' sibling is checked and, if several share the SID, the last one becomes
                    ' i_Nodo.
                    If n_Nodo.Tag.SIDCentroSubCosto.ToString = g_SIDCentroSubCosto.ToString Then

                      b_NodoTrovato = True
                      i_Nodo = n_Nodo
                      ' An existing node only gets its text refreshed; its Tag, images and
                      ' children are left unchanged.
                      i_Nodo.Text = s_DescrizioneCentroSubCosto

                    End If

                    n_Nodo = n_Nodo.NextNode

                  Next

                  If Not b_NodoTrovato Then

                    ' A new child gets a fresh CentroSubCosto descriptor. Its server, database,
                    ' configuration, version and parent SIDs are copied from NodoPadre, plus its
                    ' own SIDCentroSubCosto.
                    i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubCosto)
                    i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubCosto)
                    i_Nodo.Tag.NomeServer = s_NomeServer
                    i_Nodo.Tag.NomeDataBase = s_NomeDatabase
                    i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
                    i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
                    i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                    i_Nodo.Tag.SIDCentroSubCosto = g_SIDCentroSubCosto
                    i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                    i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)

                  End If

                End If

                '*** Analogamente per l'aggiunta dei Centri Costo Tre.

                CaricaCentriSubSubCostoPrimoValore(i_Nodo)
              End While
            End If

            .Close()
          End With
        Else

          ' If the row query fails, the placeholder is appended after any children already kept
          ' above.
          i_Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

          i_Nodo.ForeColor = Color.Red
          i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
          i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
          i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)

        End If

      End If

    Else

      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & s_MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

    Finally
    ' Cn is Nothing only if building the connection string threw; closing a connection that never
    ' opened raises no error.
    If Not Cn Is Nothing Then Cn.Close()

    If ProgressBarVisibile Then
      ' The bar is hidden only when this call showed it.
      ProgressBarCaricamentoDati_internal.Visible = False
    End If
    Albero.EndUpdate()
    RaiseEvent MostraCursoreDefault()
    End Try

  End Sub


  ''' <summary>
  ''' Uses the same query and node building as CaricaCentriSubCosto, but only the first row in
  ''' description order becomes a child. It has no progress bar, no placeholder removal, no
  ''' BeginUpdate and no cursor events. Because children are matched by SID, a later full load
  ''' reuses the node created here.
  ''' </summary>
  Private Sub CaricaCentriSubCostoPrimoValore(ByRef NodoPadre As TreeNode)

    Dim i_Nodo As New TreeNode
    Dim s_NomeServer As String
    Dim s_NomeDatabase As String
    Dim e_ConfigurazioneLanleRix As ConfigurazioneLanleRix
    Dim v_VersioneDatabase As Version
    Dim i As Integer
    Dim b_NodoTrovato As Boolean
    Dim n_Nodo As TreeNode
    Dim Cn As SqlConnection
    Dim Cmd As SqlCommand
    Dim Dr As SqlDataReader
    Dim b_Errore, b_NoAuth As Boolean
    Dim s_MessaggioErrore, s_Statement As String
    Dim g_SIDCentroSubCosto As Guid
    Dim s_DescrizioneCentroSubCosto As String
    Dim o_SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

    s_NomeServer = NodoPadre.Tag.NomeServer
    s_NomeDatabase = NodoPadre.Tag.NomeDataBase
    e_ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    v_VersioneDatabase = NodoPadre.Tag.VersioneDataBase

    '*** Gestisce la connessione al database

    Cn = New SqlConnection(o_SP.StringaConnessione(s_NomeServer, s_NomeDatabase))

    ' A failed open goes straight to the message box; the Finally that closes Cn is entered only
    ' after a successful open.
    Try

      Cn.Open()

    Catch e As Exception

      b_Errore = True

      s_MessaggioErrore = e.Message

    End Try

    If Not b_Errore Then
      Try

      '*** Prepara lo statement

      s_Statement = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
      s_Statement = s_Statement & " from CentriSubCosto"
      s_Statement = s_Statement & " where SIDOrganizzazione = @SIDOrganizzazione"
      s_Statement = s_Statement & "   and SIDCentroCosto = @SIDCentroCosto"
      s_Statement = s_Statement & " order by DescrizioneCentroSubCosto"

      Cmd = New SqlCommand(s_Statement, Cn)
      Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
      Cmd.Parameters.AddWithValue("@SIDCentroCosto", NodoPadre.Tag.SIDCentroCosto.ToString)

      '*** Apre il datareader

      Try

        Dr = Cmd.ExecuteReader

      Catch e As Exception

        b_NoAuth = True

        s_MessaggioErrore = e.Message

      End Try

      If Not b_NoAuth Then

        With Dr

          If .HasRows Then

            ' Read is called once, so rows after the first are ignored; with no rows nothing is
            ' added.
            .Read()

            g_SIDCentroSubCosto = .GetGuid(0)
            s_DescrizioneCentroSubCosto = Trim(.GetString(1))

            If g_SIDCentroSubCosto = GUID_SISTEMA Then

              s_DescrizioneCentroSubCosto = My.Resources.Centro_di_costo_secondo_livello_non_definito

            End If

            n_Nodo = NodoPadre.FirstNode

            b_NodoTrovato = False

            If NodoPadre.FirstNode Is Nothing Then

              '*** Se non ci sono nodi aggiunge il primo senz'altro

              i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubCosto)
              i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubCosto)
              i_Nodo.Tag.NomeServer = s_NomeServer
              i_Nodo.Tag.NomeDataBase = s_NomeDatabase
              i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
              i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
              i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
              i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
              i_Nodo.Tag.SIDCentroSubCosto = g_SIDCentroSubCosto
              i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
              i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)

            Else

              '*** Verifica che non sia già stato aggiunto 

              For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                ' As in the full load, every sibling is compared by SID string, and the last match
                ' wins.
                If n_Nodo.Tag.SIDCentroSubCosto.ToString = g_SIDCentroSubCosto.ToString Then

                  b_NodoTrovato = True
                  i_Nodo = n_Nodo
                  i_Nodo.Text = s_DescrizioneCentroSubCosto

                End If

                n_Nodo = n_Nodo.NextNode

              Next

              If Not b_NodoTrovato Then

                i_Nodo = NodoPadre.Nodes.Add(s_DescrizioneCentroSubCosto)
                i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CentroSubCosto)
                i_Nodo.Tag.NomeServer = s_NomeServer
                i_Nodo.Tag.NomeDataBase = s_NomeDatabase
                i_Nodo.Tag.ConfigurazioneLanleRix = e_ConfigurazioneLanleRix
                i_Nodo.Tag.VersioneDataBase = v_VersioneDatabase
                i_Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                i_Nodo.Tag.SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                i_Nodo.Tag.SIDCentroSubCosto = g_SIDCentroSubCosto
                i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO)

              End If

            End If

          End If

          .Close()

        End With

      Else

        ' On query failure the red Vuoto placeholder is added; CaricaCentriSubCosto removes it the
        ' next time it runs on this parent.
        i_Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

        i_Nodo.ForeColor = Color.Red
        i_Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
        i_Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
        i_Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)

      End If

      Finally
      Cn.Close()
      End Try

    Else

      ' The connection error text from the failed open is appended to the localized message.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & s_MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

  End Sub

End Class
