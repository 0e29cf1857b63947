' Fills a tree node with the suppliers authorized for the current organization and pair of problem
' types, read from TipiProblema2FornitoriContrattiAutorizzati over one SQL connection. Three
' queries run in a fixed order, so the children appear as a catch-all node first, then the system
' supplier, then the remaining suppliers sorted by description. Each supplier node is tagged with
' its supplier GUID and handed to CaricaTipiProblema2FornitoriContrattiAutorizzati to load its own
' children. A shared error flag skips every later step once an open or query call fails, and a
' Finally block closes the reader and connection.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Partial Public Class ControlloTipoProblemaSupportoEsterno350
  Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

  ''' <summary>
  ''' Rebuilds NodoPadre's children from scratch, using SIDOrganizzazione, SIDTipoProblema1 and
  ''' SIDTipoProblema2 from the control's state as the bound parameters of all three queries.
  ''' </summary>
  Private Sub CaricaTipiProblema2FornitoriAutorizzati(ByRef NodoPadre As TreeNode)

    Dim ColID As Integer

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Reader As SqlDataReader = Nothing

    ' Set by a failed open or ExecuteReader; each later stage checks it, so one failure shows one
    ' message box and skips the rest of the load.
    Dim Errore As Boolean = False

    Dim Stringa As String = ""

    Dim SIDFornitore As Guid = GUID_NULLO
    Dim DescrizioneFornitore As String = ""
    Dim Attivo As Boolean = False

    Dim Nodo As TreeNode

    ' The connection string is built from the server and database names held by the control.
    Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
    Try
      Connessione.Open()
    Catch Ex As Exception
      Errore = True
      MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End Try
    If Errore = False Then
      ' This Try has no Catch, so exceptions raised while reading rows reach the caller, but only
      ' after the Finally block has closed the reader and connection.
      Try

      ' Clearing first makes a reload replace the children instead of appending; if a later query
      ' fails, the parent keeps only what was added before the failure.
      NodoPadre.Nodes.Clear()

      ' Probes for a row whose supplier and contract are both the null GUID; only HasRows is
      ' checked, and no column is read.
      Stringa = "select SIDFornitore"
      Stringa += " from TipiProblema2FornitoriContrattiAutorizzati"
      Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
      Stringa += "   and SIDTipoProblema1 = @SIDTipoProblema1"
      Stringa += "   and SIDTipoProblema2 = @SIDTipoProblema2"
      ' The null GUID is concatenated into the SQL as a quoted literal, while the organization and
      ' problem type IDs are bound as parameters.
      Stringa += "   and SIDFornitore = '" & GUID_NULLO.ToString & "'"
      Stringa += "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
      Comando = New SqlCommand(Stringa, Connessione)
      Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
      Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
      Try
        Reader = Comando.ExecuteReader
      Catch Ex As Exception
        Errore = True
        MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Errore = False Then
        With Reader
          If .HasRows = True Then

            ' The catch-all node is tagged with the null GUID as its supplier, the same key the
            ' probe matched, so the child loader works on that row set.
            Nodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE)
            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Struttura)
            Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
            Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
            Nodo.Tag.SIDFornitore = GUID_NULLO

            Me.CaricaTipiProblema2FornitoriContrattiAutorizzati(Nodo)

          End If
          ' The reader must be closed before the next ExecuteReader on this connection, because a
          ' SqlConnection allows only one open reader unless multiple active result sets are
          ' enabled.
          .Close()
        End With

        ' The second stage returns only rows for the system supplier GUID; the third column is the
        ' scalar function's result for the null contract, read below as a Boolean active flag.
        Stringa = "select distinct TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore, Fornitori.DescrizioneFornitore,"
        Stringa += "  dbo.FNTipoProblemaFornitoreContrattoAutorizzato(@SIDOrganizzazione,"
        Stringa += "        @SIDTipoProblema1,"
        Stringa += "        @SIDTipoProblema2,"
        Stringa += "        '" & GUID_NULLO.ToString & "',"
        Stringa += "        TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore,"
        Stringa += "        '" & GUID_NULLO.ToString & "')"
        Stringa += " from TipiProblema2FornitoriContrattiAutorizzati"
        Stringa += " inner join Fornitori"
        Stringa += "   on TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
        Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
        Stringa += " where TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
        Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
        Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
        Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = '" & GUID_SISTEMA.ToString & "'"
        Comando = New SqlCommand(Stringa, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
        Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
        Try
          Reader = Comando.ExecuteReader
        Catch Ex As Exception
          Errore = True
          MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
          With Reader
            If .HasRows = True Then
              Do While .Read = True

                ' Column indexes follow the select list: 0 is the supplier GUID, 1 the
                ' description, 2 the active flag.
                ColID = 0

                SIDFornitore = .GetGuid(ColID)
                ColID += 1
                ' The description is trimmed and suffixed with the localized default label, so "
                ' Supplier A " becomes "Supplier A (" plus the Predefinito resource plus ")".
                DescrizioneFornitore = .GetString(ColID).Trim & " (" & My.Resources.Predefinito & ")"
                ColID += 1
                Attivo = .GetBoolean(ColID)

                Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Struttura)
                ' Tag is typed Object, so setting SIDFornitore relies on late binding against the
                ' TipoNodo instance just assigned.
                Nodo.Tag.SIDFornitore = SIDFornitore
                ' Inactive suppliers stay listed but are greyed, struck through and given the
                ' forbidden icon; the new font keeps the tree's existing style bits and adds
                ' Strikeout with Or.
                If Attivo = False Then
                  Nodo.ForeColor = Color.Gray
                  Nodo.NodeFont = New Font(Me.TreeViewFornitoriContrattiAutorizzati.Font, Me.TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                  Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                  Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                Else
                  Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                  Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                End If

                ' Each supplier node is filled with its own children before the loop moves to the
                ' next row.
                Me.CaricaTipiProblema2FornitoriContrattiAutorizzati(Nodo)

              Loop
            End If
            .Close()
          End With

          ' The third stage excludes both the null and the system GUID, so neither earlier node is
          ' repeated. Distinct merges a supplier's several contract rows into one node, because
          ' the function value depends only on the supplier.
          Stringa = "select distinct TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore, Fornitori.DescrizioneFornitore,"
          Stringa += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato(@SIDOrganizzazione,"
          Stringa += "         @SIDTipoProblema1,"
          Stringa += "         @SIDTipoProblema2,"
          Stringa += "         '" & GUID_NULLO.ToString & "',"
          Stringa += "         TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore,"
          Stringa += "         '" & GUID_NULLO.ToString & "')"
          Stringa += " from TipiProblema2FornitoriContrattiAutorizzati"
          Stringa += " inner join Fornitori"
          Stringa += "   on TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
          Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
          Stringa += " where TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
          Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
          Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
          Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore <> '" & GUID_NULLO.ToString & "'"
          Stringa += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
          ' Only this stage is sorted, so the alphabetical order applies after the catch-all and
          ' system nodes.
          Stringa += " order by Fornitori.DescrizioneFornitore"
          Comando = New SqlCommand(Stringa, Connessione)
          Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
          Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
          Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
          Try
            Reader = Comando.ExecuteReader
          Catch Ex As Exception
            Errore = True
            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
          End Try
          If Errore = False Then
            With Reader
              If .HasRows = True Then
                Do While .Read = True

                  ColID = 0

                  SIDFornitore = .GetGuid(ColID)
                  ColID += 1
                  ' Ordinary suppliers get only trimming, without the default label suffix.
                  DescrizioneFornitore = .GetString(ColID).Trim
                  ColID += 1
                  Attivo = .GetBoolean(ColID)

                  Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                  Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Struttura)
                  Nodo.Tag.SIDFornitore = SIDFornitore
                  If Attivo = False Then
                    Nodo.ForeColor = Color.Gray
                    Nodo.NodeFont = New Font(Me.TreeViewFornitoriContrattiAutorizzati.Font, Me.TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                    Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE_VIETATO)
                  Else
                    Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                    Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
                  End If

                  Me.CaricaTipiProblema2FornitoriContrattiAutorizzati(Nodo)

                Loop
              End If
              .Close()
            End With
          End If
        End If
      End If

      Finally
      ' This covers paths where an exception left the reader open; on the normal path it was
      ' already closed inside the With blocks, and closing it again has no effect.
      If Reader IsNot Nothing Then Reader.Close()
      Connessione.Close()
      End Try

    End If

  End Sub

End Class
