' Fills nodes of the control's tree from SQL Server data. One routine lists a database's users and
' groups under a node; the other adds the first service group of an organization. Both read server
' name, database name, configuration and database version from the parent node's Tag and open
' their own connection. They copy those values into the Tag of each child they create. Existing
' children are matched and refreshed rather than duplicated, a failed query leaves a red
' access-denied child, and readers and connections are closed in a Finally block.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms

Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports System.ServiceProcess
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports DormeNix
Imports LanleRixCon
Imports BrariDex

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Lists principals of type U or G (Windows users and Windows groups in SQL Server) from
    ''' sys.database_principals under NodoPadre, ordered by login. When the control has a progress
    ''' bar, a count query first sets its Maximum, and the bar then advances once per row of the
    ''' listing query. The hourglass event and Albero.BeginUpdate at the start are undone in the
    ''' Finally block, so the tree redraws and the cursor resets even when a query throws.
    ''' </summary>
    Private Sub CaricaUtentiOGruppi(ByRef NodoPadre As TreeNode)

        Dim Figlio As New TreeNode
        Dim NewNome As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Index As Long
        Dim UltimoIndice As Long
        Dim IndiceFiglio As Long
        Dim NodoAggiunto As Boolean
        Dim NodoOriginale As TreeNode
        ' SP is built with ConnectionTimeOut_internal and used only to produce the connection
        ' string for NewNome and NomeDataBase.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ConnessioneDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreTrovato As Boolean
        Dim MessaggioErrore As String = ""

        Dim Query As String
        Dim LoginOperatore As String
        Dim NomeSQL As String
        Dim IsNTGroup As Boolean
        Dim ConProgressBar As Boolean
        Dim NumeroRecord As Long

        ' NodoAperto is set on the parent's Tag before any database work, so it stays set even
        ' when the connection fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()

        NewNome = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Verifico prima se sotto c'e' gia' un totale di utenti e gruppi (nel caso il nodo sia gia' stato aperto)
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Removes access-denied children left by an earlier failed load, so a retry does not
            ' pile them up. The next sibling is captured before Remove so the walk continues past
            ' the removed node. UltimoIndice is read once, so the loop runs once per original
            ' child. Example: with children A, Denied, B there are three passes; on the second,
            ' NodoOriginale already points to B when Denied is removed.
            NodoOriginale = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For Index = (NodoPadre.FirstNode.Index) To UltimoIndice
                Figlio = NodoOriginale
                If Index <> UltimoIndice Then
                    NodoOriginale = NodoOriginale.NextNode
                End If
                If Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.ErroreAccessoNegato Then
                    Figlio.Remove()
                End If
            Next Index
        End If

        ' A failed Open is kept in ErroreConnessione and reported by message box at the end; it
        ' adds no node to the tree.
        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NewNome, NomeDataBase))
        Try

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' Without a progress bar the count query is skipped, and ErroreTrovato is forced False
            ' so the listing query still runs.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                'Calcolo il numero di operatori
                ConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count uses the same type filter as the listing query, so Maximum equals the
                ' number of rows read below unless principals change between the two queries.
                Query = "select count(*) as NumeroRecord"
                Query = Query & " from sys.database_principals"
                Query = Query & " where type = 'u'"
                Query = Query & "   or type = 'g'"

                Cmd = New SqlCommand(Query, ConnessioneDB)
                Try
                    DataReader = Cmd.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ErroreTrovato Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            ' count(*) yields an int, hence GetInt32; an empty reader sets Maximum
                            ' to 0.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count adds the red access-denied node, and since ErroreTrovato
                    ' stays True the listing query below is skipped.
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ErroreAccessoNegato)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If

            Else
                ConProgressBar = False
                ErroreTrovato = False
            End If
            If Not ErroreTrovato Then

                If ConProgressBar Then
                    Index = 0
                    ProgressBarCaricamentoDati_internal.Value = Index
                End If

                ' suser_sname(sid) gives the server login mapped to each database user; ordering
                ' by it fixes the order in which new children are appended.
                Query = "select suser_sname(sid) as LoginOperatore,"
                Query = Query & "   type as IsNTGroup,"
                Query = Query & "   name as NomeSQL"
                Query = Query & " from sys.database_principals"
                Query = Query & " where upper(type) = 'U'"
                Query = Query & "   or upper(type) = 'G'"
                Query = Query & " order by suser_sname(sid)"

                Cmd = New SqlCommand(Query, ConnessioneDB)
                Try
                    DataReader = Cmd.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ErroreTrovato Then
                    With DataReader
                        If .HasRows Then

                            While .Read

                                If ConProgressBar Then
                                    Index = Index + 1
                                    ' The cap keeps Value within Maximum, which ProgressBar
                                    ' requires; if more rows arrive than were counted, the bar
                                    ' simply stays full.
                                    If Index <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Index
                                    End If
                                End If

                                ' suser_sname returns NULL when the sid matches no server login.
                                ' GetString throws on NULL, so such a row still gets a node,
                                ' labelled with a placeholder.
                                Try
                                    LoginOperatore = .GetString(0)
                                Catch ex As Exception
                                    LoginOperatore = "---\---"
                                End Try

                                ' The type column is trimmed and upper-cased, and only G counts as
                                ' a group; any other value, here U, gives a UtenteOGruppoSQL node
                                ' with the operator icon.
                                If .GetString(1).Trim.ToUpper = "G" Then
                                    IsNTGroup = True
                                Else
                                    IsNTGroup = False
                                End If

                                NomeSQL = .GetString(2)

                                ' When login and database user name differ other than by case, the
                                ' label shows both. Example: user app mapped to login DOMAIN\svc
                                ' gives "app - (DOMAIN\svc)"; user DOMAIN\Ops with login
                                ' domain\ops keeps "domain\ops".
                                If LoginOperatore.ToUpper <> NomeSQL.ToUpper Then
                                    LoginOperatore = NomeSQL & " - (" & LoginOperatore & ")"
                                End If

                                NodoOriginale = NodoPadre.FirstNode
                                NodoAggiunto = False

                                ' Under an empty parent the child is created directly, with no
                                ' search.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Non ci sono ancora nodi sotto l'utente o il gruppo selezionato
                                    Figlio = NodoPadre.Nodes.Add(LoginOperatore)
                                    If IsNTGroup Then
                                        Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.UtenteOGruppoNT)
                                    Else
                                        Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.UtenteOGruppoSQL)
                                    End If
                                    Figlio.Tag.NomeServer = NewNome
                                    Figlio.Tag.NomeDataBase = NomeDataBase
                                    Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Figlio.Tag.VersioneDataBase = VersioneDataBase
                                    If IsNTGroup Then
                                        Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    Else
                                        Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    End If
                                Else
                                    'Verifico se il nodo e' gia' presente
                                    For IndiceFiglio = (NodoPadre.FirstNode.Index) To (NodoPadre.LastNode.Index)
                                        ' Existing children are matched by exact, case-sensitive
                                        ' Text, which is the label built above. A match only has
                                        ' its icons refreshed and keeps its old Tag. The loop does
                                        ' not stop at the first hit, so with duplicate labels
                                        ' Figlio ends as the last match.
                                        If NodoOriginale.Text = LoginOperatore Then
                                            NodoAggiunto = True
                                            Figlio = NodoOriginale
                                            Figlio.Text = LoginOperatore
                                            If IsNTGroup Then
                                                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                            Else
                                                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                            End If
                                        End If
                                        NodoOriginale = NodoOriginale.NextNode
                                    Next IndiceFiglio
                                    ' A label with no matching child is appended at the end.
                                    ' Children whose principal no longer exists are not removed
                                    ' here; only access-denied nodes are cleared, at the start.
                                    If Not NodoAggiunto Then
                                        Figlio = NodoPadre.Nodes.Add(LoginOperatore)
                                        If IsNTGroup Then
                                            Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.UtenteOGruppoNT)
                                        Else
                                            Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.UtenteOGruppoSQL)
                                        End If
                                        Figlio.Tag.NomeServer = NewNome
                                        Figlio.Tag.NomeDataBase = NomeDataBase
                                        Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Figlio.Tag.VersioneDataBase = VersioneDataBase
                                        If IsNTGroup Then
                                            Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                            Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        Else
                                            Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                            Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        End If
                                    End If
                                End If

                            End While
                        End If
                        ' Closing here frees the connection for later commands; the Finally block
                        ' also closes DataReader, covering paths that throw before this line.
                        .Close()
                    End With
                Else
                    ' A failed listing query adds the same red node as a failed count, and the
                    ' first loop of this method removes it on the next load.
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ErroreAccessoNegato)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            End If

        Else
            ' Only a connection failure is reported by message box; query failures show up in the
            ' tree instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' DataReader holds whichever reader was opened last, from the count or the listing
            ' query.
            If Not DataReader Is Nothing Then DataReader.Close()
            ConnessioneDB.Close()

        ' ConProgressBar is True only after this call made the bar visible, so the bar is hidden
        ' only when this call showed it.
        If ConProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' Balances the BeginUpdate and the hourglass event at the start, on every exit path.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the service groups of the organization held in NodoPadre's Tag, ordered by
    ''' description, but takes only the first row, so it adds or refreshes at most one child. Unlike
    ''' CaricaUtentiOGruppi it shows no progress bar, makes no BeginUpdate call and raises no cursor
    ''' events.
    ''' </summary>
    Private Sub CaricaGruppiDiServiziEnterprisePrimoValore(ByRef NodoPadre As TreeNode)

        Dim Figlio As New TreeNode

        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version = NodoPadre.Tag.VersioneDataBase

        Dim Index As Integer

        Dim NodoAggiunto As Boolean
        Dim NodoOriginale As TreeNode

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ConnessioneDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DataReader As SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim MessaggioErrore As String

        Dim Query As String
        Dim NomeDelGruppoDiServizi As String
        Dim SIDDelGruppoDiServizi As Guid

        ' The connection string comes from SP using the server and database names read from the
        ' parent's Tag.
        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            Query = "Select SIDGruppoDiServizi, DescrizioneGruppoDiServizi"
            Query = Query & " from SEGruppiDiServizi"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   order by DescrizioneGruppoDiServizi"

            Cmd = New SqlCommand(Query, ConnessioneDB)
            ' The organization SID is passed as a parameter in text form rather than concatenated
            ' into the SQL.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                DataReader = Cmd.ExecuteReader
            Catch ex As Exception
                ' A failed query sets the same ErroreConnessione flag. Because the outer test has
                ' already passed, the flag is checked only by the inner test, so the failure adds
                ' the access-denied node instead of opening a message box.
                ErroreConnessione = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreConnessione Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        ' Only the first row is read. The select's column order fixes GetGuid(0)
                        ' for the SID and GetString(1) for the description, which is trimmed
                        ' before use as the label.
                        SIDDelGruppoDiServizi = .GetGuid(0)
                        NomeDelGruppoDiServizi = Trim(.GetString(1))

                        NodoOriginale = NodoPadre.FirstNode
                        NodoAggiunto = False
                        ' Under an empty organization node the child is created directly, with no
                        ' search.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Non ci sono ancora nodi sotto l'organizzazione selezionata
                            Figlio = NodoPadre.Nodes.Add(NomeDelGruppoDiServizi)
                            Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoDiServizi)
                            Figlio.Tag.NomeServer = NomeServer
                            Figlio.Tag.NomeDataBase = NomeDataBase
                            Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Figlio.Tag.VersioneDataBase = VersioneDataBase
                            Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Figlio.Tag.SIDGruppoDiServizi = SIDDelGruppoDiServizi
                            Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                            Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                        Else
                            'Verifico se il nodo e' gia' presente
                            For Index = (NodoPadre.FirstNode.Index) To (NodoPadre.LastNode.Index)
                                ' Existing children are matched by SIDGruppoDiServizi rather than
                                ' by text, so a renamed group updates the label of its existing
                                ' node instead of adding a second one. Each child's Tag is read as
                                ' holding a Guid in that member.
                                If CType(NodoOriginale.Tag.SIDGruppoDiServizi, Guid) = SIDDelGruppoDiServizi Then
                                    NodoAggiunto = True
                                    Figlio = NodoOriginale
                                    Figlio.Text = NomeDelGruppoDiServizi
                                End If
                                NodoOriginale = NodoOriginale.NextNode
                            Next Index
                            ' When no child carries this SID, the group is appended, with both the
                            ' organization's SID and its own copied into its Tag.
                            If Not NodoAggiunto Then
                                Figlio = NodoPadre.Nodes.Add(NomeDelGruppoDiServizi)
                                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoDiServizi)
                                Figlio.Tag.NomeServer = NomeServer
                                Figlio.Tag.NomeDataBase = NomeDataBase
                                Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Figlio.Tag.VersioneDataBase = VersioneDataBase
                                Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Figlio.Tag.SIDGruppoDiServizi = SIDDelGruppoDiServizi
                                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                            End If
                        End If
                    End If
                    ' An empty result leaves the tree unchanged; the reader is closed either way.
                    .Close()
                End With
            Else
                ' A failed query adds a red access-denied child with the forbidden service-group
                ' icon.
                Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Figlio.ForeColor = Color.Red
                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ErroreAccessoNegato)
                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Closes the reader and the connection on every path, including when ExecuteReader
            ' threw.
            If Not DataReader Is Nothing Then DataReader.Close()
            ConnessioneDB.Close()
        End Try

    End Sub

End Class
