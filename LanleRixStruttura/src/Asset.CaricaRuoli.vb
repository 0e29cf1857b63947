' Fills a database node of a tree view with the database's user-defined roles, and adds a first
' Windows user or group entry under a node. CaricaRuoli reads the server, database, configuration
' and version from the parent node's Tag. It removes earlier access-denied children, counts the
' roles to size the progress bar, then lists the roles by name, refreshing children whose text
' matches and adding new role nodes for the rest. CaricaUtentiOGruppiPrimoValore runs a similar
' query for users and groups but turns at most its first row into a node. In both methods, a
' failed query adds a red access-denied child, while a failed connection shows a message box.
Imports LanleRix.StoredProcedures.SP

Imports System.Drawing
Imports System.Windows.Forms

Imports System.Data.SqlClient

Imports LanleRix.DBM
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
  Inherits System.Windows.Forms.UserControl

#Region " Variabili "

  '*** Eventi incapsulati ***
#End Region
  ''' <summary>
  ''' Can run again on an already loaded parent: roles already shown are refreshed rather than
  ''' duplicated, and each new child copies the parent's Tag values, so it can later be loaded the
  ''' same way.
  ''' </summary>
  Private Sub CaricaRuoli(ByRef NodoPadre As TreeNode)
    Dim NodoFiglio As New TreeNode
    Dim NomeServer, NomeDataBase As String
    Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Dim VersioneDataBase As Version
    Dim IndiceNodoFiglio, NumNodi As Int64
    Dim VuotaProgressBar, NodoTrovato As Boolean
    Dim NodoFiglioTemp As TreeNode
    Dim cn As SqlConnection
    Dim cm As SqlCommand
    Dim dr As SqlDataReader = Nothing
    Dim ConnessioneException As Boolean = Nothing
    Dim ConnessioneMessaggioAccessoNegato As String = ""
    Dim SQL, NomeRuolo As String
    Dim NumeroMaxLoginNTName As Long
    Dim IndiceRuolo As Int64
    Dim SPs As New SP(ConnectionTimeOut_internal)

    'E' necessaria questa riga in quanto il evento aftercollapse non viene sparato
    NodoPadre.Tag.NodoAperto = True

    ' Paired with MostraCursoreDefault in the Finally block, so the default cursor comes back even
    ' if loading throws.
    RaiseEvent MostraCursoreClessidra()

    ' EndUpdate sits in the Finally block, so the tree is redrawn even after an exception.
    Me.Albero.BeginUpdate()
    Try

    'Prendo le informazioni del server e del database
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase

    'Controllo se l'albero è vuoto oppure è stato già parzialmente caricato
    If NodoPadre.FirstNode IsNot Nothing Then

      '-------------------------------------------------------------------------
      'Rimuovo i nodi di accesso negato e inserisco i nuovi
      NodoFiglioTemp = NodoPadre.FirstNode
      ' The bounds are fixed before any removal, so a parent with three children (indices 0 to 2)
      ' runs exactly three times even when some of them are deleted.
      NumNodi = NodoPadre.LastNode.Index
      For IndiceNodoFiglio = NodoPadre.FirstNode.Index To NumNodi
        NodoFiglio = NodoFiglioTemp

        ' The next sibling is taken before the current node may be removed, because a removed node
        ' no longer has siblings to move on to. On the last pass NodoFiglioTemp stays on that node
        ' instead of becoming Nothing.
        If IndiceNodoFiglio <> NumNodi Then
          NodoFiglioTemp = NodoFiglioTemp.NextNode
        End If

        'Controllo il tipo del nodo figlio, se è un accesso negato lo rimuovo
        If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
          NodoFiglio.Remove()
        End If
      Next IndiceNodoFiglio
    End If

    ' SP was created with ConnectionTimeOut_internal, so the timeout set on the control applies to
    ' this connection string.
    cn = New SqlConnection(SPs.StringaConnessione(NomeServer, NomeDataBase))

    ' An open failure is recorded rather than thrown, and its message is shown by the message box
    ' at the end of this branch.
    Try
      cn.Open()
    Catch ex As Exception
      ConnessioneException = True
      ConnessioneMessaggioAccessoNegato = ex.Message
    End Try

    If ConnessioneException = False Then

      'Controllo se l'oggetto principale è stato chiuso
      If ProgressBarCaricamentoDati_internal IsNot Nothing Then

        ' Tells the Finally block to hide the bar only when this method actually showed it.
        VuotaProgressBar = True

        'Imposto la progress bar per la visualizzazione
        ProgressBarCaricamentoDati_internal.Visible = True

        '-------------------------------------------------------------------------
        'Prendo tutti i ruoli attivi sul database
        SQL = "select count(*) as NumeroRecord"
        SQL &= " from sys.database_principals"
        SQL &= " where upper(type) = 'R'"
        SQL &= "   and is_fixed_role = 0"
        ' The filter (type R, not fixed) must stay identical to the one in the name query below,
        ' so that Maximum matches the number of rows that drive Value.
        cm = New SqlCommand(SQL, cn)
        Try
          dr = cm.ExecuteReader()
        Catch ex As Exception
          ConnessioneException = True
          ConnessioneMessaggioAccessoNegato = ex.Message
        End Try
        If ConnessioneException = False Then
          With dr
            If .HasRows Then
              .Read()
              ' count(*) comes back as a SQL int, which is why GetInt32 is used.
              NumeroMaxLoginNTName = .GetInt32(0)
              ProgressBarCaricamentoDati_internal.Maximum = NumeroMaxLoginNTName
            Else
              ' With no rows, Maximum 0 keeps the later Value updates within range.
              ProgressBarCaricamentoDati_internal.Maximum = 0
            End If
            .Close()
          End With
        Else
          'Non hai la visibilità dell'utente per vedere l'elenco degli altri utenti anche se si è un amministratore  
          NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          NodoFiglio.ForeColor = System.Drawing.Color.Red
          ' The AccessoNegato type is what the removal loop at the start of this method looks for,
          ' so this marker is dropped on the next successful load.
          NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
          NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
          NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        End If
      Else
        ' Without a progress bar the count query is skipped, and the flag is cleared so that the
        ' role names are still loaded.
        VuotaProgressBar = False
        ConnessioneException = False
      End If

      'La form figlio potrebbe contenere o essersi annullata e quindi l'utente ha deciso di sospendere la connessione allora esco
      If ConnessioneException = False Then

        'Resetto lo slider
        If VuotaProgressBar = True Then
          ' Value starts at 0 and rises by one for each row read.
          IndiceNodoFiglio = 0
          ProgressBarCaricamentoDati_internal.Value = IndiceNodoFiglio
        End If

        SQL = "select name"
        SQL &= " from sys.database_principals"
        SQL &= " where upper(type) = 'R'"
        SQL &= "   and is_fixed_role = 0"
        SQL &= " order by name"

        cm = New SqlCommand(SQL, cn)
        Try
          dr = cm.ExecuteReader()
        Catch ex As Exception
          ConnessioneException = True
          ConnessioneMessaggioAccessoNegato = ex.Message
        End Try

        If ConnessioneException = False Then
          With dr
            If .HasRows = True Then
              While .Read()

                If VuotaProgressBar = True Then
                  IndiceNodoFiglio = IndiceNodoFiglio + 1

                  'Se il valore dell'indice va oltre il valore della progress bar esco e finisco di leggere
                  If IndiceNodoFiglio <= ProgressBarCaricamentoDati_internal.Maximum Then
                    ProgressBarCaricamentoDati_internal.Value = IndiceNodoFiglio
                  End If
                End If

                'Prendo il valore dal database
                NomeRuolo = .GetString(0)

                'Controllo se esiste già il nome, cosi non lo inserisco
                NodoFiglioTemp = NodoPadre.FirstNode
                ' Each role name starts as not found, then all current children are checked
                ' against it.
                NodoTrovato = False

                If NodoPadre.FirstNode Is Nothing Then

                  'Aggiungo il nuovo ruolo
                  NodoFiglio = NodoPadre.Nodes.Add(NomeRuolo)
                  NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Gruppo)
                  NodoFiglio.Tag.NomeServer = NomeServer
                  NodoFiglio.Tag.NomeDataBase = NomeDataBase
                  NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                  NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                  NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                  NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                  'Esiste il nodo devo fare il controllo se il nome è uguale non lo aggiungere
                  For IndiceRuolo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                    ' The loop does not stop at the first match, so every child is compared. A
                    ' match keeps its existing Tag and only has its text and icons set again.
                    ' Children whose role no longer exists are left in place.
                    If NodoFiglioTemp.Text = NomeRuolo Then
                      NodoTrovato = True

                      'Devo modificare il nodo e non aggiungerlo
                      NodoFiglio = NodoFiglioTemp

                      'Aggiungo il nuovo ruolo
                      NodoFiglio.Text = NomeRuolo
                      NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                      NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                    End If
                    NodoFiglioTemp = NodoFiglioTemp.NextNode
                  Next IndiceRuolo

                  ' No child had this text, so a new role node is added with the same Tag values
                  ' as a first-time load.
                  If NodoTrovato = False Then
                    'Aggiungo il nuovo ruolo
                    NodoFiglio = NodoPadre.Nodes.Add(NomeRuolo)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Gruppo)
                    NodoFiglio.Tag.NomeServer = NomeServer
                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                  End If
                End If
              End While
            End If
            ' The reader is closed here; the connection itself is closed in the Finally block.
            .Close()
          End With
        Else
          'Non hai la visibilità dell'utente per vedere l'elenco degli altri utenti anche se si è un amministratore  
          NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          NodoFiglio.ForeColor = System.Drawing.Color.Red
          NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
          NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
          NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        End If
      End If

    Else
      ' Reached only when the connection could not be opened. Query failures produce the red tree
      ' node instead.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + ConnessioneMessaggioAccessoNegato, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
    End If

    Finally
    ' cn is still Nothing if an exception happens before it is created, for example while reading
    ' the parent's Tag, so it is checked first.
    If Not cn Is Nothing Then cn.Close()

    ' Hidden only if it was shown above; when the progress bar is Nothing it is not touched.
    If VuotaProgressBar = True Then

      'Resetto lo slider
      ProgressBarCaricamentoDati_internal.Visible = False
    End If

    Me.Albero.EndUpdate()

    RaiseEvent MostraCursoreDefault()
    End Try

  End Sub
  ''' <summary>
  ''' Adds at most one child, and only when the parent has no children yet. Its type is GruppoNT or
  ''' Operatore, depending on the first principal returned.
  ''' </summary>
  Private Sub CaricaUtentiOGruppiPrimoValore(ByRef NodoPadre As TreeNode)
    Dim NodoFiglio As New TreeNode
    Dim NomeServer, NomeDataBase As String
    Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Dim VersioneDataBase As Version
    Dim cn As SqlConnection
    Dim cm As SqlCommand
    Dim dr As SqlDataReader = Nothing
    Dim ConnessioneException As Boolean = Nothing
    Dim ConnessioneMessaggioAccessoNegato As String = ""
    Dim NodoTrovato As Boolean = Nothing
    Dim SQL, LoginSQL, LoginOperatore As String
    Dim SPs As New SP(ConnectionTimeOut_internal)
    Dim IsNTGroup As Boolean

    'Prendo le informazioni del server e del database
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase

    ' The connection is built the same way as in CaricaRuoli, using the timeout from
    ' ConnectionTimeOut_internal.
    cn = New SqlConnection(SPs.StringaConnessione(NomeServer, NomeDataBase))

    Try
      cn.Open()
    Catch ex As Exception
      ConnessioneException = True
      ConnessioneMessaggioAccessoNegato = ex.Message
    End Try

    If ConnessioneException = False Then
      Try

      '-------------------------------------------------------------------------
      'Prendo tutti gli utenti attivi sul database
      SQL = "select suser_sname(sid) as LoginOperatore,"
      ' The type column holds the principal kind ('U' or 'G'); it is trimmed and uppercased before
      ' being compared below.
      SQL &= "   type as IsNTGroup,"
      SQL &= "   name as NomeSQL"
      SQL &= " from sys.database_principals"
      SQL &= " where upper(type) = 'U'"
      SQL &= "   or upper(type) = 'G'"
      SQL &= " order by suser_sname(sid)"

      cm = New SqlCommand(SQL, cn)
      Try
        dr = cm.ExecuteReader()
      Catch ex As Exception
        ConnessioneException = True
        ConnessioneMessaggioAccessoNegato = ex.Message
      End Try

      If ConnessioneException = False Then
        With dr
          If .HasRows = True Then
            .Read()
            ' suser_sname returns NULL when the database principal's SID has no matching server
            ' login, so GetString throws and a placeholder is used instead.
            Try
              LoginOperatore = .GetString(0)
            Catch ex As Exception
              LoginOperatore = "---\---"
            End Try
            LoginSQL = .GetString(2)

            ' 'G' marks a Windows group; any other value read here is treated as a single user.
            If .GetString(1).Trim.ToUpper = "G" Then
              IsNTGroup = True
            Else
              IsNTGroup = False
            End If

            If LoginOperatore.ToUpper() <> LoginSQL.ToUpper Then
              LoginOperatore = LoginSQL + " - (" + LoginOperatore + ")"
            End If

            'Controllo se esiste già il nome, cosi non lo inserisco
            If NodoPadre.FirstNode Is Nothing Then

              'Aggiungo il nuovo ruolo
              NodoFiglio = NodoPadre.Nodes.Add(LoginOperatore)

              ' The node type decides how the node is treated later, and it is matched by the icon
              ' chosen just below.
              If IsNTGroup = True Then
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoNT)
              Else
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
              End If

              NodoFiglio.Tag.NomeServer = NomeServer
              NodoFiglio.Tag.NomeDataBase = NomeDataBase
              NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
              If IsNTGroup = True Then
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
              Else
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
              End If
            End If
          End If
          ' The reader is closed before the Finally block closes the connection.
          .Close()
        End With
      Else
        'Non hai la visibilità dell'utente per vedere l'elenco degli altri utenti anche se si è un amministratore  
        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
        NodoFiglio.ForeColor = System.Drawing.Color.Red
        ' This is the same access-denied marker that CaricaRuoli removes on its next run under the
        ' same parent.
        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
      End If

      Finally
      '-------------------------------------------------------------------------
      cn.Close()
      End Try

    Else
      ' Shown only when opening the connection fails; in that case no child node is added.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + ConnessioneMessaggioAccessoNegato, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
    End If
  End Sub

End Class
