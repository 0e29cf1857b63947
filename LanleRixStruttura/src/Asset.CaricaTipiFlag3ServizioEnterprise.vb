' Fills a tree node with child nodes for the rows of TipiFlag3ServizioEnterprise that belong to
' one organisation. It reads the connection data and the organisation SID from the parent node's
' Tag through late binding. One method fetches only the row whose SID equals GUID_SISTEMA. The
' other fetches all rows ordered by description, first clearing earlier access-denied children and
' driving an optional progress bar. Both match existing children by SID, renaming a match and
' adding a new child otherwise, and copy the parent's connection data into each new Tag. A failed
' query becomes a red access-denied child, and a failed connection becomes a message box.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Imports System.Security.Cryptography
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti.Client
Imports LanleRix.DBM
Imports System.Net.Mail
Imports System.Data.OleDb


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

  'Definizione Eventi

#Region "Private"

  ''' <summary>
  ''' Loads just the GUID_SISTEMA row for the organisation in NodoPadre.Tag and adds or renames its
  ''' child node. Unlike the full loader below, it neither removes access-denied children nor
  ''' suspends tree drawing or shows progress.
  ''' </summary>
  Private Sub CaricaTipiFlag3ServizioEnterprisePrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

    Dim Nodo As New TreeNode
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Dim VersioneDataBase As Version
    Dim NodoCorrente As TreeNode
    Dim ConteggioNodiLivello As Integer
    Dim Trovato As Boolean
    Dim Cnt As SqlConnection
    Dim Cmd As SqlCommand
    Dim Rec As SqlDataReader
    Dim NonConnesso As Boolean
    Dim ErroreConnessione As String
    Dim ErroreLettura As Boolean
    Dim StrSql As String
    Dim SIDFlag As System.Guid
    Dim DescrizioneFlag As String


    'Corrected-OptionOff: ArgumentsObbligatory
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase
    'Fine Corrected-OptionOff: ArgumentsObbligatory

    Dim SP As New SP(ConnectionTimeOut_internal)

    ' Open is tried on its own so that a failure only sets NonConnesso and keeps the message for
    ' the box shown at the end; no Close is needed on that path.
    Cnt = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
    Try
      Cnt.Open()
    Catch ex As Exception
      NonConnesso = True
      ErroreConnessione = ex.Message
    End Try

    If NonConnesso = False Then
      ' From here the connection is open, and the Finally below closes it whatever happens in the
      ' query or in the node updates.
      Try

      ' Both the organisation SID and the system GUID are passed as parameters sent as text, not
      ' written into the SQL string.
      StrSql = "Select SIDFlag3ServizioEnterprise, DescrizioneFlag3ServizioEnterprise"
      StrSql = StrSql & " from TipiFlag3ServizioEnterprise"
      StrSql = StrSql & " where SIDOrganizzazione = @SIDOrganizzazione"
      StrSql = StrSql & "   and SIDFlag3ServizioEnterprise = @SIDFlag3ServizioEnterprise"

      Cmd = New SqlClient.SqlCommand(StrSql, Cnt)
      'Corrected-OptionOff: ArgumentsObbligatory
      Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
      'Fine Corrected-OptionOff: ArgumentsObbligatory
      Cmd.Parameters.AddWithValue("@SIDFlag3ServizioEnterprise", GUID_SISTEMA.ToString)
      Try
        ' A failing ExecuteReader leaves Rec unset and ErroreLettura true, which sends control to
        ' the access-denied branch instead of the With block.
        Rec = Cmd.ExecuteReader
      Catch ex As Exception
        ErroreLettura = True
        ErroreConnessione = ex.Message
      End Try

      If ErroreLettura = False Then
        With Rec
        If .HasRows = True Then
          ' Only the first row is read; any further rows are ignored.
          .Read()
          SIDFlag = .GetGuid(0)
          DescrizioneFlag = Trim(.GetString(1))

          'DA NOTARE: nella tabella non può essere inserito il guid_sistema. La gestione del valore di failback è riportata in maniera generica:
            'gestione della stringa corrispondente al guid (che probabilmente non mi verrà mai restituito)

          If SIDFlag = GUID_SISTEMA Then
            ' The query filters on GUID_SISTEMA, so any row read here carries that SID, and its
            ' stored description is always replaced by the resource text.
            DescrizioneFlag = My.Resources.Flag_non_definito
          End If

          ' With no children the node is simply added; otherwise every sibling is scanned for the
          ' same SID.
          NodoCorrente = NodoPadre.FirstNode
          Trovato = False
          If NodoPadre.FirstNode Is Nothing Then

            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag)
            ' The new Tag gets the parent's server, database, configuration, version and
            ' organisation, plus its own flag SID, so it carries the same connection data as the
            ' parent.
            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3ServizioEnterprise)
            'Corrected-OptionOff: ArgumentsObbligatory
            Nodo.Tag.NomeServer = NomeServer
            Nodo.Tag.NomeDataBase = NomeDataBase
            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo.Tag.VersioneDataBase = VersioneDataBase
            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
            'Fine Corrected-OptionOff: ArgumentsObbligatory
            Nodo.Tag.SIDFlag3ServizioEnterprise = SIDFlag

            ' IndexOfKey gives -1 when the key is not in the image list.
            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

          Else

            ' The loop runs once per child from first to last index while NodoCorrente walks
            ' NextNode in step. It does not stop at a match, so children sharing the SID are all
            ' renamed and Nodo ends on the last one; SIDs are compared as strings.
            For ConteggioNodiLivello = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
              'Corrected-OptionOff: ArgumentsObbligatory
              If NodoCorrente.Tag.SIDFlag3ServizioEnterprise.ToString = SIDFlag.ToString Then
                'Fine Corrected-OptionOff: ArgumentsObbligatory
                Trovato = True
                Nodo = NodoCorrente
                Nodo.Text = DescrizioneFlag
              End If
              NodoCorrente = NodoCorrente.NextNode
            Next

            If Trovato = False Then

              ' No child had this SID, so a new one is added with the same Tag set-up as the
              ' empty-parent case.
              Nodo = NodoPadre.Nodes.Add(DescrizioneFlag)
              Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3ServizioEnterprise)
              'Corrected-OptionOff: ArgumentsObbligatory
              Nodo.Tag.NomeServer = NomeServer
              Nodo.Tag.NomeDataBase = NomeDataBase
              Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              Nodo.Tag.VersioneDataBase = VersioneDataBase
              Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
              'Fine Corrected-OptionOff: ArgumentsObbligatory
              Nodo.Tag.SIDFlag3ServizioEnterprise = SIDFlag

              Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
              Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

            End If
          End If
        End If

        ' The reader is closed here, before the Finally closes the connection.
        .Close()
        End With
      Else

        ' A failed query shows as a red child with the forbidden-flag icon; its Tag holds only the
        ' node type.
        Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
        Nodo.ForeColor = Drawing.Color.Red
        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

      End If

      Finally
      Cnt.Close()
      End Try

    Else

      ' Reached only when Open failed; no node is added, so the parent stays as it was.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & ErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

  End Sub

  ''' <summary>
  ''' Loads every flag type of the organisation held in NodoPadre.Tag. It adds missing child nodes
  ''' and renames existing ones by SID, and it clears earlier access-denied markers first.
  ''' NodoPadre.Tag must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase
  ''' and SIDOrganizzazione.
  ''' </summary>
  Private Sub CaricaTipiFlag3ServizioEnterprise(ByRef NodoPadre As System.Windows.Forms.TreeNode)

    Dim Nodo As New TreeNode
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Dim VersioneDataBase As Version
    Dim IndiceNodo As Long
    Dim IndexNodoCorrente As Long
    Dim LastIndexNodo As Long
    Dim NodoCorrente As TreeNode
    Dim ConteggioNodiLivello As Integer
    Dim Trovato As Boolean
    Dim Cnt As SqlConnection
    Dim Cmd As SqlCommand
    Dim Rec As SqlDataReader
    Dim NonConnesso As Boolean
    Dim ErroreConnessione As String
    Dim ErroreLettura As Boolean
    Dim StrSql As String
    Dim SIDFlag As System.Guid
    Dim DescrizioneFlag As String
    ' Holds first the row count, then the running row number shown on the bar.
    Dim ConteggioTipoFlag As Long
    ' True only when a progress bar is attached; it decides both whether the count query runs and
    ' whether Finally hides the bar.
    Dim CaricaProgressBar As Boolean

    'Corrected-OptionOff: ArgumentsObbligatory
    NodoPadre.Tag.NodoAperto = True
    'Fine Corrected-OptionOff: ArgumentsObbligatory

    RaiseEvent MostraCursoreClessidra()

    'Azioni rentador prima del caricamento dati
    Albero.BeginUpdate()
    ' Everything after BeginUpdate sits in this Try so that EndUpdate and the default cursor are
    ' restored even when something throws.
    Try

    'Corrected-OptionOff: ArgumentsObbligatory
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase
    'Fine Corrected-OptionOff: ArgumentsObbligatory

    Dim SP As New SP(ConnectionTimeOut_internal)

    'Elimino gli ovveri  di accesso negato senza svuotare l'intero contenuto del nodo
    If NodoPadre.FirstNode Is Nothing = False Then

      NodoCorrente = NodoPadre.FirstNode

      ' The bounds are taken before any removal, and NodoCorrente is advanced before Nodo is
      ' removed, so the walk never steps from a detached node. Example: children 0, 1 and 2 with 1
      ' access-denied. Pass 0 moves to 1. Pass 1 moves to 2, then removes 1. Pass 2 checks 2 and
      ' does not advance.
      IndexNodoCorrente = NodoPadre.FirstNode.Index
      LastIndexNodo = NodoPadre.LastNode.Index

      For IndiceNodo = IndexNodoCorrente To LastIndexNodo
        Nodo = NodoCorrente

        ' Advancing is skipped on the last pass, where there is no next sibling to reach.
        If IndiceNodo <> LastIndexNodo Then
          NodoCorrente = NodoCorrente.NextNode
        End If

        If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then

          Nodo.Remove()

        End If
      Next IndiceNodo

    End If
    'Fine elimina esito verifica accesso precedente

    Cnt = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Cnt.Open()
    Catch ex As Exception
      NonConnesso = True
      ErroreConnessione = ex.Message
    End Try

    If NonConnesso = False Then

      ' The count query runs only when a progress bar is attached, and it sets the bar's Maximum.
      If Not ProgressBarCaricamentoDati_internal Is Nothing Then

        CaricaProgressBar = True
        ProgressBarCaricamentoDati_internal.Visible = True

        StrSql = "Select count(*) as NumeroRecord"
        StrSql = StrSql & " from TipiFlag3ServizioEnterprise"
        StrSql = StrSql & " where SIDOrganizzazione = @SIDOrganizzazione"

        Cmd = New SqlClient.SqlCommand(StrSql, Cnt)
        'Corrected-OptionOff: ArgumentsObbligatory
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        'Fine Corrected-OptionOff: ArgumentsObbligatory
        Try
          Rec = Cmd.ExecuteReader
        Catch ex As Exception
          ErroreLettura = True
          ErroreConnessione = ex.Message
        End Try

        If ErroreLettura = False Then
          With Rec
          If .HasRows = True Then
            .Read()
            ' COUNT(*) without grouping returns one row even when nothing matches, so Maximum
            ' becomes 0 through this line too; the Else covers only a reader without rows.
            ConteggioTipoFlag = .GetInt32(0)
            ProgressBarCaricamentoDati_internal.Maximum = ConteggioTipoFlag
          Else
            ProgressBarCaricamentoDati_internal.Maximum = 0
          End If

          ' The count reader must be closed before the main query runs on the same connection,
          ' since a connection allows only one open reader unless MARS is enabled.
          .Close()
          End With
        Else

          ' A failing count query leaves ErroreLettura true, so the main query below is skipped
          ' and this red child is the only new node.
          Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          Nodo.ForeColor = Drawing.Color.Red
          Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
          Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
          Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

        End If

      Else

        ' ErroreLettura is set false explicitly so that the main query runs without a count.
        CaricaProgressBar = False
        ErroreLettura = False

      End If

      If ErroreLettura = False Then


        If CaricaProgressBar = True Then
          ConteggioTipoFlag = 0
          ' The bar restarts from 0 and moves one step per row read.
          ProgressBarCaricamentoDati_internal.Value = ConteggioTipoFlag
        End If


        StrSql = "Select SIDFlag3ServizioEnterprise, DescrizioneFlag3ServizioEnterprise"
        StrSql = StrSql & " from TipiFlag3ServizioEnterprise"
        StrSql = StrSql & " where SIDOrganizzazione = @SIDOrganizzazione"
        ' Rows come ordered by description, and new children are added in that order.
        StrSql = StrSql & " order by DescrizioneFlag3ServizioEnterprise"
        Cmd = New SqlClient.SqlCommand(StrSql, Cnt)
        'Corrected-OptionOff: ArgumentsObbligatory
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        'Fine Corrected-OptionOff: ArgumentsObbligatory
        Try
          Rec = Cmd.ExecuteReader
        Catch ex As Exception
          ErroreLettura = True
          ErroreConnessione = ex.Message
        End Try

        If ErroreLettura = False Then
          With Rec
          If .HasRows = True Then
            While .Read

              If CaricaProgressBar = True Then
                ConteggioTipoFlag = ConteggioTipoFlag + 1
                ' The cap keeps Value within Maximum if more rows are read than the earlier count
                ' saw; setting Value above Maximum would throw. Example: count 3 and a fourth row,
                ' Value stays at 3.
                If ConteggioTipoFlag <= ProgressBarCaricamentoDati_internal.Maximum Then
                  ProgressBarCaricamentoDati_internal.Value = ConteggioTipoFlag
                End If
              End If

              SIDFlag = .GetGuid(0)
              DescrizioneFlag = Trim(.GetString(1))

              'DA NOTARE: nella tabella non può essere inserito il guid_sistema. La gestione del valore di failback è riportata in maniera generica:
              'gestione della stringa corrispondente al guid (che probabilmente non mi verrà mai restituito)

              If SIDFlag = GUID_SISTEMA Then
                ' This is the same fallback as in the single-row loader; rows with other SIDs keep
                ' their stored, trimmed description.
                DescrizioneFlag = My.Resources.Flag_non_definito
              End If

              ' Each row is matched against all current children, including those added for
              ' earlier rows in this same loop.
              NodoCorrente = NodoPadre.FirstNode
              Trovato = False
              If NodoPadre.FirstNode Is Nothing Then

                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag)
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3ServizioEnterprise)
                'Corrected-OptionOff: ArgumentsObbligatory
                Nodo.Tag.NomeServer = NomeServer
                Nodo.Tag.NomeDataBase = NomeDataBase
                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo.Tag.VersioneDataBase = VersioneDataBase
                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                'Fine Corrected-OptionOff: ArgumentsObbligatory
                Nodo.Tag.SIDFlag3ServizioEnterprise = SIDFlag

                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

              Else

                ' This is the same full scan as in the single-row loader: every child is compared
                ' by SID as a string, and every match is renamed.
                For ConteggioNodiLivello = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                  'Corrected-OptionOff: ArgumentsObbligatory
                  If NodoCorrente.Tag.SIDFlag3ServizioEnterprise.ToString = SIDFlag.ToString Then
                    'Fine Corrected-OptionOff: ArgumentsObbligatory
                    Trovato = True
                    Nodo = NodoCorrente
                    Nodo.Text = DescrizioneFlag
                  End If
                  NodoCorrente = NodoCorrente.NextNode
                Next

                If Trovato = False Then

                  Nodo = NodoPadre.Nodes.Add(DescrizioneFlag)
                  Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3ServizioEnterprise)
                  'Corrected-OptionOff: ArgumentsObbligatory
                  Nodo.Tag.NomeServer = NomeServer
                  Nodo.Tag.NomeDataBase = NomeDataBase
                  Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  Nodo.Tag.VersioneDataBase = VersioneDataBase
                  Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  'Fine Corrected-OptionOff: ArgumentsObbligatory
                  Nodo.Tag.SIDFlag3ServizioEnterprise = SIDFlag

                  Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                  Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                End If
              End If
            End While
          End If

          .Close()
          End With
        Else

          ' A failing main query adds a red access-denied child, which the next call removes again
          ' before reloading.
          Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          Nodo.ForeColor = Drawing.Color.Red
          Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
          Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
          Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

        End If
      End If

    Else

      ' Only a failed Open leads here; the access-denied children are already gone, so the parent
      ' keeps only its earlier flag nodes.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & ErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If

    Finally
    ' The connection is closed on every path, also when reading a row throws.
    If Not Cnt Is Nothing Then
      ' Cnt is Nothing only when an exception came before it was created, for example in the
      ' removal loop.
      Cnt.Close()
    End If

    If CaricaProgressBar = True Then

      ' The bar is hidden only if this call showed it.
      ProgressBarCaricamentoDati_internal.Visible = False

    End If
    ' This pairs with the BeginUpdate before the Try, so the tree redraws once with all the
    ' changes.
    Albero.EndUpdate()
    RaiseEvent MostraCursoreDefault()
    End Try

  End Sub

#End Region


End Class
