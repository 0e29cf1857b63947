' Adds or refreshes, under a parent tree node, a node for one enterprise service of a service
' group read from SQL Server. A newly created service node gets a Documents folder and an Object
' groups folder, plus a Technical roles folder when the database version is 3.5.0 or later.
' Context travels down the tree through each node's Tag: server, database, configuration, version,
' organization key and group key are read from the parent's Tag and copied onto every node created
' here. Each folder node is then handed to its loader method. A failed connection is reported in a
' message box, while a failed query shows a red access-denied node instead.
Imports System.Data.SqlClient

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' NodoPadre's Tag is used late-bound and must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and SIDGruppoDiServizi, since
    ''' members are resolved by name at run time. When NodoPadre already has children, each child's
    ''' Tag must also expose SIDServizioEnterprise, because that value is compared for every child.
    ''' </summary>
    Private Sub CaricaServiziEnterprisePrimoValore302(ByRef NodoPadre As TreeNode)
        Dim NodoServizio As New TreeNode
        Dim NodoDocumenti As New TreeNode
        Dim NodoGruppiDiOggetti As New TreeNode
        Dim NodoRuoliTecnici As New TreeNode

        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim Configurazione As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim Versione As System.Version

        ' These values are copied unchanged onto every node created below, so each new node
        ' carries the full database context on its own Tag.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        Configurazione = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        Dim SIDOrganizzazione As System.Guid
        Dim SIDGruppoDiServizi As System.Guid

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
        ' The connection string comes from SP built with the control's timeout setting. Opening
        ' happens in its own Try, so a failure to connect can be told apart from a failure of the
        ' query later.
        Dim SPIS As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim Connessione As New SqlConnection(SPIS.StringaConnessione(NomeServer, NomeDatabase))
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Try
            Connessione.Open()
        Catch ex As Exception
            ' On an open failure Errore stays True and only the message box at the end runs, so no
            ' node is added to the tree.
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then
            Dim SQLSL As String
            Dim Comando As SqlCommand
            Dim Reader As SqlDataReader = Nothing
            ' This Try has no Catch; its Finally closes the reader and connection even if a Tag
            ' access or a child loader throws, and the exception still reaches the caller.
            Try
            'Cerco i servizi del gruppo di servizi
            SQLSL = "Select SIDServizioEnterprise, DescrizioneServizioEnterprise"
            SQLSL = SQLSL & " from SEGruppiDiServiziServiziEnterprise"
            SQLSL = SQLSL & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLSL = SQLSL & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
            ' Rows are sorted by description, so the alphabetically first service of the group is
            ' the one that becomes or refreshes a node.
            SQLSL = SQLSL & " order by DescrizioneServizioEnterprise"
            Comando = New SqlCommand(SQLSL, Connessione)
            ' Both keys are passed as parameters; AddWithValue gives them a uniqueidentifier type
            ' from the Guid values.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
            Dim SottoNodo As TreeNode
            Dim TrovatoNodo As Boolean
            Dim DescrizioneNodo As String
            Dim SIDServizioEnterprise As System.Guid
            Try
                ' A failure here reuses Errore but leads to the access-denied node below rather
                ' than the message box, so MessaggioErrore is set but never shown in that case.
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Not Errore Then
                'OK siamo connessi
                With Reader
                    'check if there is at least one record
                    If .HasRows Then
                        ' Read is called once only. With rows A, B and C, only A is handled and B
                        ' and C are ignored. With no rows, nothing is added and the parent is left
                        ' as it was.
                        .Read()
                        'reading it.
                        SIDServizioEnterprise = .GetGuid(0)
                        ' GetString throws on a NULL description, and the Finally below still
                        ' closes the reader and connection afterwards. Trim drops leading and
                        ' trailing blanks from the text shown on the node.
                        DescrizioneNodo = Trim(.GetString(1))
                        ' SottoNodo is only used by the update branch below, which walks the
                        ' existing children starting from the first.
                        SottoNodo = NodoPadre.FirstNode
                        TrovatoNodo = False
                        ' With no children the service node is created at once. Otherwise an
                        ' existing node with the same service key is searched for first, so that a
                        ' reload does not add a duplicate.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Aggiungo un sotto oggetto
                            NodoServizio = NodoPadre.Nodes.Add(DescrizioneNodo)
                            ' The TipoNodo kind marks the node as an enterprise service. The
                            ' fields set next copy the parent's context and add
                            ' SIDServizioEnterprise as the node's own key.
                            NodoServizio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ServizioEnterprise)
                            NodoServizio.Tag.NomeServer = NomeServer
                            NodoServizio.Tag.NomeDataBase = NomeDatabase
                            NodoServizio.Tag.ConfigurazioneLanleRix = Configurazione
                            NodoServizio.Tag.VersioneDataBase = Versione
                            NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoServizio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                            NodoServizio.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                            ' IndexOfKey returns -1 when the key is not in the image list. The
                            ' service node uses the same image whether or not it is selected.
                            NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                            NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                            '--------------------------------------------
                            'Documenti: verifica se contiene dei documenti
                            '--------------------------------------------
                            NodoDocumenti = NodoServizio.Nodes.Add(My.Resources.Documenti)
                            NodoDocumenti.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documenti)
                            NodoDocumenti.Tag.NomeServer = NomeServer
                            NodoDocumenti.Tag.NomeDataBase = NomeDatabase
                            NodoDocumenti.Tag.ConfigurazioneLanleRix = Configurazione
                            NodoDocumenti.Tag.VersioneDataBase = Versione
                            ' NodoServizio's Tag holds the parent's keys at this point, so copying
                            ' from it gives the folder the same organization and group plus the
                            ' service key.
                            NodoDocumenti.Tag.SIDOrganizzazione = NodoServizio.Tag.SIDOrganizzazione
                            NodoDocumenti.Tag.SIDGruppoDiServizi = NodoServizio.Tag.SIDGruppoDiServizi
                            NodoDocumenti.Tag.SIDServizioEnterprise = NodoServizio.Tag.SIDServizioEnterprise
                            ' Folder nodes show a closed-folder image normally and an open-folder
                            ' image when selected.
                            NodoDocumenti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoDocumenti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            'Identifica i documenti del server
                            CaricaDocumentiServizioEnterprisePrimoValore(NodoDocumenti)

                            'Ora aggiungo quelli di livello superiore
                            NodoGruppiDiOggetti = NodoServizio.Nodes.Add(My.Resources.Gruppi_di_oggetti)
                            ' Each folder is added and its loader called before the next folder is
                            ' added, so the children appear in the order Documents, Object groups,
                            ' Technical roles. These loaders run while this method's reader is
                            ' still open on Connessione.
                            NodoGruppiDiOggetti.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppiDiOggetti)
                            NodoGruppiDiOggetti.Tag.NomeServer = NomeServer
                            NodoGruppiDiOggetti.Tag.NomeDataBase = NomeDatabase
                            NodoGruppiDiOggetti.Tag.ConfigurazioneLanleRix = Configurazione
                            NodoGruppiDiOggetti.Tag.VersioneDataBase = Versione
                            NodoGruppiDiOggetti.Tag.SIDOrganizzazione = NodoServizio.Tag.SIDOrganizzazione
                            NodoGruppiDiOggetti.Tag.SIDGruppoDiServizi = NodoServizio.Tag.SIDGruppoDiServizi
                            NodoGruppiDiOggetti.Tag.SIDServizioEnterprise = NodoServizio.Tag.SIDServizioEnterprise
                            NodoGruppiDiOggetti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoGruppiDiOggetti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            'Identifica i sottooggetti del sottonodo
                            CaricaGruppiDiOggettiPrimoValore(NodoGruppiDiOggetti)

                            'AGGIUNTO 3.5.0: RUOLI TECNICI
                            If Versione >= New Version(3, 5, 0) Then
                                ' Versions are compared component by component. A database at
                                ' 3.4.9 gets no Technical roles folder, while 3.5.0 and 3.10.0
                                ' both get one. A two-part version 3.5 compares lower than 3.5.0,
                                ' because its undefined build counts as -1, so that folder is
                                ' skipped for it too.
                                NodoRuoliTecnici = NodoServizio.Nodes.Add(My.Resources.Ruoli_tecnici)
                                NodoRuoliTecnici.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.RuoliTecnici)
                                NodoRuoliTecnici.Tag.NomeServer = NomeServer
                                NodoRuoliTecnici.Tag.NomeDataBase = NomeDatabase
                                NodoRuoliTecnici.Tag.ConfigurazioneLanleRix = Configurazione
                                NodoRuoliTecnici.Tag.VersioneDataBase = Versione
                                NodoRuoliTecnici.Tag.SIDOrganizzazione = NodoServizio.Tag.SIDOrganizzazione
                                NodoRuoliTecnici.Tag.SIDGruppoDiServizi = NodoServizio.Tag.SIDGruppoDiServizi
                                NodoRuoliTecnici.Tag.SIDServizioEnterprise = NodoServizio.Tag.SIDServizioEnterprise
                                NodoRuoliTecnici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoRuoliTecnici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                'Identifica i sottooggetti del sottonodo
                                CaricaRuoliTecniciPrimoValore(NodoRuoliTecnici)
                            End If
                        Else
                            'aggiorno il sottooggetto se esiste
                            For I As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The loop runs once per child, from the first index to the last,
                                ' while SottoNodo advances by NextNode. Every matching child gets
                                ' the new text, and NodoServizio ends up pointing at the last
                                ' match. Only the text is refreshed: folders under a found node
                                ' are not reloaded.
                                If SottoNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise Then
                                    TrovatoNodo = True
                                    NodoServizio = SottoNodo
                                    NodoServizio.Text = DescrizioneNodo
                                End If
                                ' After the last child NextNode is Nothing, but the loop ends
                                ' before that value is used.
                                SottoNodo = SottoNodo.NextNode
                            Next
                            'Se non è stato trovato lo creo
                            If Not TrovatoNodo Then
                                'Aggiungo un sotto oggetto
                                NodoServizio = NodoPadre.Nodes.Add(DescrizioneNodo)
                                ' This repeats the empty-parent branch above: a new service node
                                ' with Documents, Object groups and, from 3.5.0, Technical roles
                                ' folders, each loaded in turn. A change to one branch needs the
                                ' same change in the other.
                                NodoServizio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ServizioEnterprise)
                                NodoServizio.Tag.NomeServer = NomeServer
                                NodoServizio.Tag.NomeDataBase = NomeDatabase
                                NodoServizio.Tag.ConfigurazioneLanleRix = Configurazione
                                NodoServizio.Tag.VersioneDataBase = Versione
                                NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoServizio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                NodoServizio.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                '--------------------------------------------
                                'Documenti: verifica se contiene dei documenti
                                '--------------------------------------------
                                NodoDocumenti = NodoServizio.Nodes.Add(My.Resources.Documenti)
                                NodoDocumenti.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documenti)
                                NodoDocumenti.Tag.NomeServer = NomeServer
                                NodoDocumenti.Tag.NomeDataBase = NomeDatabase
                                NodoDocumenti.Tag.ConfigurazioneLanleRix = Configurazione
                                NodoDocumenti.Tag.VersioneDataBase = Versione
                                NodoDocumenti.Tag.SIDOrganizzazione = NodoServizio.Tag.SIDOrganizzazione
                                NodoDocumenti.Tag.SIDGruppoDiServizi = NodoServizio.Tag.SIDGruppoDiServizi
                                NodoDocumenti.Tag.SIDServizioEnterprise = NodoServizio.Tag.SIDServizioEnterprise
                                NodoDocumenti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoDocumenti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                'Identifica i documenti del server
                                CaricaDocumentiServizioEnterprisePrimoValore(NodoDocumenti)

                                'Ora aggiungo quelli di livello superiore
                                NodoGruppiDiOggetti = NodoServizio.Nodes.Add(My.Resources.Gruppi_di_oggetti)
                                NodoGruppiDiOggetti.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppiDiOggetti)
                                NodoGruppiDiOggetti.Tag.NomeServer = NomeServer
                                NodoGruppiDiOggetti.Tag.NomeDataBase = NomeDatabase
                                NodoGruppiDiOggetti.Tag.ConfigurazioneLanleRix = Configurazione
                                NodoGruppiDiOggetti.Tag.VersioneDataBase = Versione
                                NodoGruppiDiOggetti.Tag.SIDOrganizzazione = NodoServizio.Tag.SIDOrganizzazione
                                NodoGruppiDiOggetti.Tag.SIDGruppoDiServizi = NodoServizio.Tag.SIDGruppoDiServizi
                                NodoGruppiDiOggetti.Tag.SIDServizioEnterprise = NodoServizio.Tag.SIDServizioEnterprise
                                NodoGruppiDiOggetti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoGruppiDiOggetti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                'Identifica i sottooggetti del sottonodo
                                CaricaGruppiDiOggettiPrimoValore(NodoGruppiDiOggetti)

                                'AGGIUNTO 3.5.0: RUOLI TECNICI
                                If Versione >= New Version(3, 5, 0) Then
                                    NodoRuoliTecnici = NodoServizio.Nodes.Add(My.Resources.Ruoli_tecnici)
                                    NodoRuoliTecnici.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.RuoliTecnici)
                                    NodoRuoliTecnici.Tag.NomeServer = NomeServer
                                    NodoRuoliTecnici.Tag.NomeDataBase = NomeDatabase
                                    NodoRuoliTecnici.Tag.ConfigurazioneLanleRix = Configurazione
                                    NodoRuoliTecnici.Tag.VersioneDataBase = Versione
                                    NodoRuoliTecnici.Tag.SIDOrganizzazione = NodoServizio.Tag.SIDOrganizzazione
                                    NodoRuoliTecnici.Tag.SIDGruppoDiServizi = NodoServizio.Tag.SIDGruppoDiServizi
                                    NodoRuoliTecnici.Tag.SIDServizioEnterprise = NodoServizio.Tag.SIDServizioEnterprise
                                    NodoRuoliTecnici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoRuoliTecnici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    'Identifica i sottooggetti del sottonodo
                                    CaricaRuoliTecniciPrimoValore(NodoRuoliTecnici)
                                End If
                            End If
                        End If
                    End If
                    ' Closing the reader here releases the connection's active result set. The
                    ' second Close in the Finally has no effect on a reader that is already
                    ' closed.
                    .Close()
                End With
            Else
                'Problemi di connessione
                NodoServizio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The access-denied node has the Errore kind and none of the context fields. It is
                ' added alongside any existing children rather than replacing them.
                NodoServizio.ForeColor = System.Drawing.Color.Red
                NodoServizio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Errore)
                NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
            End If
            Finally
                ' Reader is still Nothing if ExecuteReader failed, hence the check. The connection
                ' is closed whatever happened after it was opened.
                If Reader IsNot Nothing Then Reader.Close()
                Connessione.Close()
            End Try
        Else
            ' This runs only when Open failed. It shows the exception text after a localized
            ' prefix and leaves the tree unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub
End Class
