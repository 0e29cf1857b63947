' Fills a supplier-contract node of the authorizations tree with child nodes for the priority
' types authorized for the form's problem-type pair. The loader reads the supplier and contract
' identifiers from the parent node's Tag, opens one SQL connection and runs three queries in
' sequence. Each query is bound through the shared helper, which adds the organization, both
' problem-type fields, the supplier, the contract and GUID_NULLO. The first query can add a
' catch-all node, the second adds at most one node marked as default, and the third adds further
' priorities ordered by description. Every child's Tag carries supplier, contract and priority, so
' later handlers know which node was chosen.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports DormeNix.Metadata
Imports LanleRix.ModuliStampa.Tagli
Imports DormeNix.RemoteMethods

Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

  ''' <summary>
  ''' In this part only its Font is read, as the base for the struck-through font of forbidden
  ''' priority nodes.
  ''' </summary>
  Friend WithEvents TreeViewFornitoriContrattiAutorizzati As System.Windows.Forms.TreeView

  ''' <summary>
  ''' NodoPadre.Tag must expose SIDFornitore and SIDContratto convertible to Guid; these are read
  ''' late-bound, so a Tag without them fails before any connection opens. Any error from opening or
  ''' querying is shown in a message box and stops the remaining steps, so nodes already added stay
  ''' in place.
  ''' </summary>
  Private Sub CaricaTipiProblema2FornitoriContrattiTipiPrioritàAutorizzati(ByRef NodoPadre As TreeNode)

    ' Column cursor into the current reader row, reset to 0 before each row so the reads go 0, 1,
    ' 2 in select order.
    Dim i As Integer = 0
    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim DataReader As SqlDataReader = Nothing
    ' Shared failure flag: once set by any step, every later query and node-building block is
    ' skipped.
    Dim ErroreConnessione As Boolean = False
    Dim StringaSQL As String = ""
    Dim SIDFornitore As Guid = CType(NodoPadre.Tag.SIDFornitore, Guid)
    Dim SIDContratto As Guid = CType(NodoPadre.Tag.SIDContratto, Guid)
    Dim SIDPriorità As Guid = GUID_NULLO
    Dim DescrizionePriorità As String = ""
    Dim PossibileInserire As Boolean = False
    Dim NodoPriorità As TreeNode

    ' Built from the form's NomeServer and NomeDatabase; the same connection serves all three
    ' queries in turn.
    Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End Try
    If Not ErroreConnessione Then
      Try
      ' Children are cleared only after the connection has opened, so a failed open leaves the
      ' previous children untouched, while a successful reload never duplicates them.
      NodoPadre.Nodes.Clear()
      StringaSQL = "select SIDPriorità"
      StringaSQL &= " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
      StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
      StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
      StringaSQL &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
      StringaSQL &= "   and SIDFornitore = @SIDFornitore"
      StringaSQL &= "   and SIDContratto = @SIDContratto"
      ' This query only tests whether a row exists whose priority is GUID_NULLO; its column is
      ' never read.
      StringaSQL &= "   and SIDPriorità = @GUIDNullo"
      Comando = New SqlCommand(StringaSQL, Connessione)
      ' Each new SqlCommand has its own empty parameter collection, so the helper is called again
      ' for every command, adding all six parameters even where the SQL uses fewer.
      AggiungiParametriTipiPrioritàAutorizzati(Comando, SIDFornitore, SIDContratto)
      Try
        DataReader = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreConnessione = True
        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErroreConnessione Then
        With DataReader
          ' Any number of matching rows yields a single catch-all node.
          If .HasRows Then
            NodoPriorità = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_PRIORITÀ_AUTORIZZATI_PER_IL_CONTRATTO)
            ' The Tag is replaced with a TipoNodo first; the three SID properties are then set on
            ' it late-bound.
            NodoPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.contrattoTipiprioritàAutorizzati)
            NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
            NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
            NodoPriorità.Tag.SIDFornitore = SIDFornitore
            NodoPriorità.Tag.SIDContratto = SIDContratto
            ' A GUID_NULLO priority is what distinguishes the catch-all node from the per-priority
            ' nodes added below.
            NodoPriorità.Tag.SIDPriorità = GUID_NULLO
          End If
          ' The reader must be closed before the next ExecuteReader on the same connection, which
          ' allows only one open reader at a time.
          .Close()
        End With
        ' Returns three columns read by position: the priority SID, its description, and the
        ' result of the scalar function, which is read as a Boolean. GUID_NULLO fills the
        ' function's fourth argument.
        StringaSQL = "select distinct TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità, ContrattiTipiPriorità.DescrizionePriorità,"
        StringaSQL &= "  dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
        StringaSQL &= "        @SIDTipoProblema1,"
        StringaSQL &= "        @SIDTipoProblema2,"
        StringaSQL &= "        @GUIDNullo,"
        StringaSQL &= "        TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore,"
        StringaSQL &= "        TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto,"
        StringaSQL &= "        TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità)"
        StringaSQL &= " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
        StringaSQL &= " inner join Fornitori"
        StringaSQL &= "   on TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
        StringaSQL &= " inner join Contratti"
        StringaSQL &= "   on TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Contratti.SIDFornitore"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = Contratti.SIDContratto"
        StringaSQL &= " inner join ContrattiTipiPriorità"
        StringaSQL &= "   on TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = ContrattiTipiPriorità.SIDFornitore"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = ContrattiTipiPriorità.SIDContratto"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
        StringaSQL &= " where TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = @SIDFornitore"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = @SIDContratto"
        StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = @SIDContratto"
        StringaSQL &= " order by ContrattiTipiPriorità.DescrizionePriorità"
        Comando = New SqlCommand(StringaSQL, Connessione)
        AggiungiParametriTipiPrioritàAutorizzati(Comando, SIDFornitore, SIDContratto)
        Try
          DataReader = Comando.ExecuteReader()
        Catch ex As Exception
          ErroreConnessione = True
          MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreConnessione Then
          With DataReader
            If .HasRows Then
              ' Only the first row is read; any further rows of this result are ignored.
              .Read()
              i = 0
              SIDPriorità = .GetGuid(i)
              i += 1
              ' Trailing blanks are trimmed before the suffix is added, e.g. "Alta   " becomes
              ' "Alta (" followed by the Predefinita resource text and ")".
              DescrizionePriorità = .GetString(i).Trim() & " (" & My.Resources.Predefinita & ")"
              i += 1
              ' GetBoolean throws on a NULL value, so the function must return a non-null bit for
              ' every row.
              PossibileInserire = .GetBoolean(i)
              NodoPriorità = NodoPadre.Nodes.Add(DescrizionePriorità)
              NodoPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.contrattoTipiprioritàAutorizzati)
              NodoPriorità.Tag.SIDFornitore = SIDFornitore
              NodoPriorità.Tag.SIDContratto = SIDContratto
              NodoPriorità.Tag.SIDPriorità = SIDPriorità
              ' A false result marks the priority as forbidden: grey text, a struck-through font
              ' and the forbidden-priority icon, while the node stays in the tree and keeps its
              ' Tag.
              If Not PossibileInserire Then
                'evidenzio che è vietato
                NodoPriorità.ForeColor = Color.Gray
                ' The tree's current style is combined with Strikeout by Or, so a bold tree font
                ' gives Bold plus Strikeout rather than replacing the style.
                NodoPriorità.NodeFont = New Drawing.Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                ' IndexOfKey returns -1 when the key is missing from the image list, which leaves
                ' the node without a specific image.
                NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
              Else
                NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
              End If
            End If
            .Close()
          End With
          ' Same select, joins and ordering as the previous query except that the last priority
          ' condition is negated, so no row can appear in both results.
          StringaSQL = "select distinct TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità, ContrattiTipiPriorità.DescrizionePriorità,"
          StringaSQL &= "  dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato(@SIDOrganizzazione,"
          StringaSQL &= "        @SIDTipoProblema1,"
          StringaSQL &= "        @SIDTipoProblema2,"
          StringaSQL &= "        @GUIDNullo,"
          StringaSQL &= "        TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore,"
          StringaSQL &= "        TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto,"
          StringaSQL &= "        TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità)"
          StringaSQL &= " from TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
          StringaSQL &= " inner join Fornitori"
          StringaSQL &= "   on TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
          StringaSQL &= " inner join Contratti"
          StringaSQL &= "   on TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = Contratti.SIDFornitore"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = Contratti.SIDContratto"
          StringaSQL &= " inner join ContrattiTipiPriorità"
          StringaSQL &= "   on TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = ContrattiTipiPriorità.SIDFornitore"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = ContrattiTipiPriorità.SIDContratto"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
          StringaSQL &= " where TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDFornitore = @SIDFornitore"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDContratto = @SIDContratto"
          StringaSQL &= "   and TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati.SIDPriorità <> @SIDContratto"
          StringaSQL &= " order by ContrattiTipiPriorità.DescrizionePriorità"
          Comando = New SqlCommand(StringaSQL, Connessione)
          AggiungiParametriTipiPrioritàAutorizzati(Comando, SIDFornitore, SIDContratto)
          Try
            DataReader = Comando.ExecuteReader()
          Catch ex As Exception
            ErroreConnessione = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
          End Try
          If Not ErroreConnessione Then
            With DataReader
              If .HasRows Then
                ' Every row becomes its own node, added in the order given by the description
                ' sort.
                Do While .Read
                  i = 0
                  SIDPriorità = .GetGuid(i)
                  i += 1
                  ' Unlike the default node, these descriptions get no suffix.
                  DescrizionePriorità = .GetString(i).Trim()
                  i += 1
                  PossibileInserire = .GetBoolean(i)
                  NodoPriorità = NodoPadre.Nodes.Add(DescrizionePriorità)
                  NodoPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.contrattoTipiprioritàAutorizzati)
                  NodoPriorità.Tag.SIDFornitore = SIDFornitore
                  NodoPriorità.Tag.SIDContratto = SIDContratto
                  NodoPriorità.Tag.SIDPriorità = SIDPriorità
                  If Not PossibileInserire Then
                    'evidenzio che è vietato
                    NodoPriorità.ForeColor = Color.Gray
                    NodoPriorità.NodeFont = New Drawing.Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                    NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                    NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA_VIETATA)
                  Else
                    NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                    NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_PRIORITA)
                  End If
                Loop
              End If
              .Close()
            End With
          End If
        End If
      End If
      Finally
      ' Runs whenever the loader got past the connection check, even if building nodes throws;
      ' closing a reader that has already been closed has no effect, so this second Close is
      ' harmless.
      If DataReader IsNot Nothing Then DataReader.Close()
      Connessione.Close()
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Binds the form's SIDOrganizzazione, SIDTipoProblema1 and SIDTipoProblema2 together with the
  ''' given supplier and contract. AddWithValue infers the SQL type from each Guid value, so every
  ''' parameter is sent as a uniqueidentifier. Parameter names must match the @ names in the SQL
  ''' text exactly.
  ''' </summary>
  Private Sub AggiungiParametriTipiPrioritàAutorizzati(ByVal Comando As SqlCommand, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid)

    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
    Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
    Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
    Comando.Parameters.AddWithValue("@GUIDNullo", GUID_NULLO)

  End Sub

End Class
