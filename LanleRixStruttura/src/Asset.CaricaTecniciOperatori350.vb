' Fills a tree node with child nodes read from a SQL Server database, using the server, database
' and filter GUIDs carried by the parent node's late-bound Tag object. CaricaTecniciOperatori350
' first clears earlier access-denied children. It can run a count query to size a progress bar,
' then runs the listing query and adds or renames one child per operator, matched on the
' operator's SID string. CaricaQGFlag1PrimoValore follows the same pattern for the QGFlag1 data
' but uses only the first row in description order. In both methods a failed query becomes a red
' access-denied child and a failed connection becomes a message box, while a Finally block closes
' the reader and the connection.
Imports System.Data.SqlClient
Imports system.Resources
Imports LanleRix.StoredProcedures
Imports FunzioniRentador = LanleRix.StoredProcedures.FunzioniRentador
Imports LanleRix.ImageControls.ImageComboBox
Imports LanleRix.ImageControls.ImageListView

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    'Eventi per gestire il cursore

   Private Sub CaricaTecniciOperatori350(ByRef NodoPadre As TreeNode)

      ' Rebuilds the operator children of NodoPadre; its Tag must expose the server, database,
      ' configuration, version and five SID values read below, all through late binding.
      Dim NodoCorrente As New TreeNode
      Dim NomeServer, NomeDataBase As String
      Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
      Dim VersioneDataBase As Version
      ' CoutoI and CoutoF are reused across loops: first as index bounds for the cleanup walk,
      ' then CoutoI as the progress counter and CoutoF as the counter of the match loop.
      Dim CoutoI, CoutoF As Int64
      Dim NodoTrovato, MostraProgressBarCaricamentoDati As Boolean
      Dim Nodo As TreeNode
      Dim Connessione As SqlConnection
      Dim Comando As SqlCommand
      Dim Lettore As SqlDataReader = Nothing
      Dim AnomaliaRiscontrata As Boolean = False
      Dim DescrizioneErrore As String = ""
      Dim Query As String
      ' Each SID filter starts at FunzioniRentador.GUID_NULLO and is overwritten from the parent
      ' Tag before any query uses it.
      Dim SIDTecnico As System.Guid = FunzioniRentador.GUID_NULLO
      Dim SIDOrganizzazione As System.Guid = FunzioniRentador.GUID_NULLO
      Dim SIDTipoGruppoSupporto1 As System.Guid = FunzioniRentador.GUID_NULLO
      Dim SIDTipoGruppoSupporto2 As System.Guid = FunzioniRentador.GUID_NULLO
      Dim SIDGruppoSupporto As System.Guid = FunzioniRentador.GUID_NULLO
      Dim SIDOperatoreNT As System.Byte()
      Dim DescrizioneOperatore As String = ""
      Dim LoginOperatore As String = ""
      Dim Numero As Int64
      ' Used only to build the connection string from the parent's server and database, with the
      ' control's connection timeout.
      Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

      ' Set before any database work and never reset here, so it stays True even when the
      ' connection or a query fails.
      NodoPadre.Tag.NodoAperto = True

      ' Paired with MostraCursoreDefault in the Finally block.
      RaiseEvent MostraCursoreClessidra()

      ' Drawing is suspended while nodes are removed and added; EndUpdate in the Finally block
      ' resumes it.
      Albero.BeginUpdate()

      ' Every value below comes from the late-bound Tag, so a Tag lacking one of these members
      ' throws at run time.
      NomeServer = NodoPadre.Tag.NomeServer
      NomeDataBase = NodoPadre.Tag.NomeDataBase
      ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
      VersioneDataBase = NodoPadre.Tag.VersioneDataBase
      ' These five GUIDs are the query filters; the two group-type values are also copied
      ' unchanged into each new child Tag.
      SIDTecnico = NodoPadre.Tag.SIDTecnico
      SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
      SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
      SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2
      SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto

      If (NodoPadre.FirstNode IsNot Nothing) Then
         'Se il primo nodo del nodo padre è diverso da nothing allora il nodo padre ha dei figli

         'Memorizzo il primo nodo figlio
         Nodo = NodoPadre.FirstNode

         'Elimino i nodi per effettuare l'aggiornamento
         CoutoF = NodoPadre.LastNode.Index
         ' The bounds are fixed when the loop starts, so it runs once per child present at that
         ' moment even as children are removed. With three children where the middle one is
         ' access-denied, indices 0 to 2 give three passes: Nodo already points at the third child
         ' when the second is removed.
         For CoutoI = NodoPadre.FirstNode.Index To CoutoF

            NodoCorrente = Nodo

            'Memorizzo il successivo da analizzare
            If CoutoI <> CoutoF Then
               ' Nodo moves on before Remove so the walk never depends on a node already detached
               ' from NodoPadre; for the last child no advance is needed.
               Nodo = Nodo.NextNode
            End If

            'Verifico il tipo di nodo 
            'Se il nodo è di tipo Accesso Negato allora lo elimino
            If NodoCorrente.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then
               ' Only access-denied children are removed; operator nodes stay so the loop below
               ' can rename them in place, and an operator no longer returned by the query keeps
               ' its node.
               NodoCorrente.Remove()
            End If

         Next

      End If

      'Connessione al database
      Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
      ' This Try has no Catch: its Finally closes the reader and connection, hides the progress
      ' bar, ends the tree update and restores the cursor whether the body completes or throws.
      Try

      'Verifico che non ci siano connessioni aperte
      Try
         ' A failed Open is recorded instead of thrown, which skips both queries and leads to the
         ' message box at the end.
         Connessione.Open()
      Catch ex As Exception
         AnomaliaRiscontrata = True
         DescrizioneErrore = ex.Message
      End Try

      'Se non ci sono anomalie disegno l'albero
      If Not (AnomaliaRiscontrata) Then

         'Nella variabile MostraProgressBarCaricamentoDati mi regolo se far comparire la ProgressBar
         'di caricamento dei dati
         If (Me.ProgressBarCaricamentoDati_internal IsNot Nothing) Then

            ' The count query runs only when a progress bar was supplied; without one the listing
            ' query runs alone.
            MostraProgressBarCaricamentoDati = True

            'Imposto la ProgressBar per la gestione dell'avanzamento del caricamento dei dati
            ProgressBarCaricamentoDati_internal.Visible = True

            'Preparo la query
            Query = "Select count(*) as NumeroRecord"
            ' Uses the same joins and filters as the listing query below, so both see the same
            ' rows unless the data changes between them.
            Query &= " from QueryRentadorTecniciComponenti"
            Query &= " inner join Organizzazioni"
            Query &= "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            Query &= " inner join GruppiSupportoOperatori"
            Query &= "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
            Query &= "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            Query &= "   and QueryRentadorTecniciComponenti.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"
            ' The inner joins keep only rows with an Organizzazioni match and a
            ' GruppiSupportoOperatori row sharing organization, both group types, group and
            ' operator SID.
            Query &= " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            Query &= "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            Query &= "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = @SIDGruppoSupporto"

            'Creazione del comando
            Comando = New SqlCommand(Query, Connessione)
            ' The filters travel as parameters and are never spliced into the SQL text.
            Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
            Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

            ' An execution failure, including a permission error, is recorded and handled below
            ' instead of thrown.
            Try
               'Recupero il record
               Lettore = Comando.ExecuteReader()
            Catch ex As Exception
               AnomaliaRiscontrata = True
               DescrizioneErrore = ex.Message
            End Try

            ' When the count query fails AnomaliaRiscontrata stays True, which also skips the
            ' listing query and leaves only the access-denied node.
            If Not (AnomaliaRiscontrata) Then
               With Lettore

                  If (.HasRows) Then

                     'Leggo il record
                     .Read()
                     ' count(*) yields an int, read with GetInt32; for example, 40 matching
                     ' operators set Maximum to 40, and each listing row then raises Value by one.
                     Numero = .GetInt32(0)

                     'Per far comparire il progresso della barra di avanzamento
                     Me.ProgressBarCaricamentoDati_internal.Maximum = Numero

                  Else
                     Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                  End If

                  'Rilascio le risorse occupate dal lettore
                  .Close()

               End With
            Else
               'Se l'utente non ha accesso al nodo figlio allora creo solo un nodo con scritto "Accesso Negato"
               NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
               ' Red text and the forbidden-operator icon mark the failure; the Tag carries only
               ' the AccessoNegato type, which the cleanup loop looks for on the next load.
               NodoCorrente.ForeColor = Color.Red
               NodoCorrente.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
               NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
               NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
            End If

         Else

            ' Without a progress bar the flags are set explicitly; AnomaliaRiscontrata is already
            ' False here because the connection opened.
            MostraProgressBarCaricamentoDati = False
            AnomaliaRiscontrata = False

         End If

         If Not (AnomaliaRiscontrata) Then

            ' Value restarts at 0 before the listing rows count up.
            If (MostraProgressBarCaricamentoDati) Then
               CoutoI = 0
               ProgressBarCaricamentoDati_internal.Value = CoutoI
            End If

            'Preparo la query
            Query = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
            Query &= "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            Query &= "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
            Query &= "   QueryRentadorTecniciComponenti.SIDOperatoreNT as SIDOperatoreNT,"
            Query &= "   GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore,"
            ' suser_sname turns the binary SID into a login name and can yield NULL, which the
            ' read of column 5 below has to survive.
            Query &= "   suser_sname(GruppiSupportoOperatori.SIDOperatoreNT) as LoginOperatore"
            Query &= " from QueryRentadorTecniciComponenti"
            Query &= " inner join Organizzazioni"
            Query &= "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            Query &= " inner join GruppiSupportoOperatori"
            Query &= "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
            Query &= "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            Query &= "   and QueryRentadorTecniciComponenti.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"
            Query &= " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            Query &= "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Query &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            Query &= "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = @SIDGruppoSupporto"
            ' New children are appended in description order after any children already present;
            ' existing ones keep their place when renamed.
            Query &= " order by GruppiSupportoOperatori.DescrizioneOperatore"

            'Creazione del comando
            Comando = New SqlCommand(Query, Connessione)
            Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
            Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

            ' A failure here is handled like a failed count query, with an access-denied child.
            Try
               'Recupero il record
               Lettore = Comando.ExecuteReader()
            Catch ex As Exception
               AnomaliaRiscontrata = True
               DescrizioneErrore = ex.Message
            End Try

            If Not (AnomaliaRiscontrata) Then
               With Lettore

                  If (.HasRows) Then

                     ' Each row yields one display text and either renames matching children or
                     ' adds a new one.
                     While .Read()

                        'Aggiorno il valore della ProgressBar
                        If (MostraProgressBarCaricamentoDati) Then

                           CoutoI = CoutoI + 1

                           ' The cap keeps Value within Maximum when the listing returns more rows
                           ' than the earlier count, since a ProgressBar rejects a Value above its
                           ' Maximum.
                           If (CoutoI <= ProgressBarCaricamentoDati_internal.Maximum) Then
                              ProgressBarCaricamentoDati_internal.Value = CoutoI
                           End If

                        End If

                        'Memorizzo le informazioni restituite dalla query
                        SIDTecnico = .GetGuid(0)
                        ' Columns are read by ordinal, so the select list must keep its order;
                        ' overwriting the filter GUIDs is harmless because the where clause makes
                        ' these columns equal to them.
                        SIDOrganizzazione = .GetGuid(1)
                        SIDGruppoSupporto = .GetGuid(2)
                        ' The binary SID is kept as a byte array and compared only through its
                        ' BinaryToSQLString form.
                        SIDOperatoreNT = CType(.GetValue(3), System.Byte())
                        DescrizioneOperatore = Trim(.GetString(4))

                        'Gestione del nodo DescrizioneOperatore
                        Try
                           ' Any exception while reading column 5, such as a NULL from
                           ' suser_sname, gives the placeholder login instead of ending the load.
                           LoginOperatore = Trim(.GetString(5))
                        Catch ex As Exception
                           'Se il database è stato creato con la versione LanleRix3.0 allora non esiste il campo LoginOperatore
                           LoginOperatore = "---\---"
                        End Try

                        ' For example, description "Operatore A" and login "DOMINIO\opa" give
                        ' "Operatore A (DOMINIO\opa)"; a failed login read gives "Operatore A
                        ' (---\---)".
                        DescrizioneOperatore = DescrizioneOperatore & " (" & LoginOperatore & ")"

                              Nodo = NodoPadre.FirstNode
                        NodoTrovato = False

                        ' With no children the row becomes the first child directly; otherwise the
                        ' existing children are searched first.
                        If (NodoPadre.FirstNode Is Nothing) Then

                           NodoCorrente = NodoPadre.Nodes.Add(DescrizioneOperatore)
                           ' The new Tag copies the parent's connection data and group types, this
                           ' row's IDs, and the SID as a string used to find this node on later
                           ' loads.
                           NodoCorrente.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.DirectoryOperatoriLanleRix)
                                 NodoCorrente.Tag.NomeServer = NomeServer
                                 NodoCorrente.Tag.NomeDataBase = NomeDataBase
                           NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                           NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                           NodoCorrente.Tag.SIDTecnico = SIDTecnico
                           NodoCorrente.Tag.SIDOrganizzazione = SIDOrganizzazione
                           NodoCorrente.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                           NodoCorrente.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                           NodoCorrente.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                           NodoCorrente.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)

                              NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                              NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                        Else

                           ' CoutoF is reused as the counter over the current first-to-last
                           ' indices, while Nodo steps through the siblings alongside it.
                           For CoutoF = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                              ' The scan does not stop at a match, so every child with the same
                              ' SID string gets the new text and NodoCorrente ends on the last
                              ' one.
                              If (Nodo.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)) Then
                                 NodoTrovato = True
                                 NodoCorrente = Nodo
                                 NodoCorrente.Text = DescrizioneOperatore
                              End If

                              ' After the last child Nodo becomes Nothing, which the loop never
                              ' reads because it ends there.
                              Nodo = Nodo.NextNode

                           Next

                           ' A SID with no matching child gets a new node built exactly like the
                           ' first-child case above.
                           If Not (NodoTrovato) Then

                              NodoCorrente = NodoPadre.Nodes.Add(DescrizioneOperatore)
                              NodoCorrente.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.DirectoryOperatoriLanleRix)
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                              NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                              NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                              NodoCorrente.Tag.SIDTecnico = SIDTecnico
                              NodoCorrente.Tag.SIDOrganizzazione = SIDOrganizzazione
                              NodoCorrente.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                              NodoCorrente.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                              NodoCorrente.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                              NodoCorrente.Tag.StringaSIDOperatoreNT = FunzioniRentador.BinaryToSQLString(SIDOperatoreNT)

                                 NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                 NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                           End If

                        End If

                     End While

                  End If

                  'Rilascio le risorse occupate dal lettore
                  .Close()

               End With
            Else
               'Se l'utente non ha accesso al nodo figlio allora creo solo un nodo con scritto "Accesso Negato"
               NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
               ' Same access-denied node as after a failed count query, here for a failed listing
               ' query.
               NodoCorrente.ForeColor = Color.Red
               NodoCorrente.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
               NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
               NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
            End If

         End If

      Else

         ' Reached only when Open failed; the server's error text is appended to the localized
         ' message.
         MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

      End If
      Finally
         ' Runs on every path; closing a reader already closed in the body raises no error.
         If Not Lettore Is Nothing Then Lettore.Close()
         Connessione.Close()

      ' The bar is hidden only when this call showed it.
      If (MostraProgressBarCaricamentoDati) Then
         ProgressBarCaricamentoDati_internal.Visible = False
      End If

      Albero.EndUpdate()

      RaiseEvent MostraCursoreDefault()
      End Try

   End Sub

   ''' <summary>
   ''' Reads only the first QGFlag1 row in description order and adds or renames one matching child
   ''' of NodoPadre; unlike the operator loader it raises no cursor events, does not suspend tree
   ''' drawing and does not clear earlier access-denied children.
   ''' </summary>
   Private Sub CaricaQGFlag1PrimoValore(ByRef NodoPadre As TreeNode)

      Dim NodoCorrente As New TreeNode
      Dim NomeServer, NomeDataBase As String
      Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
      Dim VersioneDataBase As Version
      Dim CoutoI As Integer
      Dim NodoTrovato As Boolean
      Dim Nodo As TreeNode
      Dim Connessione As SqlConnection
      Dim Comando As SqlCommand
      Dim Lettore As SqlDataReader = Nothing
      Dim AnomaliaRiscontrata As Boolean = False
      Dim DescrizioneErrore As String = ""
      Dim Query As String
      Dim QGFlag1 As System.Guid
      Dim DescrizioneQGFlag1 As String
      Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

      ' Only connection data comes from the parent Tag, because this query has no filter.
      NomeServer = NodoPadre.Tag.NomeServer
      NomeDataBase = NodoPadre.Tag.NomeDataBase
      ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
      VersioneDataBase = NodoPadre.Tag.VersioneDataBase

      'Connessione al database
      Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
      Try

      'Verifico che non ci siano connessioni aperte
      Try
         Connessione.Open()
      Catch ex As Exception
         AnomaliaRiscontrata = True
         DescrizioneErrore = ex.Message
      End Try

      'Se non ci sono anomalie disegno l'albero
      If Not (AnomaliaRiscontrata) Then

         'Selezione delle proprietà dell'oggetto QGFlag1
         Query = "Select SIDQGFlag1, DescrizioneQGFlag1"
         Query &= " from QueryRentadorQGFlag1"
         ' The sort decides which row counts as the first one.
         Query &= " order by DescrizioneQGFlag1"

         'Creazione del comando
         Comando = New SqlCommand(Query, Connessione)

         Try
            'Recupero il record
            Lettore = Comando.ExecuteReader()
         Catch ex As Exception
            AnomaliaRiscontrata = True
            DescrizioneErrore = ex.Message
         End Try

         ' A failed query leaves AnomaliaRiscontrata True and adds the access-denied child in the
         ' Else branch.
         If Not (AnomaliaRiscontrata) Then
            With Lettore

               ' An empty result adds nothing; otherwise Read is called once, so every later row
               ' is ignored.
               If (.HasRows) Then

                  'Leggo il record
                  .Read()

                  QGFlag1 = .GetGuid(0)
                  DescrizioneQGFlag1 = Trim(.GetString(1))

                     Nodo = NodoPadre.FirstNode
                  NodoTrovato = False

                  If (NodoPadre.FirstNode Is Nothing) Then

                     NodoCorrente = NodoPadre.Nodes.Add(DescrizioneQGFlag1)
                     ' The Tag copies the parent's connection data plus this row's GUID, which
                     ' later loads match on.
                     NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.QGFlag1)
                           NodoCorrente.Tag.NomeServer = NomeServer
                           NodoCorrente.Tag.NomeDataBase = NomeDataBase
                     NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                     NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                     NodoCorrente.Tag.SIDQGFlag1 = QGFlag1

                        NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                        NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)

                  Else

                     For CoutoI = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                        ' GUIDs are compared through their string forms; as in the operator
                        ' loader, the scan continues after a match, renaming every child with that
                        ' GUID.
                        If (Nodo.Tag.SIDQGFlag1.ToString = QGFlag1.ToString) Then
                           NodoTrovato = True
                           NodoCorrente = Nodo
                           NodoCorrente.Text = DescrizioneQGFlag1
                        End If

                        Nodo = Nodo.NextNode

                     Next

                     ' No match appends a new QGFlag1 child built like the first-child case.
                     If Not (NodoTrovato) Then

                        NodoCorrente = NodoPadre.Nodes.Add(DescrizioneQGFlag1)
                        NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.QGFlag1)
                              NodoCorrente.Tag.NomeServer = NomeServer
                              NodoCorrente.Tag.NomeDataBase = NomeDataBase
                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                        NodoCorrente.Tag.SIDQGFlag1 = QGFlag1

                           NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                           NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)

                     End If

                  End If

               End If

               'Rilascio le risorse occupate dal lettore
               .Close()

            End With
         Else
            'Se l'utente non ha accesso al nodo figlio allora creo solo un nodo con scritto "Accesso Negato"
            NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
            ' Same red access-denied marker as in the operator loader, with the forbidden QG-flag
            ' icon.
            NodoCorrente.ForeColor = Color.Red
            NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
            NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
            NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
         End If

      Else

         ' Reached only when Open failed.
         MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

      End If
      Finally
         ' Closes the reader and connection on every path, including an exception thrown while
         ' building nodes.
         If Not Lettore Is Nothing Then Lettore.Close()
         Connessione.Close()
      End Try

   End Sub

End Class
