' Adds the first operator of a support group, read from a LanleRix database, as a child of the
' tree node passed in. Under that operator it builds a charts folder holding four chart nodes.
' Server, database, configuration, version and the organization and group SIDs come from the
' parent node's Tag and are copied onto every node created, so each new node carries its own
' context. The method opens a SqlConnection, runs one parameterized query and reads a single row.
' It then either builds the operator subtree or only relabels a matching existing child. A failed
' open shows a message box and leaves the tree unchanged, and a failed query adds a red
' access-denied node instead.
Imports LanleRix.StoredProcedures
Imports System.Runtime.InteropServices
Imports LanleRix.Registry
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Carica Operatori Gruppo <250> "


    ''' <summary>
    ''' NodoPadre is ByRef but never reassigned; only its children and their Tags change. Running
    ''' this again on the same parent does not duplicate the operator: a child whose
    ''' Tag.SIDOperatore matches is only relabelled and its chart subtree is left as it is. Once the
    ''' parent has children, every one of them must expose SIDOperatore on its Tag, because the
    ''' match loop reads it late-bound.
    ''' </summary>
    Private Sub CaricaOperatori250PrimoValore(ByRef NodoPadre As TreeNode)

        ' Each of these three is reassigned to a node returned by Nodes.Add before it is used, so
        ' the instances created here never enter the tree.
        Dim Nodo, NodoOperatore, NodoBacklog As New TreeNode

        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneDB As ConfigurazioneLanleRix
        Dim VersioneDB As System.Version, NumeroNodi As Integer
        Dim Trovato As Boolean
        Dim PrimoNodoFiglio As TreeNode
        Dim strSQL As String
        Dim SIDOperatore As Guid, DescrizioneOperatore As String
        Dim LoginOperatore As String

        ' SP is used here only to build the connection string from the server and database names;
        ' the control's connection timeout goes to its constructor.
        Dim SPx As New SP(Me.ConnectionTimeOut_internal)


        ' NodoPadre.Tag is read late-bound. It must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and SIDGruppoSupporto, or
        ' these lines throw at run time.
        NomeServer = CStr(NodoPadre.Tag.NomeServer)
        NomeDB = CStr(NodoPadre.Tag.NomeDataBase)
        ' CInt converts the late-bound value before it is stored in the ConfigurazioneLanleRix
        ' variable, which is then copied onto every new node.
        ConfigurazioneDB = CInt(NodoPadre.Tag.ConfigurazioneLanleRix)
        VersioneDB = CType(NodoPadre.Tag.VersioneDataBase, System.Version)
        Dim Connessione As New SqlConnection(SPx.StringaConnessione(NomeServer, NomeDB))
        ' Errore tracks the Open step and ErroreLettura tracks the query; MessaggioErrore is set
        ' only when one of them fails.
        Dim Errore As Boolean = False, ErroreLettura As Boolean = False, MessaggioErrore As String

        ' Open sits in its own Try so that a server or login failure only sets Errore; all tree
        ' changes are then skipped and the message box at the end reports the error.
        Try
            'Apro la connessione "
            Connessione.Open()
            'Con una connessione aperta posso eseguire il comando"
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try


        If Errore = False Then
            ' This Try exists for its Finally. Once the connection is open it is closed on every
            ' path, including exceptions from late-bound Tag access or from reading an unexpected
            ' column type.
            Try


            ' suser_sname turns the stored Windows SID into a login name and yields NULL when it
            ' cannot be resolved. Ordering by description makes the first row the operator with
            ' the lowest DescrizioneOperatore under the column's collation.
            strSQL = "Select SIDOperatore, DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
            strSQL &= " from GruppiSupportoOperatori"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSQL &= "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            strSQL &= " order by DescrizioneOperatore"

            Dim MyCommand As New SqlCommand(strSQL, Connessione)
            ' Both SIDs are passed as their ToString text, so AddWithValue sends string parameters
            ' and the server converts them for the comparison.
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            MyCommand.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)
            Dim MyReader As SqlDataReader


            ' A failure here is not rethrown; ErroreLettura sends control to the access-denied
            ' node further down.
            Try
                MyReader = MyCommand.ExecuteReader()
            Catch ex As Exception
                ErroreLettura = True
                MessaggioErrore = ex.Message
            End Try

            If ErroreLettura = False Then
                With MyReader
                    ' If the group has no operators, HasRows is False and the tree is untouched.
                    ' Only one Read is done, so with operators Alfa and Beta in the group only
                    ' Alfa is loaded, and Close discards the remaining rows.
                    If .HasRows Then
                        .Read()

                        ' GetGuid needs column 0 to be a non-NULL uniqueidentifier; any other
                        ' value throws and leaves through the Finally, with no node added.
                        SIDOperatore = .GetGuid(0)
                        DescrizioneOperatore = Trim(.GetString(1))
                        ' GetString throws on the NULL that suser_sname returns for an unresolved
                        ' SID. The placeholder keeps the label in the form description (login),
                        ' for example Helpdesk (---\---).
                        Try
                            LoginOperatore = Trim(.GetString(2))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try

                        ' PrimoNodoFiglio is the cursor for the search loop below and advances
                        ' with NextNode on each pass.
                        PrimoNodoFiglio = NodoPadre.FirstNode

                        Trovato = False

                        ' A parent with no children has nothing to match, so the operator subtree
                        ' is built at once; this block matches the one used further down when no
                        ' child matches.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")

                            ' The Tag is created for the Asset_Operatore node kind. The values set
                            ' next are assigned late-bound, so each member name must exist on
                            ' TipoNodo or the assignment throws at run time.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore)

                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDB
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                            Nodo.Tag.VersioneDataBase = VersioneDB
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            Nodo.Tag.SIDOperatore = SIDOperatore

                            ' IndexOfKey returns -1 when the key is missing from the dynamic image
                            ' list, which leaves the node on the tree's default image. The
                            ' operator keeps the same image when selected.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                            ' The charts folder switches between the closed and open folder images
                            ' and carries the same six context values, so code handed this node
                            ' alone can reach the database and the operator.
                            NodoOperatore = Nodo.Nodes.Add(My.Resources.Resources.Grafici)
                            NodoOperatore.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_Grafici)

                            NodoOperatore.Tag.NomeServer = NomeServer
                            NodoOperatore.Tag.NomeDataBase = NomeDB
                            NodoOperatore.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                            NodoOperatore.Tag.VersioneDataBase = VersioneDB
                            NodoOperatore.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoOperatore.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            NodoOperatore.Tag.SIDOperatore = SIDOperatore
                            ' Non lo stiamo caricando adesso il grafico, se l'operatore apre il nodo.......
                            NodoOperatore.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoOperatore.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            ' Four leaves follow in fixed order: backlog in the group, backlog in
                            ' the organization, service level in the group and service level in
                            ' the organization. NodoBacklog is reused for all four, including the
                            ' service level ones, and the scope suffix is lower-cased with
                            ' ToLower.
                            NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Backlog & " (" & My.Resources.Resources.Nel_gruppo.ToLower & ")")
                            NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_BacklogGrafico_Nel_gruppo)

                            NodoBacklog.Tag.NomeServer = NomeServer
                            NodoBacklog.Tag.NomeDataBase = NomeDB
                            NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                            NodoBacklog.Tag.VersioneDataBase = VersioneDB
                            NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            NodoBacklog.Tag.SIDOperatore = SIDOperatore
                            ' Non lo stiamo caricando adesso il grafico, se l'operatore apre il nodo.......
                            NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                            NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Backlog & " (" & My.Resources.Resources.Nell_organizzazione.ToLower & ")")
                            NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_BacklogGrafico_Nell_organizzazione)

                            NodoBacklog.Tag.NomeServer = NomeServer
                            NodoBacklog.Tag.NomeDataBase = NomeDB
                            NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                            NodoBacklog.Tag.VersioneDataBase = VersioneDB
                            NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            NodoBacklog.Tag.SIDOperatore = SIDOperatore
                            ' Non lo stiamo caricando adesso il grafico, se l'operatore apre il nodo.......
                            NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                            NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (" & My.Resources.Resources.Nel_gruppo.ToLower & ")")
                            NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_SLAGrafico_Nel_gruppo)

                            NodoBacklog.Tag.NomeServer = NomeServer
                            NodoBacklog.Tag.NomeDataBase = NomeDB
                            NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                            NodoBacklog.Tag.VersioneDataBase = VersioneDB
                            NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            NodoBacklog.Tag.SIDOperatore = SIDOperatore
                            ' Non lo stiamo caricando adesso il grafico, se l'operatore apre il nodo.......
                            NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                            NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (" & My.Resources.Resources.Nell_organizzazione.ToLower & ")")
                            NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_SLAGrafico_Nell_organizzazione)

                            NodoBacklog.Tag.NomeServer = NomeServer
                            NodoBacklog.Tag.NomeDataBase = NomeDB
                            NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                            NodoBacklog.Tag.VersioneDataBase = VersioneDB
                            NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            NodoBacklog.Tag.SIDOperatore = SIDOperatore
                            ' Non lo stiamo caricando adesso il grafico, se l'operatore apre il nodo.......
                            NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                        Else
                            ' The For bounds only set the number of passes, one per child; the
                            ' counter itself is never read and PrimoNodoFiglio walks the siblings.
                            ' The loop does not stop on a match, so if two children held the same
                            ' SID both would be relabelled and Nodo would end on the later one.
                            For NumeroNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                'se l'operatore  è contenuto nel gruppo "
                                If PrimoNodoFiglio.Tag.SIDOperatore.ToString = SIDOperatore.ToString Then

                                    Trovato = True

                                    Nodo = PrimoNodoFiglio

                                    ' Only the label is refreshed, so a changed description or a
                                    ' login resolved since the last load shows up without
                                    ' rebuilding the chart nodes below.
                                    Nodo.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"

                                End If

                                PrimoNodoFiglio = PrimoNodoFiglio.NextNode

                            Next

                            ' No child matched, so the operator is new under this parent and gets
                            ' the same subtree as in the empty-parent case, appended to the
                            ' existing children.
                            If Trovato = False Then

                                Nodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")

                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore)

                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDB
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                                Nodo.Tag.VersioneDataBase = VersioneDB
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                Nodo.Tag.SIDOperatore = SIDOperatore

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                ' The same six context values go onto the folder and each leaf, in
                                ' the same order as in the empty-parent branch.
                                NodoOperatore = Nodo.Nodes.Add(My.Resources.Resources.Grafici)
                                NodoOperatore.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_Grafici)

                                NodoOperatore.Tag.NomeServer = NomeServer
                                NodoOperatore.Tag.NomeDataBase = NomeDB
                                NodoOperatore.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                                NodoOperatore.Tag.VersioneDataBase = VersioneDB
                                NodoOperatore.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoOperatore.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                NodoOperatore.Tag.SIDOperatore = SIDOperatore

                                NodoOperatore.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoOperatore.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Backlog & " (" & My.Resources.Resources.Nel_gruppo.ToLower & ")")
                                NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_BacklogGrafico_Nel_gruppo)

                                NodoBacklog.Tag.NomeServer = NomeServer
                                NodoBacklog.Tag.NomeDataBase = NomeDB
                                NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                                NodoBacklog.Tag.VersioneDataBase = VersioneDB
                                NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                NodoBacklog.Tag.SIDOperatore = SIDOperatore
                                ' A leaf's image stays the same when selected, unlike the folder,
                                ' whose open and closed images differ.
                                NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Backlog & " (" & My.Resources.Resources.Nell_organizzazione.ToLower & ")")
                                NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_BacklogGrafico_Nell_organizzazione)

                                NodoBacklog.Tag.NomeServer = NomeServer
                                NodoBacklog.Tag.NomeDataBase = NomeDB
                                NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                                NodoBacklog.Tag.VersioneDataBase = VersioneDB
                                NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                NodoBacklog.Tag.SIDOperatore = SIDOperatore
                                NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (" & My.Resources.Resources.Nel_gruppo.ToLower & ")")
                                NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_SLAGrafico_Nel_gruppo)

                                NodoBacklog.Tag.NomeServer = NomeServer
                                NodoBacklog.Tag.NomeDataBase = NomeDB
                                NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                                NodoBacklog.Tag.VersioneDataBase = VersioneDB
                                NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                NodoBacklog.Tag.SIDOperatore = SIDOperatore
                                NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                ' After this last leaf the new operator has one folder with four
                                ' leaves, matching the subtree built for an empty parent.
                                NodoBacklog = NodoOperatore.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (" & My.Resources.Resources.Nell_organizzazione.ToLower & ")")
                                NodoBacklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.Asset_Operatore_SLAGrafico_Nell_organizzazione)

                                NodoBacklog.Tag.NomeServer = NomeServer
                                NodoBacklog.Tag.NomeDataBase = NomeDB
                                NodoBacklog.Tag.ConfigurazioneLanleRix = ConfigurazioneDB
                                NodoBacklog.Tag.VersioneDataBase = VersioneDB
                                NodoBacklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoBacklog.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                NodoBacklog.Tag.SIDOperatore = SIDOperatore
                                NodoBacklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoBacklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                            End If

                        End If

                    End If
                    ' Close is reached only after a successful ExecuteReader, including when no
                    ' rows came back; it releases the reader before the Finally closes the
                    ' connection.
                    .Close()
                End With
            Else
                ' Reached when ExecuteReader failed. This node carries only its kind on the Tag,
                ' with none of the connection or SID values copied onto the operator nodes.
                Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                ' Colora il nodo in base al tipo
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
            End If

            Finally
            Connessione.Close()
            End Try

        Else

            ' Shown only when Open failed; nothing is added under NodoPadre and no query runs.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

    End Sub
#End Region

End Class
