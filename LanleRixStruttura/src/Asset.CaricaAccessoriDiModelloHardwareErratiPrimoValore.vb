' Loads one accessory for the hardware model held in a tree node's Tag, from the
' ModelliHardwareAccessori table, and shows it as a child node. The parent Tag supplies the
' server, database, organization and model identifiers. Old error children are removed first, then
' the query runs. If the query fails, a red access-denied node is added. Otherwise the first
' returned row is merged into the children by updating a matching node or adding a new one. If the
' connection cannot open, a message box is shown and the tree is left unchanged beyond the error
' cleanup.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

Partial Public Class Asset
 Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' The parent Tag is read late-bound and must expose NomeServer, NomeDataBase,
  ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione, SIDTipoHardware,
  ''' SIDProduttoreHardware and SIDModelloHardware.
  ''' </summary>
  Private Sub CaricaAccessoriDiModelloHardwareErratiPrimoValore(ByRef NodoPadre As TreeNode)

    Dim Nodo As New TreeNode
    Dim NomeServer As String
    Dim NomeDatabase As String
    Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
    Dim VersioneDatabase As Version
    Dim i As Long
    Dim Lunghezza As Long
    Dim ModelloHardware As Boolean
    Dim NodoCorrente As TreeNode
    Dim SIDOrganizzazione As System.Guid
    Dim SIDTipoHardware As System.Guid
    Dim SIDProduttoreHardware As System.Guid
    Dim SIDModelloHardware As System.Guid
    Dim SIDAccessorioTipoHardware As System.Guid
    Dim SIDAccessorioProduttoreHardware As System.Guid
    Dim SIDAccessorioModelloHardware As System.Guid
    Dim ErroreConnessione As Boolean
    Dim ErroreQuery As Boolean
    Dim MessaggioErrore, Query As String
    Dim DataReader As SqlDataReader = Nothing
    ' SP is used here only to build the connection string from the server and database names.
    Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
    Dim ConnessioneSql As SqlConnection
    Dim SqlCommand As SqlCommand
    Dim IndiceImmagineHardware As Int32
    Dim StringaHardware As String

    ErroreConnessione = False
    ErroreQuery = False
    MessaggioErrore = ""

    With NodoPadre
      NomeServer = .Tag.NomeServer
      NomeDatabase = .Tag.NomeDataBase
      ConfigurazioneLanleRix = .Tag.ConfigurazioneLanleRix
      VersioneDatabase = .Tag.VersioneDataBase
      SIDOrganizzazione = .Tag.SIDOrganizzazione
      SIDTipoHardware = .Tag.SIDTipoHardware
      SIDProduttoreHardware = .Tag.SIDProduttoreHardware
      SIDModelloHardware = .Tag.SIDModelloHardware
    End With

    ' Removes previous error children so that repeated loads do not pile up access-denied nodes.
    If NodoPadre.FirstNode IsNot Nothing Then
      NodoCorrente = NodoPadre.FirstNode
      Lunghezza = NodoPadre.LastNode.Index
      For i = NodoPadre.FirstNode.Index To Lunghezza
        Nodo = NodoCorrente
        ' The next node is taken before Nodo may be removed, so removal does not break the walk.
        ' For example, with children at 0..2 and child 1 an error: at i=1 NodoCorrente already
        ' points to child 2 when child 1 is removed.
        If Not i = Lunghezza Then
          NodoCorrente = NodoCorrente.NextNode
        End If
        If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Errore Then
          Nodo.Remove()
        End If
      Next
    End If

    ConnessioneSql = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))

    ' A failed Open only sets the flag, so control falls through to the message box after the If
    ' block.
    Try
      ConnessioneSql.Open()
    Catch e As Exception
      ErroreConnessione = True
      MessaggioErrore = e.Message
    End Try

    If Not ErroreConnessione Then
      Try

      ' The filter uses equality on all four parent identifiers, so the first three columns read
      ' back equal the parameters.
      Query = "Select ModelliHardwareAccessori.SIDTipoHardware,"
      Query = Query & " ModelliHardwareAccessori.SIDProduttoreHardware,"
      Query = Query & " ModelliHardwareAccessori.SIDModelloHardware,"
      Query = Query & " ModelliHardwareAccessori.SIDTipoHardwareAccessorio,"
      Query = Query & " ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio,"
      Query = Query & " ModelliHardwareAccessori.SIDModelloHardwareAccessorio"
      Query = Query & " from ModelliHardwareAccessori"
      Query = Query & " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
      Query = Query & "   and ModelliHardwareAccessori.SIDTipoHardware = @SIDTipoHardware"
      Query = Query & "   and ModelliHardwareAccessori.SIDProduttoreHardware = @SIDProduttoreHardware"
      Query = Query & "   and ModelliHardwareAccessori.SIDModelloHardware = @SIDModelloHardware"

      SqlCommand = New SqlCommand(Query, ConnessioneSql)
      SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SqlCommand.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
      SqlCommand.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
      SqlCommand.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)

      ' Only a failure of ExecuteReader is handled here. Exceptions raised later while reading
      ' propagate, but the Finally still closes the connection.
      Try
        DataReader = SqlCommand.ExecuteReader()
      Catch e As Exception
        ErroreQuery = True
        MessaggioErrore = e.Message
      End Try
      If Not ErroreQuery Then
        With DataReader
          If .HasRows Then
            ' Only the first row is read, even if the query returns several.
            .Read()
            SIDTipoHardware = .GetGuid(0)
            SIDProduttoreHardware = .GetGuid(1)
            SIDModelloHardware = .GetGuid(2)
            SIDAccessorioTipoHardware = .GetGuid(3)
            SIDAccessorioProduttoreHardware = .GetGuid(4)
            SIDAccessorioModelloHardware = .GetGuid(5)
            ' The icon index comes from the accessory's hardware type, not from the parent model's
            ' type.
            IndiceImmagineHardware = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDatabase, SIDOrganizzazione, SIDAccessorioTipoHardware)
            ' This call fills Icone_internal.StringaHardwareCorrente, which the node text is taken
            ' from below, so it must run before those reads.
            Icone_internal.GeneraStringaIconaPerModello(NomeServer, NomeDatabase, SIDOrganizzazione, SIDAccessorioTipoHardware, SIDAccessorioProduttoreHardware, SIDAccessorioModelloHardware)
            NodoCorrente = NodoPadre.FirstNode
            ModelloHardware = False
            ' With no children, nothing needs matching and a new accessory node is added directly.
            If NodoPadre.FirstNode Is Nothing Then
              StringaHardware = Icone_internal.StringaHardwareCorrente
              Nodo = NodoPadre.Nodes.Add(StringaHardware)
              Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessorio)
              Nodo.Tag.NomeServer = NomeServer
              Nodo.Tag.NomeDataBase = NomeDatabase
              Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              Nodo.Tag.VersioneDataBase = VersioneDatabase
              Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
              Nodo.Tag.SIDTipoHardware = SIDTipoHardware
              Nodo.Tag.SIDProduttoreHardware = SIDProduttoreHardware
              Nodo.Tag.SIDModelloHardware = SIDModelloHardware
              Nodo.Tag.SIDTipoHardwareAccessorio = SIDAccessorioTipoHardware
              Nodo.Tag.SIDProduttoreHardwareAccessorio = SIDAccessorioProduttoreHardware
              Nodo.Tag.SIDModelloHardwareAccessorio = SIDAccessorioModelloHardware
              Nodo.ImageIndex = IndiceImmagineHardware
              Nodo.SelectedImageIndex = IndiceImmagineHardware
            Else
              ' The loop does not stop at the first match, so every child whose six identifiers
              ' all equal the row is refreshed with the new text and icon.
              For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                ' Each child Tag is read late-bound and cast to Guid, so every child here must
                ' carry all six identifier properties.
                If CType(NodoCorrente.Tag.SIDTipoHardware, Guid) = SIDTipoHardware And
                  CType(NodoCorrente.Tag.SIDProduttoreHardware, Guid) = SIDProduttoreHardware And
                  CType(NodoCorrente.Tag.SIDModelloHardware, Guid) = SIDModelloHardware And
                  CType(NodoCorrente.Tag.SIDTipoHardwareAccessorio, Guid) = SIDAccessorioTipoHardware And
                  CType(NodoCorrente.Tag.SIDProduttoreHardwareAccessorio, Guid) = SIDAccessorioProduttoreHardware And
                  CType(NodoCorrente.Tag.SIDModelloHardwareAccessorio, Guid) = SIDAccessorioModelloHardware Then
                  ModelloHardware = True
                  Nodo = NodoCorrente
                  StringaHardware = Icone_internal.StringaHardwareCorrente
                  Nodo.Text = StringaHardware
                  Nodo.ImageIndex = IndiceImmagineHardware
                  Nodo.SelectedImageIndex = IndiceImmagineHardware
                End If
                NodoCorrente = NodoCorrente.NextNode
              Next i

              ' A new accessory node is added only when no child matched all six identifiers.
              If Not ModelloHardware Then
                StringaHardware = Icone_internal.StringaHardwareCorrente
                Nodo = NodoPadre.Nodes.Add(StringaHardware)
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessorio)
                Nodo.Tag.NomeServer = NomeServer
                Nodo.Tag.NomeDataBase = NomeDatabase
                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo.Tag.VersioneDataBase = VersioneDatabase
                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo.Tag.SIDTipoHardware = SIDTipoHardware
                Nodo.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                Nodo.Tag.SIDModelloHardware = SIDModelloHardware
                Nodo.Tag.SIDTipoHardwareAccessorio = SIDAccessorioTipoHardware
                Nodo.Tag.SIDProduttoreHardwareAccessorio = SIDAccessorioProduttoreHardware
                Nodo.Tag.SIDModelloHardwareAccessorio = SIDAccessorioModelloHardware
                Nodo.ImageIndex = IndiceImmagineHardware
                Nodo.SelectedImageIndex = IndiceImmagineHardware
              End If
            End If
          End If
          ' When there are no rows, the reader is only closed and the children are left as they
          ' were after the error cleanup.
          .Close()
        End With
      Else
        ' The query failure is shown as a red error node. The cleanup loop at the top of the next
        ' call removes it.
        Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
        Nodo.ForeColor = Color.Red
        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Errore)
        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
      End If

      Finally
      ' The connection is closed whether the block ends normally or by exception.
      ConnessioneSql.Close()
      End Try

      ' The exit skips the message box, so it is reached only when the connection failed to open.
      Exit Sub

    End If

    ' The connection's error text is appended to the localized message.
    MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

  End Sub

End Class
